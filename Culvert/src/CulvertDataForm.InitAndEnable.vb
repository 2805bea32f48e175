' Sets up and drives the culvert data dialog. It binds the control arrays by name, fills the
' lookup combos from the standard and non-standard spec data and from the project's cross
' sections, then shows, hides, enables or disables field groups to suit the chosen culvert.
' InitControls and the Enable routines index the txtData, labData, fraData and optApronType arrays
' that InitParameters fills, so InitParameters has to run first. EnableApplicableData works out
' the culvert type and size from whichever name combo has a selection and records them in
' m_PipeIsCSPIP and m_CulvertLarge. For types other than the two precast ones, it then calls
' EnableApplicableApronData. OK validates and saves into m_CulvertPrj before closing, while Cancel
' copies the m_OrgCulvertPrj snapshot back over the main form's project.
Imports Culvert.ModuleCulvert
Imports CulvertLibrary
Imports CulvertLibrary.ConstantArrays
Imports CulvertLibrary.ConstList
Imports CulvertLibrary.UnitConvertor

Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves only when ValidateCulvertData passes. On failure the form stays open with a message
    ''' instead of closing.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Trace.WriteLine("Enter btnok_click")
        ' Cleared so that validation runs in normal mode rather than in the mode used while a
        ' culvert is being deleted.
        m_FromDelete = False

        If ValidateCulvertData() Then

            Trace.WriteLine("m_culvertno=" & m_CulvertNo)
            Trace.WriteLine("chainage to save=" & m_CulvertPrj(m_CulvertNo).CulvertData.Chainage)
            ' Writes the form's fields into the project entry for the current culvert. The save
            ' must come before HasCulvertDataChanged, which inspects that entry.
            SaveCulvertData(m_CulvertPrj, m_CulvertNo)

            HasCulvertDataChanged(m_CulvertNo)
            ' Setting a non-None DialogResult on a modal form also closes it. The explicit Close
            ' covers the case where the form is shown modelessly.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()

        Else
            ' None keeps a modal dialog open even if the OK button carries its own DialogResult,
            ' so the user can correct the data.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Dim msg As String = "Error:Data not complete. " & vbCrLf _
                                 & "Minimum requirements are: " & vbCrLf _
                                 & "1. Type of Culvert " & vbCrLf _
                                & "2. Unit Lengths "

            MsgBox(msg, , "Validation Error")
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' undo any changes made before cancel was entered
        ' immediately save the starting data into the MainForm copy
        CulvertMainForm.CurrentCulvertIndex = m_CulvertNo
        ' The snapshot taken when the form opened overwrites the main form's project. This
        ' discards any edits already saved into it while navigating between culverts.
        m_OrgCulvertPrj.CopyDataTo(CulvertMainForm.CulvertProject)

        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves several combos. It tells them apart by control name and sets the help
    ''' topic that context help will use while that combo has focus.
    ''' </summary>
    Private Sub ComboBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboChainage.Enter, _
                                                                                        cboCulvertName.Enter, _
                                                                                            cboMasterAlign.Enter, _
                                                                                            cboNonStdCulvertName.Enter, _
                                                                                            cboUnitLengths.Enter, _
                                                                                            cboApronMattThick.Enter
        Dim cbo As ComboBox

        cbo = CType(sender, ComboBox)

        ' Controls whose names match none of the cases leave lngHelpTopic at its previous value.
        Select Case cbo.Name
            Case "cboCulvertName", "cboNonStdCulvertName"
                lngHelpTopic = 2031
            Case "cboUnitLengths"
                lngHelpTopic = 2032
            Case "cboMasterAlign", "cboChainage"
                lngHelpTopic = 2033
            Case "cboApronMattThick"
                lngHelpTopic = 2034
            Case "CBOPipeClass"
                lngHelpTopic = 2005
        End Select

    End Sub

    ''' <summary>
    ''' Sets the same help topic that InitParameters stores in the Tag of each joint type option.
    ''' </summary>
    Private Sub optJointtype_enter(ByVal sender As Object, ByVal e As System.EventArgs)

        lngHelpTopic = 2005
    End Sub

    ''' <summary>
    ''' Fills each control array by building the designer name from a prefix and the index, so index
    ''' 3 of fraData looks up "_fradata_3". Names that are not found leave a Nothing slot, and that
    ''' slot gets no tag or handlers.
    ''' </summary>
    Private Sub InitParameters()
        Dim i As Short
        Dim objCtrlName As String

        For i = 0 To fraData.Length - 1
            objCtrlName = "_fradata_" & i
            fraData(i) = FindControl(objCtrlName)
        Next

        For i = 0 To optJointtype.Length - 1
            objCtrlName = "_optjointtype_" & i
            optJointtype(i) = FindControl(objCtrlName)

            If Not optJointtype(i) Is Nothing Then
                ' The Tag holds the help topic number, presumably so the shared OptionButton_Enter
                ' handler can read it from whichever option got focus.
                optJointtype(i).Tag = CShort(2005)
                AddHandler optJointtype(i).Enter, AddressOf OptionButton_Enter
            End If

        Next

        For i = 0 To optBaseDetails.Length - 1
            objCtrlName = "_optBaseDetails_" & i
            optBaseDetails(i) = FindControl(objCtrlName)
            If Not optBaseDetails(i) Is Nothing Then
                optBaseDetails(i).Tag = CShort(2041)
                AddHandler optBaseDetails(i).Enter, AddressOf OptionButton_Enter
            End If
        Next

        For i = 0 To optCSPIPStyle.Length - 1
            objCtrlName = "_optCSPIPStyle_" & i
            optCSPIPStyle(i) = FindControl(objCtrlName)
            If Not optCSPIPStyle(i) Is Nothing Then
            End If
        Next

        For i = 0 To optWingwallType.Length - 1
            objCtrlName = "_optWingwallType_" & i
            optWingwallType(i) = FindControl(objCtrlName)
            If Not optWingwallType(i) Is Nothing Then
                optWingwallType(i).Tag = CShort(2040)
                AddHandler optWingwallType(i).Enter, AddressOf OptionButton_Enter
                ' Wingwall type options also get a CheckedChanged handler, so that switching the
                ' type can update dependent fields.
                AddHandler optWingwallType(i).CheckedChanged, AddressOf Me.optWingwalltype_CheckedChanged
            End If
        Next

        For i = 0 To optLeftHeadwall.Length - 1
            objCtrlName = "_optLeftHeadwall_" & i
            optLeftHeadwall(i) = FindControl(objCtrlName)
            If Not optLeftHeadwall(i) Is Nothing Then
                optLeftHeadwall(i).Tag = CShort(2044)
                AddHandler optLeftHeadwall(i).Enter, AddressOf OptionButton_Enter
            End If
        Next

        For i = 0 To optRightHeadwall.Length - 1
            objCtrlName = "_optRightHeadwall_" & i
            optRightHeadwall(i) = FindControl(objCtrlName)
            If Not optRightHeadwall(i) Is Nothing Then
                optRightHeadwall(i).Tag = CShort(2044)
                AddHandler optRightHeadwall(i).Enter, AddressOf OptionButton_Enter
            End If
        Next

        For i = 0 To optApronType.Length - 1
            objCtrlName = "_optApronType_" & i
            optApronType(i) = FindControl(objCtrlName)
            If Not optApronType(i) Is Nothing Then
                optApronType(i).Tag = CShort(2045)
                AddHandler optApronType(i).Enter, AddressOf OptionButton_Enter
                ' Changing the apron type has to re-run the dependent enabling, so a
                ' CheckedChanged handler is attached as well as the help topic handler.
                AddHandler optApronType(i).CheckedChanged, AddressOf optApronType_CheckedChanged
            End If
        Next

        For i = 0 To optBackfillSupport.Length - 1
            objCtrlName = "_optBackfillSupport_" & i
            optBackfillSupport(i) = FindControl(objCtrlName)
            If Not optBackfillSupport(i) Is Nothing Then
                optBackfillSupport(i).Tag = CShort(2046)
                AddHandler optBackfillSupport(i).Enter, AddressOf OptionButton_Enter
            End If
        Next

        For i = 0 To optBackfillType.Length - 1
            objCtrlName = "_optBackfillType_" & i
            optBackfillType(i) = FindControl(objCtrlName)
            If Not optBackfillType(i) Is Nothing Then
                optBackfillType(i).Tag = CShort(2046)
                AddHandler optBackfillType(i).Enter, AddressOf OptionButton_Enter
            End If
        Next


        For i = 0 To optCSPIPBackfillType.Length - 1
            objCtrlName = "_optCSPIPBackfillType_" & i
            optCSPIPBackfillType(i) = FindControl(objCtrlName)
            If Not optCSPIPBackfillType(i) Is Nothing Then
                optCSPIPBackfillType(i).Tag = CShort(2046)
                AddHandler optCSPIPBackfillType(i).Enter, AddressOf OptionButton_Enter
                ' Of the three backfill option groups, only the CSPIP one reacts to a change of
                ' selection. The other two only set the help topic.
                AddHandler optCSPIPBackfillType(i).CheckedChanged, AddressOf Me.optCSPIPBackfillType_CheckedChanged
            End If
        Next

        For i = 0 To optCSPIPBedMat.Length - 1
            objCtrlName = "_optCSPIPBedMat_" & i
            optCSPIPBedMat(i) = FindControl(objCtrlName)
            If Not optCSPIPBedMat(i) Is Nothing Then
                optCSPIPBedMat(i).Tag = CShort(2046)
                AddHandler optCSPIPBedMat(i).Enter, AddressOf OptionButton_Enter
            End If
        Next


        For i = 0 To txtData.Length - 1
            objCtrlName = "_txtdata_" & i
            txtData(i) = FindControl(objCtrlName)
            If Not txtData(i) Is Nothing Then
                ' Unlike the options, a text box's Tag holds its own array index, so
                ' txtData(7).Tag = 7. This lets the four shared handlers know which field raised
                ' the event.
                txtData(i).Tag = i
                AddHandler txtData(i).Enter, AddressOf txtData_Enter
                AddHandler txtData(i).KeyPress, AddressOf txtData_KeyPress
                AddHandler txtData(i).KeyUp, AddressOf txtData_KeyUp
                AddHandler txtData(i).Leave, AddressOf txtData_Leave
            End If
        Next

        For i = 0 To labData.Length - 1
            objCtrlName = "_labData_" & i
            labData(i) = FindControl(objCtrlName)
        Next
        ' Starts outside delete mode, so the minimum apron length field is validated normally.
        m_FromDelete = False                'use to validate min apron len field during delete()
    End Sub

    ''' <summary>
    ''' Fills the dialog's lists and sets the defaults for a fresh entry. It is meant to run after
    ''' InitParameters, because it writes to txtData and labData elements.
    ''' </summary>
    Private Sub InitControls()

        Dim i As Short
        Dim ctr As Short
        Dim j As Short
        Dim itemText As String
        Dim isFirst As Boolean
        Dim isNew As Boolean

        cboCulvertName.Items.Clear()

        ' The spec collections are indexed from 1 to NoOfCulverts, so combo item k-1 corresponds
        ' to spec entry k.
        For i = 1 To m_StdSpecData.NoOfCulverts
            cboCulvertName.Items.Add(m_StdSpecData(i).CulvertName)

        Next i
        cboCulvertName.SelectedIndex = -1               ' set to no selection

        ' With no non-standard specs, the second name combo is disabled. A culvert can then only
        ' be picked from the standard list.
        If m_NonStdSpecData.NoOfCulverts > 0 Then
            cboNonStdCulvertName.Enabled = True
            cboNonStdCulvertName.Items.Clear()
            For i = 1 To m_NonStdSpecData.NoOfCulverts
                cboNonStdCulvertName.Items.Add(m_NonStdSpecData(i).LikeCulvertName)
            Next i
            cboNonStdCulvertName.SelectedIndex = -1               ' set to no selection
        Else
            cboNonStdCulvertName.Enabled = False
        End If

        cboMasterAlign.Items.Clear()
        cboMasterAlign.Items.Add("")                    ' begin the list with a blank entry
        isFirst = True
        ' Builds a list of distinct master alignments after a leading blank. For example, cross
        ' sections with alignments "ML", "ML", "SR" give the items "", "ML", "SR".
        For i = 1 To m_CulvertPrj.NoOfXSections
            'check if item exists
            If isFirst Then
                cboMasterAlign.Items.Add(m_CulvertPrj.XSection(i).MasterAlignment)
                isFirst = False
            End If

            isNew = True
            For ctr = 0 To cboMasterAlign.Items.Count - 1
                itemText = cboMasterAlign.Items(ctr).ToString
                ' Only the cross-section value is trimmed before comparing, while the stored item
                ' text is compared as added.
                If Trim(m_CulvertPrj.XSection(i).MasterAlignment) = itemText Then
                    isNew = False
                    Exit For
                End If
            Next ctr
            '1. if text not found end of for loop , CTR reaches count value,exists=true
            '2. if text found exists=false, Exit For reached before end of for loop CTR will less than count value

            If isNew Then
                cboMasterAlign.Items.Add(m_CulvertPrj.XSection(i).MasterAlignment)

            End If

        Next i

        ' Defaults to the first real alignment when there is one. With no cross sections, only the
        ' blank item exists and index 0 stays selected.
        cboMasterAlign.SelectedIndex = 0
        If cboMasterAlign.Items.Count > 1 Then
            cboMasterAlign.SelectedIndex = 1
        End If

        ' initialise to default values
        txtData(3).Text = "0"

        cboApronMattThick.Items.Clear()
        Trace.WriteLine("no of mattthick=" & m_StdSpecData.ApronData.NoOfAvailMattThicknesses(2))
        ' Row 2 of the thickness table supplies both the count and the values. Values are listed
        ' as stored, without conversion.
        For i = 1 To m_StdSpecData.ApronData.NoOfAvailMattThicknesses(2)
            Trace.WriteLine("add matt thick=" & m_StdSpecData.ApronData.AvailMattThick(2, i))
            ' show the meter values in the combo
            cboApronMattThick.Items.Add(CStr(m_StdSpecData.ApronData.AvailMattThick(2, i)))

        Next i

        If cboApronMattThick.Items.Count > 0 Then
            ' Picks the second thickness when at least two exist, otherwise the only one. A count
            ' of 3 selects index 1, and a count of 1 selects index 0.
            cboApronMattThick.SelectedIndex = Math.Min(1, cboApronMattThick.Items.Count - 1)
        End If
        ' The stored minimum bedding depths are multiplied by 1000 for display in mm, so a stored
        ' 0.15 shows as 150.
        labData(26).Text = "(* Note on Bedding Depth : " & vbCrLf _
                           & "       Min " & m_StdSpecData.BackfillData.RCBCMinBedDth * 1000 & " mm in firm material other than rock" & vbCrLf _
                         & "       Min " & m_StdSpecData.BackfillData.RCBCMinBedDthInRock * 1000 & " mm in rock)"


        chkAddToCulvert.Checked = True

        chkLeftWingwall_Use.Enabled = True
        chkLeftWingwall_Use.Checked = True

        chkRightWingwall_Use.Enabled = True
        chkRightWingwall_Use.Checked = True

        chkUseLengthAndSlope.Enabled = True

        ' No option to start with both checked
        chkUseLengthAndSlope.Checked = False
        ' Fields 36 and 37 belong to the length-and-slope option. They start disabled to match the
        ' unchecked box.
        txtData(36).Enabled = False
        txtData(37).Enabled = False

        'fill in pipeclass values
        cboPipeClass.Items.Clear()
        ' Loads the six pipe class entries from index 1 of ConstList.PipeClass. SelectedIndex 1
        ' then defaults to the second of them.
        For j = 1 To 6
            cboPipeClass.Items.Add(ConstList.PipeClass(j))
        Next
        cboPipeClass.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Writes the same position text to five labels, so culvert 3 in a project of 7 shows "Culvert
    ''' 3 of 7" on each.
    ''' </summary>
    Private Sub UpdateHeaders()
        Dim msg As String

        msg = "Culvert " & m_CulvertNo & " of " & m_CulvertPrj.NoOfCulverts

        labData(1).Text = msg
        labData(2).Text = msg
        labData(3).Text = msg
        labData(4).Text = msg
        labData(5).Text = msg
    End Sub

    ''' <summary>
    ''' First and Previous are available only after culvert 1, and Last and Next only while the
    ''' number is below 100.
    ''' </summary>
    Private Sub EnableApplicableButtons()
        ' Enable / Disable buttons
        If m_CulvertNo > 1 Then
            btnFirst.Enabled = True
            btnPrev.Enabled = True
        Else
            btnFirst.Enabled = False
            btnPrev.Enabled = False
        End If
        If m_CulvertNo < 100 Then
            btnLast.Enabled = True
            btnNext.Enabled = True
        Else
            btnLast.Enabled = False
            btnNext.Enabled = False
        End If

        ' This check comes last so that it overrides the settings above. In this open style,
        ' navigation, delete and copy are all off whatever the culvert number.
        If m_CulvertOpenStyle Then
            btnFirst.Enabled = False
            btnLast.Enabled = False
            btnPrev.Enabled = False
            btnNext.Enabled = False
            btnDelete.Enabled = False
            btnCopy.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Both wingwall boxes are cleared, and the minimum apron length field is reset to the spec
    ''' value for the chosen culvert.
    ''' </summary>
    Private Sub RefreshApplicableData()

        chkLeftWingwall_Use.Checked = False
        chkRightWingwall_Use.Checked = False

        ' Shows 0 unless a spec entry is found. A stored 1.5 is shown as 1500 through the implicit
        ' number-to-text conversion.
        txtData(10).Text = CStr(0)   ' minApronlen
        Dim p As Integer

        ' The standard combo takes priority. The non-standard lookup is only used when nothing is
        ' selected in the standard list.
        If cboCulvertName.SelectedIndex >= 0 Then
            p = IndexSTD()
            If p > 0 Then
                txtData(10).Text = m_StdSpecData(p).MinApronLen * 1000
            End If

        Else
            p = IndexNONSTD()

            If p > 0 Then
                txtData(10).Text = m_NonStdSpecData(p).MinApronLen * 1000
            End If

        End If


    End Sub
    ''' <summary>
    ''' Decides which field groups apply to the chosen culvert. The type and the large/small test
    ''' both come from the real culvert name, so a non-standard entry behaves like the standard
    ''' culvert its name resolves to.
    ''' </summary>
    Private Sub EnableApplicableData()
        Dim oneCulvert As CulvertDimClass

        ' With no culvert chosen in either list, the form returns to the first tab and hides the
        ' detail fields. The CSPIP flag is cleared, while m_CulvertLarge keeps its last value.
        If (cboCulvertName.SelectedIndex < 0 And cboNonStdCulvertName.SelectedIndex < 0) Then
            tabControl1.SelectedIndex = 0

            ShowFields(False)
            m_PipeIsCSPIP = False
        Else
            oneCulvert = New CulvertDimClass()

            Try
                ShowFields(True)

                If Not cboCulvertName.SelectedIndex < 0 Then 'by std list index
                    oneCulvert.CulvertName = cboCulvertName.Text
                Else
                    oneCulvert.LikeCulvertName = cboNonStdCulvertName.Text  'by non std list index
                    ' A non-standard entry stores its own name as LikeCulvertName. RealCulvertName
                    ' maps it to the underlying culvert name, which CulvertType and IsCulvertLarge
                    ' then work from.
                    oneCulvert.CulvertName = RealCulvertName((oneCulvert.LikeCulvertName))
                End If
                ' Each type case hides the other type groups before showing its own. The flags set
                ' here are read later in this method and by other handlers.
                Select Case oneCulvert.CulvertType
                    Case "RCP"
                        ShowFields_RCBC(oneCulvert.CulvertID, False)

                        ShowFields_CSPIP(False)                                         '2.0 disable csp fields
                        ShowFields_RCP(True)
                        m_PipeIsCSPIP = False
                        ' Enable appropriate fields according to large/small culvert Id
                        If IsCulvertLarge((oneCulvert.CulvertName)) Then
                            EnableFields_SmallRCP(oneCulvert.CulvertID, False)
                            EnableFields_LargeRCP(True)
                            m_CulvertLarge = True
                        Else
                            EnableFields_LargeRCP(False)
                            EnableFields_SmallRCP(oneCulvert.CulvertID, True)
                            m_CulvertLarge = False
                        End If

                    Case "RCBC"
                        ShowFields_RCP(False)
                        ShowFields_CSPIP(False)

                        ShowFields_RCBC(oneCulvert.CulvertID, True)
                        m_PipeIsCSPIP = False
                        ' Enable appropriate fields according to large/small culvert Id
                        If IsCulvertLarge((oneCulvert.CulvertName)) Then
                            EnableFields_SmallRCBC(False)
                            EnableFields_LargeRCBC(True)
                            m_CulvertLarge = True
                        Else
                            EnableFields_LargeRCBC(False)
                            EnableFields_SmallRCBC(True)
                            m_CulvertLarge = False
                        End If

                    ' The CSPIP case reuses the RCP large/small field sets. CheckCSPIPWingwalls
                    ' then adjusts the wingwall fields once the end-condition fields are visible.
                    Case "CSPl.P"
                        m_PipeIsCSPIP = True
                        ShowFields_RCBC(oneCulvert.CulvertID, False)                    '2.0 disable rcbc fields
                        ShowFields_RCP(False)                                           '2.0 disable rcp fields
                        ShowFields_CSPIP(True)
                        ' Enable appropriate fields according to large/small culvert Id
                        If IsCulvertLarge((oneCulvert.CulvertName)) Then
                            EnableFields_SmallRCP(oneCulvert.CulvertID, False)
                            EnableFields_LargeRCP(True)
                            m_CulvertLarge = True
                        Else
                            EnableFields_LargeRCP(False)
                            EnableFields_SmallRCP(oneCulvert.CulvertID, True)
                            m_CulvertLarge = False
                        End If
                        CheckCSPIPWingwalls()


                    ' Precast types have no large/small split, so m_CulvertLarge is forced false.
                    ' This keeps the custom wingwalls hidden below.
                    Case "RCP_PRECAST"
                        ShowFields_RCBC(oneCulvert.CulvertID, False) '3.0 disable RCBC fields
                        ShowFields_CSPIP(False)                      '3.0 disable csp fields
                        ShowFields_RCP_PRECAST(oneCulvert.CulvertID, True)
                        m_PipeIsCSPIP = False                                           '1.0
                        m_CulvertLarge = False                                          '1.0


                    Case "RCBC_PRECAST"
                        ShowFields_RCP(False)
                        ShowFields_CSPIP(False)              '3.0 disable csp headings
                        ShowFields_RCBC_PRECAST(oneCulvert.CulvertID, True)
                        m_PipeIsCSPIP = False                            '1.0
                        m_CulvertLarge = False               '1.0

                    ' Unrecognised types hide every type group and leave m_PipeIsCSPIP and
                    ' m_CulvertLarge as they were.
                    Case Else
                        ShowFields_RCP(False)
                        ShowFields_CSPIP(False)              '3.0 disable csp headings
                        ShowFields_RCBC(oneCulvert.CulvertID, False)
                        ShowFields_RCP_PRECAST(oneCulvert.CulvertID, False)
                        ShowFields_RCBC_PRECAST(oneCulvert.CulvertID, False)
                End Select

                'need this code here to be executed on selection of icon in form
                If IsCulvertLarge((oneCulvert.CulvertName)) Then
                    If (chkCSPIPLeftEnd.Checked = False Or chkCSPIPRightEnd.Checked = False) And m_CulvertLarge Then
                        Show_Custom_Wingwalls(True)
                    Else
                        Show_Custom_Wingwalls(False)
                    End If
                Else
                    Show_Custom_Wingwalls(False)
                End If


                ' Apron fields are left untouched for the two precast types. Every other type has
                ' its apron options recalculated.
                If oneCulvert.CulvertType = "RCP_PRECAST" Or oneCulvert.CulvertType = "RCBC_PRECAST" Then
                Else

                    EnableApplicableApronData()                                         '1.0 disable aprons for precast
                End If

            Finally
                ' Releases the temporary object whether or not an exception was raised while the
                ' fields were being shown.
                oneCulvert = Nothing
            End Try
        End If

    End Sub

    ''' <summary>
    ''' An earlier form of the apron enabling. It always unchecks option 0 and disables the whole
    ''' apron group when no option from 1 to 4 is checked.
    ''' </summary>
    Private Sub OldEnableApplicableApronData()
        Dim i As Short
        Dim minApronLen As Double
        Dim templike As CulvertDimClass

        templike = New CulvertDimClass
        If Not cboCulvertName.SelectedIndex < 0 Then 'by std list index
            templike.CulvertName = cboCulvertName.Text
        Else
            templike.LikeCulvertName = cboNonStdCulvertName.Text  'by non std list index
            templike.CulvertName = RealCulvertName(templike.LikeCulvertName)
        End If

        Trace.WriteLine("call isculvertlarge from enableapplicableaprondata")

        ' Option 0 is available only for large culverts, but here it is unchecked in both
        ' branches.
        If IsCulvertLarge(templike.CulvertName) = False Then
            optApronType(0).Enabled = False
            optApronType(0).Checked = False
        Else
            optApronType(0).Enabled = True
            optApronType(0).Checked = False
        End If

        optApronType(1).Enabled = True
        optApronType(2).Enabled = True
        optApronType(3).Enabled = True
        optApronType(4).Enabled = True
        ' With nothing checked, option 3 becomes the default apron type.
        If Not optApronType(0).Checked And Not optApronType(1).Checked And Not optApronType(2).Checked And _
                    Not optApronType(3).Checked And Not optApronType(4).Checked Then
            optApronType(3).Checked = True
        End If


        If Not optApronType(1).Checked And Not optApronType(2).Checked _
            And Not optApronType(3).Checked And Not optApronType(4).Checked Then

            labData(15).Enabled = False
            txtData(10).Enabled = False
            cboApronMattThick.Enabled = False
            labData(16).Enabled = False
            fraData(14).Enabled = False

            chkLeftApronCOWall.Checked = False
            chkRightApronCOWall.Checked = False
            chkLeftApronCOWall.Enabled = False
            chkRightApronCOWall.Enabled = False
            fraData(15).Enabled = False


        Else            ' aprontype <> end of walls

            chkLeftApronCOWall.Enabled = True
            chkRightApronCOWall.Enabled = True
            fraData(15).Enabled = True

            minApronLen = 0

            ' Looks up the minimum apron length by exact name match and takes the first entry
            ' found. It stays 0 when nothing matches.
            If cboCulvertName.SelectedIndex >= 0 Then                   ' selected from standardculvertlist
                For i = 1 To m_StdSpecData.NoOfCulverts
                    If m_StdSpecData(i).CulvertName = cboCulvertName.Text Then
                        minApronLen = m_StdSpecData(i).MinApronLen
                        Exit For
                    End If
                Next

            Else                                                        ' selected from nonstandardculvertlist
                For i = 1 To m_NonStdSpecData.NoOfCulverts
                    If m_NonStdSpecData(i).LikeCulvertName = cboNonStdCulvertName.Text Then
                        minApronLen = m_NonStdSpecData(i).MinApronLen
                        Exit For
                    End If
                Next
            End If

            If minApronLen > 0 Then
                fraData(14).Enabled = True                              ' enable apron length field
                labData(15).Enabled = True
                txtData(10).Enabled = True
            Else
                fraData(14).Enabled = False                             ' disable apron length field
                labData(15).Enabled = False
                txtData(10).Enabled = False
            End If

            If optApronType(1).Checked Then                         ' rock filled reno mattress
                cboApronMattThick.Enabled = False
                labData(16).Enabled = False
            ElseIf optApronType(2).Checked Then                     ' reno mattres
                fraData(14).Enabled = True
                cboApronMattThick.Enabled = True
                labData(16).Enabled = True

                chkLeftApronCOWall.Enabled = False
                chkRightApronCOWall.Enabled = False
                fraData(15).Enabled = False

            ElseIf optApronType(3).Checked Then                     ' grouted rip-rap
                cboApronMattThick.Enabled = False
                labData(16).Enabled = False
            ElseIf optApronType(4).Checked Then                     ' varies
                cboApronMattThick.Enabled = False
                labData(16).Enabled = False
            End If

        End If


    End Sub


    ''' <summary>
    ''' Sets which apron options and fields are usable for the chosen culvert. The checked apron
    ''' type decides the thickness and cut-off wall fields.
    ''' </summary>
    Private Sub EnableApplicableApronData()
        Dim i As Short
        Dim minApronLen As Double

        Dim templike As String

        ' The large/small test needs the real culvert name, so a non-standard selection is first
        ' mapped through RealCulvertName.
        If Not cboCulvertName.SelectedIndex < 0 Then 'by std list index
            templike = cboCulvertName.Text
        Else
            templike = RealCulvertName(cboNonStdCulvertName.Text)  'by non std list index
        End If

        Trace.WriteLine("call isculvertlarge from enableapplicableaprondata")

        ' Option 0 is offered only for large culverts. For a small culvert it is also unchecked so
        ' it cannot remain selected while disabled.
        If IsCulvertLarge(templike) = False Then
            optApronType(0).Enabled = False
            optApronType(0).Checked = False
        Else
            optApronType(0).Enabled = True

        End If

        optApronType(1).Enabled = True
        optApronType(2).Enabled = True
        optApronType(3).Enabled = True
        optApronType(4).Enabled = True

        ' If nothing is checked, for example after a small culvert forced option 0 off, option 3
        ' becomes the default apron type.
        If Not optApronType(0).Checked And Not optApronType(1).Checked And Not optApronType(2).Checked And _
                    Not optApronType(3).Checked And Not optApronType(4).Checked Then

            optApronType(3).Checked = True
        End If

        ' Cut-off wall controls start enabled. The apron type checks below turn them off where
        ' they do not apply.
        chkLeftApronCOWall.Enabled = True
        chkRightApronCOWall.Enabled = True
        fraData(15).Enabled = True

        minApronLen = 0

        ' Takes the first spec entry whose name matches the selected text. The minimum stays 0
        ' when no entry matches.
        If cboCulvertName.SelectedIndex >= 0 Then                   ' selected from standardculvertlist
            For i = 1 To m_StdSpecData.NoOfCulverts
                If m_StdSpecData(i).CulvertName = cboCulvertName.Text Then
                    minApronLen = m_StdSpecData(i).MinApronLen
                    Exit For
                End If
            Next

        Else                                                        ' selected from nonstandardculvertlist
            For i = 1 To m_NonStdSpecData.NoOfCulverts
                If m_NonStdSpecData(i).LikeCulvertName = cboNonStdCulvertName.Text Then
                    minApronLen = m_NonStdSpecData(i).MinApronLen
                    Exit For
                End If
            Next
        End If

        ' The apron length frame is both enabled and shown only when the spec gives a positive
        ' minimum. A minimum of 0 hides it entirely.
        If minApronLen > 0 Then
            fraData(14).Enabled = True                              ' enable apron length field
            labData(15).Enabled = True
            txtData(10).Enabled = True
            fraData(14).Visible = True
        Else
            fraData(14).Enabled = False                             ' disable apron length field
            labData(15).Enabled = False
            txtData(10).Enabled = False
            fraData(14).Visible = False
        End If

        ' Option 0 unchecks both cut-off walls and disables their frame. It leaves the thickness
        ' combo in whatever state it already had.
        If optApronType(0).Checked Then                         'concrete
            chkLeftApronCOWall.Checked = False
            chkRightApronCOWall.Checked = False
            fraData(15).Enabled = False

        ElseIf optApronType(1).Checked Then                         ' rock filled reno mattress
            cboApronMattThick.Enabled = False
            labData(16).Enabled = False


        ElseIf optApronType(2).Checked Then                     ' reno mattres
            cboApronMattThick.Enabled = True
            labData(16).Enabled = True

            chkLeftApronCOWall.Enabled = False
            chkRightApronCOWall.Enabled = False
            fraData(15).Enabled = False

            chkLeftApronCOWall.Checked = False
            chkRightApronCOWall.Checked = False

            fraData(15).Enabled = False                             ' wingwalls for culvert apron

        ElseIf optApronType(3).Checked Or optApronType(4).Checked Then  'grouted rip rap or varies
            cboApronMattThick.Enabled = False
            labData(16).Enabled = False
        End If

    End Sub


End Class
