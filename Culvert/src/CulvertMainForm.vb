Option Strict Off

Imports CulvertLibrary.HydraulicValues.Alignment
Imports CulvertLibrary.HydraulicValues.Chainage

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CulvertMainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is created only when the designer adds non-visual components, so it can be
        ' Nothing. When disposing is False the call comes from the finalizer, and other managed
        ' objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the window handle and child controls are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ShowCulvert fills this surface with lines and text placed by each point's X and Z. Load sets
    ''' its grid visibility and snap from the settings, and FormClosing saves them back.
    ''' </summary>
    Friend WithEvents dbxMain As TMR.Win.Drawing.DrawBox
    Friend WithEvents lblScale As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAcadExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Entries are added in culvert order, so list position p shows culvert p + 1. The
    ''' SelectedIndexChanged handler and UpdateCulvertList both rely on that offset.
    ''' </summary>
    Friend WithEvents cbxCulverts As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' The same bar is handed to every project load and save, including the load of a second
    ''' project when sections are inserted.
    ''' </summary>
    Friend WithEvents progressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblSmooth As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' ShowCulvert clears this box before processing, so a culvert that cannot be processed leaves
    ''' it empty.
    ''' </summary>
    Friend WithEvents txtInfomation As CulvertLibrary.InfomationTextBox
    Friend WithEvents mnuDeveloperTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveSpecAsTextFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadSpecFromTextFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTestHook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMakeTestWorkbook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCompareValues As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' mnuHelpContents_Click sets HelpNamespace each time it runs, before it checks that the help
    ''' file exists.
    ''' </summary>
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    ''' <summary>
    ''' As a Const this is fixed at compile time and cannot be changed at run time.
    ''' </summary>
    Const MRUMaxFileCount As Short = 5
    ''' <summary>
    ''' This is Nothing until a project is created or opened. Code reading it must allow for that.
    ''' </summary>
    Public CulvertProject As CulvertProjectClass
    ''' <summary>
    ''' This starts at 0 before anything sets it. 0 is also the first valid position, so 0 alone
    ''' does not show that a culvert is selected.
    ''' </summary>
    Public CurrentCulvertIndex As Integer

    ''' <summary>
    ''' This stays Nothing until a hydraulics control is assigned.
    ''' </summary>
    Private Property HydraulicsControl As UCtrlHydraulics = Nothing
    ''' <summary>
    ''' Empty means the project has never been saved or opened. UpdateTitle then shows "Untitled",
    ''' and Save goes through the file dialog because it passes CurrentFileSpec = "" as askName.
    ''' </summary>
    Private Property CurrentFileSpec As String = ""
    ''' <summary>
    ''' These properties have no initializer, so they start as Nothing, 0 or False until set.
    ''' </summary>
    Private Property m_3d_file_name As String
    Private Property m_12dCulNo As Short
    ''' <summary>
    ''' EditCulverts copies m_OpenStyle, m_NewFrom12D, m_UpdatedFrom12D, m_12d_chn and m_12d_align
    ''' onto the data form every time it opens it.
    ''' </summary>
    Private Property m_12d_chn As String
    Private Property m_12d_align As String
    Private Property m_OpenStyle As Boolean
    Private Property m_NewFrom12D As Boolean
    Private Property m_UpdatedFrom12D As Boolean
    Private Property NeedOrigin As Boolean  'Need to confirm the origin
    Private Property HasCrossSections As Boolean
    ''' <summary>
    ''' This is a plain field, unlike the properties above, and is Nothing until drawing data is
    ''' assigned.
    ''' </summary>
    Private DrawingData As CulvertLibrary.EdgeListClass

    Private Property IsIn12D As Boolean = False

    ''' <summary>
    ''' These flags are plain fields, not properties, and both start False.
    ''' </summary>
    Private WriteTrace As Boolean = False
    Private showHydraulicsMenu As Boolean = False

    ''' <summary>
    ''' Every WithEvents control field stays Nothing until InitializeComponent runs, so no control
    ''' can be touched before this call. The property and field initializers in this class have
    ''' already run by then.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The settings live under this application name, in the sections and keys of KeyConstants.
    ''' </summary>
    Private Const SettingsAppName As String = "Culvert"
    ''' <summary>
    ''' The standard specification that ships beside the program, unless the settings name another.
    ''' </summary>
    Private Const StdSpecFileName As String = "StdSpec.txt"
    ''' <summary>
    ''' Both spec objects are created with the form, so they are never Nothing, even when Load fails
    ''' to fill them.
    ''' </summary>
    Public StdSpecData As New StdSpecDataClass
    Public NonStdSpecData As New StdSpecDataClass
    ''' <summary>
    ''' Empty means no non-standard spec. UpdateNonStdSpecFile changes this field and the stored
    ''' setting together, so the next Load finds the same file.
    ''' </summary>
    Public NonStdSpecFileName As String = ""
    ''' <summary>
    ''' UpdateCulvertList sets this while it rebuilds cbxCulverts. Clearing and adding items can
    ''' raise SelectedIndexChanged, and the handler then returns instead of showing a culvert.
    ''' </summary>
    Private ShowingCulvertList As Boolean = False

#Region "Start and close"
    ''' <summary>
    ''' The stored width doubles as a flag. Its default "0" means no bounds were ever saved, so the
    ''' form keeps its designer start position. Stored values of 100, 50, 800 and 600 give a window
    ''' at (100, 50) that is 800 wide and 600 high.
    ''' </summary>
    Private Sub CulvertMainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim width As Integer = CInt(GetSetting(SettingsAppName, DEF_General, GENERAL_WindowWidth, "0"))
        If width > 0 Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Bounds = New Rectangle(CInt(GetSetting(SettingsAppName, DEF_General, GENERAL_WindowLeft, "0")),
                                      CInt(GetSetting(SettingsAppName, DEF_General, GENERAL_WindowTop, "0")),
                                      width, CInt(GetSetting(SettingsAppName, DEF_General, GENERAL_WindowHeight, "0")))
        End If
        dlgFileOpen.InitialDirectory = GetSetting(SettingsAppName, DEF_General, GENERAL_DataDir, "")
        ' FormClosing writes these with CStr of a Boolean, which gives "True" or "False", and
        ' CBool reads those strings back.
        dbxMain.Graticule.Visible = CBool(GetSetting(SettingsAppName, DEF_ViewPref, VIEWPREF_GridOn, "True"))
        dbxMain.SnapOn = CBool(GetSetting(SettingsAppName, DEF_ViewPref, VIEWPREF_SnapOn, "False"))
        ' Calling this here makes the label states match the loaded grid and snap settings before
        ' the window first appears.
        UpdateGridAndSnapLabels()

        Dim stdSpecFile As String = GetSetting(SettingsAppName, DEF_General, GENERAL_StdSpecFile, "")
        ' An empty setting falls back to StdSpec.txt in the program's startup folder.
        If stdSpecFile = "" Then stdSpecFile = IO.Path.Combine(Application.StartupPath, StdSpecFileName)
        ' Only ApplicationException is caught. Any other exception leaves Load. If the standard
        ' spec throws, the non-standard spec is not loaded at all, because both loads share this
        ' Try.
        Try
            StdSpecData.LoadFromFile(stdSpecFile, False)
            NonStdSpecFileName = GetSetting(SettingsAppName, DEF_General, GENERAL_NonStdSpecFile, "")
            ' A stored name whose file no longer exists is skipped without a message, and
            ' NonStdSpecData stays as created.
            If NonStdSpecFileName <> "" AndAlso IO.File.Exists(NonStdSpecFileName) Then NonStdSpecData.LoadFromFile(NonStdSpecFileName, False)
        Catch ex As ApplicationException
            MessageBox.Show(ex.Message, "Culvert", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' This runs after the Try, so a project exists once Load ends even if the specs failed to
        ' load.
        CulvertProject = New CulvertProjectClass
        UpdateTitle()
    End Sub

    ''' <summary>
    ''' A project (.cpj) named on the command line opens once the window is up.
    ''' </summary>
    Private Sub CulvertMainForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Dim args As ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        ' Only the first argument counts, and only when it ends in .cpj in any letter case.
        ' GetFullPath resolves a relative name against the current directory. OpenProject runs
        ' from Shown, so its messages appear over a visible window.
        If args.Count > 0 AndAlso args(0).EndsWith(".cpj", StringComparison.OrdinalIgnoreCase) Then OpenProject(IO.Path.GetFullPath(args(0)))
    End Sub

    Private Sub CulvertMainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A cancelled save also keeps the window and settings unchanged, because the method exits
        ' before anything is stored.
        If Not ConfirmSaveChanges() Then
            e.Cancel = True
            Exit Sub
        End If
        ' Bounds are stored only in the Normal state, so closing while minimized or maximized
        ' keeps the last normal bounds for the next Load.
        If Me.WindowState = FormWindowState.Normal Then
            SaveSetting(SettingsAppName, DEF_General, GENERAL_WindowLeft, CStr(Me.Left))
            SaveSetting(SettingsAppName, DEF_General, GENERAL_WindowTop, CStr(Me.Top))
            SaveSetting(SettingsAppName, DEF_General, GENERAL_WindowWidth, CStr(Me.Width))
            SaveSetting(SettingsAppName, DEF_General, GENERAL_WindowHeight, CStr(Me.Height))
        End If
        SaveSetting(SettingsAppName, DEF_ViewPref, VIEWPREF_GridOn, CStr(dbxMain.Graticule.Visible))
        SaveSetting(SettingsAppName, DEF_ViewPref, VIEWPREF_SnapOn, CStr(dbxMain.SnapOn))
    End Sub

    ''' <summary>
    ''' Asks to save unsaved changes. False means the user cancelled.
    ''' </summary>
    Private Function ConfirmSaveChanges() As Boolean
        ' With no project, or with neither change flag set, there is nothing to lose, so closing
        ' or replacing the project goes ahead without a prompt.
        If CulvertProject Is Nothing OrElse Not (CulvertProject.DataChanged Or CulvertProject.HydraulicsDataChanged) Then Return True
        Select Case MessageBox.Show("Save changes to the project?", "Culvert", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Case DialogResult.Yes
                ' The result of SaveProject is returned, so cancelling the Save As dialog for an
                ' untitled project counts as Cancel here.
                Return SaveProject(CurrentFileSpec = "")
            Case DialogResult.No
                Return True
        End Select
        ' Cancel, or closing the message box, ends here and stops the caller.
        Return False
    End Function

    Private Sub UpdateTitle()
        ' IIf evaluates both branches, so GetFileName also runs on an empty name and returns an
        ' empty string. A project at Jobs\Bridge.cpj gives the title "Culvert 6 - Bridge.cpj".
        Me.Text = "Culvert 6 - " & IIf(CurrentFileSpec = "", "Untitled", IO.Path.GetFileName(CurrentFileSpec))
    End Sub
#End Region

#Region "File"
    Private Sub mnuNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNew.Click, btnNew.Click
        If Not ConfirmSaveChanges() Then Exit Sub
        Dim dlg As New EntryTypeDlg
        ' The old project is replaced only after the entry-type dialog returns OK, so cancelling
        ' it keeps the current project.
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        CulvertProject = New CulvertProjectClass
        CurrentFileSpec = ""
        UpdateTitle()
        ' With 0, UpdateCulvertList takes its out-of-range branch: it sets CurrentCulvertIndex to
        ' 0, blanks the list text and clears the view.
        UpdateCulvertList(0)
        If dlg.Want_Cross_Sections = 1 Then
            ' PerformClick runs mnuInsertXSection_Click as if the menu item were chosen. That path
            ' can be cancelled, which leaves the new project empty.
            mnuInsertXSection.PerformClick()
        Else
            EditCulverts(1)
        End If
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOpen.Click, btnOpen.Click
        If Not ConfirmSaveChanges() Then Exit Sub
        dlgFileOpen.Filter = "Culvert projects (*.cpj)|*.cpj|All files (*.*)|*.*"
        ' Clearing FileName stops the dialog from offering the last chosen file.
        dlgFileOpen.FileName = ""
        If dlgFileOpen.ShowDialog(Me) = DialogResult.OK Then OpenProject(dlgFileOpen.FileName)
    End Sub

    Public Sub OpenProject(ByVal fileSpec As String)
        ' Checking first turns a stale recent-file entry or a bad command-line name into a message
        ' instead of a load attempt.
        If Not IO.File.Exists(fileSpec) Then
            MessageBox.Show("The project file cannot be found." & vbLf & fileSpec, "Culvert", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' A fresh project object is loaded, so nothing from the previous project carries over.
        CulvertProject = New CulvertProjectClass
        CulvertProject.LoadFromFile(fileSpec, StdSpecData, NonStdSpecData, progressBar)
        ' The title and later saves use the Filespec the loaded project reports, not the argument
        ' as passed.
        CurrentFileSpec = CulvertProject.Filespec
        AddRecentFile(fileSpec)
        ' Load reads this folder back as the open dialog's starting folder in the next session.
        SaveSetting(SettingsAppName, DEF_General, GENERAL_DataDir, IO.Path.GetDirectoryName(fileSpec))
        UpdateTitle()
        ' Passing 1 selects the first culvert when the project has any. Otherwise the list's
        ' out-of-range branch clears the view.
        UpdateCulvertList(1)
    End Sub

    Private Sub mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSave.Click, btnSave.Click
        SaveProject(CurrentFileSpec = "")
    End Sub

    Private Sub mnuSaveAs_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSaveAs.Click
        SaveProject(True)
    End Sub

    ''' <summary>
    ''' Saves the project, asking for a file name first when askName is set. False when not saved.
    ''' </summary>
    Public Function SaveProject(ByVal askName As Boolean) As Boolean
        Dim fileSpec As String = CurrentFileSpec
        If askName Then
            dlgFileSave.Filter = "Culvert projects (*.cpj)|*.cpj"
            ' Only the file name of the current project is offered. For an untitled project that
            ' name is empty.
            dlgFileSave.FileName = IO.Path.GetFileName(fileSpec)
            If dlgFileSave.ShowDialog(Me) <> DialogResult.OK Then Return False
            fileSpec = dlgFileSave.FileName
        End If
        ' The change flags are cleared and CurrentFileSpec is updated only after SaveToFile
        ' returns. If it throws, the project still counts as changed and keeps its old name.
        CulvertProject.SaveToFile(fileSpec, progressBar)
        CulvertProject.DataChanged = False
        CulvertProject.HydraulicsDataChanged = False
        ' After Save As, later plain saves go to the new file.
        CurrentFileSpec = fileSpec
        AddRecentFile(fileSpec)
        UpdateTitle()
        Return True
    End Function

    Private Sub AddRecentFile(ByVal fileSpec As String)
        ' The newest file always goes first. Earlier entries follow in their stored order.
        Dim files As New List(Of String)
        files.Add(fileSpec)
        For Each key As String In {MRU_File_1, MRU_File_2, MRU_File_3, MRU_File_4}
            Dim name As String = GetSetting(SettingsAppName, DEF_MRU, key, "")
            ' Blank and duplicate entries are skipped. Contains compares strings exactly, so paths
            ' that differ only in letter case count as different. The cap of MRUMaxFileCount - 1
            ' keeps at most 4 entries: with A, B, C and D stored, adding E gives E, A, B, C, and
            ' saving C again gives C, A, B, D.
            If name <> "" AndAlso Not files.Contains(name) AndAlso files.Count < MRUMaxFileCount - 1 Then files.Add(name)
        Next
        For i As Integer = 0 To files.Count - 1
            ' The key name is built from the position, so it must match the values of the
            ' MRU_File_ constants that are read above.
            SaveSetting(SettingsAppName, DEF_MRU, "MRU_File_" & (i + 1), files(i))
        Next
    End Sub

    Private Sub mnuFile_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFile.DropDownOpening
        ' The list is rebuilt each time the menu opens, so it always reflects the stored settings.
        ' Each item's text is the full path that mnuRecentFile_Click opens.
        mnuRecentFiles.DropDownItems.Clear()
        For Each key As String In {MRU_File_1, MRU_File_2, MRU_File_3, MRU_File_4}
            Dim name As String = GetSetting(SettingsAppName, DEF_MRU, key, "")
            If name <> "" Then mnuRecentFiles.DropDownItems.Add(name, Nothing, AddressOf mnuRecentFile_Click)
        Next
        mnuRecentFiles.Enabled = mnuRecentFiles.DropDownItems.Count > 0
        ' Save and Save As need only a project to exist, not unsaved changes.
        mnuSave.Enabled = CulvertProject IsNot Nothing
        mnuSaveAs.Enabled = mnuSave.Enabled
    End Sub

    Private Sub mnuRecentFile_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' ConfirmSaveChanges runs here because OpenProject does not ask about unsaved changes
        ' itself.
        If ConfirmSaveChanges() Then OpenProject(CType(sender, ToolStripItem).Text)
    End Sub

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        ' Close raises FormClosing, which asks about unsaved changes and can cancel the exit.
        Me.Close()
    End Sub
#End Region

#Region "Showing a culvert"
    ''' <summary>
    ''' Fills the culvert list from the project and selects culvert n (1-based), which is shown.
    ''' </summary>
    Public Sub UpdateCulvertList(ByVal n As Short)
        ShowingCulvertList = True
        cbxCulverts.Items.Clear()
        For i As Short = 1 To CulvertProject.NoOfCulverts
            With CulvertProject(i).CulvertData
                ' Culvert 2 with tag T2, chainage 150.5 and name N gives "2: T2  Ch 150.5  N".
                cbxCulverts.Items.Add(String.Format("{0}: {1}  Ch {2}  {3}", i, .CulvertTag, .Chainage, .CulvertName))
            End With
        Next
        ShowingCulvertList = False
        ' After Items.Clear the selection is -1, so setting n - 1 always changes it and raises
        ' SelectedIndexChanged once the guard flag is off. That event sets CurrentCulvertIndex and
        ' shows the culvert. And evaluates both tests, which is harmless here.
        If n > 0 And n <= cbxCulverts.Items.Count Then
            cbxCulverts.SelectedIndex = n - 1
        Else
            ' An n of 0, or one past the culvert count, ends here with nothing selected.
            CurrentCulvertIndex = 0
            cbxCulverts.Text = ""
            ShowCulvert(0)
        End If
    End Sub

    Private Sub cbxCulverts_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbxCulverts.SelectedIndexChanged
        ' A selection of -1 comes from clearing the list and has no culvert to show.
        If ShowingCulvertList Or cbxCulverts.SelectedIndex < 0 Then Exit Sub
        CurrentCulvertIndex = cbxCulverts.SelectedIndex + 1
        ShowCulvert(CShort(CurrentCulvertIndex))
    End Sub

    ''' <summary>
    ''' Runs the processing chain on culvert n: geometry, volumes, natural depth and backfill, and
    ''' its schedule. Returns its cross-section, or Nothing for a culvert without type, chainage
    ''' or section, which is left unprocessed.
    ''' </summary>
    Public Function ProcessCulvert(ByVal n As Short) As XSectionClass
        Dim xs As XSectionClass = CulvertProject.FindXSection(n)
        If xs Is Nothing Then Return Nothing
        Dim culvert As CulvertClass = CulvertProject(n)
        ' This return comes before the resets below, so a culvert without a name or chainage keeps
        ' whatever an earlier run left on it.
        If culvert.CulvertData.CulvertName = "" Or culvert.CulvertData.Chainage = "" Then Return Nothing
        culvert.InitModelFaces()
        culvert.CulvertXSection.Initialize()
        culvert.CulvertSchedule.Initialize()
        Dim masterPoint As Point3 = xs.MasterPoint.ToPoint3()
        ' The bearing and master point of the same section go to both geometry and volumes, so
        ' both steps work in the same frame.
        CulvertProcess.GetCulvert(culvert, xs.Bearing, masterPoint, xs)
        ProcessVolumes.Get_Volumes(culvert, xs.Bearing, masterPoint)
        ' Natural depth is found before the backfill volume. The schedule is updated only after
        ' every step has run.
        ProcessBackfill.Get_NatDth(culvert, xs)
        ProcessBackfill.Get_BackFill_Volume(culvert, xs)
        culvert.UpdateCulvertSchedule()
        Return xs
    End Function

    ''' <summary>
    ''' Processes culvert n and draws it with its surfaces and datum, and writes its descriptions.
    ''' </summary>
    Public Sub ShowCulvert(ByVal n As Short)
        ' The hydraulics panel is hidden so the drawing and descriptions are visible again.
        ' mnuHydraDesign_Click is the only place that shows it.
        If HydraulicsControl IsNot Nothing Then HydraulicsControl.Visible = False
        dbxMain.Clear()
        txtInfomation.Text = ""
        Dim xs As XSectionClass = ProcessCulvert(n)
        If xs IsNot Nothing Then
            Dim culvert As CulvertClass = CulvertProject(n)
            DrawingData = New EdgeListClass
            ' Edge lists are added in a fixed order: existing ground, trimmed subgrade, RL,
            ' trimmed design, then the culvert itself.
            DrawingData.AddEdgeList(xs.GetExistingEdgeList())
            DrawingData.AddEdgeList(culvert.TrimmedSubgradeXSection)
            DrawingData.AddEdgeList(xs.GetRLEdgeList())
            DrawingData.AddEdgeList(culvert.TrimmedDesignXSection)
            DrawingData.AddEdgeList(culvert.CulvertXSection)
            For Each line As LineClass In DrawingData.Lines
                ' Each point's X becomes the drawing's horizontal position and its Z the vertical
                ' position. MouseWorldMove reports the same pair.
                dbxMain.AddLine(line.StartPoint.X, line.StartPoint.Z, line.EndPoint.X, line.EndPoint.Z, line.Color, line.LineType, CSng(line.LineWidth))
            Next
            For Each text As StringClass In DrawingData.Strings
                dbxMain.AddText(text.InsertPoint.X, text.InsertPoint.Z, text.Text, text.Color, text.HorzPos, text.VertPos)
            Next
            dbxMain.ZoomExtents()
            txtInfomation.Text = culvert.GetXSectionDesc() & vbCrLf & culvert.GetNatDthDesc() & vbCrLf & culvert.GetOverlayCoverDesc(StdSpecData)
        End If
        ' Invalidate runs on both paths, so a cleared drawing repaints even when nothing was
        ' drawn.
        dbxMain.Invalidate()
    End Sub
#End Region

#Region "Edit"
    Private Sub mnuEditCulverts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEditCulverts.Click
        ' With no culvert selected the index is 0, and Math.Max opens culvert 1 instead.
        EditCulverts(CShort(Math.Max(CurrentCulvertIndex, 1)))
    End Sub

    Private Sub EditCulverts(ByVal n As Short)
        Dim dlg As New CulvertDataForm
        dlg.CulvertProject = CulvertProject
        dlg.StdSpecData = StdSpecData
        dlg.NonStdSpecData = NonStdSpecData
        dlg.NonStdSpecFileName = NonStdSpecFileName
        dlg.CulvertNo = n
        dlg.CulvertOpenStyle = m_OpenStyle
        dlg.NewFrom12D = m_NewFrom12D
        dlg.UpdatedFrom12D = m_UpdatedFrom12D
        dlg.chainage_12d = m_12d_chn
        dlg.align_12d = m_12d_align
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            ' OK marks the project changed and stores the form's non-standard spec file name, even
            ' if it is the same one. The culvert the form ended on is then selected.
            CulvertProject.DataChanged = True
            UpdateNonStdSpecFile(dlg.NonStdSpecFileName)
            UpdateCulvertList(dlg.CulvertNo)
        Else
            ' On cancel the current index is clamped to the culvert count, so an index past the
            ' end becomes the last culvert. An index of 0 stays 0, which clears the view.
            UpdateCulvertList(CShort(Math.Min(CurrentCulvertIndex, CulvertProject.NoOfCulverts)))
        End If
    End Sub

    Private Sub UpdateNonStdSpecFile(ByVal fileSpec As String)
        NonStdSpecFileName = fileSpec
        SaveSetting(SettingsAppName, DEF_General, GENERAL_NonStdSpecFile, fileSpec)
    End Sub

    Private Sub mnuSortCulverts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSortCulverts.Click
        Dim dlg As New CulvertSortDlg
        dlg.CulvertProject = CulvertProject
        dlg.CulvertNo = CShort(CurrentCulvertIndex)
        ' The dialog starts from the current culvert number and returns the number to select after
        ' sorting.
        If dlg.ShowDialog(Me) = DialogResult.OK Then UpdateCulvertList(dlg.CulvertNo)
    End Sub

    Private Sub mnuInsertXSection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuInsertXSection.Click
        Dim dlg As New PromptFileDlg
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        dlgFileOpen.FileName = ""
        If dlg.Want_Cross_Sections = PromptFileDlg.XSectionFileType.CPJ Then
            dlgFileOpen.Filter = "Culvert projects (*.cpj)|*.cpj|All files (*.*)|*.*"
            If dlgFileOpen.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim source As New CulvertProjectClass
            source.LoadFromFile(dlgFileOpen.FileName, StdSpecData, NonStdSpecData, progressBar)
            ' Each copied section is added first and then filled. NoOfXSections is read after
            ' AddXSection, so it points at the section just added.
            For i As Short = 1 To source.NoOfXSections
                CulvertProject.AddXSection()
                source.XSection(i).CopyDataTo(CulvertProject.XSection(CulvertProject.NoOfXSections))
            Next
        ElseIf dlg.Want_Cross_Sections = PromptFileDlg.XSectionFileType.GENIO Then
            dlgFileOpen.Filter = "GENIO and 12D files (*.*)|*.*"
            If dlgFileOpen.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            CulvertProject.LoadXSectionFile_GENIO(dlgFileOpen.FileName)
        Else
            ' Any other choice returns before anything in the project changes.
            Exit Sub
        End If
        ' Both import paths end by checking alignments and marking the project changed. The view
        ' keeps the current culvert, or culvert 1 when none is selected.
        CulvertProject.CheckAlignments()
        CulvertProject.DataChanged = True
        UpdateCulvertList(CShort(Math.Max(CurrentCulvertIndex, 1)))
    End Sub

    Private Sub mnuEdit_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit.DropDownOpening
        ' Enabled states are worked out each time the menu opens: sorting needs at least two
        ' culverts, and hydraulic design needs a selected culvert.
        mnuSortCulverts.Enabled = CulvertProject.NoOfCulverts > 1
        mnuHydraDesign.Enabled = CurrentCulvertIndex > 0
    End Sub
#End Region

#Region "View"
    Private Sub mnuZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomIn.Click
        dbxMain.ZoomIn()
    End Sub

    Private Sub mnuZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZoomOut.Click
        dbxMain.ZoomOut()
    End Sub

    Private Sub mnuView_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles mnuView.DropDownOpening
        mnuZoomIn.Enabled = CurrentCulvertIndex > 0
        mnuZoomOut.Enabled = mnuZoomIn.Enabled
        mnuPreviewDrainage.Enabled = CulvertProject.NoOfCulverts > 0
    End Sub

    Private Sub lblGrid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblGrid.Click
        dbxMain.Graticule.Visible = Not dbxMain.Graticule.Visible
        UpdateGridAndSnapLabels()
        ' A toggled grid changes what is painted, so the surface is repainted. Toggling snap below
        ' changes no drawing and needs no repaint.
        dbxMain.Invalidate()
    End Sub

    Private Sub lblSnap_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblSnap.Click
        dbxMain.SnapOn = Not dbxMain.SnapOn
        UpdateGridAndSnapLabels()
    End Sub

    Private Sub UpdateGridAndSnapLabels()
        ' The labels show on or off through their Enabled state, not through their text.
        lblGrid.Enabled = dbxMain.Graticule.Visible
        lblSnap.Enabled = dbxMain.SnapOn
    End Sub

    Private Sub dbxMain_MouseWorldMove(ByVal sender As Object, ByVal e As TMR.Win.Drawing.WorldPointEventArgs) Handles dbxMain.MouseWorldMove
        ' Each coordinate is shown to two decimals, so 12.3456 and -3.2 appear as "12.35, -3.20".
        lblCoordinates.Text = String.Format("{0:0.00}, {1:0.00}", e.X, e.Z)
    End Sub
#End Region

#Region "Help"
    Private Sub mnuHelpAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpAbout.Click
        ' Using disposes the dialog once it closes.
        Using dlg As New FrmAbout
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpContents.Click, HelpToolStripButton.Click
        Dim helpFile As String = IO.Path.Combine(Application.StartupPath, "Culvert V6 Help.chm")
        HelpProvider1.HelpNamespace = helpFile
        If IO.File.Exists(helpFile) Then
            ' The topic id is passed as a string, converted from lngHelpTopic.
            Help.ShowHelp(Me, helpFile, HelpNavigator.TopicId, CStr(lngHelpTopic))
        Else
            MessageBox.Show("The help file cannot be found." & vbLf & helpFile, "Culvert", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
#End Region

#Region "Tools"
    ''' <summary>
    ''' Processes every culvert, since the schedule, the plots and the exports read what
    ''' processing gives.
    ''' </summary>
    Public Sub ProcessAllCulverts()
        For i As Short = 1 To CulvertProject.NoOfCulverts
            ' A culvert that cannot be processed returns Nothing and is skipped without a message.
            ProcessCulvert(i)
        Next
    End Sub

    Private Sub mnuPreviewDrainage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPreviewDrainage.Click
        ' Processing every culvert first means the preview, plots and exports read current
        ' results.
        ProcessAllCulverts()
        Using dlg As New DrainageSchedulePreviewDlg
            dlg.CulvertProject = CulvertProject
            dlg.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuPlotManager_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPlotManager.Click, btnPrint.Click, btnPrintPreview.Click
        ProcessAllCulverts()
        Using frm As New PlotManagerForm
            frm.Project = CulvertProject
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub mnuAcadExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAcadExport.Click
        ProcessAllCulverts()
        Dim options As AcadOptions = LoadAcadOptions()
        Using dlg As New ACADInterfaceDlg
            dlg.CulvertProject = CulvertProject
            dlg.StdSpecData = StdSpecData
            dlg.AcadOptions = options
            dlg.ShowDialog(Me)
        End Using
        ' The options are saved whatever the dialog returns, so changes made in it persist even if
        ' the user cancels.
        SaveAcadOptions(options)
    End Sub

    ''' <summary>
    ''' The AutoCAD export's options as last saved, under DEF_AutoCADPreferences.
    ''' </summary>
    Public Function LoadAcadOptions() As AcadOptions
        Dim options As New AcadOptions
        With options
            ' Each setting defaults to the value a new AcadOptions already holds, so a missing key
            ' keeps the built-in default. Numbers go through CStr and CDbl in the current culture.
            ' SaveAcadOptions writes the same keys and must stay in step with this list.
            .ScaleFactor = CDbl(GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenScaleFactor, CStr(.ScaleFactor)))
            .ExtraOffset = CDbl(GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenExtraOffset, CStr(.ExtraOffset)))
            .HorzGap = CDbl(GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenHorzGap, CStr(.HorzGap)))
            .VertGap = CDbl(GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenVertGap, CStr(.VertGap)))
            .MaxColumnHt = CDbl(GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenMaxColumnHt, CStr(.MaxColumnHt)))
            .CulvertLayerName = GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_CulLayerName, .CulvertLayerName)
            .DescriptionLayerName = GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DescLayerName, .DescriptionLayerName)
            .DescriptionFont = GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DescFont, .DescriptionFont)
            .TextHeight = CDbl(GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DescTextHt, CStr(.TextHeight)))
            .DatumLayerName = GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DatumLayerName, .DatumLayerName)
            .DesignLayerName = GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DesignXSectLayerName, .DesignLayerName)
            .ExistingLayerName = GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_ExistXSectLayerName, .ExistingLayerName)
            .ReportLayerName = GetSetting(SettingsAppName, DEF_ACADPref, ACADPREF_ReportLayerName, .ReportLayerName)
        End With
        Return options
    End Function

    Private Sub SaveAcadOptions(ByVal options As AcadOptions)
        With options
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenScaleFactor, CStr(.ScaleFactor))
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenExtraOffset, CStr(.ExtraOffset))
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenHorzGap, CStr(.HorzGap))
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenVertGap, CStr(.VertGap))
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_GenMaxColumnHt, CStr(.MaxColumnHt))
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_CulLayerName, .CulvertLayerName)
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DescLayerName, .DescriptionLayerName)
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DescFont, .DescriptionFont)
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DescTextHt, CStr(.TextHeight))
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DatumLayerName, .DatumLayerName)
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_DesignXSectLayerName, .DesignLayerName)
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_ExistXSectLayerName, .ExistingLayerName)
            SaveSetting(SettingsAppName, DEF_ACADPref, ACADPREF_ReportLayerName, .ReportLayerName)
        End With
    End Sub

    ''' <summary>
    ''' Writes the chosen culverts, processed and with all their parts marked, into one model file.
    ''' </summary>
    Private Sub mnu3DModelExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnu3DModelExport.Click
        Dim dlg As New CulvertModelDlg
        dlg.m_CulvertPrj = CulvertProject
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Dim chosen As New List(Of Short)
        For i As Short = 1 To CulvertProject.NoOfCulverts
            ' The dialog marks culverts through ModelSelected. With none marked, the method exits
            ' before the file dialog opens.
            If CulvertProject(i).ModelSelected Then chosen.Add(i)
        Next
        If chosen.Count = 0 Then Exit Sub
        Save3DFileDialog.InitialDirectory = dlg.m_ExportDirectory
        If Save3DFileDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        m_3d_file_name = Save3DFileDialog.FileName
        ExportModel(chosen, m_3d_file_name)
    End Sub

    Public Sub ExportModel(ByVal culverts As List(Of Short), ByVal fileName As String)
        ' One writer serves every chosen culvert. Using closes the file even if a culvert throws
        ' partway through.
        Using modelFile As New IO.StreamWriter(fileName)
            For Each i As Short In culverts
                ' A culvert that cannot be processed writes nothing to the file.
                If ProcessCulvert(i) Is Nothing Then Continue For
                With CulvertProject(i)
                    ' Every part flag is set True before writing, so every part of each exported
                    ' culvert goes into the model whatever else was set on it before.
                    .ModelSelected = True
                    .ModelCulvert = True
                    .ModelHeadwall_Left = True
                    .ModelHeadwall_Right = True
                    .ModelWingwall_1_Left = True
                    .ModelWingwall_2_Left = True
                    .ModelWingwall_1_Right = True
                    .ModelWingwall_2_Right = True
                    .ModelFooting_Left = True
                    .ModelFooting_Right = True
                    .ModelBase_Slab = True
                    .ModelApron_Left = True
                    .ModelApron_Right = True
                    .Create_3D_Model_File(fileName, modelFile, .CulvertData.DataMasterAlignment)
                End With
            Next
        End Using
    End Sub

    Private Sub mnuUserDefinedSpec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuUserDefinedSpec.Click
        Dim dlg As New UserDefSpecDlg
        Dim nsSpecData As New StdSpecDataClass
        ' The dialog edits a copy. The copy goes back into NonStdSpecData only on OK, so
        ' cancelling leaves the loaded spec as it was.
        NonStdSpecData.CopyDataTo(nsSpecData)
        dlg.NonStdSpecFileName = NonStdSpecFileName
        dlg.NonStdSpecData = nsSpecData
        dlg.StdSpecData = StdSpecData
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            nsSpecData.CopyDataTo(NonStdSpecData)
            UpdateNonStdSpecFile(dlg.NonStdSpecFileName)
        End If
    End Sub
#End Region

#Region "Test"
    Private Sub mnuMakeTestWorkbook_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuMakeTestWorkbook.Click
        If Not ProjectIsSaved() Then Exit Sub
        ' Processing comes first, so the workbook and the comparison read current results.
        ProcessAllCulverts()
        CulvertProject.MakeTestWorkbook()
    End Sub

    Private Sub mnuCompareValues_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCompareValues.Click
        If Not ProjectIsSaved() Then Exit Sub
        ProcessAllCulverts()
        CulvertProject.ReplaceTestSheet()
    End Sub

    ''' <summary>
    ''' The regression workbook lies beside the project file, so the project must have one.
    ''' </summary>
    Private Function ProjectIsSaved() As Boolean
        If CulvertProject.Filespec <> "" Then Return True
        MessageBox.Show("Save the project first: its test workbook is kept beside the project file.", "Culvert", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function
#End Region

#Region "Hydraulics"
    ''' <summary>
    ''' Shows the hydraulic design of the current culvert, processed, in place of its descriptions.
    ''' </summary>
    Private Sub mnuHydraDesign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHydraDesign.Click
        ' The index is converted to Short. An index of 0 gives Nothing here whenever
        ' ProcessCulvert finds no section or culvert data for it.
        If ProcessCulvert(CShort(CurrentCulvertIndex)) Is Nothing Then
            MessageBox.Show("Hydraulic design needs a culvert with a type, a chainage and its cross-section.", "Culvert", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' The control is created once and docked to fill Panel2. Later calls reuse it, and
        ' ShowCulvert hides it again.
        If HydraulicsControl Is Nothing Then
            HydraulicsControl = New UCtrlHydraulics
            HydraulicsControl.Dock = DockStyle.Fill
            SplitContainer1.Panel2.Controls.Add(HydraulicsControl)
        End If
        HydraulicsControl.ShowCulvert(CulvertProject, CurrentCulvertIndex)
        HydraulicsControl.Visible = True
        ' BringToFront puts the control above the other controls in Panel2.
        HydraulicsControl.BringToFront()
    End Sub
#End Region

End Class
