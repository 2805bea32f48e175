' Holds the culvert data form's change detection, wingwall enabling and per-field validators.
' HasCulvertDataChanged compares the culvert being edited against the matching entry in the
' original project copy and raises the project's DataChanged flag. The validators read a txtData
' textbox, show a message box, refocus the box and often reset it to a limit or to a value looked
' up in the standard or non-standard spec tables. Standard specs are matched on cboCulvertName and
' non-standard specs on the LikeCulvertName chosen in cboNonStdCulvertName. The wing angle checks
' convert the skew box (txtData(4)) with CShort, so the skew must hold a number before they run.
#Region "Imports statements"

Imports CulvertLibrary.SharedRoutines
Imports CulvertLibrary.Utils
Imports CulvertLibrary.My.Resources
Imports System.Math
Imports System.Drawing.Printing

#End Region

Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

#Region "'Cul Data input Variables"

    ''' <summary>
    ''' When True, ValidateCulvertData skips the unit length check.
    ''' </summary>
    Private m_PipeIsCSPIP As Boolean
    ''' <summary>
    ''' The culvert count captured before editing. Any difference from the project's current count
    ''' counts as a change, whatever the culvert data holds.
    ''' </summary>
    Private m_InitNoofCulverts As Short


    ''' <summary>
    ''' Sets m_CulvertPrj.DataChanged to True at the first difference found and returns. It never
    ''' sets the flag back to False, so a change seen earlier stays recorded. Text fields are
    ''' compared after Trim and without regard to case, so "Box A " equals "box a". Numeric fields
    ''' count as changed only when they differ by more than a small tolerance.
    ''' </summary>
    Private Sub HasCulvertDataChanged(ByRef CulNo As Short)
        Dim OldCulvertData As CulvertDataClass = Nothing
        Dim CulvertData As CulvertDataClass = Nothing

        'Check if culvert list details have changed
        CulvertData = m_CulvertPrj(CulNo).CulvertData
        ' A change in the number of culverts is enough on its own, so the per-culvert comparison
        ' is skipped.
        If m_InitNoofCulverts <> m_CulvertPrj.NoOfCulverts Then
            m_CulvertPrj.DataChanged = True
            Return
        End If

        'Check if each culvert's data has changed
        OldCulvertData = m_OrgCulvertPrj(CulNo).CulvertData
        ' CellGap uses a 0.001 tolerance. The flag and enum fields must match exactly.
        If StrComp(Trim(OldCulvertData.Remarks), Trim(CulvertData.Remarks), CompareMethod.Text) <> 0 OrElse
            StrComp(Trim(OldCulvertData.CulvertName), Trim(CulvertData.CulvertName), CompareMethod.Text) <> 0 OrElse _
            OldCulvertData.NonStdCulvert <> CulvertData.NonStdCulvert OrElse _
            StrComp(Trim(OldCulvertData.UnitType), Trim(CulvertData.UnitType), CompareMethod.Text) <> 0 OrElse _
            OldCulvertData.CSPIPStyle <> CulvertData.CSPIPStyle OrElse _
            OldCulvertData.PipeClass <> CulvertData.PipeClass OrElse _
            OldCulvertData.JointType <> CulvertData.JointType OrElse _
            StrComp(Trim(OldCulvertData.CulvertTag), Trim(CulvertData.CulvertTag), CompareMethod.Text) <> 0 OrElse _
            OldCulvertData.nCells <> CulvertData.nCells OrElse _
            Abs(OldCulvertData.CellGap - CulvertData.CellGap) > 0.001 OrElse _
            OldCulvertData.nSlabs <> CulvertData.nSlabs OrElse _
            OldCulvertData.BaseWithNibs <> CulvertData.BaseWithNibs OrElse _
            OldCulvertData.AggresEnv <> CulvertData.AggresEnv Then
            m_CulvertPrj.DataChanged = True
            Return
        End If

        Trace.WriteLine("oldculdata.chainage=" & OldCulvertData.Chainage & ".")
        Trace.WriteLine("newculdata.chainage=" & CulvertData.Chainage & ".")
        ' Chainage is compared as trimmed text, not as a number, so "100" and "100.0" count as
        ' different. The skew tolerance is 0.0005.
        If StrComp(Trim(OldCulvertData.Chainage), Trim(CulvertData.Chainage), CompareMethod.Text) <> 0 OrElse _
        Abs(OldCulvertData.SkewNo - CulvertData.SkewNo) > 0.0005 OrElse _
        OldCulvertData.LeftEndFixed <> CulvertData.LeftEndFixed Then
            m_CulvertPrj.DataChanged = True
            Return
        End If
        Trace.WriteLine("old.leftpoint.x=" & OldCulvertData.LeftEndPoint.X)
        Trace.WriteLine("new.leftpoint.x=" & CulvertData.LeftEndPoint.X)
        ' The X tolerance (0.05) is looser than the Z tolerance (0.001). An end point moved 0.03
        ' along X is not a change, but a 0.002 move in Z is.
        If Abs(OldCulvertData.LeftEndPoint.X - CulvertData.LeftEndPoint.X) > 0.05 OrElse
        Abs(OldCulvertData.LeftEndPoint.Z - CulvertData.LeftEndPoint.Z) > 0.001 OrElse _
        OldCulvertData.RightEndFixed <> CulvertData.RightEndFixed Then
            m_CulvertPrj.DataChanged = True
            Return
        End If
        If Abs(OldCulvertData.RightEndPoint.X - CulvertData.RightEndPoint.X) > 0.05 Then
            Trace.WriteLine("oldculdata.rightend.x=" & OldCulvertData.RightEndPoint.X)
            Trace.WriteLine("newculdata.rightend.x=" & CulvertData.RightEndPoint.X)
            m_CulvertPrj.DataChanged = True
            Return
        End If
        ' The existing-end coordinates are converted to text and compared as strings.
        ' ApronMattThick uses a 0.01 tolerance. The remaining numbers use 0.001.
        If Abs(OldCulvertData.RightEndPoint.Z - CulvertData.RightEndPoint.Z) > 0.001 OrElse
        Abs(OldCulvertData.InputCulvertLength - CulvertData.InputCulvertLength) > 0.001 OrElse
        Abs(OldCulvertData.InputCulvertSlope - CulvertData.InputCulvertSlope) > 0.001 OrElse
        StrComp(Trim(OldCulvertData.LeftExistingEnd.X), Trim(CulvertData.LeftExistingEnd.X), CompareMethod.Text) <> 0 OrElse _
        StrComp(Trim(OldCulvertData.LeftExistingEnd.Z), Trim(CulvertData.LeftExistingEnd.Z), CompareMethod.Text) <> 0 OrElse _
        StrComp(Trim(OldCulvertData.RightExistingEnd.X), Trim(CulvertData.RightExistingEnd.X), CompareMethod.Text) <> 0 OrElse _
        StrComp(Trim(OldCulvertData.RightExistingEnd.Z), Trim(CulvertData.RightExistingEnd.Z), CompareMethod.Text) <> 0 OrElse _
        OldCulvertData.AddToCulvert <> CulvertData.AddToCulvert OrElse _
        Abs(OldCulvertData.CatchmentArea - CulvertData.CatchmentArea) > 0.001 OrElse _
        Abs(OldCulvertData.Discharge - CulvertData.Discharge) > 0.001 OrElse _
        OldCulvertData.ARI <> CulvertData.ARI OrElse _
        OldCulvertData.CSPIPLeftEnd <> CulvertData.CSPIPLeftEnd OrElse _
        OldCulvertData.CSPIPRightEnd <> CulvertData.CSPIPRightEnd OrElse _
        OldCulvertData.WingwallType <> CulvertData.WingwallType OrElse _
        OldCulvertData.ConstructionJoints <> CulvertData.ConstructionJoints OrElse _
        Abs(OldCulvertData.LeftBatterSlope - CulvertData.LeftBatterSlope) > 0.001 OrElse _
        Abs(OldCulvertData.RightBatterSlope - CulvertData.RightBatterSlope) > 0.001 OrElse _
        OldCulvertData.LeftWingwallUse <> CulvertData.LeftWingwallUse OrElse _
        OldCulvertData.W1AngLeft <> CulvertData.W1AngLeft OrElse _
        OldCulvertData.W2AngLeft <> CulvertData.W2AngLeft OrElse _
        Abs(OldCulvertData.W1LengthLeft - CulvertData.W1LengthLeft) > 0.001 OrElse _
        Abs(OldCulvertData.W2LengthLeft - CulvertData.W2LengthLeft) > 0.001 OrElse
        OldCulvertData.RightWingwallUse <> CulvertData.RightWingwallUse OrElse _
        OldCulvertData.W1AngRight <> CulvertData.W1AngRight OrElse _
        OldCulvertData.W2AngRight <> CulvertData.W2AngRight OrElse _
        Abs(OldCulvertData.W1LengthRight - CulvertData.W1LengthRight) > 0.001 OrElse _
        Abs(OldCulvertData.W2LengthRight - CulvertData.W2LengthRight) > 0.001 OrElse _
        OldCulvertData.ApronType <> CulvertData.ApronType OrElse _
        Abs(OldCulvertData.ApronLen - CulvertData.ApronLen) > 0.001 OrElse _
        Abs(OldCulvertData.ApronMattThick - CulvertData.ApronMattThick) > 0.01 OrElse _
        OldCulvertData.ApronLeftCOWallExist <> CulvertData.ApronLeftCOWallExist OrElse _
        OldCulvertData.ApronRightCOWallExist <> CulvertData.ApronRightCOWallExist OrElse _
        OldCulvertData.BackfillType <> CulvertData.BackfillType OrElse _
        OldCulvertData.BackfillSupport <> CulvertData.BackfillSupport OrElse Abs(OldCulvertData.RCPOverlayCov - CulvertData.RCPOverlayCov) > 0.001 Then
            m_CulvertPrj.DataChanged = True
            Return
        End If
        If Abs(OldCulvertData.BackfillCov - CulvertData.BackfillCov) > 0.001 Then
            m_CulvertPrj.DataChanged = True
            Return
        End If
        ' This is the last group, so it sets the flag without returning.
        If Abs(OldCulvertData.BackfillBedDth - CulvertData.BackfillBedDth) > 0.001 OrElse _
        OldCulvertData.CSPIPBackfillType <> CulvertData.CSPIPBackfillType OrElse _
        OldCulvertData.CSPIPBedMat <> CulvertData.CSPIPBedMat OrElse _
        Abs(OldCulvertData.CSPIPBedOh - CulvertData.CSPIPBedOh) > 0.001 Then m_CulvertPrj.DataChanged = True

    End Sub
    ''' <summary>
    ''' When e is False, both wingwall checkboxes are unchecked but not disabled. When e is True,
    ''' they are enabled and keep their current check state. Each side's four textboxes are then
    ''' enabled or disabled to match its checkbox: left is 26–29 and right is 30–33. Frames 27 and
    ''' 30 are shown only when e is True.
    ''' </summary>
    Private Sub Show_Custom_Wingwalls(ByRef e As Boolean)
        'Use custom wingwalls
        If e = False Then
            chkLeftWingwall_Use.Checked = False
            chkRightWingwall_Use.Checked = False
        Else
            chkLeftWingwall_Use.Enabled = True
            chkRightWingwall_Use.Enabled = True
        End If
        If chkLeftWingwall_Use.Checked Then
            txtData(27).Enabled = True
            txtData(28).Enabled = True
            txtData(26).Enabled = True
            txtData(29).Enabled = True
        Else
            txtData(27).Enabled = False
            txtData(28).Enabled = False
            txtData(26).Enabled = False
            txtData(29).Enabled = False
        End If

        If chkRightWingwall_Use.Checked Then
            txtData(32).Enabled = True
            txtData(31).Enabled = True
            txtData(33).Enabled = True
            txtData(30).Enabled = True
        Else
            txtData(32).Enabled = False
            txtData(31).Enabled = False
            txtData(33).Enabled = False
            txtData(30).Enabled = False
        End If
        fraData(27).Visible = e
        fraData(30).Visible = e
    End Sub

    ''' <summary>
    ''' Scans the 1-based non-standard spec list without exiting early, so if several entries share
    ''' the LikeCulvertName, the last one's CulvertName is returned. Returns "" when nothing
    ''' matches.
    ''' </summary>
    Private Function RealCulvertName(ByRef LikeCulvertName As String) As String
        Dim culno As Short

        Diagnostics.Trace.WriteLine("Enter RealCulvertName")
        RealCulvertName = ""
        With m_NonStdSpecData
            For culno = 1 To .NoOfCulverts
                If m_NonStdSpecData(culno).LikeCulvertName = LikeCulvertName Then
                    RealCulvertName = m_NonStdSpecData(culno).CulvertName
                End If
            Next
        End With
    End Function

