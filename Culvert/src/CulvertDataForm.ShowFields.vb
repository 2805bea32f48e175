#Region "Imports"

Imports System.Runtime.InteropServices
Imports CULVERTLIBRARY.CulvertClass

#End Region

Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

    Private Sub ShowFields(ByRef b As Boolean)
        'enables toolbarbutton and menubutton=b

        System.Diagnostics.Trace.WriteLine("Enter ShowFields with " & b)
        ' Only the fields tied to b follow it. The span and CSPIP-end controls are hidden
        ' unconditionally.
        Me.btnDimensions.Enabled = b

        'Span
        Me.labData(7).Visible = False
        Me.cboUnitLengths.Enabled = False
        Me.cboUnitLengths.Visible = False
        Me.fraData(6).Enabled = False
        Me.fraData(6).Visible = False

        'increase in No. cells
        Me.fraData(1).Enabled = b
        Me.labData(8).Enabled = b
        Me.txtData(1).Enabled = b

        'Cell width
        Me.labData(36).Enabled = b
        Me.txtData(21).Enabled = b

        'aggress env
        Me.chkAggressEnv.Visible = b

        'CSPIP ends
        Me.chkCSPIPLeftEnd.Visible = False
        Me.chkCSPIPRightEnd.Visible = False
        Me.chkCSPIPLeftEnd.Enabled = False
        Me.chkCSPIPRightEnd.Enabled = False

        Me.txtData(12).Enabled = False
        Me.txtData(12).Visible = False
        Me.labData(21).Enabled = False
        Me.labData(21).Visible = False


        ' b is applied to tab indices 1 to 4 in one call.
        Me.tabControl1.EnableTabPages(b, New Integer() {1, 2, 3, 4})


    End Sub

    Private Sub ShowFields_RCP(ByRef b As Boolean)
        'Enables control according to value of b
        'enables most of the control used for setting up
        'a RCP culvert
        'b is true if culvert type is RCP
        Me.labData(7).Visible = True
        Me.cboUnitLengths.Enabled = b
        Me.cboUnitLengths.Visible = b
        fraData(34).Enabled = b
        fraData(34).Visible = b
        fraData(35).Enabled = b
        fraData(35).Visible = b
        labData(15).Enabled = b
        txtData(10).Enabled = b

        'disable frames not used
        Me.fraData(16).Enabled = True
        Me.fraData(16).Visible = True
        Me.fraData(19).Enabled = False
        Me.fraData(19).Visible = False
        Me.fraData(26).Enabled = False
        Me.fraData(26).Visible = False

    End Sub

    Private Sub ShowFields_RCBC(ByVal culID As String, ByVal b As Boolean)
        'Enables control according to value of b
        'enables most of the control used for setting up
        'a RCBC culvert
        'b is true if culvert type is RCBC
        'length of span is in millimetres

        System.Diagnostics.Trace.WriteLine("Enter Showfields_RCBC with" & culID & " " & b)
        Me.labData(7).Visible = True
        Me.cboUnitLengths.Enabled = b
        Me.cboUnitLengths.Visible = b

        'show slab link
        Me.labData(9).Enabled = b
        Me.txtData(2).Enabled = b
        Me.labData(9).Visible = b
        Me.txtData(2).Visible = b
        If IsSlabLinksAllowed(culID) Then
            Me.txtData(2).Enabled = b
            Me.labData(9).Enabled = b
            Me.labData(9).Visible = b
            Me.txtData(2).Visible = b
        Else
            Me.txtData(2).Enabled = False
            Me.txtData(2).Text = "0"
            Me.labData(9).Enabled = False
            Me.labData(9).Visible = False
            Me.txtData(2).Visible = False
        End If

        'disable base dimensions if narrow RCBC
        '2.5m 3.5m and 4.5m base have 6 designations
        Me.fraData(2).Visible = b
        If b Then
            ' Takes the text after the first "x" in culID as a number. For example, "1200x600"
            ' gives 600, which is below 750, so the base is forced to option 2 and frame 2 is
            ' hidden. With no "x", InStr returns 0, so the whole ID is read. CShort throws if that
            ' text is not numeric.
            If CShort(Mid(culID, InStr(culID, "x") + 1)) < 750 Then
                Me.optBaseDetails(2).Checked = True ' this sets the base to a standard value.
                Me.fraData(2).Visible = False
            End If
        End If

        Me.GroupBoxBaseType.Visible = False
        Me.fraData(16).Enabled = False
        Me.fraData(19).Enabled = True
        Me.fraData(16).Visible = False
        Me.fraData(19).Visible = True
        Me.fraData(26).Visible = False
        Me.fraData(26).Enabled = False

    End Sub

    Private Sub ShowFields_CSPIP(ByRef b As Boolean)
        'Enables control according to value of b
        'enables most of the control used for setting up
        'a CSPIP culvert
        'b is true if culvert type is CSPIP

        Me.labData(7).Visible = False
        Me.fraData(6).Enabled = b
        Me.fraData(6).Visible = b
        Me.chkCSPIPLeftEnd.Enabled = b
        Me.chkCSPIPRightEnd.Enabled = b
        Me.chkCSPIPLeftEnd.Visible = b
        Me.chkCSPIPRightEnd.Visible = b
        Me.labData(15).Enabled = b
        Me.txtData(10).Enabled = b
        ' Frame 26 is moved to (10, 10) only in CSPIP mode. The other ShowFields procedures hide
        ' it.
        Me.fraData(26).Location = New Point(10, 10)
        Me.fraData(26).Enabled = True
        Me.fraData(26).Visible = True
        If Me.optCSPIPBackfillType(OPT_CSPIPTrench).Checked Then
            Me.txtData(12).Enabled = True
            Me.txtData(12).Visible = True
            Me.labData(21).Enabled = True
            Me.labData(21).Visible = True
            Me.labData(21).Text = "Trench Side Zone Width:" & Environment.NewLine & "(min 550mm max 650mm)"
            ' set to minimum value for extended frame.
            If Me.m_CSPIPBedOh < Me.m_CSPIPBedOh_Trench_Min Or Me.m_CSPIPBedOh > Me.m_CSPIPBedOh_Trench_Max Then
                Me.m_CSPIPBedOh = Me.m_CSPIPBedOh_Trench_Min
            End If
            Me.txtData(12).Text = Me.m_CSPIPBedOh
        Else
            ' Any backfill other than option 2 is switched to option 1. The width box stays
            ' visible but disabled and shows the embankment value.
            Me.optCSPIPBackfillType(OPT_CSPIPEmbankment).Checked = True ' otherwise set it to the embankment backfill type.
            Me.txtData(12).Enabled = False
            Me.txtData(12).Visible = True
            Me.labData(21).Visible = True
            Me.txtData(12).Text = Me.m_CSPIPBedOh_Emb
            Me.labData(21).Text = "Trench Side Zone Width:"
        End If

        'disable fraData(16) as it is used for different purposes after
        Me.fraData(16).Enabled = False
        Me.fraData(16).Visible = False
        Me.fraData(19).Enabled = False
        Me.fraData(19).Visible = False

    End Sub

    Private Sub ShowFields_RCP_PRECAST(ByVal CulId As String, ByVal b As Boolean)

        'Enables control according to value of b
        'enables most of the control used for setting up
        'a RCP precast culvert


        Me.labData(7).Visible = True
        Me.cboUnitLengths.Enabled = b
        Me.cboUnitLengths.Visible = b

        'base details
        fraData(34).Enabled = b
        fraData(34).Visible = b

        fraData(35).Enabled = b
        fraData(35).Visible = b

        'aggress env
        Me.chkAggressEnv.Checked = False
        Me.chkAggressEnv.Visible = False

        ' tabPage3 not used
        optWingwallType(0).Checked = True

        Me.tabControl1.EnableTabPages(False, New Integer() {2, 3})

        fraData(16).Enabled = True
        fraData(16).Visible = True
        fraData(19).Enabled = False
        fraData(19).Visible = False

        'disable frames not used
        Me.fraData(26).Enabled = False
        Me.fraData(26).Visible = False


    End Sub

    Private Sub ShowFields_RCBC_PRECAST(ByVal CulId As String, ByVal b As Boolean)

        'Enables control according to value of b
        'enables most of the control used for setting up
        'a RCBC precast culvert
        'this procedure - naming inappropriate

        Me.labData(7).Visible = True
        Me.cboUnitLengths.Enabled = b
        Me.cboUnitLengths.Visible = b

        'base details - not used
        fraData(34).Enabled = False
        fraData(34).Visible = False
        fraData(35).Enabled = False
        fraData(35).Visible = False


        'set of data files for situ cast RCBC
        'this correponds to tabpage2,, which will be unavailable
        'labData(9) is 'help link numbers relating to other slab links beside each other affects spacing and therefore span.
        Me.labData(9).Enabled = False
        Me.txtData(2).Enabled = False
        Me.txtData(2).Text = "0"
        Me.labData(9).Visible = False
        Me.txtData(2).Visible = False
        'base details - not used
        Me.fraData(2).Visible = False

        'aggress env
        Me.chkAggressEnv.Checked = False
        Me.chkAggressEnv.Visible = False

        'the true length of the precast slab is used for precast
        'the length of the precast slab is slightly different from the culvert input length
        'use the exact length for the calcs even though it is a minor change to the span.

        If Me.RadioButtonBaseTypeCastinsitu.Checked = True Then
            ' Aggressive environment is always unchecked here, but it is shown according to b only
            ' for a cast-in-situ base.
            Me.chkAggressEnv.Checked = False
            Me.chkAggressEnv.Visible = b
            Me.fraData(2).Visible = b
            If b Then
                ' Same narrow-width rule as in ShowFields_RCBC, applied only when the precast
                ' culvert has a cast-in-situ base. A precast base leaves frame 2 hidden.
                If CShort(Mid(CulId, InStr(CulId, "x") + 1)) < 750 Then
                    Me.optBaseDetails(2).Checked = True ' this sets the base to a standard value.
                    Me.fraData(2).Visible = False
                End If
            End If
        End If

        ' grpbox base type
        Me.GroupBoxBaseType.Visible = b
        ' tabPage3 not used
        optWingwallType(0).Checked = True
        Me.tabControl1.EnableTabPages(False, New Integer() {2, 3})

        'Disable apron frame precast base has no aprons
        Me.optApronType(0).Checked = True
        Me.fraData(19).Enabled = True
        Me.fraData(19).Visible = True
        'disable frames not used
        Me.fraData(16).Enabled = False
        Me.fraData(16).Visible = False
        Me.fraData(26).Enabled = False
        Me.fraData(26).Visible = False


    End Sub

    Private Sub EnableFields_LargeRCP(ByRef e As Boolean)
        'enables a set of data fields if e is true
        If e = False Then
            optWingwallType(0).Checked = True
        Else
            If Not optWingwallType(1).Checked And Not optWingwallType(2).Checked And
                Not optWingwallType(3).Checked And Not optWingwallType(4).Checked Then
                optWingwallType(1).Checked = True
            End If
        End If
        chkConstructionJoints.Enabled = False
        chkConstructionJoints.Visible = False
        ' Runs after the default selection above, so construction joints show only for wingwall
        ' types 1, 2 and 3.
        If optWingwallType(1).Checked Or optWingwallType(2).Checked Or
       optWingwallType(3).Checked Then
            chkConstructionJoints.Enabled = True
            chkConstructionJoints.Visible = True
        End If
        Me.fraData(9).Enabled = e
        ' Option 0 is enabled only when e is False, the reverse of options 1 to 4.
        Me.optWingwallType(0).Enabled = IIf(e = True, False, True) ' change July 2010
        Me.optWingwallType(1).Enabled = e
        Me.optWingwallType(2).Enabled = e
        Me.optWingwallType(3).Enabled = e
        Me.optWingwallType(4).Enabled = e
        Me.fraData(12).Enabled = e
        Me.labData(14).Enabled = e
        Me.labData(27).Enabled = e
        Me.txtData(9).Enabled = e
        Me.txtData(16).Enabled = e

    End Sub


    Private Sub EnableFields_SmallRCP(ByRef culID As String, ByRef e As Boolean)
        'enables size specific data fields
        Dim s As Short

        s = Val(Me.txtData(1).Text)
        Me.labData(15).Enabled = e
        Me.txtData(10).Enabled = e
        ' change Apron length as it refers to CSPIP
        ' use batter data for CSPIP as it is not used for RCP
        If m_PipeIsCSPIP = True Then
            Me.fraData(12).Enabled = True
            Me.labData(14).Enabled = True
            Me.labData(27).Enabled = True
            Me.txtData(9).Enabled = True
            Me.txtData(16).Enabled = True
        End If
    End Sub

    Private Sub EnableFields_LargeRCBC(ByRef e As Boolean)
        'enables a set of data fields that are unique to larger RCBC
        If e = False Then
            optWingwallType(0).Checked = True
        Else
            If Not optWingwallType(1).Checked And Not optWingwallType(2).Checked And
                Not optWingwallType(3).Checked And Not optWingwallType(4).Checked Then
                optWingwallType(1).Checked = True
            End If
        End If
        chkConstructionJoints.Enabled = False
        chkConstructionJoints.Visible = False
        If optWingwallType(1).Checked Or optWingwallType(2).Checked Or optWingwallType(3).Checked Then
            chkConstructionJoints.Enabled = True
            chkConstructionJoints.Visible = True
        End If
        Me.fraData(9).Enabled = e
        Me.optWingwallType(0).Enabled = IIf(e = True, False, True) ' change July 2010
        Me.optWingwallType(1).Enabled = e
        Me.optWingwallType(2).Enabled = e
        Me.optWingwallType(3).Enabled = e
        Me.optWingwallType(4).Enabled = e
        Me.fraData(12).Enabled = e
        Me.labData(14).Enabled = e
        Me.labData(27).Enabled = e
        Me.txtData(9).Enabled = e
        Me.txtData(16).Enabled = e


    End Sub

    Private Sub EnableFields_SmallRCBC(ByRef e As Boolean)
        'enables size specific data fields

    End Sub

    Private Sub MoveCulvertIndex(ByVal bPrevious As Boolean, ByVal bEnd As Boolean)
        'back up to previous culvert
        Dim strMsgText As String
        Dim bEnableRejectButton As Boolean
        bEnableRejectButton = True
        If Not ValidateCulvertData() Then
            strMsgText = "Warning: Data associated with the previous culvert cannot be viewed " & vbCrLf _
                       & "because the current culvert definition is incomplete or not valid. " & vbCrLf _
                       & "Minimum requirements are: " & vbCrLf _
                       & "1. Type of Culvert " & vbCrLf _
                       & "2. Unit Lengths "
            MsgBox(strMsgText, MsgBoxStyle.OkOnly, "Validation Error")
            Exit Sub
        Else
            Dim bRepeat As Boolean
            bRepeat = False
            If bPrevious Then
                'showing previous culvert, cannot show less than culvert 1
                If m_CulvertNo <= 1 Then Exit Sub
            Else
                'showing more culverts, can show one more than last culvert
                If m_CulvertNo > m_CulvertPrj.NoOfCulverts Then Exit Sub
            End If
            ' The current culvert is saved under its old index before m_CulvertNo changes. Moving
            ' this below the index change would store the edits under the wrong culvert.
            SaveCulvertData(m_CulvertPrj, m_CulvertNo)
            HasCulvertDataChanged(m_CulvertNo)
            bEnableRejectButton = True

            If bPrevious Then
                'showing previous culvert, cannot show less than culvert 1
                m_CulvertNo = m_CulvertNo - 1
                If bEnd = True Then
                    m_CulvertNo = 1
                End If
            Else
                'showing next culvert, cannot show more than for next culvert
                If bEnd = True Then
                    m_CulvertNo = m_CulvertPrj.NoOfCulverts
                Else
                    m_CulvertNo = m_CulvertNo + 1
                End If
                'must increase dimension of culvert array to allow for data
                If m_CulvertNo = m_CulvertPrj.NoOfCulverts + 1 Then
                    ' AddCulvert must run before Culvert(m_CulvertNo) is used, since that index
                    ' does not exist until then.
                    m_CulvertPrj.AddCulvert()
                    m_CulvertPrj.Culvert(m_CulvertNo).Initialize()
                    'needs to be set to nothing if reject is called
                    bEnableRejectButton = False
                End If
            End If
            ' The main form gets the project before UpdateCulvertList and ShowCulvert, so both see
            ' any culvert just added.
            CulvertMainForm.CulvertProject = m_CulvertPrj
            CulvertMainForm.UpdateCulvertList(m_CulvertNo)
            CulvertMainForm.ShowCulvert(m_CulvertNo)

            LoadCulvertData(m_CulvertPrj, m_CulvertNo)
        End If

        ' Reached only after a move. A failed validation or an out-of-range request returns
        ' earlier, so headers and buttons are left as they were.
        Call UpdateHeaders()

        'added 11/9/2016 to disable change type button and enable the headwall cell once you have entered your culvert data
        Call EnableApplicableButtons()

    End Sub

    Private Sub UpdateData4GeneralTab(ByRef culdata As CulvertDataClass)
        'populate the general fields, quantities on the general tab
        'load data from culdata into culspecs
        Dim culvertID As String
        Dim i, round As Short



        Me.txtData(11).Text = culdata.Remarks
        ' Both name lists are cleared first, so any selection left is only what SelectItemByName
        ' sets for this culvert.
        Me.cboCulvertName.SelectedIndex = -1
        Me.cboNonStdCulvertName.SelectedIndex = -1
        If culdata.NonStdCulvert Then
            SelectItemByName(cboNonStdCulvertName, culdata.LikeCulvertName)
        Else
            System.Diagnostics.Trace.WriteLine("after nonstdculvertname in loadculvertdata=" & culdata.CulvertName)
            SelectItemByName(cboCulvertName, culdata.CulvertName)
        End If


        If culdata.CulvertType = "RCBC" Then
            Me.cboUnitLengths.Items.Clear()
            ' RCBC lists three standard lengths and every other type lists five, both from index
            ' 1. Extra unit types from culdata are appended after them. None are added when
            ' NoExtraUnitTypes is 0.
            For i = 1 To 3
                Me.cboUnitLengths.Items.Add(ConstList.AvailUnitLengths_RCBC(i))
            Next
        Else
            Me.cboUnitLengths.Items.Clear()
            For i = 1 To 5
                Me.cboUnitLengths.Items.Add(ConstList.AvailUnitLengths_RCP(i))
            Next
        End If
        For i = 1 To culdata.NoExtraUnitTypes
            Me.cboUnitLengths.Items.Add(culdata(i))
        Next
        Me.cboUnitLengths.SelectedIndex = -1
        SelectItemByName(cboUnitLengths, culdata.UnitType)

        'jointtype for CSPIP
        Me.optCSPIPStyle(OPT_CSPIPHelical).Checked = True
        Select Case culdata.CSPIPStyle
            Case 1
                Me.optCSPIPStyle(OPT_CSPIPHelical).Checked = True ' "Helical Pipe"
            Case 2
                Me.optCSPIPStyle(OPT_CSPIPNestable).Checked = True ' "Nestable pipe"
        End Select

        ' Index 0 is the fallback pipe class. Setting SelectedIndex to 0 throws if the list is
        ' empty.
        Me.cboPipeClass.SelectedIndex = 0
        SelectItemByName(cboPipeClass, culdata.PipeClass)

        ' Butt joint is the fallback for any JointType other than the two names below.
        Me.optJointtype(OPT_Butt).Checked = True ' button 1 is checked if joint type is butt joint
        Select Case culdata.JointType
            Case "Butt Joint"
                Me.optJointtype(OPT_Butt).Checked = True
            Case "Rubber Ring"
                Me.optJointtype(OPT_RubberRing).Checked = True
        End Select

        Me.txtData(17).Text = culdata.CulvertTag
        'next Update_multiplier() is needed to avoid resetting nocells.
        Me.txtData(1).Text = culdata.nCells
        ' txtData(1) must hold nCells before Update_NoOfCells runs for precast RCP.
        If culdata.CulvertType = "RCP_PRECAST" Then
            Update_NoOfCells()
        End If
        If culdata.BaseWithNibs Then
            Me.optBaseDetails(1).Checked = True ' select base with nibs
            Me.optBaseDetails(2).Checked = False
        Else
            Me.optBaseDetails(1).Checked = False
            Me.optBaseDetails(2).Checked = True
        End If

        ' This writes back into culdata. Any type other than RCBC_PRECAST gets BaseType False, so
        ' the cast-in-situ button is selected below.
        If culdata.CulvertType <> "RCBC_PRECAST" Then
            culdata.BaseType = False
        End If

        'New button added for precast base type on 070811
        If culdata.BaseType Then
            Me.RadioButtonBaseTypePrecast.Checked = True ' precast
        Else
            Me.RadioButtonBaseTypeCastinsitu.Checked = True '  insitu
        End If

        If culdata.AggresEnv Then
            Me.chkAggressEnv.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            Me.chkAggressEnv.CheckState = CheckState.Unchecked
        End If


        System.Diagnostics.Trace.WriteLine("culdata.nslabs=" & culdata.nSlabs)
        ' This also writes into culdata. Every type except RCBC is stored with zero slabs.
        If culdata.CulvertType <> "RCBC" Then
            culdata.nSlabs = 0
        End If
        Me.txtData(2).Text = culdata.nSlabs

        ' The gap is stored in metres and shown in millimetres, for example 0.15 gives 150.
        Me.txtData(21).Text = culdata.CellGap * 1000   ' m to mm


        'get cell gap for standard culvert specs
        If culdata.NonStdCulvert = False Then
            ' The spec gap is used only when the stored gap is zero or negative. Only the first
            ' spec whose name matches is used.
            For i = 1 To m_StdSpecData.NoOfCulverts
                If m_StdSpecData(i).CulvertName = Me.cboCulvertName.Text Then
                    If CDbl(Me.txtData(21).Text) <= 0 Then
                        If culdata.CulvertType = "RCP" Or culdata.CulvertType = "RCP_PRECAST" Or
                        culdata.CulvertType = "RCBC" Then
                            Me.txtData(21).Text = m_StdSpecData(i).gap * 1000.0    ' m to mm
                        Else
                            ' Non-RCP/RCBC types take the helical or nestable gap according to the
                            ' style set above. That is why the style must be loaded before this
                            ' block.
                            If Me.optCSPIPStyle(OPT_CSPIPHelical).Checked Then ' Helical Pipe
                                Me.txtData(21).Text = m_StdSpecData(i).CSPIPGapHelical * 1000.0    ' m to mm
                            Else
                                Me.txtData(21).Text = m_StdSpecData(i).CSPIPGapNestable * 1000.0    ' m to mm
                            End If
                        End If
                    End If
                    Exit For
                End If
            Next i
        Else
            'get cell gap for nonstandard culvert specs
            For i = 1 To m_NonStdSpecData.NoOfCulverts
                If m_NonStdSpecData(i).LikeCulvertName = Me.cboNonStdCulvertName.Text Then

                    If CDbl(Me.txtData(21).Text) <= 0 Then
                        If culdata.CulvertType = "RCP" Or culdata.CulvertType = "RCP_PRECAST" Or
                        culdata.CulvertType = "RCBC" Then
                            Me.txtData(21).Text = m_NonStdSpecData(i).gap * 1000.0    ' m to mm
                        Else
                            If Me.optCSPIPStyle(OPT_CSPIPHelical).Checked Then ' Helical Pipe
                                Me.txtData(21).Text = m_NonStdSpecData(i).CSPIPGapHelical * 1000.0   ' m to mm
                            Else
                                Me.txtData(21).Text = m_NonStdSpecData(i).CSPIPGapNestable * 1000.0  ' m to mm
                            End If
                        End If
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub UpdateData4LocationTab(ByRef culdata As CulvertDataClass, ByRef CulvertObj As CulvertClass)
        System.Diagnostics.Trace.WriteLine("Enter updateDataforlocationTab")
        Me.cboMasterAlign.SelectedIndex = -1
        SelectItemByName(cboMasterAlign, culdata.DataMasterAlignment)
        System.Diagnostics.Trace.WriteLine("masteralign.selectedindex=" & cboMasterAlign.SelectedIndex)
        SelectChainage()
        Me.cboChainage.SelectedIndex = -1
        SelectItemByName(cboChainage, culdata.Chainage)
        System.Diagnostics.Trace.WriteLine("cbochainage.selectedindex=" & cboChainage.SelectedIndex)
        SetupFieldsAfterChangingChainage()
        Me.txtData(4).Text = culdata.SkewNo
        Me.txtData(36).Text = Format(culdata.InputCulvertLength, "0.000")
        ' The slope is stored as a fraction and shown as a percentage, for example 0.025 gives
        ' "2.5".
        Me.txtData(37).Text = Format(culdata.InputCulvertSlope * 100.0#, "0.0#")

        Me.chkLeftEndPointFixed.Checked = culdata.LeftEndFixed
        System.Diagnostics.Trace.WriteLine("LeftInvertPoint (2)=" & CulvertObj.LeftInvertPoint.X)

        ' Invert points come from CulvertObj, not from culdata.
        Me.txtData(5).Text = Format(CulvertObj.LeftInvertPoint.X, "0.000")
        Me.txtData(6).Text = Format(CulvertObj.LeftInvertPoint.Z, "0.000")
        Me.txtData(22).Text = Format(culdata.LeftExistingEnd.X, "0.000")
        Me.txtData(23).Text = Format(culdata.LeftExistingEnd.Z, "0.000")


        Me.chkRightEndPointFixed.Checked = culdata.RightEndFixed
        Me.txtData(7).Text = Format(CulvertObj.RightInvertPoint.X, "0.000")
        Me.txtData(8).Text = Format(CulvertObj.RightInvertPoint.Z, "0.000")

        If culdata.UseLengthAndSlope Then
            Me.chkUseLengthAndSlope.Enabled = True
            Me.chkUseLengthAndSlope.Checked = True
            Me.txtData(36).Enabled = True
            Me.txtData(37).Enabled = True
        Else
            Me.chkUseLengthAndSlope.Enabled = False
            Me.chkUseLengthAndSlope.Checked = False
            Me.txtData(36).Enabled = False
            Me.txtData(37).Enabled = False
        End If

        ' Length and slope are written again after their enabled state is set.
        Me.txtData(36).Text = Format(culdata.InputCulvertLength, "0.000")
        Me.txtData(37).Text = Format(culdata.InputCulvertSlope * 100.0#, "0.0#")

        Me.txtData(24).Text = Format(culdata.RightExistingEnd.X, "0.000")
        Me.txtData(25).Text = Format(culdata.RightExistingEnd.Z, "0.000")

        'add to culvert tag
        Me.chkAddToCulvert.Checked = culdata.AddToCulvert

        'CSPIP ends
        Me.chkCSPIPLeftEnd.Checked = culdata.CSPIPLeftEnd
        Me.chkCSPIPRightEnd.Checked = culdata.CSPIPRightEnd

        'catchment details
        Me.txtData(18).Text = Format(culdata.CatchmentArea, "0.00")
        Me.txtData(19).Text = Format(culdata.Discharge, "0.00")
        System.Diagnostics.Trace.WriteLine(".ari=" & culdata.ARI.ToString)
        Me.txtData(20).Text = culdata.ARI.ToString


        If m_NewFrom12D Then
            'when information is provided through 12d, default chainage is end of existing culvert
            culdata.DataMasterAlignment = m_align_12d
            culdata.Chainage = m_chainage_12d
            System.Diagnostics.Trace.WriteLine("new chainage from 12d = " & culdata.Chainage)
            Me.cboMasterAlign.SelectedIndex = -1
            SelectItemByName(cboMasterAlign, culdata.DataMasterAlignment)
            System.Diagnostics.Trace.WriteLine("masteralign.selectedindex=" & cboMasterAlign.SelectedIndex)
            SelectChainage()
            Me.cboChainage.SelectedIndex = -1
            SelectItemByName(cboChainage, culdata.Chainage)
            System.Diagnostics.Trace.WriteLine("cbochainage.selectedindex=" & cboChainage.SelectedIndex)
            SetupFieldsAfterChangingChainage()
            m_NewFrom12D = False
        End If
        'lock location fields if culvert established from 12d design info
        If m_CulvertOpenStyle Then
            Me.txtData(4).ReadOnly = True       'disable data entry
            Me.txtData(4).Enabled = False
            Me.cboChainage.Enabled = False
            Me.cboMasterAlign.Enabled = False
        End If

    End Sub


    Private Sub UpdateData4Wingwall(ByRef culdata As CulvertDataClass)

        'populate wingwall fields

        Select Case culdata.WingwallType
            Case 1 'Wing walls
                Me.optWingwallType(1).Checked = True
            Case 2 'Cut-off walls
                Me.optWingwallType(2).Checked = True
            Case 3 'Parapet Walls
                Me.optWingwallType(3).Checked = True
            Case 4 'Cut-off walls with Protection Slab
                Me.optWingwallType(4).Checked = True
            Case Else
                Me.optWingwallType(0).Checked = True
        End Select

        ' Precast culverts always show wingwall type 0, whatever WingwallType is stored.
        If culdata.CulvertType = "RCP_PRECAST" Or culdata.CulvertType = "RCBC_PRECAST" Then
            Me.optWingwallType(0).Checked = True
        End If

        Me.chkConstructionJoints.Checked = culdata.ConstructionJoints


        If Not Me.UpdatedFrom12D Then
            'Changed 14/11/07 no need to calc as it is stored in culdata now
            Me.txtData(9).Text = Format(1.0# / culdata.LeftBatterSlope, "0.0")
            Me.txtData(16).Text = Format(1.0# / culdata.RightBatterSlope, "0.0")
        End If

        Me.chkLeftWingwall_Use.Checked = culdata.LeftWingwallUse
        ' Without a left wingwall the shared W1Ang and W2Ang are shown. With one, the left-side
        ' angles are shown. Lengths are always side-specific.
        If culdata.LeftWingwallUse = False Then
            ' Radians to degrees, for example pi / 4 gives "45".
            Me.txtData(27).Text = Format(culdata.W1Ang * 180.0# / Math.PI, "0")
            Me.txtData(28).Text = Format(culdata.W2Ang * 180.0# / Math.PI, "0")
            System.Diagnostics.Trace.WriteLine("w1ang=" & culdata.W1Ang * 180.0# / Math.PI)
        Else
            Me.txtData(27).Text = Format(culdata.W1AngLeft * 180.0# / Math.PI, "0")
            Me.txtData(28).Text = Format(culdata.W2AngLeft * 180.0# / Math.PI, "0")
        End If
        Me.txtData(26).Text = Format(culdata.W1LengthLeft, "#0.00#")
        Me.txtData(29).Text = Format(culdata.W2LengthLeft, "#0.00#")

        Me.chkRightWingwall_Use.Checked = culdata.RightWingwallUse
        ' On the right side W1 goes to txtData(32) and W2 to txtData(31), the reverse of the box
        ' order used on the left.
        If culdata.RightWingwallUse = False Then
            Me.txtData(32).Text = Format(culdata.W1Ang * 180.0# / Math.PI, "0")
            Me.txtData(31).Text = Format(culdata.W2Ang * 180.0# / Math.PI, "0")
        Else
            Me.txtData(32).Text = Format(culdata.W1AngRight * 180.0# / Math.PI, "0")
            Me.txtData(31).Text = Format(culdata.W2AngRight * 180.0# / Math.PI, "0")
        End If
        Me.txtData(33).Text = Format(culdata.W1LengthRight, "#0.00#")
        Me.txtData(30).Text = Format(culdata.W2LengthRight, "#0.00#")

    End Sub

    Private Sub UpdateData4Apron(ByRef culdata As CulvertDataClass)

        'populate apron tab fields on culdata
        Dim i As Short
        Dim ApronMattThickStr As String

        Select Case culdata.ApronType
            Case 1
                Me.optApronType(1).Checked = True ' lined apron
            Case 2
                Me.optApronType(2).Checked = True ' cut-off walls
                culdata.ApronLeftCOWallExist = False
                culdata.ApronRightCOWallExist = False
            Case 3
                Me.optApronType(3).Checked = True ' reno apron
            Case 4
                Me.optApronType(4).Checked = True ' loose protection
            Case Else
                Me.optApronType(0).Checked = True ' none
        End Select
        If culdata.CulvertType = "RCP_PRECAST" Or culdata.CulvertType = "RCBC_PRECAST" Then
            Me.optApronType(0).Checked = True ' none
        End If
        ' Apron length in metres is shown in millimetres, for example 1.5 gives 1500.
        Me.txtData(10).Text = culdata.ApronLen * 1000.0
        ' if non std and likecul has the same name as culvert then
        'minapronlen will not appear properly for like cul.


        If culdata.NonStdCulvert = False Then
            For i = 1 To m_StdSpecData.NoOfCulverts
                If m_StdSpecData(i).CulvertName = Me.cboCulvertName.Text Then
                    ' A length below the matching spec's minimum is raised to that minimum. Only
                    ' the first spec with a matching name is checked.
                    If CDbl(Me.txtData(10).Text) < m_StdSpecData(i).MinApronLen * 1000.0 Then ' m to mm
                        Me.txtData(10).Text = m_StdSpecData(i).MinApronLen * 1000.0 ' m to mm
                    End If
                    Exit For
                End If
            Next i
        Else
            For i = 1 To m_NonStdSpecData.NoOfCulverts
                If m_NonStdSpecData(i).LikeCulvertName = Me.cboNonStdCulvertName.Text Then
                    If CDbl(Me.txtData(10).Text) < m_NonStdSpecData(i).MinApronLen * 1000.0 Then '  m to mm
                        Me.txtData(10).Text = m_NonStdSpecData(i).MinApronLen * 1000.0   ' m to mm
                    End If
                    Exit For
                End If
            Next
        End If

        ' Index 0 is the fallback when no item matches ApronMattThick.
        Me.cboApronMattThick.SelectedIndex = 0
        ApronMattThickStr = culdata.ApronMattThick
        SelectItemByName(cboApronMattThick, ApronMattThickStr)
        Me.chkLeftApronCOWall.Checked = culdata.ApronLeftCOWallExist
        Me.chkRightApronCOWall.Checked = culdata.ApronRightCOWallExist

    End Sub

End Class
