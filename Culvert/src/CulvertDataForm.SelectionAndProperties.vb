' Manages the culvert data form's selection logic. Picking a standard or non-standard culvert
' copies that spec entry's dimensions and wingwall data into the project culvert being edited,
' fills the cell gap box and rebuilds the unit length list. Picking a master alignment rebuilds
' the chainage list and four arrays that run parallel to it. Picking a chainage then fills the
' datum, skew, end point and batter fields from those arrays. The two culvert combos stay mutually
' exclusive through fireSelectedIndexChanged. Callers must set the project, the spec data and
' CulvertNo before the handlers run, because every handler reads them once m_bInitialized is true.
Imports CulvertLibrary.Extensions
Imports CulvertLibrary
Imports System.Reflection

Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stored and returned through NonStdSpecFileName; nothing else in this code reads it.
    ''' </summary>
    Private m_fnNonStdSpec As String 'non std spec data


    Private m_CulvertOpenStyle As Boolean 'true if continouis units are to be displayed consecutively
    Private m_NewFrom12D As Boolean 'if culvert is first created from 12d
    Private m_UpdatedFrom12D As Boolean 'if culvert is updated from 12d
    ''' <summary>
    ''' Held as text exactly as the caller supplies it through chainage_12d; this code does no
    ''' parsing of it.
    ''' </summary>
    Private m_chainage_12d As String 'chainage in 12d
    Private m_align_12d As String 'alignment in 12d data
    'apron dims
    'EmbBack and TrenchBack values
    Private m_CSPIPBedOh_Min As Short
    ''' <summary>
    ''' Bounds for m_CSPIPBedOh, set only in the standard culvert handler. Both equal the embankment
    ''' value when the embankment backfill option is checked; otherwise they are the trench minimum
    ''' and maximum.
    ''' </summary>
    Private m_CSPIPBedOh_Max As Short
    ''' <summary>
    ''' Parallel to the items of cboChainage. Element 0 belongs to the blank first item, so element
    ''' k holds the value for combo item k.
    ''' </summary>
    Private m_CurDatum() As Double
    Private m_CurSkew() As Double
    ''' <summary>
    ''' These hold the slope values as stored in the cross-section. SetupFieldsAfterChangingChainage
    ''' shows their reciprocal.
    ''' </summary>
    Private m_CurLeftBatter() As Double
    Private m_curRightBatter() As Double

    ''' <summary>
    ''' Copies the chosen standard spec culvert into the current project culvert. The matching entry
    ''' is found by exact name. Its wingwall defaults and dimensions are copied, Ke is reset to 0,
    ''' and the cell gap is set by culvert type. The unit length choices are then rebuilt and the
    ''' enabled and shown fields are refreshed.
    ''' </summary>
    Private Sub cboCulvertName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCulvertName.SelectedIndexChanged

        Dim i As Integer
        Dim CulData As CulvertDataClass
        Dim WinData As WingwallDataClass
        Dim cul_type As String
        If Not m_bInitialized Then
            Exit Sub
        End If
        'if we select a standard culvert then unselect any non standard culverts
        fireSelectedIndexChanged = False
        ' The flag is cleared around this assignment so the non-standard handler returns at once
        ' and does not undo the new standard selection.
        cboNonStdCulvertName.SelectedIndex = -1
        fireSelectedIndexChanged = True
        CulData = m_CulvertPrj.Culvert(m_CulvertNo).CulvertData
        Trace.WriteLine("culdata.culvertname in click=" & CulData.CulvertName)
        Trace.WriteLine("cbo_culvertname=" & cboCulvertName.Text)
        ' The first argument of the chosen name is the culvert type that picks a branch below. A
        ' name typed as "RCBC ..." takes the RCBC branch.
        cul_type = cboCulvertName.Text.GetArg(1)
        With m_StdSpecData
            ' This is a linear search over the 1-based spec list. If nothing matches, the project
            ' data is left as it was, but the unit length list below is still rebuilt.
            For i = 1 To .NoOfCulverts
                If .Culvert(CShort(i)).CulvertName = cboCulvertName.Text Then
                    WinData = m_CulvertPrj.Culvert(m_CulvertNo).CulvertData.WingwallData
                    m_StdSpecData.WingwallData.CopyDataTo(WinData)
                    .Culvert(CShort(i)).CopyDataTo(CulData.CulvertDim)
                    CulData.Ke = 0
                    m_currentCulvert = False
                    If cul_type = "RCP" Then
                        ' The spec gap is scaled by 1000 for display, so a gap of 0.05 shows as
                        ' 50.
                        txtData(enmTXT.CellGap).Text = CStr((.Culvert(CShort(i)).gap * 1000))
                    ElseIf cul_type = "RCP_PRECAST" Then
                        ' Precast RCP checks the cell count and then the skew. A failed skew check
                        ' clears the selection and returns focus, but the dimensions and wingwall
                        ' data copied above stay in place.
                        Validate_TotalNoofCells()
                        If Not Validate_SkewNumber(cul_type) Then
                            cboCulvertName.SelectedIndex = -1
                            cboCulvertName.Focus()
                            Exit Sub
                        End If
                        txtData(enmTXT.CellGap).Text = CStr((.Culvert(CShort(i)).gap * 1000))
                    ElseIf cul_type = "RCBC" Then
                        ' m_currentCulvert is true only for RCBC. chkSlablinks and chkSkewNo use
                        ' it to apply the square-skew rule for slab links.
                        m_currentCulvert = True
                        txtData(enmTXT.CellGap).Text = CStr((.Culvert(CShort(i)).gap * 1000))
                    ElseIf cul_type = "RCBC_PRECAST" Then
                        If Not Validate_SkewNumber(cul_type) Then
                            cboCulvertName.SelectedIndex = -1
                            cboCulvertName.Focus()
                            Exit Sub
                        End If
                        txtData(enmTXT.CellGap).Text = CStr((.Culvert(CShort(i)).gap * 1000))
                    Else
                        ' The gap for the remaining types depends on which style option is
                        ' checked, helical or nestable.
                        If optCSPIPStyle(OPT_CSPIPHelical).Checked Then
                            txtData(enmTXT.CellGap).Text = CStr((.Culvert(CShort(i)).CSPIPGapHelical * 1000))
                        Else
                            txtData(enmTXT.CellGap).Text = CStr((.Culvert(CShort(i)).CSPIPGapNestable * 1000))
                        End If
                        'has to modify m_cspipbedoh
                        m_CSPIPBedOh_Emb = CInt(CStr(((.Culvert(CShort(i)).CSPIPBedOhEmb * 1000.0))))
                        ' Each value is scaled by 1000, turned into text and then converted with
                        ' CInt, so fractional parts are rounded to whole numbers; 0.15 becomes
                        ' 150.
                        m_CSPIPBedOh_Trench_Min = CInt(CStr(((.Culvert(CShort(i)).CSPIPBedOhTrenchMin * 1000.0))))
                        m_CSPIPBedOh_Trench_Max = CInt(CStr(((.Culvert(CShort(i)).CSPIPBedOhTrenchMax * 1000.0))))
                        ' The working bed value always starts at the trench minimum, whichever
                        ' backfill option is checked.
                        m_CSPIPBedOh = m_CSPIPBedOh_Trench_Min
                        Trace.WriteLine("LASDefault m_cspipbedoh_emb=" & CStr(m_CSPIPBedOh_Emb))
                        Trace.WriteLine("LASDefault m_cspipbedoh_trench_min=" & CStr(m_CSPIPBedOh_Trench_Min))
                        Trace.WriteLine("LASDefault m_cspipbedoh_trench_max=" & CStr(m_CSPIPBedOh_Trench_Max))
                        ' With embankment backfill the allowed range shrinks to the single
                        ' embankment value. For example, Emb=200 gives Min=Max=200, while trench
                        ' 150 to 300 gives Min=150 and Max=300.
                        If optCSPIPBackfillType(OPT_CSPIPEmbankment).Checked Then
                            m_CSPIPBedOh_Min = CShort(m_CSPIPBedOh_Emb)
                            m_CSPIPBedOh_Max = CShort(m_CSPIPBedOh_Emb)

                        Else
                            m_CSPIPBedOh_Min = CShort(m_CSPIPBedOh_Trench_Min)
                            m_CSPIPBedOh_Max = CShort(m_CSPIPBedOh_Trench_Max)
                        End If
                        Trace.WriteLine("LAS m_CSPIPBedOh_Min=" & CStr(m_CSPIPBedOh_Min))
                        Trace.WriteLine("LAS m_CSPIPBedOh_Max=" & CStr(m_CSPIPBedOh_Max))
                    End If

                    Exit For
                End If
            Next i
            ' RCBC is offered entries 1 to 3 of its constant list and every other type entries 1
            ' to 5 of the RCP list. The culvert's own extra unit types are then added after them.
            If cul_type = "RCBC" Then
                cboUnitLengths.Items.Clear()
                For i = 1 To 3
                    cboUnitLengths.Items.Add(ConstList.AvailUnitLengths_RCBC(CShort(i)))
                Next i
            Else
                cboUnitLengths.Items.Clear()
                For i = 1 To 5
                    cboUnitLengths.Items.Add(ConstList.AvailUnitLengths_RCP(CShort(i)))
                Next i
            End If
            For i = 1 To CulData.NoExtraUnitTypes
                cboUnitLengths.Items.Add(CulData.UnitTypeArray(CShort(i)))
            Next i

            ' Clearing the selection leaves the box empty. cboUnitLengths_Leave treats index -1 as
            ' free text and validates whatever the user types.
            cboUnitLengths.SelectedIndex = -1
            ' Called only after the dimensions and unit list are in place, so both calls see the
            ' new culvert.
            EnableApplicableData()
            RefreshApplicableData()
        End With

    End Sub

    ''' <summary>
    ''' This is the non-standard counterpart of the standard handler. It matches the displayed text
    ''' against LikeCulvertName, and the type is taken from RealCulvertName of that text. There is
    ''' no skew or cell count check here.
    ''' </summary>
    Private Sub cboNonStdCulvertName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboNonStdCulvertName.SelectedIndexChanged
        Dim i, j As Integer
        Dim CulData As CulvertDataClass
        Dim WinData As WingwallDataClass
        Dim cul_type, culname As String
        If Not m_bInitialized Then
            Exit Sub
        End If
        ' The flag is false while the standard handler clears this combo, so that clearing is
        ' ignored here.
        If Not fireSelectedIndexChanged Then
            Exit Sub
        End If
        'if we select a non standard culvert then unselect any standard culverts
        CulData = m_CulvertPrj.Culvert(m_CulvertNo).CulvertData
        ' Clearing the standard combo runs its handler, which clears this combo in turn. The saved
        ' index is then written back to restore the user's choice.
        i = cboNonStdCulvertName.SelectedIndex
        cboCulvertName.SelectedIndex = -1
        cboNonStdCulvertName.SelectedIndex = i
        culname = RealCulvertName(cboNonStdCulvertName.Text)
        cul_type = culname.GetArg(1)
        With m_NonStdSpecData
            For j = 1 To .NoOfCulverts
                If .Culvert(CShort(j)).LikeCulvertName = cboNonStdCulvertName.Text Then
                    WinData = m_CulvertPrj.Culvert(m_CulvertNo).CulvertData.WingwallData
                    m_NonStdSpecData.WingwallData.CopyDataTo(WinData)
                    .Culvert(CShort(j)).CopyDataTo(CulData.CulvertDim)
                    CulData.Ke = 0
                    m_currentCulvert = False
                    ' RCP, precast RCP and RCBC all use the spec gap scaled by 1000.
                    If cul_type = "RCP" Or cul_type = "RCP_PRECAST" Or cul_type = "RCBC" Then
                        txtData(enmTXT.CellGap).Text = CStr((.Culvert(CShort(j)).gap * 1000))
                    Else
                        If optCSPIPStyle(OPT_CSPIPHelical).Checked Then
                            ' For the other types the gaps are read from the standard spec list at
                            ' the same position j as the matched non-standard entry.
                            txtData(enmTXT.CellGap).Text = CStr((m_StdSpecData.Culvert(CShort(j)).CSPIPGapHelical * 1000))
                        Else
                            txtData(enmTXT.CellGap).Text = CStr((m_StdSpecData.Culvert(CShort(j)).CSPIPGapNestable * 1000))
                        End If
                    End If
                    Exit For
                End If
            Next j
            ' This is set after the loop, so it follows the type taken from the name even when no
            ' entry matched.
            If cul_type = "RCBC" Then
                m_currentCulvert = True
                'set available unit lengths
                cboUnitLengths.Items.Clear()
                For j = 1 To 3
                    cboUnitLengths.Items.Add(ConstList.AvailUnitLengths_RCBC(CShort(j)))
                Next j
            Else
                cboUnitLengths.Items.Clear()
                For j = 1 To 5
                    cboUnitLengths.Items.Add(ConstList.AvailUnitLengths_RCP(CShort(j)))
                Next j
            End If
            For j = 1 To CulData.NoExtraUnitTypes
                cboUnitLengths.Items.Add(CulData.UnitTypeArray(CShort(j)))
            Next j

            cboUnitLengths.SelectedIndex = -1
            EnableApplicableData()
            RefreshApplicableData()

        End With


    End Sub

    ''' <summary>
    ''' Fills the location and apron fields from the parallel arrays at the selected chainage index.
    ''' Index 0 is the blank item and -1 means no selection; both set only the defaults: datum 0.00,
    ''' skew 90 and end offsets of -2 and 2. Heights and batters are left as they were.
    ''' </summary>
    Private Sub SetupFieldsAfterChangingChainage()

        Trace.WriteLine("Enter setupfieldsafterchangingchainage")
        Trace.WriteLine("cbochainage.selectedindex=" & CStr(cboChainage.SelectedIndex))
        ' The upper bound check keeps the index inside the combo list, which has the same length
        ' as the arrays.
        If cboChainage.SelectedIndex > 0 And cboChainage.SelectedIndex <= cboChainage.Items.Count - 1 Then

            'SEE IF RIGHT
            txtData(enmTXT.DatumHeight).Text = Format(m_CurDatum(cboChainage.SelectedIndex), "0.00")
            txtData(enmTXT.SkewNumber).Text = CStr(m_CurSkew(cboChainage.SelectedIndex))

            'AUTOMATICALLY UPDATES TO VALUES FOR FLAT APRON
            txtData(enmTXT.LeftEndPointOffset).Text = "-2"
            ' End points at offsets -2 and 2, both at datum height, describe a flat apron. With
            ' datum 12.345 both heights show as 12.35.
            txtData(enmTXT.LeftEndPointHeight).Text = Format(m_CurDatum(cboChainage.SelectedIndex), "0.00")
            Trace.WriteLine("m_curdatum=" & CStr(m_CurDatum(cboChainage.SelectedIndex)))
            txtData(enmTXT.RightEndPointOffset).Text = "2"
            txtData(enmTXT.RightEndPointHeight).Text = Format(m_CurDatum(cboChainage.SelectedIndex), "0.00")
            ' The stored slope is shown as its reciprocal to one decimal place, so a stored 0.5
            ' shows as 2.0.
            txtData(enmTXT.LeftBatterSlope).Text = Format(1 / m_CurLeftBatter(cboChainage.SelectedIndex), "0.0")
            txtData(enmTXT.RightBatterSlope).Text = Format(1 / m_curRightBatter(cboChainage.SelectedIndex), "0.0")

            'apron ground offset values
            txtData(enmTXT.LeftExistingEndOffset).Text = "-2"
            ' Existing ground ends are also flat at the datum height, using the same offsets as
            ' the end points.
            txtData(enmTXT.LeftExistingEndHeight).Text = Format(m_CurDatum(cboChainage.SelectedIndex), "0.00")
            txtData(enmTXT.RightExistingEndOffset).Text = "2"
            txtData(enmTXT.RightExistingEndHeight).Text = Format(m_CurDatum(cboChainage.SelectedIndex), "0.00")
        Else
            ' Only the datum, skew and offsets are reset here; the other fields keep their
            ' previous text.
            txtData(enmTXT.DatumHeight).Text = "0.00"
            txtData(enmTXT.SkewNumber).Text = "90"

            'AUTOMATICALLY UPDATES TO VALUES FOR FLAT APRON
            txtData(enmTXT.LeftEndPointOffset).Text = "-2"
            txtData(enmTXT.RightEndPointOffset).Text = "2"
            txtData(enmTXT.LeftExistingEndOffset).Text = "-2"
            txtData(enmTXT.RightExistingEndOffset).Text = "2"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the chainage combo for the alignment typed or chosen in cboMasterAlign. Each
    ''' cross-section whose trimmed master alignment matches adds one combo item and grows each of
    ''' the four arrays by one. The combo and the arrays therefore stay index-aligned. Two matching
    ''' sections give the items "", c1 and c2 and arrays with upper bound 2.
    ''' </summary>
    Private Sub SelectChainage()

        Dim i As Integer
        Dim obj As Object

        Trace.WriteLine("Enter selectchainage")

        'RESIZE ARRAYS TO ZERO
        ReDim Preserve m_CurDatum(0)
        ReDim Preserve m_CurSkew(0)
        ReDim Preserve m_CurLeftBatter(0)
        ReDim Preserve m_curRightBatter(0)

        cboChainage.Items.Clear()
        cboChainage.Items.Add("")

        ' The trimmed alignment text is held in an Object and compared as text. A blank alignment
        ' stops here, leaving only the empty item in the combo.
        obj = Trim(cboMasterAlign.Text)
        If obj = "" Then Exit Sub
        For i = 1 To m_CulvertPrj.NoOfXSections
            If Trim(m_CulvertPrj.XSection(i).MasterAlignment) = obj Then
                cboChainage.Items.Add(ComVariables.DblFormat(m_CulvertPrj.XSection(i).Chainage, "#0.000"))

                'FILL ARRAYS
                ReDim Preserve m_CurDatum(UBound(m_CurDatum) + 1)
                m_CurDatum(UBound(m_CurDatum)) = m_CulvertPrj.XSection(i).DatumHeight
                ReDim Preserve m_CurSkew(UBound(m_CurSkew) + 1)
                m_CurSkew(UBound(m_CurSkew)) = m_CulvertPrj.XSection(i).SkewNumber
                ReDim Preserve m_CurLeftBatter(UBound(m_CurLeftBatter) + 1)
                m_CurLeftBatter(UBound(m_CurLeftBatter)) = m_CulvertPrj.XSection(i).LeftBatterSlope
                ReDim Preserve m_curRightBatter(UBound(m_curRightBatter) + 1)
                m_curRightBatter(UBound(m_curRightBatter)) = m_CulvertPrj.XSection(i).RightBatterSlope
            End If
        Next i

        ' Selecting the first real chainage, or the blank item when none matched, raises
        ' cboChainage's handler. That handler fills the fields.
        If cboChainage.Items.Count > 1 Then
            cboChainage.SelectedIndex = 1
        Else
            cboChainage.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Ignored until the form is initialized, so loading the combos does not rebuild chainages.
    ''' </summary>
    Private Sub cboMasterAlign_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMasterAlign.SelectedIndexChanged
        If m_bInitialized Then
            SelectChainage()
        End If
    End Sub

    ''' <summary>
    ''' Ignored until initialized, like the alignment handler.
    ''' </summary>
    Private Sub cboChainage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboChainage.SelectedIndexChanged
        If m_bInitialized Then
            SetupFieldsAfterChangingChainage()
        End If
    End Sub

    ''' <summary>
    ''' Each tab sets its own help topic id. Entering the Apron tab also re-enables the apron fields
    ''' and checks the apron length, so values changed on other tabs are checked there.
    ''' </summary>
    Private Sub tabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabControl1.SelectedIndexChanged
        Select Case tabControl1.SelectedIndex

            Case CType(enmTAB.General, Integer)
                ConstList.lngHelpTopic = 2005
            Case CType(enmTAB.Location, Integer)
                ConstList.lngHelpTopic = 2006
            Case CType(enmTAB.Wingwall, Integer)
                ConstList.lngHelpTopic = 2007

            Case CType(enmTAB.Apron, Integer)
                ConstList.lngHelpTopic = 2008
                EnableApplicableApronData()
                Validate_ApronLength()
            Case CType(enmTAB.Fill, Integer)
                ConstList.lngHelpTopic = 2009
        End Select
    End Sub

    ''' <summary>
    ''' Validates a unit length typed freely rather than picked from the list; a picked item (index
    ''' 0 or above) is accepted as is. The text may hold at most three arguments, each numeric and
    ''' not negative, with a tolerance of -0.0001. A "0" meaning one continuous unit must stand
    ''' alone. "6 0" fails at the second argument, and so does "0 6" through the found flag. The
    ''' loop does not stop at an error, so several messages can appear, and only a non-numeric
    ''' argument clears the text.
    ''' </summary>
    Private Sub cboUnitLengths_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboUnitLengths.Leave
        Dim nargs As Short
        Dim i As Short
        Dim found As Boolean = False
        Dim cusl As String
        If cboUnitLengths.SelectedIndex >= 0 Then Exit Sub
        cusl = cboUnitLengths.Text
        nargs = cusl.GetNoOfArgs()

        If nargs > 3 Then
            MsgBox("Invalid Data: Number of unit lengths must be <= 3",
                MsgBoxStyle.OkOnly, "Error: Invalid Data")
            cboUnitLengths.Focus()
            Exit Sub
        End If
        For i = 1 To nargs
            If Not IsNumeric(cusl.GetArg(i)) Then
                MsgBox("Invalid Data: Unit length must be specified as a number greater than 0",
                    MsgBoxStyle.OkOnly, "Error: Invalid Data")
                cboUnitLengths.Text = ""
                cboUnitLengths.Focus()
            Else

                If CDbl(cusl.GetArg(i)) < -0.0001 Then
                    MsgBox("Invalid Data: Unit length must be specified as anumber greater than or equal to 0",
                        MsgBoxStyle.OkOnly, "Error: Invalid Data")
                    cboUnitLengths.Focus()
                End If

                If i > 1 And cusl.GetArg(i) = "0" Then
                    MsgBox("Invalid Data: Zero length representing one Continuous Unit length must be specified as a single entry.",
                     MsgBoxStyle.OkOnly, "Error: Invalid Data")
                    cboUnitLengths.Focus()
                End If
                If (i = 1 And cusl.GetArg(i) = "0") Then
                    found = True

                End If
                If i > 1 And found Then
                    MsgBox("Invalid Data: Zero length representing one Continuous Unit length must be specified as a single entry.",
                   MsgBoxStyle.OkOnly, "Error: Invalid Data")
                    cboUnitLengths.Focus()
                End If
            End If

        Next i
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the standard spec entry whose name equals the combo text, or
    ''' -1 when none does.
    ''' </summary>
    Private Function IndexSTD() As Integer

        Dim i As Integer
        Dim CulData As CulvertDataClass
        CulData = m_CulvertPrj.Culvert(m_CulvertNo).CulvertData
        With m_StdSpecData
            For i = 1 To .NoOfCulverts
                If .Culvert(CShort(i)).CulvertName = cboCulvertName.Text Then
                    Return i
                End If
            Next
            Return -1
        End With

    End Function

    ''' <summary>
    ''' Returns the 1-based position or -1. It compares CulvertName with the displayed text, whereas
    ''' the selection handler compares LikeCulvertName.
    ''' </summary>
    Private Function IndexNONSTD() As Integer
        Dim i As Integer
        Dim CulData As CulvertDataClass
        CulData = m_CulvertPrj.Culvert(m_CulvertNo).CulvertData
        With m_NonStdSpecData
            For i = 1 To .NoOfCulverts
                If .Culvert(CShort(i)).CulvertName = cboNonStdCulvertName.Text Then
                    Return i
                End If
            Next i
            Return -1
        End With

    End Function

    ''' <summary>
    ''' Looks up an instance property by name through reflection, public or not and ignoring case.
    ''' It returns its value only when that value is a Control; otherwise it returns Nothing.
    ''' Derived forms can override it.
    ''' </summary>
    Protected Overridable Function FindControl(ByVal Name As String) As Control

        Dim type As Type = Me.GetType() ' this object
        Dim obj As Object = Nothing

        ' Does the property exist?
        Dim member As PropertyInfo = type.GetProperty(Name,
            BindingFlags.Instance Or
            BindingFlags.Public Or
            BindingFlags.NonPublic Or
            BindingFlags.IgnoreCase)

        If member IsNot Nothing Then
            ' Yes, get the value of the property.
            obj = member.GetValue(Me, Nothing)

            ' Is the value a Windows.Forms.Control type?
            If TypeOf obj Is Control Then
                ' Yes, so return it.
                Return CType(obj, Control)
            End If
        End If

        ' If property was not found or was not a Control, return null.
        Return Nothing
    End Function
    'added to select item in combo for 12d
    Private Sub SelectItemByName(ByRef SelComboBox As ComboBox, ByVal SelName As String)
        ' Selects the first item whose ToString equals SelName exactly. If no item matches, the
        ' current selection is left unchanged.
        Dim i As Short
        Dim k As Short
        Dim text As String

        i = 0
        ' For an empty combo k is -1, so the loop never runs. Short counters limit the scan to the
        ' range of Short.
        k = CShort(SelComboBox.Items.Count() - 1)
        While i <= k
            text = SelComboBox.Items(i).ToString()

            If text = SelName Then

                SelComboBox.SelectedIndex = i
                Exit While
            End If

            i = CShort(i + 1)
        End While

    End Sub

    ''' <summary>
    ''' This picks which culvert in m_CulvertPrj the selection handlers read and overwrite.
    ''' </summary>
    Public Property CulvertNo() As Short
        Get
            Return m_CulvertNo
        End Get
        Set(ByVal Value As Short)
            m_CulvertNo = Value
        End Set
    End Property
    Public Property CulvertOpenStyle() As Boolean
        Get
            Return m_CulvertOpenStyle
        End Get
        Set(ByVal Value As Boolean)
            m_CulvertOpenStyle = Value
        End Set
    End Property
    Public Property NewFrom12D() As Boolean
        Get
            Return m_NewFrom12D
        End Get
        Set(ByVal Value As Boolean)
            m_NewFrom12D = Value
        End Set
    End Property
    Public Property UpdatedFrom12D() As Boolean
        Get
            Return m_UpdatedFrom12D
        End Get
        Set(ByVal Value As Boolean)
            m_UpdatedFrom12D = Value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given, together with align_12d, for use when the culvert is created or updated
    ''' from 12d.
    ''' </summary>
    Public Property chainage_12d() As String
        Get
            Return m_chainage_12d
        End Get
        Set(ByVal Value As String)
            m_chainage_12d = Value
        End Set
    End Property
    Public Property align_12d() As String
        Get
            Return m_align_12d
        End Get
        Set(ByVal Value As String)
            m_align_12d = Value
        End Set
    End Property
    Public Property NonStdSpecFileName() As String
        Get
            Return m_fnNonStdSpec
        End Get
        Set(ByVal Value As String)
            m_fnNonStdSpec = Value
        End Set
    End Property

    ''' <summary>
    ''' The write-only setters store references that the handlers use directly. They must be set
    ''' before selection events are handled after initialization.
    ''' </summary>
    Public WriteOnly Property CulvertProject() As CulvertProjectClass
        Set(ByVal Value As CulvertProjectClass)
            m_CulvertPrj = Value
        End Set
    End Property
    Public WriteOnly Property StdSpecData() As StdSpecDataClass
        Set(ByVal Value As StdSpecDataClass)
            m_StdSpecData = Value
        End Set
    End Property
    ''' <summary>
    ''' Non-standard data uses the same class as the standard data.
    ''' </summary>
    Public WriteOnly Property NonStdSpecData() As StdSpecDataClass
        Set(ByVal Value As StdSpecDataClass)
            m_NonStdSpecData = Value
        End Set
    End Property

    ''' <summary>
    ''' For an RCBC culvert whose skew text is anything other than exactly "90", shows an error,
    ''' forces the slab link count to "0" and moves focus to the skew box. The comparison is on
    ''' text, so "90.0" counts as skewed.
    ''' </summary>
    Private Sub chkSlablinks()

        'DISABLES SLAB LINKS IF THE CURRENT CULVERT IS
        'A SKEWED SLAB-LINKED BOX
        'OR IF IT IS A SLAB LINKED BOX
        'AND IT IS NOT SQUARE
        Trace.WriteLine("skewnumber=" & txtData(enmTXT.SkewNumber).Text)
        Trace.WriteLine("enabled=" & CStr(txtData(enmTXT.NoOfSlabLinks).Enabled))
        Trace.WriteLine("noofslablinks=" & txtData(enmTXT.NoOfSlabLinks).Text)
        ' The message appears whenever the skew is not "90", even if the slab link count is
        ' already 0.
        If m_currentCulvert And (txtData(enmTXT.SkewNumber).Text <> "90") Then
            MsgBox("Skewed slablinked boxes not available. Culvert must be square(90) or slab links must be 0. ",
                    MsgBoxStyle.OkOnly, "Error: Invalid Data")
            txtData(enmTXT.NoOfSlabLinks).Text = "0"
            txtData(enmTXT.SkewNumber).Focus()
            Trace.WriteLine("noofslablinks set=" & CStr(txtData(enmTXT.NoOfSlabLinks).Text))
        End If

    End Sub

    ''' <summary>
    ''' Applies the same RCBC skew rule as chkSlablinks, but only when slab links are not "0". It
    ''' resolves the conflict the other way, by resetting the skew to "90" and keeping the slab
    ''' links.
    ''' </summary>
    Private Sub chkSkewNo()

        Trace.WriteLine("enter chkskewno")
        Trace.WriteLine("skewnumber=" & txtData(enmTXT.SkewNumber).Text)
        Trace.WriteLine("enabled=" & CStr(txtData(enmTXT.NoOfSlabLinks).Enabled))
        Trace.WriteLine("noofslablinks=" & txtData(enmTXT.NoOfSlabLinks).Text)
        If m_currentCulvert And (txtData(enmTXT.SkewNumber).Text <> "90") Then
            If txtData(enmTXT.NoOfSlabLinks).Text <> "0" Then
                MsgBox("Skewed slablinked boxes not available. Culvert must be square(90) or slab links must be 0. ",
                        MsgBoxStyle.OkOnly, "LIMITATION")
                txtData(enmTXT.SkewNumber).Text = "90"
                txtData(enmTXT.SkewNumber).Focus()
            End If
        End If

    End Sub

#Region "Constant declarations"

    ''' <summary>
    ''' The values must equal the tab page indices, because tabControl1_SelectedIndexChanged
    ''' compares SelectedIndex with them. MAX_NUM is one past the last tab.
    ''' </summary>
    Private Enum enmTAB

        General = 0
        Location = 1
        Wingwall = 2
        Apron = 3
        Fill = 4
        MAX_NUM = 5

    End Enum

    ' *****************************************************************************************************************
    '
    ' ENUMERATION: enmLAB
    '
    ' CONTENTS: INDEX NOS OF LABELS ON FORM.
    '           CHANGE THESE INDEXES TO CHANGE THE ORDER OF THE LABELS IN THE LABEL
    '           ARRAY IF CHANGING THE POSITION OF LABELS ON THE FORM
    '
    Private Enum enmLAB

        ''' <summary>
        ''' These values are not in screen order. CellGap is 36 while its neighbours are 8 and 9, so
        ''' index into the label array only through these names.
        ''' </summary>
        TABGeneral_CulvertNo = 1
        TABLocation_CulvertNo = 2
        TABWingwall_CulvertNo = 3
        TABApron_CulvertNo = 4
        TABFill_CulvertNo = 5
        CulvertType = 6
        UnitType = 7
        TotalNoOfCells = 8
        CellGap = 36
        NoOfSlabLinks = 9
        LeftEndPointOffset = 10
        LeftEndPointHeight = 11
        RightEndPointOffset = 12
        RightEndPointHeight = 13
        LeftBatterSlope = 14
        RightBatterSlope = 27
        ApronLength = 15
        ApronMattThick = 16

        Remarks = 17


        BackfillCoverUnitsRCBC = 23
        BeddingDepthRCBC = 24
        BeddingDepthUnitsRCBC = 25
        BeddingDepthCommentsRCBC = 26


        CSPIPBedOh = 21

        CULVERTTAG = 29
        CATCHMENT_AREA = 31
        DISCHARGE = 32

        W1Ang_Left = 43
        W2Ang_Left = 44
        W1Ang_Right = 48
        W2Ang_Right = 47

        InputCulvertLength = 52
        MAX_NUM = 60

    End Enum

    ' ****************************************************************************
    '
    ' ENUMERATION: enmTXT
    '
    ' CONTENTS: INDEX NOS OF TEXTBOXES ON FORM.
    '           CHANGE THESE INDEXES TO CHANGE THE ORDER OF THE TEXTBOXES IN THE
    '           TEXTBOX ARRAY IF CHANGING THE POSITION OF TEXTBOXES ON THE FORM
    '
    Private Enum enmTXT

        ''' <summary>
        ''' RCPRightOverlayCov takes index 0 and CellGap 21. Code must always index txtData through
        ''' these names rather than by position.
        ''' </summary>
        TotalNoOfCells = 1
        CellGap = 21
        NoOfSlabLinks = 2
        DatumHeight = 3
        SkewNumber = 4
        LeftEndPointOffset = 5
        LeftEndPointHeight = 6
        RightEndPointOffset = 7
        RightEndPointHeight = 8

        LeftExistingEndOffset = 22
        LeftExistingEndHeight = 23
        RightExistingEndOffset = 24
        RightExistingEndHeight = 25

        LeftBatterSlope = 9
        RightBatterSlope = 16
        ApronLength = 10
        Remarks = 11
        RCPLeftOverlayCov = 13
        RCPRightOverlayCov = 0
        RCBCOverlayCov = 14
        BeddingDepthRCBC = 15
        CSPIPBedOh = 12
        CULVERTTAG = 17
        Catchment_Area = 18
        DISCHARGE = 19
        ARI = 20

        W1LENGTH_LEFT = 26
        W1ANG_LEFT = 27
        W1Slope_LEFT = 35
        W2LENGTH_LEFT = 29
        W2ANG_LEFT = 28
        W2Slope_LEFT = 34

        W1LENGTH_RIGHT = 33
        W1ANG_RIGHT = 32
        W2LENGTH_RIGHT = 30
        W2ANG_RIGHT = 31

        InputCulvertLength = 36
        InputCulvertSlope = 37
        MAX_NUM = 40

    End Enum

    ' *****************************************************************************************************************
    '
    ' ENUMERATION: enmFRA
    '
    ' CONTENTS: INDEX NOS OF FRAMES ON FORM.
    '           CHANGE THESE INDEXES TO CHANGE THE ORDER OF THE LABELS IN THE FRAME
    '           ARRAY IF CHANGING THE POSITION OF FRAMES ON THE FORM
    '
    Private Enum enmFRA

        CellConfiguration = 1
        BaseDetails = 2
        Chainage = 3
        DatumHeight = 4
        SkewNumber = 5

        LeftExistingEnd = 7
        RightExistingEnd = 8

        WingwallType = 9
        LeftHeadwallDetails = 10
        RightHeadwallDetails = 11
        BatterSlopes = 12

        ApronType = 13
        ApronDetails = 14
        ApronCutoffWalls = 15

        BackfillDetailsRCP = 16


        BackfillSupport = 17
        BackfillType = 18
        BackfillDetailsRCBC = 19

        BackfillDetailsCSPIP = 26
        ''' <summary>
        ''' These reuse the numbers of Chainage and DatumHeight, so casting 3 or 4 back to enmFRA
        ''' cannot tell which frame is meant.
        ''' </summary>
        CSPIPBackFillType = 3
        CSPIPBedMat = 4
        CSPIPStyle = 6

        LeftWingwall = 27
        LeftWing1 = 28
        LeftWing2 = 29


        RightWingwall = 30
        RightWing1 = 32
        RightWing2 = 31

        PipeClass = 34
        JointType = 35
        MAX_NUM = 40

    End Enum

    ' ******************************************************************************
    '
    ' ENUMERATION: emnWingwall
    ' CONTENTS: INDEX NOS OF WINGWALL POSITION RADIO BUTTONS

    Private Enum emnWingwall
        ''' <summary>
        ''' Radio button indices for the wingwall type, with 0 for none.
        ''' </summary>
        TypeNone = 0
        Type1 = 1
        Type2 = 2
        Type3 = 3
        Type4 = 4
    End Enum

    ' ******************************************************************************
    '
    ' ENUMERATION: emnApron
    '
    ' CONTENTS: INDEX NOS OF APRON TYPE RADIO BUTTONS

    Private Enum emnApron
        ''' <summary>
        ''' Radio button indices for the apron type, with 0 for none.
        ''' </summary>
        TypeNone = 0
        Type1 = 1
        Type2 = 2
        Type3 = 3
        Type4 = 4
    End Enum

    ' *********************************************
    '
    ' ENUMERATION: emnBaseWith
    '
    ' CONTENTS: INDEX NOS OF BASE DETAIL RADIO BUTTONS

    Private Enum emnBaseWith
        ''' <summary>
        ''' Indices of the two base detail radio buttons, starting at 1.
        ''' </summary>
        Nibs = 1
        Recesses = 2
    End Enum
    ' *************************************************************
    '
    Private Enum emnButtJoint

        ''' <summary>
        ''' Indices of the two joint type choices, starting at 1.
        ''' </summary>
        ButtJoint = 1
        RubberRing = 2

    End Enum
    ' *****************************************************************************************************************
    '
    ' ENUMERATION: emnCast
    '
    ' CONTENTS: CONSTANTS RELATING TO STYLE AND TYPE OF CULVERTS

    Private Enum emnCast
        ''' <summary>
        ''' Only the cast-in-situ value is defined.
        ''' </summary>
        CastInSitu = 1
    End Enum

#End Region
End Class
