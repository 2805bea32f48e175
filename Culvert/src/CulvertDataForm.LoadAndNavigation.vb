' This partial class handles loading the culvert data form and the buttons that navigate, delete,
' copy and open dialogs. The load handler closes the form if no project was supplied. Otherwise it
' passes the project to CopyDataTo with m_OrgCulvertPrj as the target, makes sure at least one
' culvert exists, clamps m_CulvertNo, runs the initializers and sets m_bInitialized. Delete and
' copy change m_CulvertPrj in place. Both then repeat the same refresh sequence: LoadCulvertData
' for the current culvert, then UpdateHeaders and EnableApplicableButtons. The two dialog buttons
' work on separate objects and write back only on OK. The dimensions button also switches
' lngHelpTopic while its dialog is open.
#Region "Imports statements"


Imports CulvertLibrary.Enumerations
Imports CulvertLibrary.DomainObjects
Imports CulvertLibrary.ExtensionMethods

#End Region

Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to these controls, and the Public ones can
    ''' also be reached from outside the form.
    ''' </summary>
    Public WithEvents _labData_51 As System.Windows.Forms.Label
    Public WithEvents _labData_15 As System.Windows.Forms.Label
    Public WithEvents _labData_16 As System.Windows.Forms.Label
    Public WithEvents _fradata_26 As System.Windows.Forms.GroupBox
    Public WithEvents _txtData_12 As System.Windows.Forms.TextBox
    Public WithEvents _fradata_3 As System.Windows.Forms.GroupBox
    Public WithEvents _optCSPIPBackfillType_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optCSPIPBackfillType_2 As System.Windows.Forms.RadioButton
    Public WithEvents _fradata_4 As System.Windows.Forms.GroupBox
    Public WithEvents _optCSPIPBedMat_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optCSPIPBedMat_1 As System.Windows.Forms.RadioButton
    Public WithEvents _labData_18 As System.Windows.Forms.Label
    Public WithEvents _labData_19 As System.Windows.Forms.Label
    Public WithEvents _labData_21 As System.Windows.Forms.Label
    Public WithEvents _fradata_19 As System.Windows.Forms.GroupBox
    Public WithEvents _txtData_15 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_14 As System.Windows.Forms.TextBox
    Public WithEvents _labData_26 As System.Windows.Forms.Label
    Public WithEvents _labData_25 As System.Windows.Forms.Label
    Public WithEvents _labData_23 As System.Windows.Forms.Label
    Public WithEvents _labData_24 As System.Windows.Forms.Label
    Public WithEvents _labData_22 As System.Windows.Forms.Label
    Public WithEvents _fradata_16 As System.Windows.Forms.GroupBox
    Public WithEvents _txtData_13 As System.Windows.Forms.TextBox
    Public WithEvents _fradata_18 As System.Windows.Forms.GroupBox
    Public WithEvents _optBackfillType_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optBackfillType_2 As System.Windows.Forms.RadioButton
    Public WithEvents _fradata_17 As System.Windows.Forms.GroupBox
    Public WithEvents _optBackfillSupport_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optBackfillSupport_2 As System.Windows.Forms.RadioButton
    Public WithEvents _labData_34 As System.Windows.Forms.Label
    Public WithEvents _labData_28 As System.Windows.Forms.Label
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOk As System.Windows.Forms.Button
    Public WithEvents btnDelete As System.Windows.Forms.Button
    Public WithEvents btnLast As System.Windows.Forms.Button
    Public WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents _txtData_4 As System.Windows.Forms.TextBox
    Public WithEvents btnPrev As System.Windows.Forms.Button
    Public WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents _fradata_34 As System.Windows.Forms.GroupBox
    Friend WithEvents _fradata_35 As System.Windows.Forms.GroupBox
    Friend WithEvents cboPipeClass As System.Windows.Forms.ComboBox
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents _txtData_20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxAddToExistWarning As System.Windows.Forms.TextBox
    Friend WithEvents _optJointType_2 As System.Windows.Forms.RadioButton
    Friend WithEvents _optJointType_1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxBaseType As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonBaseTypeCastinsitu As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonBaseTypePrecast As System.Windows.Forms.RadioButton
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' The order matters here: parameters and controls are initialized before LoadCulvertData fills
    ''' them, and m_bInitialized is set only after every step has run.
    ''' </summary>
    Private Sub CulvertDataForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With no project the form closes before any initialization, so m_bInitialized is never
        ' set.
        If m_CulvertPrj Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        'Set the default help topic
        lngHelpTopic = 2005

        'Make a copy of the culvert project
        m_CulvertPrj.CopyDataTo(m_OrgCulvertPrj)
        ' The count is read from m_OrgCulvertPrj before a culvert can be added below, so it
        ' records the count the form was opened with, which may be 0.
        m_InitNoofCulverts = m_OrgCulvertPrj.NoOfCulverts

        'Add a culvert if needed
        If m_CulvertPrj.NoOfCulverts = 0 Then m_CulvertPrj.AddCulvert()

        'Update the culvert number if needed
        If m_CulvertNo <= 0 Then
            ' The culvert number is clamped into 1..NoOfCulverts. For example, 0 or -2 becomes 1,
            ' and 5 with 3 culverts becomes 3.
            m_CulvertNo = 1
        ElseIf m_CulvertNo > m_CulvertPrj.NoOfCulverts Then
            m_CulvertNo = m_CulvertPrj.NoOfCulverts
        End If

        'Initialize local parameters
        InitParameters()

        'Initialize the data controls
        InitControls()

        'Load the culvert in the data control array
        LoadCulvertData(m_CulvertPrj, m_CulvertNo)

        'Update the culvert header and tab text
        UpdateHeaders()

        'Enable the next and previous buttons
        EnableApplicableButtons()

        'Select the first tab
        tabControl1.SelectedIndex = 0

        'Update the addtoculvert states
        SetAddToCulvertStates()

        'Update the flag
        m_bInitialized = True

    End Sub

    ''' <summary>
    ''' The dialog edits nsSpecData rather than m_NonStdSpecData, which is written back only on OK.
    ''' StdSpecData is passed as the form's own object.
    ''' </summary>
    Private Sub btnNonStandard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNonStandard.Click
        Dim dlg As UserDefSpecDlg = New UserDefSpecDlg
        Dim nsSpecData As StdSpecDataClass = New StdSpecDataClass

        m_NonStdSpecData.CopyDataTo(nsSpecData)

        dlg.NonStdSpecFileName = m_fnNonStdSpec
        dlg.NonStdSpecData = nsSpecData
        dlg.StdSpecData = m_StdSpecData

        If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            nsSpecData.CopyDataTo(m_NonStdSpecData)

            'Reset the non-standard culvert name
            If dlg.NonStdSpecFileName <> m_fnNonStdSpec Then cboNonStdCulvertName.SelectedIndex = -1

            'Save the selected index
            m_fnNonStdSpec = dlg.NonStdSpecFileName
            ' The index is read after the possible reset above, so choosing a different file
            ' clears the selection while keeping the same file keeps the previous index.
            Dim selindex As Short = cboNonStdCulvertName.SelectedIndex

            'Update the non-standard culvert combobox
            If m_NonStdSpecData.NoOfCulverts > 0 Then
                cboNonStdCulvertName.Enabled = True
                ' The list is rebuilt from the 1-based Item indices, so culvert i lands at
                ' combobox index i-1.
                cboNonStdCulvertName.Items.Clear()
                For i As Short = 1 To m_NonStdSpecData.NoOfCulverts
                    cboNonStdCulvertName.Items.Add(m_NonStdSpecData.Item(i).LikeCulvertName)
                Next i
                ' If the new list is shorter than the old selection, the selection is cleared. For
                ' example, selindex 4 with 3 items gives -1.
                If selindex > cboNonStdCulvertName.Items.Count - 1 Then
                    cboNonStdCulvertName.SelectedIndex = -1
                Else
                    cboNonStdCulvertName.SelectedIndex = selindex
                End If
            Else
                cboNonStdCulvertName.Enabled = False
            End If

            'Enable the data
            EnableApplicableData()

        End If
        ' Dispose runs whether the dialog returned OK or not.
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' When cboCulvertName has a selection, the standard specification list is searched by
    ''' CulvertName. Otherwise the non-standard list is searched by LikeCulvertName against
    ''' cboNonStdCulvertName. If no name matches, no dialog is shown.
    ''' </summary>
    Private Sub btnDimensions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDimensions.Click
        Dim CulvertDims As CulvertDimClass = New CulvertDimClass
        Dim index As Short
        Dim dlg As StdSpecDimDlg = New StdSpecDimDlg

        'Reset the flag
        m_FromDelete = False

        ' The Finally block restores help topic 2005 and disposes the dialog even if the lookup or
        ' the dialog throws.
        Try
            'Set the current help topic
            lngHelpTopic = 2066

            'Find the current standard culvert dimensions
            If cboCulvertName.SelectedIndex > -1 Then

                ' This is a linear search on exact text equality, and Exit For makes the first
                ' match win.
                For index = 1 To m_StdSpecData.NoOfCulverts
                    If m_StdSpecData.Item(index).CulvertName = cboCulvertName.Text Then
                        m_StdSpecData.Item(index).CopyDataTo(CulvertDims)

                        'FIX for CSPIP.  For culverts with CSPIPs on one end, the dimensions are based on the headwall end dimension.
                        'Since we don't offer headwalls for CSPIPs on the other end, this fix is needed to assign the dimensions
                        'that we want for this CSPIP on the end of the wingwall
                        'Patch for CSP_INV_RO culvert (CSPl.P)
                        If (CulvertDims.CulvertType = "CSPl.P") Then
                            ' The overrides apply when either end's CSPIP box is checked. They
                            ' zero the headwall height and the wingwall and footing values, and
                            ' take the head width and minimum apron length from the CSPIP-specific
                            ' fields.
                            If chkCSPIPLeftEnd.Checked Or chkCSPIPRightEnd.Checked Then
                                CulvertDims.HeadHt = 0
                                CulvertDims.HeadWd = CulvertDims.CSPIPHeadDist
                                CulvertDims.WingWd = 0.0#
                                CulvertDims.WingSlope = 0.0#
                                CulvertDims.FootDth = 0.0#
                                CulvertDims.FootWd = 0.0#
                                CulvertDims.FootOH = 0.0#
                                CulvertDims.MinApronLen = CulvertDims.CSPIPApronLen
                            End If
                        End If

                        ' The gap field is divided by 1000 before it reaches the dialog, so an
                        ' entry of 50 becomes 0.05. A blank or non-numeric entry leaves the
                        ' specification's gap.
                        If IsNumeric(txtData(21).Text) Then CulvertDims.gap = CDbl(txtData(21).Text) / 1000
                        dlg.CulvertDimensions = CulvertDims
                        ' The dialog's result is not read, so nothing it returns is written back.
                        dlg.ShowDialog()
                        Exit For
                    End If
                Next index
            Else
                ' This branch mirrors the standard one but matches on LikeCulvertName.
                For index = 1 To m_NonStdSpecData.NoOfCulverts
                    If m_NonStdSpecData.Item(index).LikeCulvertName = cboNonStdCulvertName.Text Then
                        m_NonStdSpecData.Item(index).CopyDataTo(CulvertDims)

                        'Patch for CSP_INV_RO culvert (CSPl.P)
                        If (CulvertDims.CulvertType = "CSPl.P") Then
                        End If

                        ' The gap is scaled the same way as in the standard branch.
                        If IsNumeric(txtData(21).Text) Then CulvertDims.gap = CDbl(txtData(21).Text) / 1000
                        dlg.CulvertDimensions = CulvertDims
                        dlg.ShowDialog()
                        Exit For
                    End If
                Next index
            End If

        Finally
            CulvertDims = Nothing
            dlg.Dispose()
            dlg = Nothing

            'Reset the current help topic
            lngHelpTopic = 2005

        End Try
    End Sub

    ''' <summary>
    ''' First and Prev pass True as the first argument, Next and Last pass False. First and Last
    ''' pass True as the second argument, Prev and Next pass False.
    ''' </summary>
    Private Sub btnFirst_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnFirst.Click

        MoveCulvertIndex(True, True)

    End Sub

    Private Sub btnPrevious_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnPrev.Click

        MoveCulvertIndex(True, False)

    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnNext.Click

        MoveCulvertIndex(False, False)

    End Sub

    Private Sub btnLast_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnLast.Click

        MoveCulvertIndex(False, True)

    End Sub

    ''' <summary>
    ''' The delete runs only after the Yes answer, and it marks the project as changed.
    ''' </summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim msg As String

        msg = String.Format("Are you sure you want to delete culvert {0}", _
                               m_CulvertNo)

        If MessageBox.Show(msg, _
                           "Culvert", _
                           MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes _
                           Then
            m_CulvertPrj.DeleteCulvert(m_CulvertNo)
            m_CulvertPrj.DataChanged = True

            ' If the project becomes empty, a culvert is added so the form always has one to show.
            ' If the deleted culvert was the last one, the number steps back one. For example,
            ' deleting 3 of 3 leaves m_CulvertNo at 2.
            If m_CulvertPrj.NoOfCulverts < 1 Then m_CulvertPrj.AddCulvert()
            If m_CulvertNo > m_CulvertPrj.NoOfCulverts Then m_CulvertNo -= 1

            ' The main form's list and display are updated to the new number before this form
            ' reloads its own controls.
            My.Forms.CulvertMainForm.UpdateCulvertList(m_CulvertNo)
            My.Forms.CulvertMainForm.ShowCulvert(m_CulvertNo)

            'Update the deletion flag
            m_FromDelete = True

            ' m_FromDelete is set to True before this reload. btnDimensions_Click and
            ' btnCopy_Click reset it to False at their start.
            LoadCulvertData(m_CulvertPrj, m_CulvertNo)
            UpdateHeaders()
            EnableApplicableButtons()

        End If

    End Sub

    ''' <summary>
    ''' The copy dialog receives the project and the current number. Only on OK is the current
    ''' culvert reloaded and Validate_CulvertTag run, before the headers and buttons are refreshed.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles btnCopy.Click

        Dim dlg As CulvertCopyDlg = New CulvertCopyDlg

        'Reset the deletion flag
        m_FromDelete = False

        Try
            With dlg
                .CulvertProject = m_CulvertPrj
                .CulvertNo = m_CulvertNo
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    LoadCulvertData(m_CulvertPrj, m_CulvertNo)
                    Validate_CulvertTag()
                    UpdateHeaders()
                    EnableApplicableButtons()
                End If
            End With
        Finally
            ' Disposal sits in Finally, so the dialog is released even if the reload after OK
            ' throws.
            dlg.Dispose()
            dlg = Nothing
        End Try
    End Sub
End Class
