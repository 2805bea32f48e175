' Moves one culvert's settings between its CulvertDataClass record and the form's controls.
' LoadCulvertData takes the culvert at a given project index and runs the UpdateData4 routines tab
' by tab, then EnableApplicableData; SaveCulvertData runs the SaveData routines in the same tab
' order to write the controls back into that record. Text boxes show lengths in millimetres while
' the record holds metres, so filling multiplies by 1000 and saving divides. The four m_CSPIPBedOh
' fields are set while filling and read while saving, so SaveData_Fill relies on UpdateData4Fill
' having run for the same culvert. The lookups IsCulvertLarge and DoesCulvertHaveSlabLinks choose
' the standard or non-standard spec list from the flag of the culvert at m_CulvertNo.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports CulvertLibrary

Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    ' The following code is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.
    ' Do not modify it using the code editor.

#End Region

    ''' <summary>
    ''' Spec tables searched by culvert name or ID; the non-standard one is searched when the
    ''' culvert is marked NonStdCulvert.
    ''' </summary>
    Private m_StdSpecData As StdSpecDataClass 'std spec data
    Private m_NonStdSpecData As StdSpecDataClass 'non std spec data
    ''' <summary>
    ''' Together with m_CulvertNo this picks the project culvert whose NonStdCulvert flag decides
    ''' which spec table IsCulvertLarge and DoesCulvertHaveSlabLinks search.
    ''' </summary>
    Private m_CulvertPrj As CulvertProjectClass
    Private m_CulvertNo As Short
    ''' <summary>
    ''' Read by CheckCSPIPWingwalls to decide whether the wingwall type buttons can be used.
    ''' </summary>
    Private m_CulvertLarge As Boolean

    ''' <summary>
    ''' CSPIP bed offsets held in millimetres: UpdateData4Fill loads them from the record and
    ''' SaveData_Fill reads them back, also writing an accepted trench width into m_CSPIPBedOh.
    ''' </summary>
    Private m_CSPIPBedOh_Emb As Integer
    Private m_CSPIPBedOh As Integer
    Private m_CSPIPBedOh_Trench_Min As Integer
    Private m_CSPIPBedOh_Trench_Max As Integer

    'data form controls

#Region "Fill data into data form fields "
    ''' <summary>
    ''' Pushes the fill tab values into the controls, showing lengths in millimetres and replacing
    ''' out-of-range values with spec limits.
    ''' </summary>
    Private Sub UpdateData4Fill(ByRef culdata As CulvertDataClass)
        'option group optBackfillType()
        Select Case culdata.BackfillType
            Case 1
                optBackfillType(OPT_BackfillType_Embankment).Checked = True
            Case 2
                optBackfillType(OPT_BackfillType_Trench).Checked = True
            ' Any code other than 1 or 2, such as 0 on an unset record, shows embankment and
            ' clears the trench button.
            Case Else
                optBackfillType(OPT_BackfillType_Embankment).Checked = True 'for default value
                optBackfillType(OPT_BackfillType_Trench).Checked = False
        End Select
        'option group optBackfillSupport()
        Select Case culdata.BackfillSupport
            Case 1
                optBackfillSupport(OPT_BackfillSupport_H2).Checked = True
            Case 2
                optBackfillSupport(OPT_BackfillSupport_HS3).Checked = True
            Case Else
                optBackfillSupport(OPT_BackfillSupport_H2).Checked = True 'for default value
                optBackfillSupport(OPT_BackfillSupport_HS3).Checked = False
        End Select
        'rcp overlay cover textbox
        If culdata.RCPOverlayCov > m_StdSpecData.BackfillData.RCPMinOverlayCov Then
            txtData(13).Text = culdata.RCPOverlayCov * 1000
        Else
            txtData(13).Text = m_StdSpecData.BackfillData.RCPMinOverlayCov * 1000
        End If
        'backfill cover for rcbc textbox
        If culdata.BackfillCov > 0 And culdata.BackfillCov <= m_StdSpecData.BackfillData.RCBCMaxBackfillCov Then
            txtData(14).Text = culdata.BackfillCov * 1000
        Else
            txtData(14).Text = m_StdSpecData.BackfillData.RCBCMaxBackfillCov * 1000 'maximum
        End If
        'base thickness for rcbc textboxes
        If culdata.BackfillBedDth > 0 Then
            txtData(15).Text = culdata.BackfillBedDth * 1000
        Else
            txtData(15).Text = m_StdSpecData.BackfillData.RCBCMinBedDth * 1000
        End If
        'option group optCSPIPBackfillType()
        'cspip bed offset and backfill type = ontop/beneath
        If culdata.CulvertType = "CSPl.P" Then
            m_CSPIPBedOh = CStr(culdata.CSPIPBedOh * 1000)
            m_CSPIPBedOh_Emb = CStr(culdata.CSPIPBedOhEmb * 1000)
            m_CSPIPBedOh_Trench_Min = CStr(culdata.CSPIPBedOhTrenchMin * 1000)
            m_CSPIPBedOh_Trench_Max = CStr(culdata.CSPIPBedOhTrenchMax * 1000)
            Trace.WriteLine("JMB UpdateData4Fill m_cspipbedoh_emb=" & CStr(m_CSPIPBedOh_Emb))
            Trace.WriteLine("JMB UpdateData4Fill m_cspipbedoh_trench_min=" & CStr(m_CSPIPBedOh_Trench_Min))
            Trace.WriteLine("JMB UpdateData4Fill m_CSPIPBedOh_Trench_Max=" & CStr(m_CSPIPBedOh_Trench_Max))
        End If
        ' Embankment locks the width box to the embankment offset; trench unlocks it and shows the
        ' current offset with the allowed range. Codes other than 1 or 2 leave these controls as
        ' they were.
        Select Case culdata.CSPIPBackfillType
            Case 1
                optCSPIPBackfillType(OPT_CSPIPEmbankment).Checked = True
                txtData(12).Enabled = False
                txtData(12).Text = CStr(m_CSPIPBedOh_Emb)
                labData(21).Text = "Trench Side Zone Width:"
            Case 2
                optCSPIPBackfillType(OPT_CSPIPTrench).Checked = True
                txtData(12).Enabled = True
                txtData(12).Visible = True
                labData(21).Enabled = True
                labData(21).Visible = True
                txtData(12).Text = CStr(m_CSPIPBedOh)
                labData(21).Text = "Trench Side Zone Width:" & Environment.NewLine & "(min 550mm max 650mm)"
        End Select
        'option group optCSPIPBedMat()
        optCSPIPBedMat(OPT_CSPIPBedMatFirm).Checked = True 'set default
        Select Case culdata.CSPIPBedMat
            Case 2
                optCSPIPBedMat(OPT_CSPIPBedMatRock).Checked = True
            Case 1
                optCSPIPBedMat(OPT_CSPIPBedMatFirm).Checked = True
        End Select
    End Sub
#End Region

#Region "Save data from data form fields "
    ''' <summary>
    ''' Copies the general tab into the record: name, unit type, pipe style, class, joint, tag, cell
    ''' count and gap, slab links, base and environment options.
    ''' </summary>
    Private Sub SaveData_General(ByRef culdata As CulvertDataClass)
        'culvertname combobox
        culdata.Remarks = txtData(11).Text
        culdata.NonStdCulvert = False
        ' Any selection in the non-standard list marks the culvert non-standard, even when the
        ' standard list also holds text.
        If cboNonStdCulvertName.SelectedIndex > -1 Then
            culdata.NonStdCulvert = True
        End If
        If Not culdata.NonStdCulvert Then
            culdata.CulvertName = cboCulvertName.Text
        Else
            ' The non-standard name shown is kept as LikeCulvertName, and CulvertName gets
            ' whatever RealCulvertName returns for it.
            culdata.LikeCulvertName = cboNonStdCulvertName.Text
            culdata.CulvertName = RealCulvertName(cboNonStdCulvertName.Text)
            Trace.WriteLine("real culvert name saved=" & culdata.CulvertName)
        End If

        'culvertunitlengths combobox
        culdata.UnitType = cboUnitLengths.Text 'culvertunitlengths combobox
        ' A unit type typed rather than picked from the list is appended as a new extra unit type,
        ' stored in the last slot after AddExtraUnitType grows the count.
        If cboUnitLengths.SelectedIndex = -1 Then
            culdata.AddExtraUnitType()
            culdata.Item(culdata.NoExtraUnitTypes) = culdata.UnitType
        End If

        'option group optCSPIPStyle()
        If optCSPIPStyle(OPT_CSPIPHelical).Checked Then
            culdata.CSPIPStyle = 1
        ElseIf optCSPIPStyle(OPT_CSPIPNestable).Checked Then
            culdata.CSPIPStyle = 2
        Else
            culdata.CSPIPStyle = 2 'set as default
        End If
        'pipe class combobox
        culdata.PipeClass = cboPipeClass.Text
        'option group optJointtype()
        If optJointtype(OPT_Butt).Checked Then
            culdata.JointType = "Butt Joint"
        ElseIf optJointtype(OPT_RubberRing).Checked Then
            culdata.JointType = "Rubber Ring"
        Else
            culdata.JointType = "Butt Joint" 'set as default
        End If
        'culvert tag textbox
        culdata.CulvertTag = txtData(17).Text

        ' For precast pipe Update_NoOfCells runs before txtData(1) is read, so the saved cell
        ' count is whatever that box holds after the call.
        If culdata.CulvertType = "RCP_PRECAST" Then
            Update_NoOfCells()
        End If
        ' Cell gap is typed in millimetres and stored in metres: 150 becomes 0.15. Non-numeric
        ' text in either box throws and stops the save.
        culdata.nCells = CShort(txtData(1).Text)
        culdata.CellGap = CShort(txtData(21).Text) / 1000

        Trace.WriteLine("save cellgap=" & CStr(culdata.CellGap))


        'no of slab links
        If Trim(txtData(2).Text) <> "N/A" Then
            'if txtdata(2).text = "N/A" then do not update value
            culdata.nSlabs = CShort(txtData(2).Text)
        End If
        ' The slab count is forced to zero unless the type is exactly "RCBC" and the spec entry
        ' for this name has a positive SlabWd, so a count typed for any other culvert is dropped.
        If culdata.CulvertType <> "RCBC" Or Not DoesCulvertHaveSlabLinks(culdata.CulvertName) Then
            culdata.nSlabs = 0
        End If

        ' Nibs are recorded only when button 1 of the base group is checked.
        culdata.BaseWithNibs = optBaseDetails(1).Checked
        culdata.BaseType = RadioButtonBaseTypePrecast.Checked

        culdata.AggresEnv = chkAggressEnv.Checked
        Trace.WriteLine("set aggresenv=" & CStr(culdata.AggresEnv))
    End Sub

    ''' <summary>
    ''' Saves the location tab; the invert points on CulvertObj receive the typed end coordinates
    ''' before the shift below, so only the record's ends are moved.
    ''' </summary>
    Private Sub SaveData_Location(ByRef culdata As CulvertDataClass, ByRef CulvertObj As CulvertClass) 'location
        Trace.WriteLine("Enter savedata_location")
        'master_align grid
        culdata.DataMasterAlignment = cboMasterAlign.Text
        'chainage combobox
        culdata.Chainage = cboChainage.Text
        Trace.WriteLine("culdata.chainage=" & culdata.Chainage)
        'skew textbox
        culdata.SkewNo = CDbl(txtData(4).Text)

        'leftend_x/leftend_z textboxes and checkbox
        culdata.LeftEndFixed = chkLeftEndPointFixed.Checked
        culdata.LeftEndPoint.X = CDbl(txtData(5).Text)
        culdata.LeftEndPoint.Z = CDbl(txtData(6).Text)
        CulvertObj.LeftInvertPoint.X = culdata.LeftEndPoint.X
        CulvertObj.LeftInvertPoint.Z = culdata.LeftEndPoint.Z
        culdata.LeftExistingEnd.X = CDbl(txtData(22).Text)
        culdata.LeftExistingEnd.Z = CDbl(txtData(23).Text)
        culdata.CSPIPLeftEnd = chkCSPIPLeftEnd.Checked
        'rightend_x/rightend_z textboxes and checkbox
        culdata.RightEndFixed = chkRightEndPointFixed.Checked
        culdata.RightEndPoint.X = CDbl(txtData(7).Text)
        culdata.RightEndPoint.Z = CDbl(txtData(8).Text)
        CulvertObj.RightInvertPoint.X = culdata.RightEndPoint.X
        CulvertObj.RightInvertPoint.Z = culdata.RightEndPoint.Z
        culdata.RightExistingEnd.X = CDbl(txtData(24).Text)
        culdata.RightExistingEnd.Z = CDbl(txtData(25).Text)
        culdata.CSPIPRightEnd = chkCSPIPRightEnd.Checked
        'use culvert length and slope checkbox

        culdata.UseLengthAndSlope = chkUseLengthAndSlope.Checked
        culdata.InputCulvertLength = CDbl(txtData(36).Text)
        ' The slope is typed as a percentage: 2 becomes 0.02.
        culdata.InputCulvertSlope = CDbl(txtData(37).Text) / 100 'convert % to slope

        'calculate new original location for the culvert ends with slope
        Dim dblSlope As Double = 0.02 'slope 2%
        Dim dblLen As Double
        Dim dblWL As Double
        Dim dblWLZ As Double
        dblLen = System.Math.Sqrt((culdata.RightEndPoint.X - culdata.LeftEndPoint.X) ^ 2 + (culdata.RightEndPoint.Z - culdata.LeftEndPoint.Z) ^ 2)
        ' Ends 0.05 or closer apart are not moved, which also prevents dividing by zero when the
        ' two points coincide.
        If dblLen <= 0.05 Then
            dblWL = 0
            dblWLZ = 0
        Else
            dblWL = dblSlope / dblLen * (culdata.RightEndPoint.X - culdata.LeftEndPoint.X)
            dblWLZ = dblSlope / dblLen * (culdata.RightEndPoint.Z - culdata.LeftEndPoint.Z)
        End If
        'only change the end locations if they are not fixed
        If culdata.LeftEndFixed = False Then
            culdata.LeftEndPoint.X = culdata.LeftEndPoint.X + dblWL
            culdata.LeftEndPoint.Z = culdata.LeftEndPoint.Z + dblWLZ
        End If
        If culdata.RightEndFixed = False Then
            culdata.RightEndPoint.X = culdata.RightEndPoint.X - dblWL
            culdata.RightEndPoint.Z = culdata.RightEndPoint.Z - dblWLZ
        End If

        culdata.AddToCulvert = chkAddToCulvert.Checked
        culdata.CatchmentArea = CDbl(txtData(18).Text)
        culdata.Discharge = CDbl(txtData(19).Text)
        Trace.WriteLine("save culdata.ari=" & CStr(culdata.ARI))
        culdata.ARI = CInt(txtData(20).Text)
    End Sub

    ''' <summary>
    ''' Saves the wingwall tab: type, batter slopes, and for cast in place culverts the joint option
    ''' and both sides' wingwall angles and lengths.
    ''' </summary>
    Private Sub SaveData_Wingwall(ByRef culdata As CulvertDataClass)
        If optWingwallType(1).Checked Then
            culdata.WingwallType = 1 'post wall
        ElseIf optWingwallType(2).Checked Then
            culdata.WingwallType = 2 'straight splay
        ElseIf optWingwallType(3).Checked Then
            culdata.WingwallType = 3 'curved splay
        ElseIf optWingwallType(4).Checked Then
            culdata.WingwallType = 4 'custom
        Else
            ' When none of buttons 1 to 4 is checked the type is 0, the state CheckCSPIPWingwalls
            ' sets when wingwalls cannot be chosen.
            culdata.WingwallType = 0
        End If

        ' Batter boxes hold the denominator of the slope: 2 is stored as 0.5. An entry of 0 gives
        ' positive infinity rather than an error, since this is Double division.
        culdata.LeftBatterSlope = 1 / CDbl(txtData(9).Text)
        culdata.RightBatterSlope = 1 / CDbl(txtData(16).Text)

        ' Precast culverts leave here, so the joint option and wingwall geometry keep their
        ' earlier record values.
        If culdata.CulvertType = "RCP_PRECAST" Or culdata.CulvertType = "RCBC_PRECAST" Then Exit Sub

        culdata.ConstructionJoints = chkConstructionJoints.Checked
        'left
        culdata.LeftWingwallUse = chkLeftWingwall_Use.Checked
        ' Angles typed in degrees are stored in radians: 45 becomes about 0.785.
        culdata.W1AngLeft = CDbl(txtData(27).Text) * System.Math.PI / 180.0#
        culdata.W2AngLeft = CDbl(txtData(28).Text) * System.Math.PI / 180.0#
        culdata.W1LengthLeft = CDbl(txtData(26).Text)
        culdata.W2LengthLeft = CDbl(txtData(29).Text)

        'right
        culdata.RightWingwallUse = chkRightWingwall_Use.Checked
        ' The right side uses boxes in a different order from the left: first angle 32, second
        ' angle 31, lengths 33 and 30.
        culdata.W1AngRight = CDbl(txtData(32).Text) * System.Math.PI / 180.0#
        culdata.W2AngRight = CDbl(txtData(31).Text) * System.Math.PI / 180.0#
        culdata.W1LengthRight = CDbl(txtData(33).Text)
        culdata.W2LengthRight = CDbl(txtData(30).Text)
    End Sub

    ''' <summary>
    ''' Saves the apron tab: type, length, mattress thickness and whether each end has a cut-off
    ''' wall.
    ''' </summary>
    Private Sub SaveData_Apron(ByRef culdata As CulvertDataClass)
        ' Precast culverts get apron type 0 with both cut-off walls marked as existing, whatever
        ' the checkboxes show.
        If culdata.CulvertType = "RCP_PRECAST" Or culdata.CulvertType = "RCBC_PRECAST" Then
            culdata.ApronType = 0 '***AS AT 27/07/2004 - precast does not have apron, set value to 0
            culdata.ApronLeftCOWallExist = True
            culdata.ApronRightCOWallExist = True
        Else
            If optApronType(1).Checked Then
                culdata.ApronType = 1 'concrete
            ElseIf optApronType(2).Checked Then
                culdata.ApronType = 2 'rip rap
            ElseIf optApronType(3).Checked Then
                culdata.ApronType = 3 'mattress
            ElseIf optApronType(4).Checked Then
                culdata.ApronType = 4 'precast
            Else
                culdata.ApronType = 0 '***AS AT 27/07/2004 - updated to zero for precast culvert;but this line is needed for cast insitu
            End If
            'apron dimensions
            'apron length
            If IsNumeric(txtData(10).Text) Then
                culdata.ApronLen = CDbl(txtData(10).Text) / 1000
            Else
                culdata.ApronLen = 0
            End If
            'cApronMattThick combobox
            culdata.ApronMattThick = CDbl(IIf(Trim(cboApronMattThick.Text) <> "", cboApronMattThick.Text, 0))
            'check existence of aprons/CO walls
            'left
            If (chkLeftApronCOWall.Checked = True) And (culdata.ApronType <> 2) Then
                culdata.ApronLeftCOWallExist = True
            Else
                culdata.ApronLeftCOWallExist = False
            End If
            'right
            If (chkRightApronCOWall.Checked = True) And (culdata.ApronType <> 2) Then
                culdata.ApronRightCOWallExist = True
            Else
                culdata.ApronRightCOWallExist = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the fill tab: backfill type and support, the three covers in metres, and the CSPIP
    ''' backfill type, bed offset and bed material.
    ''' </summary>
    Private Sub SaveData_Fill(ByRef culdata As CulvertDataClass)
        'option group optBackfillType()
        If optBackfillType(OPT_BackfillType_Embankment).Checked Then
            culdata.BackfillType = 1 'fill beneath
        ElseIf optBackfillType(OPT_BackfillType_Trench).Checked Then
            culdata.BackfillType = 2 'fill on top
        Else
            culdata.BackfillType = 1 'set default backfill type as fill beneath culvert
        End If

        'option group optBackfillSupport()
        If optBackfillSupport(OPT_BackfillSupport_H2).Checked Then
            culdata.BackfillSupport = 1 'no
        ElseIf optBackfillSupport(OPT_BackfillSupport_HS3).Checked Then
            culdata.BackfillSupport = 2 'yes
        Else
            culdata.BackfillSupport = 1 'set default backfill below carriage as no
        End If
        'rcp overlay cover textbox
        culdata.RCPOverlayCov = CDbl(txtData(13).Text) / 1000 'convert mm to m
        'backfill cover for rcbc textbox
        culdata.BackfillCov = CDbl(txtData(14).Text) / 1000 'convert mm to m
        'base thickness for rcbc textboxes
        culdata.BackfillBedDth = CDbl(txtData(15).Text) / 1000 'convert mm  to m
        'option group optCSPIPBackfillType()
        culdata.CSPIPBackfillType = 1
        If optCSPIPBackfillType(OPT_CSPIPEmbankment).Checked Then
            culdata.CSPIPBackfillType = 1 'backfill beneath
            culdata.CSPIPBedOh = CDbl(m_CSPIPBedOh_Emb) / 1000
        ElseIf optCSPIPBackfillType(OPT_CSPIPTrench).Checked Then
            culdata.CSPIPBackfillType = 2 'backfill on top
            culdata.CSPIPBedOh = CDbl(m_CSPIPBedOh_Emb) / 1000
            ' Trench keeps the typed width only when it lies within the min and max, inclusive, in
            ' millimetres, and otherwise stores the minimum. With 550 and 650, typing 600 stores
            ' 0.6 and typing 700 stores 0.55; an empty box counts as 0 and is checked against the
            ' same range.
            Dim dblCSPIPBedOffset As Double = 0
            If txtData(12).Text.Length > 0 Then dblCSPIPBedOffset = CDbl(txtData(12).Text)
            If dblCSPIPBedOffset >= m_CSPIPBedOh_Trench_Min And dblCSPIPBedOffset <= m_CSPIPBedOh_Trench_Max Then
                ' The accepted width is kept in m_CSPIPBedOh, rounded by CInt, so 600.4 is kept as
                ' 600.
                m_CSPIPBedOh = CInt(dblCSPIPBedOffset)
                culdata.CSPIPBedOh = m_CSPIPBedOh / 1000
            Else
                culdata.CSPIPBedOh = CDbl(m_CSPIPBedOh_Trench_Min) / 1000
            End If
        End If
        'option group optCSPIPBedMat()
        culdata.CSPIPBedMat = 1 'backfill sand
        If optCSPIPBedMat(OPT_CSPIPBedMatFirm).Checked Then
            culdata.CSPIPBedMat = 1
        ElseIf optCSPIPBedMat(OPT_CSPIPBedMatRock).Checked Then
            culdata.CSPIPBedMat = 2
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Fills every tab from the chosen culvert; EnableApplicableData runs last so enabling reflects
    ''' all loaded values.
    ''' </summary>
    Private Sub LoadCulvertData(ByRef culPrj As CulvertProjectClass, ByRef CulNo As Short)
        'load respective culvert data from culvert project onto the data form
        Dim culobj As CulvertClass
        Dim culdata As CulvertDataClass

        Trace.WriteLine("culvertname in loadculvertdata=" & culPrj.Item(CulNo).CulvertData.CulvertName)
        If CulNo <= 0 And CulNo > culPrj.NoOfCulverts Then Exit Sub

        culobj = culPrj.Item(CulNo)
        culdata = culPrj.Item(CulNo).CulvertData
        'load tabs data
        UpdateData4GeneralTab(culdata)
        UpdateData4LocationTab(culdata, culobj)
        UpdateData4Wingwall(culdata)
        UpdateData4Apron(culdata)
        UpdateData4Fill(culdata)
        EnableApplicableData()
    End Sub

    ''' <summary>
    ''' Writes every tab back into the chosen culvert's record. A conversion error in one routine
    ''' stops the rest, leaving earlier tabs already written.
    ''' </summary>
    Private Sub SaveCulvertData(ByRef culPrj As CulvertProjectClass, ByRef CulNo As Short)
        'save respective tmp culvert data on data form back to culvert project
        Dim culobj As CulvertClass
        Dim culdata As CulvertDataClass

        'unloading data form and save culvert data into culvert project
        If CulNo <= 0 And CulNo > culPrj.NoOfCulverts Then Exit Sub

        culobj = culPrj.Item(CulNo)
        culdata = culPrj.Item(CulNo).CulvertData
        'save tabs data
        SaveData_General(culdata)
        SaveData_Location(culdata, culobj)
        SaveData_Wingwall(culdata)
        SaveData_Apron(culdata)
        SaveData_Fill(culdata)
    End Sub

    ''' <summary>
    ''' Looks up whether a culvert is large by exact name; the first match wins, and with no match
    ''' the result is False.
    ''' </summary>
    Function IsCulvertLarge(ByRef culName As String) As Boolean
        'check if culvert is large
        Dim isLarge As Boolean
        Dim culdim As CulvertDimClass
        Dim i As Short

        Trace.WriteLine("enter isculvertlarge with " & culName)
        isLarge = False
        ' The list is chosen by the flag of the culvert at m_CulvertNo, not by which name box is
        ' in use.
        If m_CulvertPrj(m_CulvertNo).CulvertData.NonStdCulvert = False Then
            'standard culvert
            For i = 1 To m_StdSpecData.NoOfCulverts
                culdim = m_StdSpecData(i)
                If culdim.CulvertName = culName Then
                    Trace.WriteLine("culdim.culvertname=" & culdim.CulvertName)
                    isLarge = culdim.IsCulvertLarge
                    Trace.WriteLine("isculvertlarge=" & CStr(isLarge))
                    Exit For
                End If
            Next
        Else
            For i = 1 To m_NonStdSpecData.NoOfCulverts
                culdim = m_NonStdSpecData(i)
                If culdim.CulvertName = culName Then
                    isLarge = culdim.IsCulvertLarge
                    Exit For
                End If
            Next
        End If

        IsCulvertLarge = isLarge
    End Function

    ''' <summary>
    ''' True when the first spec entry with this exact name has a positive SlabWd; with no match the
    ''' result is False.
    ''' </summary>
    Private Function DoesCulvertHaveSlabLinks(ByVal culName As String) As Boolean
        Dim bHasSlabLinks As Boolean = False
        Dim culdim As CulvertDimClass
        Dim i As Integer

        'check if culvert has slab links
        If m_CulvertPrj(m_CulvertNo).CulvertData.NonStdCulvert = False Then
            'standard culvert
            For i = 1 To m_StdSpecData.NoOfCulverts
                culdim = m_StdSpecData(i)
                If culdim.CulvertName = culName Then
                    If culdim.SlabWd > 0 Then bHasSlabLinks = True
                    Exit For
                End If
            Next
        Else
            For i = 1 To m_NonStdSpecData.NoOfCulverts
                culdim = m_NonStdSpecData(i)
                If culdim.CulvertName = culName Then
                    If culdim.SlabWd > 0 Then bHasSlabLinks = True
                    Exit For
                End If
            Next
        End If

        Return bHasSlabLinks
    End Function

    ''' <summary>
    ''' Unlike the lookups above, picks the list by whether the standard name box has a selection
    ''' and matches on CulvertID; it needs type "RCBC" and a positive SlabWd. An ID match that fails
    ''' this test does not end the loop, so a later entry with the same ID can still allow slab
    ''' links.
    ''' </summary>
    Private Function IsSlabLinksAllowed(ByRef culID As String) As Boolean
        'check if culvert has slab links
        Dim isAllowed As Boolean
        Dim i As Short

        isAllowed = False
        If cboCulvertName.SelectedIndex >= 0 Then
            'standard culvert
            For i = 1 To m_StdSpecData.NoOfCulverts
                If m_StdSpecData(i).CulvertID = culID Then
                    If m_StdSpecData(i).CulvertType = "RCBC" And m_StdSpecData(i).SlabWd > 0 Then
                        isAllowed = True
                        Exit For
                    End If
                End If
            Next
        Else

            For i = 1 To m_NonStdSpecData.NoOfCulverts
                Trace.WriteLine("nonstd culid=" & m_NonStdSpecData(i).CulvertID)
                Trace.WriteLine("culid=" & culID)
                If m_NonStdSpecData(i).CulvertID = culID Then
                    If m_NonStdSpecData(i).CulvertType = "RCBC" And m_NonStdSpecData(i).SlabWd > 0 Then
                        isAllowed = True
                        Exit For
                    End If
                End If
            Next
        End If

        IsSlabLinksAllowed = isAllowed
    End Function


    Private Sub InitTabStops()
        ' Opens the form on the first tab.
        tabControl1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Enables or disables the control named "Panel" plus the number, so 3 looks up "Panel3"; when
    ''' no control has that name nothing changes.
    ''' </summary>
    Private Sub SetTabStops(ByRef TabNo As Short, ByRef TabValue As Boolean)
        Dim ctlTemp As System.Windows.Forms.Control
        ctlTemp = FindControl("Panel" & CStr(TabNo))
        If Not ctlTemp Is Nothing Then ctlTemp.Enabled = TabValue
    End Sub

    ''' <summary>
    ''' Wingwall types are open only for a large culvert where at least one end is not marked as a
    ''' CSPIP end; otherwise type 0 is forced and the group is locked.
    ''' </summary>
    Private Sub CheckCSPIPWingwalls()
        'check if user has selected to use cspip wingwalls
        If ((chkCSPIPLeftEnd.Checked = False) Or (chkCSPIPRightEnd.Checked = False)) And m_CulvertLarge = True Then
            fraData(9).Enabled = True   'wingwall group
            optWingwallType(0).Enabled = False
            optWingwallType(1).Enabled = True
            optWingwallType(2).Enabled = True
            optWingwallType(3).Enabled = True
            optWingwallType(4).Enabled = True
            ' If none of types 1 to 4 is checked, post wall is picked, so SaveData_Wingwall does
            ' not record 0 in this state.
            If optWingwallType(1).Checked = False And optWingwallType(2).Checked = False And optWingwallType(3).Checked = False And optWingwallType(4).Checked = False Then
                optWingwallType(1).Checked = True
            End If
            Show_Custom_Wingwalls((True))
        Else
            ' Option 0 is checked while the group is still enabled, then the group and every
            ' button are disabled, so SaveData_Wingwall saves type 0.
            fraData(9).Enabled = True
            optWingwallType(0).Checked = True
            fraData(9).Enabled = False  'wingwall group
            optWingwallType(0).Enabled = False
            optWingwallType(1).Enabled = False
            optWingwallType(2).Enabled = False
            optWingwallType(3).Enabled = False
            optWingwallType(4).Enabled = False
            Show_Custom_Wingwalls((False))
        End If
    End Sub

End Class