#End Region

#Region "'Data Validation Routines - needed here "
    ''' <summary>
    ''' Switches to the first tab so the control that gets focus is on the visible page. The check
    ''' fails only when neither culvert combo has a selection.
    ''' </summary>
    Private Function ValidateCulvertData() As Boolean
        Me.tabControl1.SelectedIndex = 0
        ' Validate the culvert name

        If cboCulvertName.SelectedIndex < 0 And cboNonStdCulvertName.SelectedIndex < 0 Then
            ValidateCulvertData = False
            cboCulvertName.Focus()
            Exit Function
        End If
        ' Text typed into the unit length combo is accepted without a list selection. The check
        ' fails only when that text is also empty, and it is skipped for CSPIP pipes.
        If cboUnitLengths.SelectedIndex < 0 And m_PipeIsCSPIP = False Then  'Unit Type Lengths
            If cboUnitLengths.Text = "" Then
                ValidateCulvertData = False
                cboUnitLengths.Focus()
                Exit Function
            End If
        End If
        ValidateCulvertData = True
    End Function
    ''' <summary>
    ''' Update_NoOfCells runs even after an error message, so it sees whatever is in txtData(1).
    ''' </summary>
    Private Sub Validate_TotalNoofCells()
        If IsInteger(txtData(1).Text) Then
            If CShort(txtData(1).Text) <= 0 Then
                MsgBox("Invalid Data: Number of cells must be specified as an integer greater than 0", MsgBoxStyle.OkOnly, "Error: Invalid Data")
                txtData(1).Focus()
            End If
        Else
            MsgBox("Invalid Data: Number of cells must be specified as an integer greater than 0", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            txtData(1).Focus()
        End If
        Update_NoOfCells()
    End Sub

    ''' <summary>
    ''' The cell spacing is entered in millimetres. When the entry is rejected, the spec table's gap
    ''' is multiplied by 1000 and written back as the default.
    ''' </summary>
    Private Sub Validate_CellGap()
        Dim iStd As Short

        If IsInteger(txtData(21).Text) Then
            If CShort(txtData(21).Text) <= 0 Then
                MsgBox("Invalid Data: cell Spacing must be specified in  mms greater than 0", MsgBoxStyle.OkOnly, "Error: Invalid Data")
                ' get the culvert gap from the data structure
                If m_CulvertPrj(m_CulvertNo).CulvertData.NonStdCulvert = False Then
                    For iStd = 1 To m_StdSpecData.NoOfCulverts
                        If m_StdSpecData(iStd).CulvertName = cboCulvertName.Text Then
                            ' The outer test already found a value of 0 or less, so this reset
                            ' always applies when a spec row matches.
                            If CShort(txtData(21).Text) <= 0 Then txtData(21).Text = CStr(m_StdSpecData(iStd).gap * 1000)
                            Exit For
                        End If
                    Next iStd
                Else
                    For iStd = 1 To m_NonStdSpecData.NoOfCulverts
                        If m_NonStdSpecData(iStd).LikeCulvertName = cboNonStdCulvertName.Text Then
                            If CShort(txtData(21).Text) <= 0 Then txtData(21).Text = CStr(m_NonStdSpecData(iStd).gap * 1000)
                            Exit For
                        End If
                    Next
                End If
                txtData(21).Focus()

            End If
        Else
            ' A non-integer entry is overwritten only when a spec row matches the selected name.
            ' Otherwise the text stays as typed.
            MsgBox("Invalid Data: cell Spacing must be specified in  mms greater than 0", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            ' get the culvert gap from the data structure
            If m_CulvertPrj(m_CulvertNo).CulvertData.NonStdCulvert = False Then
                For iStd = 1 To m_StdSpecData.NoOfCulverts
                    If m_StdSpecData(iStd).CulvertName = cboCulvertName.Text Then
                        txtData(21).Text = CStr(m_StdSpecData(iStd).gap * 1000)
                        Exit For
                    End If
                Next iStd
            Else
                For iStd = 1 To m_NonStdSpecData.NoOfCulverts
                    If m_NonStdSpecData(iStd).LikeCulvertName = cboNonStdCulvertName.Text Then
                        txtData(21).Text = CStr(m_NonStdSpecData(iStd).gap * 1000)
                        Exit For
                    End If
                Next
            End If
            txtData(21).Focus()
        End If

        ' Runs after either branch and reapplies the spec default if the box still holds 0 or
        ' less. A valid entry such as "150" is left unchanged.
        If m_CulvertPrj(m_CulvertNo).CulvertData.NonStdCulvert = False Then
            For iStd = 1 To m_StdSpecData.NoOfCulverts
                If m_StdSpecData(iStd).CulvertName = cboCulvertName.Text Then
                    If CShort(txtData(21).Text) <= 0 Then txtData(21).Text = CStr(m_StdSpecData(iStd).gap * 1000)
                    Exit For
                End If
            Next iStd
        Else
            For iStd = 1 To m_NonStdSpecData.NoOfCulverts
                If m_NonStdSpecData(iStd).LikeCulvertName = cboNonStdCulvertName.Text Then
                    If CShort(txtData(21).Text) <= 0 Then txtData(21).Text = CStr(m_NonStdSpecData(iStd).gap * 1000)
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Relies on txtData(1) holding an integer cell count.
    ''' </summary>
    Private Sub Validate_NoOfSlabLinks()

        Dim MaxNoOfSlabs As Short

        ' Allows at most one slab link per two internal gaps. For example, 5 cells give
        ' Int(4/2)=2, 4 cells give Int(1.5)=1, and 1 cell gives 0.
        MaxNoOfSlabs = Int((CShort(txtData(1).Text) - 1) / 2)
        If IsInteger(txtData(2).Text) Then
            ' An out-of-range count is replaced with the maximum. Non-integer text is only
            ' refocused and is not reset.
            If CShort(txtData(2).Text) < 0 Or CShort(txtData(2).Text) > MaxNoOfSlabs Then
                MsgBox("Invalid Data: Number of slab links must be specified as an integer in the range 0 .. " & CStr(MaxNoOfSlabs), MsgBoxStyle.OkOnly, "Error: Invalid Data")
                txtData(2).Focus()
                txtData(2).Text = CStr(MaxNoOfSlabs)
            End If
        Else
            MsgBox("Invalid Data: Number of slab links must be specified as an integer in the range 0 .. " & CStr(MaxNoOfSlabs), MsgBoxStyle.OkOnly, "Error: Invalid Data")
            txtData(2).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Returns False for non-numeric text or a hard range failure. A non-standard skew that is
    ''' still allowed returns True after a warning.
    ''' </summary>
    Private Function Validate_SkewNumber(Optional ByVal CulType As String = "") As Boolean
        Validate_SkewNumber = True
        If Not Information.IsNumeric(txtData(4).Text) Then
            MsgBox("Invalid Data: Skew number must be specified as a numeric value", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            txtData(4).Focus()
            Return False
        End If
        ' Precast RCP and RCBC must have a skew of 90, within 0.0001. A failure here returns False
        ' without refocusing the box.
        If CulType = "RCP_PRECAST" Or _
            CulType = "RCBC_PRECAST" Then
            If Abs(CDbl(txtData(4).Text) - 90) > 0.0001 Then
                MsgBox("Invalid Data: Skew number must be 90 for Precast RCPs", MsgBoxStyle.OkOnly, "Error: Invalid Data")
                Validate_SkewNumber = False
            End If
        Else

            ' From 45 to 135 the skew is accepted silently. From 30 to 150 it is accepted with a
            ' warning. Outside that, it is clamped to the nearest limit. The 0.0005 margins let a
            ' value such as 44.9997 pass as 45. For example, 140 gives a warning and returns True,
            ' while 20 is set to 30 and returns False.
            If CDbl(txtData(4).Text) < 44.9995 Or CDbl(txtData(4).Text) > 135.0005 Then
                If CDbl(txtData(4).Text) < 29.9995 Or CDbl(txtData(4).Text) > 150.0005 Then
                    MsgBox("Invalid Data: Skew number must be specified as an integer in the range 30 .. 150", MsgBoxStyle.OkOnly, "Error: Invalid Data")
                    Validate_SkewNumber = False
                    If CDbl(txtData(4).Text) < 30 Then txtData(4).Text = CStr(30)
                    If CDbl(txtData(4).Text) > 150 Then txtData(4).Text = CStr(150)
                    txtData(4).Focus()
                Else
                    MsgBox("Warning: Skew number is non-standard", MsgBoxStyle.OkOnly, "Warning")
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' i is the index of the wing angle textbox. The skew's departure from square is added to the
    ''' wing angle, and the total must be 0–85. For example, skew 70 gives 20, so a wing of 60 makes
    ''' 80 and passes, while 70 makes 90 and fails. On failure, the stored W1Ang (in radians) is
    ''' converted to whole degrees and put back.
    ''' </summary>
    Private Sub Validate_W1Ang(ByRef i As Short)
        If IsInteger(txtData(i).Text) Then
            Dim Ang1, Ang2 As Short
            ' CShort rounds a fractional skew, so 70.6 is treated as 71.
            Ang1 = CShort(Abs(90 - CShort(txtData(4).Text)))
            Trace.WriteLine("skew+w1ang= & skewangle+cint(txtdata(i).text)")
            Ang2 = CShort(Ang1 + CShort(txtData(i).Text))

            If Ang2 < 0 Or Ang2 > 85 Then
                MsgBox("Invalid Data: Wing Angle must be greater  than or equal to 0 degrees and no closer than 5 degrees from the adjacent headwall.", MsgBoxStyle.OkOnly, "Error: Invalid Data")
                txtData(i).Focus()
                ' reset wingangle to previous value
                txtData(i).Text = Format(m_CulvertPrj(m_CulvertNo).CulvertData.W1Ang * 180 / PI, "0")
            End If

        Else
            MsgBox("Invalid Data: Wing Angle must be specified as a whole number.", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            'reset wingangle to previous value
            txtData(i).Text = Format(m_CulvertPrj(m_CulvertNo).CulvertData.W1Ang * 180 / PI, "0")
            txtData(i).Focus()
        End If

    End Sub

    ''' <summary>
    ''' Checks only the wing angle itself against 0–85. The skew is not added here, unlike
    ''' Validate_W1Ang. A failure restores the stored W2Ang in whole degrees.
    ''' </summary>
    Private Sub Validate_W2Ang(ByRef i As Short)

        'Check for a number between 0 & 85 inclusive
        If IsInteger(txtData(i).Text) Then
            Dim Ang1 As Short
            Ang1 = CShort(Abs(90 - CShort(txtData(4).Text)))
            If CShort(txtData(i).Text) < 0 Or CShort(txtData(i).Text) > 85 Then
                MsgBox("Invalid Data: Wing Angle must be greater  than or equal to 0 degrees and no closer than 5 degrees from the adjacent headwall.", MsgBoxStyle.OkOnly, "Error: Invalid Data")
                'reset wingangle to previous value
                txtData(i).Text = Format(m_CulvertPrj(m_CulvertNo).CulvertData.W2Ang * 180 / PI, "0")
                txtData(i).Focus()
            End If
        Else
            MsgBox("Invalid Data: Wing Angle must be specified as an integer in the range 0 .. 85", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            'reset wingangle to previous value
            txtData(i).Text = Format(m_CulvertPrj(m_CulvertNo).CulvertData.W2Ang * 180 / PI, "0")
            txtData(i).Focus()
        End If
    End Sub

    ''' <summary>
    ''' Accepts any numeric text. Non-numeric text gets a message and focus but keeps its contents.
    ''' </summary>
    Private Sub Validate_WingLength(ByRef i As Short)
        If Information.IsNumeric(txtData(i).Text) Then
        Else
            MsgBox("Invalid Data: Wing length must be specified as anumber greater than 0", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            txtData(i).Focus()
        End If
    End Sub
    ' checks that the skew/angle combinations 
    Private Sub ValidateSkewAngles(ByRef v As Boolean)
        ' Uses the stored W1Ang and W2Ang (in radians, converted to whole degrees), not the wing
        ' textboxes, together with the skew typed in txtData(4). Wing 1 adds the skew offset and
        ' wing 2 subtracts it, and both totals must be 0–85. For example, skew 70 gives 20: W1 of
        ' 30° makes 50 and passes, while W2 of 30° makes -10 and fails. Both checks always run, so
        ' two messages can appear, and v is False if either fails.
        Dim Ang1 As Short
        Dim Ang2 As Short
        Dim skewangle As Short
        v = True 'default value.
        skewangle = Abs(90 - CShort(txtData(4).Text))
        Ang1 = CShort(m_CulvertPrj(m_CulvertNo).CulvertData.W1Ang * 180 / PI)
        Ang2 = CShort(skewangle + Ang1)
        Trace.WriteLine("skewangle=" & CStr(skewangle))
        Trace.WriteLine("wingangle 1=" & CStr(Ang1))
        If Ang2 < 0 Or Ang2 > 85 Then
            MsgBox("Invalid Data: Wing 1 Angle including skew must not be les than 5 degs from master alignment or less than the skew angle. You may need to use non-standard wing angles.", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            v = False
        End If

        Ang1 = CShort(m_CulvertPrj(m_CulvertNo).CulvertData.W2Ang * 180 / PI)
        Ang2 = CShort(skewangle - Ang1)
        If Ang2 < 0 Or Ang2 > 85 Then
            MsgBox("Invalid Data: Wing 2 Angle including skew must not be les than 5 degs from master alignment or less than the skew angle. You may need to use non-standard wing angles.", MsgBoxStyle.OkOnly, "Error: Invalid Data")
            v = False
        End If

    End Sub

    Private Sub Validate_LeftEndPoint()
    End Sub

    Private Sub Validate_RightEndPoint()
    End Sub

    Private Sub Validate_BatterSlope()
    End Sub
    ''' <summary>
    ''' The minimum apron length is taken from the standard spec when cboCulvertName has a
    ''' selection, otherwise from the non-standard spec, and is multiplied by 1000. A minimum of 1.5
    ''' gives 1500, so an entry of 1200 is reset to 1500. When no row matches, or the minimum is 0,
    ''' the field is set to "N/A".
    ''' </summary>
    Private Sub Validate_ApronLength()
        Dim stdno As Short
        Dim ApronLen As Double = 0

        'Get the apron length from the standard culvert
        If cboCulvertName.SelectedIndex >= 0 Then
            For stdno = 1 To m_StdSpecData.NoOfCulverts
                If m_StdSpecData(stdno).CulvertName = cboCulvertName.Text Then
                    ApronLen = m_StdSpecData(stdno).MinApronLen * 1000
                    Exit For
                End If
            Next
        Else
            For stdno = 1 To m_NonStdSpecData.NoOfCulverts
                If m_NonStdSpecData(stdno).LikeCulvertName = cboNonStdCulvertName.Text Then
                    ApronLen = m_NonStdSpecData(stdno).MinApronLen * 1000
                    Exit For
                End If
            Next
        End If

        If ApronLen > 0 Then
            If CulvertLibrary.Utils.IsNumeric(txtData(10).Text) Then
                ' The textbox text is converted to a number for this comparison, so "900" < 1500
                ' is a numeric test.
                If txtData(10).Text < ApronLen Then
                    MsgBox("Invalid Data: Apron length must be specified as a numeric value greater than " & CStr(ApronLen), MsgBoxStyle.OkOnly, "Error: Invalid Data")
                    txtData(10).Text = CStr(ApronLen)
                    txtData(10).Focus()
                End If
            Else
                MsgBox("Invalid Data: Apron length must be specified as a numeric value greater than " & CStr(ApronLen), MsgBoxStyle.OkOnly, "Error: Invalid Data")
                txtData(10).Text = CStr(ApronLen)
                txtData(10).Focus()
            End If
        Else
            txtData(10).Text = "N/A"
        End If
    End Sub
    ''' <summary>
    ''' The minimum cover comes from the spec table's single BackfillData value, not from the
    ''' matched row. The loop only decides whether a matching name exists. With no match, FCov stays
    ''' 0, so any non-negative number passes and a negative one is reset to "0".
    ''' </summary>
    Private Sub Validate_RCPCover()
        Dim stdno As Integer
        Dim FCov As Double = 0
        If cboCulvertName.SelectedIndex >= 0 Then
            For stdno = 1 To m_StdSpecData.NoOfCulverts
                If m_StdSpecData(CShort(stdno)).CulvertName = cboCulvertName.Text Then
                    FCov = m_StdSpecData.BackfillData.RCPMinOverlayCov * 1000
                    Exit For
                End If
            Next
        Else
            For stdno = 1 To m_NonStdSpecData.NoOfCulverts
                If m_NonStdSpecData(CShort(stdno)).LikeCulvertName = cboNonStdCulvertName.Text Then
                    FCov = m_NonStdSpecData.BackfillData.RCPMinOverlayCov * 1000
                    Exit For
                End If
            Next
        End If

        If Information.IsNumeric(txtData(13).Text) Then
            ' As in the apron check, the text is converted to a number before it is compared with
            ' FCov. A value equal to the minimum is accepted.
            If txtData(13).Text < FCov Then
                MsgBox("Invalid Data: RCP overlay cover must be specified as a +ive numeric value greater than or equal to " & CStr(FCov), MsgBoxStyle.OkOnly, "Error: Invalid Data")
                txtData(13).Text = CStr(FCov)
                txtData(13).Focus()
            End If
        Else
            MsgBox("Invalid Data: RCP overlay cover must be specified as a +ive numeric value greater than or equal to " & CStr(FCov), MsgBoxStyle.OkOnly, "Error: Invalid Data")
            txtData(13).Text = CStr(FCov)
            txtData(13).Focus()
        End If
    End Sub

#End Region


End Class
