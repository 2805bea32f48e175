' Validates and reacts to edits on a culvert data-entry form, where each txtData box is identified
' by the number in its Tag. The shared Leave handler trims a box and sends it to a validator. On
' bad input the validator shows a message box, writes a fallback value and puts focus back on the
' box. Several routines find the selected culvert by scanning the standard spec list when
' cboCulvertName has a selection, and otherwise the non-standard list by its like-name. Check box
' and option handlers switch dependent controls on or off, and most of them exit until
' m_bInitialized is set. The TRACE constant keeps the Trace.WriteLine calls in this file compiled
' in.
#Const TRACE = 1

Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports VB = Microsoft.VisualBasic
Imports CulvertLibrary.Utils
Imports CulvertLibrary.Collections

Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Written only by Update_NoOfSlabLinks: True for an RCBC culvert with more than 2 cells, False
    ''' for 2 or fewer, and left unchanged when the culvert is not an RCBC.
    ''' </summary>
    Dim m_currentCulvert As Boolean

    ''' <summary>
    ''' Checks box 14 against an upper cover limit. If the name scan finds no match, the limit stays
    ''' 0, so every entry fails both tests and the box is reset to 0.
    ''' </summary>
    Private Sub Validate_RCBCCover()
        Dim i As Integer
        Dim RCBCMaxCoverfill As Double = 0

        If cboCulvertName.SelectedIndex >= 0 Then
            ' Only the name test uses the item. The standard branch reads BackfillData from the
            ' collection itself, so any matching name yields the same limit.
            With m_StdSpecData
                For i = 1 To .NoOfCulverts
                    If m_StdSpecData(i).CulvertName = cboCulvertName.Text Then
                        ' Scaled by 1000 before comparing. For example, a stored 0.6 gives a limit
                        ' of 600, so 750 is rejected and replaced by 600, and 600 passes.
                        RCBCMaxCoverfill = .BackfillData.RCBCMaxBackfillCov * 1000
                        Exit For
                    End If
                Next i
            End With
        Else
            With m_NonStdSpecData
                For i = 1 To .NoOfCulverts
                    If m_NonStdSpecData(i).LikeCulvertName = cboNonStdCulvertName.Text Then
                        RCBCMaxCoverfill = m_NonStdSpecData.BackfillData.RCBCMaxBackfillCov * 1000
                        Exit For
                    End If
                Next i
            End With
        End If

        ' IsNumeric is tested first so that CDbl is never applied to text it cannot convert.
        ' Non-numeric text takes the else branch and gets the same message and reset.
        If IsNumeric(txtData(14).Text) Then
            If CDbl(txtData(14).Text) <= 0 Or CDbl(txtData(14).Text) > RCBCMaxCoverfill Then

                MsgBox(prompt:="Invalid Data: RCBC overlay cover must be specified as a +ive numeric value less than or equal to " & RCBCMaxCoverfill, Buttons:=MsgBoxStyle.OKOnly, Title:="Error: Invalid Data")
                ' The Double is assigned to Text through implicit conversion, which Option Strict
                ' Off allows.
                txtData(14).Text = RCBCMaxCoverfill
                txtData(14).Focus()
            End If
        Else
            MsgBox(prompt:="Invalid Data: RCBC overlay cover must be specified as a +ive numeric value less than or equal to " & RCBCMaxCoverfill, Buttons:=MsgBoxStyle.OKOnly, Title:="Error: Invalid Data")
            txtData(14).Text = RCBCMaxCoverfill
            txtData(14).Focus()
        End If
    End Sub

    Private Sub Validate_BackfillCoverRCBC()


    End Sub
    ''' <summary>
    ''' Validates box 15. Zero passes; only a negative value or non-numeric text is replaced by 0.
    ''' </summary>
    Private Sub Validate_BeddingDepthRCBC()
        If IsNumeric(txtData(15).Text) Then
            If CDbl(txtData(15).Text) < 0 Then
                MsgBox("Invalid Data: Backfill width must be specified as a numeric value greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
                txtData(15).Text = 0
                txtData(15).Focus()
            End If
        Else
            MsgBox("Invalid Data: Backfill width must be specified as a numeric value greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
            txtData(15).Text = 0
            txtData(15).Focus()
        End If

    End Sub
    ''' <summary>
    ''' Acts only when the trench backfill option is checked. In the embankment case the box is
    ''' disabled and filled by optCSPIPBackfillType_CheckedChanged. A numeric entry below the
    ''' minimum becomes the minimum and one above the maximum becomes the maximum, so any numeric
    ''' value that passes lies within range. Non-numeric text becomes the minimum.
    ''' </summary>
    Private Sub Validate_CSPIPBedOh()
        If optCSPIPBackfillType(OPT_CSPIPTrench).Checked = True Then
            If IsNumeric(txtData(12).Text) Then
                If CDbl(txtData(12).Text) < m_CSPIPBedOh_Trench_Min Then
                    MsgBox("Invalid Data: Bedding overhang must be specified as a numeric value greater than " & m_CSPIPBedOh_Trench_Min, MsgBoxStyle.OKOnly, "Error: Invalid Data")
                    txtData(12).Text = m_CSPIPBedOh_Trench_Min
                    txtData(12).Focus()
                ElseIf CDbl(txtData(12).Text) > m_CSPIPBedOh_Trench_Max Then
                    MsgBox("Invalid Data: Bedding Overhang must be specified as a numeric value less than " & m_CSPIPBedOh_Trench_Max, MsgBoxStyle.OKOnly, "Error: Invalid Data")
                    txtData(12).Text = m_CSPIPBedOh_Trench_Max
                    txtData(12).Focus()
                End If
            Else
                MsgBox("Invalid Data: Bedding overhang must be specified as a numeric value greater than " & m_CSPIPBedOh_Trench_Min, MsgBoxStyle.OKOnly, "Error: Invalid Data")
                txtData(12).Text = m_CSPIPBedOh_Trench_Min
                txtData(12).Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Warns when box 17 matches the tag of any other culvert in m_OrgCulvertPrj, skipping the
    ''' culvert's own slot m_CulvertNo. The text is kept; only focus returns, and the scan stops at
    ''' the first duplicate.
    ''' </summary>
    Private Sub Validate_CulvertTag()
        Dim i As Short
        Dim strCulvTag As String = txtData(17).Text

        With m_OrgCulvertPrj
            For i = 1 To .NoOfCulverts
                If i <> m_CulvertNo Then
                    If .Culvert(i).CulvertData.CulvertTag = strCulvTag Then
                        MsgBox("An existing culvert has this ID.", MsgBoxStyle.OKOnly, "Warning")
                        txtData(17).Focus()
                        Exit For
                    End If
                End If
            Next i
        End With
    End Sub
    ''' <summary>
    ''' Same pattern as the bedding check: zero is accepted, and a negative value or non-numeric
    ''' text is replaced by 0.
    ''' </summary>
    Private Sub Validate_Catchment_Area()
        If IsNumeric(txtData(18).Text) Then
            If CDbl(txtData(18).Text) < 0 Then
                MsgBox("Invalid Data: Catchment Area must be specified as a numeric value greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
                txtData(18).Text = 0
                txtData(18).Focus()
            End If
        Else
            MsgBox("Invalid Data: Catchment Area must be specified as a numeric value greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
            txtData(18).Text = 0
            txtData(18).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Box 19 follows the same rule: a negative value or non-numeric text becomes 0, and zero
    ''' passes.
    ''' </summary>
    Private Sub Validate_Discharge()
        If IsNumeric(txtData(19).Text) Then
            If CDbl(txtData(19).Text) < 0 Then
                MsgBox("Invalid Data: Discharge must be specified as a numeric value greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
                txtData(19).Text = 0
                txtData(19).Focus()
            End If
        Else
            MsgBox("Invalid Data: Discharge must be specified as a numeric value greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
            txtData(19).Text = 0
            txtData(19).Focus()
        End If
    End Sub
    ''' <summary>
    ''' A value of zero or less is replaced by "0", which itself fails this check the next time the
    ''' box is left. Text that IsInteger rejects is left in place and only refocused.
    ''' </summary>
    Private Sub Validate_ARI()
        If IsInteger(txtData(20).Text) Then
            If CInt(txtData(20).Text) <= 0 Then
                MsgBox("Invalid Data: ARI must be specified as an integer number of years greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
                txtData(20).Text = "0"
                txtData(20).Focus()
            End If
        Else
            MsgBox("Invalid Data: ARI must be specified as an integer number of years greater than 0", MsgBoxStyle.OKOnly, "Error: Invalid Data")
            txtData(20).Focus()
        End If
    End Sub
    ''' <summary>
    ''' Box 2 gets a derived slab-link count only when the matched culvert is an RCBC with SlabWd
    ''' above 0; otherwise it shows "N/A". A matching name that fails the RCBC test does not stop
    ''' the scan.
    ''' </summary>
    Private Sub Update_NoOfSlabLinks()
        Dim i As Short
        Dim RCBC As Boolean

        RCBC = False
        If cboCulvertName.SelectedIndex >= 0 Then
            With m_StdSpecData
                For i = 1 To .NoOfCulverts
                    If m_StdSpecData(i).CulvertName = cboCulvertName.Text Then
                        If m_StdSpecData(i).CulvertType = "RCBC" And m_StdSpecData(i).SlabWd > 0 Then
                            RCBC = True
                            Exit For
                        End If
                    End If
                Next i
            End With
        Else
            With m_NonStdSpecData
                For i = 1 To .NoOfCulverts
                    If m_NonStdSpecData(i).LikeCulvertName = cboNonStdCulvertName.Text Then
                        If m_NonStdSpecData(i).CulvertType = "RCBC" And m_NonStdSpecData(i).SlabWd > 0 Then
                            RCBC = True
                            Exit For
                        End If
                    End If
                Next i
            End With
        End If

        If RCBC Then
            ' Uses floating-point division, then Int, which rounds down. For example, 5 cells
            ' gives 4/2 = 2, 4 cells gives 1.5 and then 1, and 1 cell gives 0. Box 1 must hold
            ' text CShort can convert, or this line throws.
            txtData(2).Text = VB.Trim(CStr(Int((CShort(txtData(1).Text) - 1) / 2)))
            If CInt(txtData(1).Text) <= 2 Then
                m_currentCulvert = False
            Else
                m_currentCulvert = True
            End If

        Else
            txtData(2).Text = "N/A"
        End If


    End Sub

    ''' <summary>
    ''' Limits the cell count in box 1 for RCP_PRECAST culverts. The matched CulvertID is converted
    ''' with CInt, so it must be numeric text.
    ''' </summary>
    Private Sub Update_NoOfCells()
        Dim i As Short
        Dim precastID As String = "0"
        Dim isPrecastRcp As Boolean = False

        If cboCulvertName.SelectedIndex >= 0 Then
            With m_StdSpecData
                For i = 1 To .NoOfCulverts
                    If m_StdSpecData(i).CulvertName = cboCulvertName.Text Then
                        If m_StdSpecData(i).CulvertType = "RCP_PRECAST" Then
                            precastID = m_StdSpecData(i).CulvertID
                            isPrecastRcp = True
                            Exit For
                        End If
                    End If
                Next i
            End With
        Else
            With m_NonStdSpecData
                For i = 1 To .NoOfCulverts
                    If m_NonStdSpecData(i).LikeCulvertName = cboNonStdCulvertName.Text Then
                        If m_NonStdSpecData(i).CulvertType = "RCP_PRECAST" Then
                            precastID = m_NonStdSpecData(i).CulvertID
                            isPrecastRcp = True
                            Exit For
                        End If
                    End If
                Next i
            End With
        End If

        If isPrecastRcp Then
            ' Val is used here, so unreadable text counts as 0 cells and triggers no limit.
            Dim cellCount As Short = CShort(Val(txtData(1).Text))
            ' For example, with ID 2400 an entry of 2 is cut to 1. With ID 1800 an entry of 4 is
            ' cut to 3, and 3 passes.
            If CInt(precastID) >= 2250 Then
                If cellCount > 1 Then
                    txtData(1).Text = CStr(1)
                    MsgBox("Invalid Data: Only 1 cell allowed for Precast RCP when size >= " & CStr(2250), MsgBoxStyle.OKOnly,
                           "Error: Invalid Data")
                    txtData(1).Focus()
                End If

            Else
                If cellCount > 3 Then
                    txtData(1).Text = CStr(3)
                    MsgBox("Invalid Data: Precast RCP can only have a maximum of 3 cells.", MsgBoxStyle.OKOnly,
                           "Error: Invalid Data")
                    txtData(1).Focus()
                End If
            End If
        End If
    End Sub


#Disable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    ''' <summary>
    ''' Refreshes the slab-link count as the cell count is typed. The IsInteger guard stops the
    ''' CShort call in Update_NoOfSlabLinks from seeing partial or non-numeric text.
    ''' </summary>
    Private Sub txtData_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
#Enable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
        Dim Index As Short
        Dim txt As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
        ' The Tag holds the box's index in txtData, so one handler can serve every box in the
        ' array.
        Index = CShort(CInt(txt.Tag))
        Select Case Index
            Case 1 'Num Cells
                If IsInteger(txtData(1).Text) Then
                    Update_NoOfSlabLinks()
                End If

        End Select
    End Sub
#Disable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    Private Sub txtData_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
#Enable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    End Sub
#Disable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    Private Sub txtData_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
#Enable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
        Dim Index As Short

        Dim txt As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
        Index = CShort(CInt(txt.Tag))

        ' While m_FromDelete is set, leaving a box does nothing, not even trimming.
        If m_FromDelete Then Exit Sub

        txtData(Index).Text = VB.Trim(txtData(Index).Text)
        Select Case Index
            Case 1 ' Num Barrels
                ' Runs before Update_NoOfSlabLinks, so the slab-link count is derived from
                ' whatever text the validator leaves in box 1.
                Validate_TotalNoofCells()
                Update_NoOfSlabLinks()


            Case 21  'gap b/w cell
                Validate_CellGap()

            Case 2 'Num slab links
                Validate_NoOfSlabLinks()

            ' Box 3 has no check when it is left.
            Case 3 ' distance of left covfnt face of prt support to asset start chainage

            Case 4  ' skew number
                Validate_SkewNumber("")

            Case 5, 6, 22, 23  ' left end point
                Validate_LeftEndPoint()

            Case 7, 8, 24, 25 ' right end point
                Validate_RightEndPoint()

            Case 9, 16
                Validate_BatterSlope()

            Case 10 'apron length
                Validate_ApronLength()
            Case 15 ' depth of backfill under cell
                Validate_BeddingDepthRCBC()
            Case 12 'offsets
                Validate_CSPIPBedOh()

            Case 27, 32
                Validate_W1Ang(Index)

            Case 28, 31
                Validate_W2Ang(Index)

            Case 26, 29, 30, 33
                Validate_WingLength(Index)

            Case 13
                Validate_RCPCover()
            Case 14
                Validate_RCBCCover()
            Case 17
                Validate_CulvertTag()
            Case 18
                Validate_Catchment_Area()
            Case 19
                Validate_Discharge()
            Case 20
                Validate_ARI()

        End Select
    End Sub
#Disable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    ''' <summary>
    ''' Trims the box and selects all of its text, so typing replaces the old value. It then points
    ''' lngHelpTopic at the page for that box.
    ''' </summary>
    Private Sub txtData_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
#Enable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
        Dim Index As Short
        Dim txt As System.Windows.Forms.TextBox = CType(sender, System.Windows.Forms.TextBox)
        Index = CShort(CInt(txt.Tag))
        txtData(Index).Text = VB.Trim(txtData(Index).Text)
        txtData(Index).SelectionStart = 0
        txtData(Index).SelectionLength = Len(txtData(Index).Text)

        'most text boxes share the same help page.unspecified such txtboxes in the list below use current lngHelpTopic. 
        Select Case Index
            Case 1, 21
                lngHelpTopic = 2013
            Case 2
                lngHelpTopic = 2014
            Case 3
                lngHelpTopic = 2015
            Case 4
                lngHelpTopic = 2016
            Case 5, 6, 7, 8
                lngHelpTopic = 2017
            Case 22, 23, 24, 25
                lngHelpTopic = 2017
            Case 9, 16
                lngHelpTopic = 2021
            Case 10
                lngHelpTopic = 2023
            Case 11
                lngHelpTopic = 2024
            Case 0, 13
                'upto here cardinal points(and angles) and apron
            Case 14
            Case 15
            Case 12
            Case 17
        End Select
    End Sub
#Disable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    ''' <summary>
    ''' Picks the help topic from the sender's Name, so one handler serves every check box in its
    ''' Handles list.
    ''' </summary>
    Private Sub chkdata_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLeftEndPointFixed.Enter, chkCSPIPRightEnd.Enter, chkCSPIPLeftEnd.Enter, chkAggressEnv.Enter, chkRightApronCOWall.Enter, chkAddToCulvert.Enter, chkUseLengthAndSlope.Enter, chkLeftApronCOWall.Enter, chkRightEndPointFixed.Enter
#Enable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
        Dim chk As System.Windows.Forms.CheckBox = CType(eventSender, System.Windows.Forms.CheckBox)
        Select Case chk.Name
            Case "chkAggressEnv"
                lngHelpTopic = 2051
            Case "chkLeftEndPointFixed", "chkRightEndPointFixed", "chkCSPIPLeftEnd", "chkCSPIPRightEnd", "chkAddToCulvert", "chkUseLengthAndSlope"
                lngHelpTopic = 2017
            Case "chkLeftApronCOWall", "chkRightApronCOWall"
                lngHelpTopic = 2055
            Case "chkLeftWingwall_Use", "chkRightWingwall_Use"
                lngHelpTopic = 2040
        End Select
    End Sub
#Disable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
    Private Sub OptionButton_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
#Enable Warning BC42415 ' Handles clause requires a WithEvents variable defined in the containing type or one of its base types.
        Dim optX As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)

        ' The help topic comes straight from the radio button's Tag, so every button wired here
        ' needs numeric Tag text.
        lngHelpTopic = CInt(optX.Tag)
    End Sub

    ''' <summary>
    ''' Embankment locks box 12 to the fixed m_CSPIPBedOh_Emb value. Trench unlocks it and restores
    ''' m_CSPIPBedOh.
    ''' </summary>
    Private Sub optCSPIPBackfillType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If Not m_bInitialized Then
            Exit Sub
        End If

        If optCSPIPBackfillType(OPT_CSPIPEmbankment).Checked = True Then
            txtData(12).Enabled = False
            txtData(12).Text = CStr(m_CSPIPBedOh_Emb)
            labData(21).Text = "Trench Side Zone Width:"
        ElseIf optCSPIPBackfillType(OPT_CSPIPTrench).Checked = True Then

            txtData(12).Enabled = True
            txtData(12).Visible = True
            labData(21).Enabled = True
            labData(21).Visible = True
            labData(21).Text = "Trench Side Zone Width:" & Environment.NewLine & "(min 550mm max 650mm)"
            ' Unlike Validate_CSPIPBedOh, a stored value outside the range is reset to the minimum
            ' whether it is too low or too high.
            If m_CSPIPBedOh < m_CSPIPBedOh_Trench_Min _
               Or m_CSPIPBedOh > m_CSPIPBedOh_Trench_Max Then
                m_CSPIPBedOh = m_CSPIPBedOh_Trench_Min

            End If
            txtData(12).Text = CStr(m_CSPIPBedOh)
        End If

    End Sub

    Private Sub optApronType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Trace.WriteLine("Enter optaprontype_checkchanged")
        If Not m_bInitialized Then
            Exit Sub
        End If
        Trace.WriteLine("call applicableaprondata")
        EnableApplicableApronData()
    End Sub

    ''' <summary>
    ''' Types 1 to 3 show and check the construction joints box, and types 0 and 4 clear and hide
    ''' it. With no m_bInitialized guard, this also runs during form setup.
    ''' </summary>
    Private Sub optWingwalltype_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        If optWingwallType(0).Checked = True Then
            chkConstructionJoints.Checked = False
            chkConstructionJoints.Enabled = False
            chkConstructionJoints.Visible = False
        ElseIf optWingwallType(1).Checked = True Then
            chkConstructionJoints.Enabled = True
            chkConstructionJoints.Visible = True
            chkConstructionJoints.Checked = True
        ElseIf optWingwallType(2).Checked = True Then
            chkConstructionJoints.Enabled = True
            chkConstructionJoints.Visible = True
            chkConstructionJoints.Checked = True
        ElseIf optWingwallType(3).Checked = True Then
            chkConstructionJoints.Enabled = True
            chkConstructionJoints.Visible = True
            chkConstructionJoints.Checked = True
        ElseIf optWingwallType(4).Checked = True Then
            chkConstructionJoints.Checked = False
            chkConstructionJoints.Enabled = False
            chkConstructionJoints.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Loads the gap in box 21 from the standard spec entry returned by IndexSTD, scaled by 1000,
    ''' picking the helical or nestable value. When IndexSTD returns -1, the box is left unchanged.
    ''' </summary>
    Private Sub optCSPIPStyle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optCSPIPStyle_1.CheckedChanged
        If Not m_bInitialized Then
            Exit Sub
        End If
        If IndexSTD() > -1 Then
            If optCSPIPStyle(OPT_CSPIPHelical).Checked = True Then
                txtData(21).Text = CStr(m_StdSpecData(CShort(IndexSTD())).CSPIPGapHelical * 1000)
            Else
                txtData(21).Text = CStr(m_StdSpecData(CShort(IndexSTD())).CSPIPGapNestable * 1000)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Choosing a precast base hides the frame fraData(2) and clears and hides the aggressive
    ''' environment option.
    ''' </summary>
    Private Sub RadioButtonBaseTypePrecast_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonBaseTypePrecast.CheckedChanged
        If RadioButtonBaseTypePrecast.Checked Then
            fraData(2).Visible = False
            chkAggressEnv.Checked = False
            chkAggressEnv.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Attached to the precast button's CheckedChanged event, which also fires when that button
    ''' loses its check. The body acts only when cast-in-situ is the checked one.
    ''' </summary>
    Private Sub RadioButtonBaseTypecastinsitu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonBaseTypePrecast.CheckedChanged

        If RadioButtonBaseTypeCastinsitu.Checked Then

            fraData(2).Visible = True

            Dim oCulvDimData As CulvertDimClass = New CulvertDimClass
            If cboCulvertName.SelectedIndex >= 0 Then
                oCulvDimData.CulvertName = cboCulvertName.Text
            Else
                oCulvDimData.LikeCulvertName = cboNonStdCulvertName.Text
                oCulvDimData.CulvertName = RealCulvertName(oCulvDimData.LikeCulvertName)
            End If
            ' Takes the text after the first "x" in CulvertID. For example, "1200x600" gives 600,
            ' which is below 750, so base detail 2 is chosen and the frame hidden again. With no
            ' "x", InStr returns 0 and the whole ID is read. The part read must fit CShort.
            If CShort(Mid$(oCulvDimData.CulvertID, InStr(oCulvDimData.CulvertID, "x") + 1)) < 750 Then
                optBaseDetails(2).Checked = True
                fraData(2).Visible = False
            End If

        End If
    End Sub


    Private Sub chkLeftEndPointFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLeftEndPointFixed.CheckedChanged
        If Not m_bInitialized Then
            Exit Sub
        End If

        ' The two fixed end points exclude each other: checking left clears right, and it also
        ' always clears chkUseLengthAndSlope.
        If chkLeftEndPointFixed.Checked = True Then

            If chkRightEndPointFixed.Checked = True Then
                ' Setting chkRightEndPointFixed.Checked to False below raises its CheckedChanged
                ' handler. With the left box already checked, that handler leaves box 37 alone and
                ' clears chkUseLengthAndSlope, so box 37 leaves this branch negated once.
                txtData(37).Text = CStr(-CDbl(txtData(37).Text))
                chkRightEndPointFixed.Checked = False
            End If

            chkUseLengthAndSlope.CheckState = CheckState.Unchecked

        End If

        ' chkUseLengthAndSlope can be used only while one of the end points is fixed.
        If chkLeftEndPointFixed.Checked = True Or chkRightEndPointFixed.Checked = True Then
            chkUseLengthAndSlope.Enabled = True
        Else
            chkUseLengthAndSlope.Enabled = False
        End If
    End Sub

    Private Sub chkRightEndPointFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRightEndPointFixed.CheckedChanged
        If Not m_bInitialized Then
            Exit Sub
        End If

        If chkRightEndPointFixed.Checked = True Then

            ' Box 37 is negated on every change of this box, except when it is cleared while the
            ' left box is checked. CDbl
            ' needs box 37 to hold numeric text at that moment.
            txtData(37).Text = CStr(-CDbl(txtData(37).Text))
            ' Clearing the left box raises its handler, which skips its checked branch and only
            ' recalculates whether chkUseLengthAndSlope is enabled.
            chkLeftEndPointFixed.Checked = False

        ElseIf chkLeftEndPointFixed.Checked = False Then

            txtData(37).Text = CStr(-CDbl(txtData(37).Text))

        End If

        If chkLeftEndPointFixed.Checked = True Or chkRightEndPointFixed.Checked = True Then
            chkUseLengthAndSlope.Enabled = True
        Else
            chkUseLengthAndSlope.Enabled = False
        End If
        ' Runs on every change and raises the length-and-slope handler, which disables boxes 36
        ' and 37. For example, checking right while left is checked negates box 37 once, clears
        ' left, then clears and disables the length-and-slope entry.
        chkUseLengthAndSlope.Checked = False
    End Sub

    Private Sub chkCSPIPLeftEnd_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCSPIPLeftEnd.CheckedChanged, chkCSPIPRightEnd.CheckedChanged
        If Not m_bInitialized Then
            Exit Sub
        End If
        ' Both CSPIP end check boxes share this handler, so either change re-runs
        ' CheckCSPIPWingwalls.
        CheckCSPIPWingwalls()
    End Sub

    Private Sub chkUseLengthAndSlope_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseLengthAndSlope.CheckedChanged
        If Not m_bInitialized Then
            Exit Sub
        End If
        ' Boxes 36 and 37 are editable only while this box is checked. Because of the
        ' initialization guard, they keep their designer state during setup.
        If chkUseLengthAndSlope.Checked = True Then
            txtData(36).Enabled = True
            txtData(37).Enabled = True
        Else
            txtData(36).Enabled = False
            txtData(37).Enabled = False
        End If
    End Sub

    Private Sub chkAddToCulvert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAddToCulvert.CheckedChanged
        If Not m_bInitialized Then
            Exit Sub
        End If
        SetAddToCulvertStates()
    End Sub

    ''' <summary>
    ''' Checking the box shows the panel and clears and disables both fixed end points, the
    ''' length-and-slope option and boxes 6 and 8. Clearing a fixed box that was checked raises its
    ''' handler. For example, if only the right box was checked, its handler negates box 37 here.
    ''' </summary>
    Private Sub SetAddToCulvertStates()
        If Me.chkAddToCulvert.Checked Then
            pnlAddToCulvert.Enabled = True
            pnlAddToCulvert.Visible = True
            chkLeftEndPointFixed.Checked = False
            chkRightEndPointFixed.Checked = False
            chkLeftEndPointFixed.Enabled = False
            chkRightEndPointFixed.Enabled = False
            chkUseLengthAndSlope.Checked = False
            chkUseLengthAndSlope.Enabled = False
            txtData(6).Enabled = False
            txtData(8).Enabled = False
        Else
            ' Unchecking re-enables only the fixed end point boxes and boxes 6 and 8.
            ' chkUseLengthAndSlope stays disabled until a fixed end point is checked again.
            pnlAddToCulvert.Enabled = False
            pnlAddToCulvert.Visible = False
            chkLeftEndPointFixed.Enabled = True
            chkRightEndPointFixed.Enabled = True
            txtData(6).Enabled = True
            txtData(8).Enabled = True
        End If
    End Sub

    Private Sub chkAggressEnv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAggressEnv.CheckedChanged
    End Sub

    Private Sub chkConstructionJoints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConstructionJoints.CheckedChanged

    End Sub

    Private Sub chkLeftWingwall_Use_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLeftWingwall_Use.CheckedChanged
        Dim use As Boolean

        If Not m_bInitialized Then
            Exit Sub
        End If

        ' On every change, checked or not, boxes 27 and 28 are reloaded from the stored angles of
        ' culvert m_CulvertNo, which overwrites any edits in them. Radians are converted to
        ' degrees, so 0.7854 shows as about 45.
        With m_CulvertPrj.Culvert(m_CulvertNo).CulvertData
            'Left Wingwall geometry
            txtData(27).Text = CStr(.W1Ang * 180 / Math.PI)
            Trace.WriteLine("w1ang in chkdata=" & txtData(27).Text)
            txtData(28).Text = CStr(.W2Ang * 180 / Math.PI)
        End With

        ' The check state decides whether the four left wingwall boxes, 26 to 29, can be edited.
        use = chkLeftWingwall_Use.Checked
        txtData(27).Enabled = use
        txtData(28).Enabled = use
        txtData(26).Enabled = use
        txtData(29).Enabled = use

    End Sub

    Private Sub chkRightWingwall_Use_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRightWingwall_Use.CheckedChanged
        Dim use As Boolean

        If Not m_bInitialized Then
            Exit Sub
        End If

        ' Reads the same W1Ang and W2Ang fields as the left side, placing them in boxes 32 and 31.
        ' Like the left side, this overwrites those boxes whether the box was checked or
        ' unchecked.
        With m_CulvertPrj.Culvert(m_CulvertNo).CulvertData
            'Right Wingwall Geometry
            txtData(32).Text = CStr(.W1Ang * 180 / Math.PI)
            txtData(31).Text = CStr(.W2Ang * 180 / Math.PI)
        End With

        ' The check state decides whether the right wingwall boxes, 30 to 33, can be edited.
        use = chkRightWingwall_Use.Checked
        txtData(32).Enabled = use
        txtData(31).Enabled = use
        txtData(33).Enabled = use
        txtData(30).Enabled = use

    End Sub

    Private Sub chkLeftApronCOWall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLeftApronCOWall.CheckedChanged
    End Sub
    Private Sub chkRightApronCOWall_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRightApronCOWall.CheckedChanged
    End Sub

End Class
