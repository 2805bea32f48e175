Partial Class CulvertMainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CulvertMainForm))
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.btnPrintPreview = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCulverts = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSortCulverts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuInsertXSection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHydraDesign = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPreviewDrainage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoCAD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAcadExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPlotManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu3DModelExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUserDefinedSpec = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeveloperTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveSpecAsTextFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadSpecFromTextFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTestHook = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMakeTestWorkbook = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompareValues = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.sbrMain = New System.Windows.Forms.StatusStrip()
        Me.lblCoordinates = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblScale = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblGrid = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSnap = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblSmooth = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgFileSave = New System.Windows.Forms.SaveFileDialog()
        Me.mnuPopupMain = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuPopupCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPopupPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPopupDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dbxMain = New TMR.Win.Drawing.DrawBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cbxCulverts = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.progressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.Save3DFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.txtInfomation = New CulvertLibrary.InfomationTextBox()
        Me.ToolStrip.SuspendLayout()
        Me.mnuMain.SuspendLayout()
        Me.sbrMain.SuspendLayout()
        Me.mnuPopupMain.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dbxMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip
        '
        Me.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnOpen, Me.btnSave, Me.ToolStripSeparator1, Me.btnPrint, Me.btnPrintPreview, Me.ToolStripSeparator2, Me.HelpToolStripButton})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(851, 25)
        Me.ToolStrip.TabIndex = 8
        Me.ToolStrip.Text = "ToolStrip"
        Me.ToolStrip.Visible = False
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(23, 22)
        Me.btnNew.Text = "New"
        '
        'btnOpen
        '
        Me.btnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(23, 22)
        Me.btnOpen.Text = "Open"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 22)
        Me.btnSave.Text = "Save"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(23, 22)
        Me.btnPrint.Text = "Print"
        '
        'btnPrintPreview
        '
        Me.btnPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrintPreview.Image = CType(resources.GetObject("btnPrintPreview.Image"), System.Drawing.Image)
        Me.btnPrintPreview.ImageTransparentColor = System.Drawing.Color.Black
        Me.btnPrintPreview.Name = "btnPrintPreview"
        Me.btnPrintPreview.Size = New System.Drawing.Size(23, 22)
        Me.btnPrintPreview.Text = "Print Preview"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "Help"
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuTools, Me.mnuTest, Me.mnuHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(792, 24)
        Me.mnuMain.TabIndex = 7
        Me.mnuMain.Text = "MenuStrip"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.ToolStripSeparator3, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripSeparator4, Me.mnuRecentFiles, Me.ToolStripSeparator5, Me.mnuExit})
        Me.mnuFile.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Image = CType(resources.GetObject("mnuNew.Image"), System.Drawing.Image)
        Me.mnuNew.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNew.Size = New System.Drawing.Size(146, 22)
        Me.mnuNew.Text = "&New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Image = CType(resources.GetObject("mnuOpen.Image"), System.Drawing.Image)
        Me.mnuOpen.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(146, 22)
        Me.mnuOpen.Text = "&Open"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(143, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Image = CType(resources.GetObject("mnuSave.Image"), System.Drawing.Image)
        Me.mnuSave.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(146, 22)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(146, 22)
        Me.mnuSaveAs.Text = "Save &As"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(143, 6)
        '
        'mnuRecentFiles
        '
        Me.mnuRecentFiles.Enabled = False
        Me.mnuRecentFiles.Name = "mnuRecentFiles"
        Me.mnuRecentFiles.Size = New System.Drawing.Size(146, 22)
        Me.mnuRecentFiles.Text = "Recent Files"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(143, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(146, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditCulverts, Me.mnuSortCulverts, Me.ToolStripSeparator10, Me.mnuInsertXSection, Me.ToolStripSeparator9, Me.mnuHydraDesign})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuEditCulverts
        '
        Me.mnuEditCulverts.Image = CType(resources.GetObject("mnuEditCulverts.Image"), System.Drawing.Image)
        Me.mnuEditCulverts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuEditCulverts.Name = "mnuEditCulverts"
        Me.mnuEditCulverts.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuEditCulverts.Size = New System.Drawing.Size(241, 22)
        Me.mnuEditCulverts.Text = "Edit Culvert Details..."
        '
        'mnuSortCulverts
        '
        Me.mnuSortCulverts.Image = CType(resources.GetObject("mnuSortCulverts.Image"), System.Drawing.Image)
        Me.mnuSortCulverts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSortCulverts.Name = "mnuSortCulverts"
        Me.mnuSortCulverts.Size = New System.Drawing.Size(241, 22)
        Me.mnuSortCulverts.Text = "Sort Culverts..."
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(238, 6)
        '
        'mnuInsertXSection
        '
        Me.mnuInsertXSection.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuInsertXSection.Name = "mnuInsertXSection"
        Me.mnuInsertXSection.Size = New System.Drawing.Size(241, 22)
        Me.mnuInsertXSection.Text = "Insert Cross-Section Template..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(238, 6)
        Me.ToolStripSeparator9.Visible = False
        '
        'mnuHydraDesign
        '
        Me.mnuHydraDesign.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuHydraDesign.Name = "mnuHydraDesign"
        Me.mnuHydraDesign.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuHydraDesign.Size = New System.Drawing.Size(241, 22)
        Me.mnuHydraDesign.Text = "Hydraulic Design"
        Me.mnuHydraDesign.Visible = False
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZoomIn, Me.mnuZoomOut, Me.ToolStripMenuItem5, Me.mnuPreviewDrainage})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Name = "mnuZoomIn"
        Me.mnuZoomIn.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.mnuZoomIn.Size = New System.Drawing.Size(266, 22)
        Me.mnuZoomIn.Text = "Zoom In"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Name = "mnuZoomOut"
        Me.mnuZoomOut.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuZoomOut.Size = New System.Drawing.Size(266, 22)
        Me.mnuZoomOut.Text = "Zoom Out"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(263, 6)
        '
        'mnuPreviewDrainage
        '
        Me.mnuPreviewDrainage.Image = CType(resources.GetObject("mnuPreviewDrainage.Image"), System.Drawing.Image)
        Me.mnuPreviewDrainage.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuPreviewDrainage.Name = "mnuPreviewDrainage"
        Me.mnuPreviewDrainage.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPreviewDrainage.Size = New System.Drawing.Size(266, 22)
        Me.mnuPreviewDrainage.Text = "&Preview Drainage Schedule..."
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoCAD, Me.ToolStripMenuItem7, Me.mnuPlotManager, Me.ToolStripMenuItem8, Me.mnu3DModelExport, Me.ToolStripMenuItem9, Me.mnuUserDefinedSpec, Me.ToolStripSeparator11, Me.mnuOptions, Me.mnuDeveloperTools})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(48, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuAutoCAD
        '
        Me.mnuAutoCAD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAcadExport})
        Me.mnuAutoCAD.Name = "mnuAutoCAD"
        Me.mnuAutoCAD.Size = New System.Drawing.Size(269, 22)
        Me.mnuAutoCAD.Text = "AutoCAD"
        '
        'mnuAcadExport
        '
        Me.mnuAcadExport.Name = "mnuAcadExport"
        Me.mnuAcadExport.Size = New System.Drawing.Size(271, 22)
        Me.mnuAcadExport.Text = "Export &Cross-Sections and Schedule..."
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(266, 6)
        '
        'mnuPlotManager
        '
        Me.mnuPlotManager.Image = CType(resources.GetObject("mnuPlotManager.Image"), System.Drawing.Image)
        Me.mnuPlotManager.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPlotManager.Name = "mnuPlotManager"
        Me.mnuPlotManager.Size = New System.Drawing.Size(269, 22)
        Me.mnuPlotManager.Text = "Plot Manager..."
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(266, 6)
        '
        'mnu3DModelExport
        '
        Me.mnu3DModelExport.Name = "mnu3DModelExport"
        Me.mnu3DModelExport.Size = New System.Drawing.Size(269, 22)
        Me.mnu3DModelExport.Text = "3D-Model Export"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(266, 6)
        '
        'mnuUserDefinedSpec
        '
        Me.mnuUserDefinedSpec.Name = "mnuUserDefinedSpec"
        Me.mnuUserDefinedSpec.Size = New System.Drawing.Size(269, 22)
        Me.mnuUserDefinedSpec.Text = "User-Defined Culvert Specifications..."
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(266, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(269, 22)
        Me.mnuOptions.Text = "&Options..."
        '
        'mnuDeveloperTools
        '
        Me.mnuDeveloperTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSaveSpecAsTextFile, Me.mnuLoadSpecFromTextFile, Me.ToolStripSeparator7, Me.mnuTestHook})
        Me.mnuDeveloperTools.Name = "mnuDeveloperTools"
        Me.mnuDeveloperTools.Size = New System.Drawing.Size(269, 22)
        Me.mnuDeveloperTools.Text = "Developer Tools"
        Me.mnuDeveloperTools.Visible = False
        '
        'mnuSaveSpecAsTextFile
        '
        Me.mnuSaveSpecAsTextFile.Name = "mnuSaveSpecAsTextFile"
        Me.mnuSaveSpecAsTextFile.Size = New System.Drawing.Size(388, 22)
        Me.mnuSaveSpecAsTextFile.Text = "Save Current Standard Specifications as Text File..."
        '
        'mnuLoadSpecFromTextFile
        '
        Me.mnuLoadSpecFromTextFile.Name = "mnuLoadSpecFromTextFile"
        Me.mnuLoadSpecFromTextFile.Size = New System.Drawing.Size(388, 22)
        Me.mnuLoadSpecFromTextFile.Text = "Create Encoded Standard Specifications File from Text File..."
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(385, 6)
        '
        'mnuTestHook
        '
        Me.mnuTestHook.Name = "mnuTestHook"
        Me.mnuTestHook.Size = New System.Drawing.Size(388, 22)
        Me.mnuTestHook.Text = "Test"
        '
        'mnuTest
        '
        Me.mnuTest.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMakeTestWorkbook, Me.mnuCompareValues})
        Me.mnuTest.Name = "mnuTest"
        Me.mnuTest.Size = New System.Drawing.Size(41, 20)
        Me.mnuTest.Text = "Te&st"
        '
        'mnuMakeTestWorkbook
        '
        Me.mnuMakeTestWorkbook.Image = CType(resources.GetObject("mnuMakeTestWorkbook.Image"), System.Drawing.Image)
        Me.mnuMakeTestWorkbook.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuMakeTestWorkbook.Name = "mnuMakeTestWorkbook"
        Me.mnuMakeTestWorkbook.Size = New System.Drawing.Size(246, 22)
        Me.mnuMakeTestWorkbook.Text = "Make Regression Test &Workbook"
        Me.mnuMakeTestWorkbook.ToolTipText = "Make a test workbook using current values as control values"
        '
        'mnuCompareValues
        '
        Me.mnuCompareValues.Image = CType(resources.GetObject("mnuCompareValues.Image"), System.Drawing.Image)
        Me.mnuCompareValues.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCompareValues.Name = "mnuCompareValues"
        Me.mnuCompareValues.Size = New System.Drawing.Size(246, 22)
        Me.mnuCompareValues.Text = "Test Current &Values"
        Me.mnuCompareValues.ToolTipText = "Compare current values against the test workbook control values"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents, Me.ToolStripSeparator8, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Image = CType(resources.GetObject("mnuHelpContents.Image"), System.Drawing.Image)
        Me.mnuHelpContents.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpContents.Size = New System.Drawing.Size(141, 22)
        Me.mnuHelpContents.Text = "&Contents"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(138, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(141, 22)
        Me.mnuHelpAbout.Text = "&About ..."
        '
        'sbrMain
        '
        Me.sbrMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblCoordinates, Me.lblScale, Me.lblGrid, Me.lblSnap, Me.lblSmooth, Me.lblStatus})
        Me.sbrMain.Location = New System.Drawing.Point(0, 544)
        Me.sbrMain.Name = "sbrMain"
        Me.sbrMain.Padding = New System.Windows.Forms.Padding(1, 0, 15, 0)
        Me.sbrMain.Size = New System.Drawing.Size(792, 22)
        Me.sbrMain.TabIndex = 13
        '
        'lblCoordinates
        '
        Me.lblCoordinates.AutoSize = False
        Me.lblCoordinates.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblCoordinates.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblCoordinates.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCoordinates.Name = "lblCoordinates"
        Me.lblCoordinates.Size = New System.Drawing.Size(100, 22)
        '
        'lblScale
        '
        Me.lblScale.AutoSize = False
        Me.lblScale.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblScale.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblScale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScale.Margin = New System.Windows.Forms.Padding(0)
        Me.lblScale.Name = "lblScale"
        Me.lblScale.Size = New System.Drawing.Size(75, 22)
        Me.lblScale.Text = "  SCALE"
        '
        'lblGrid
        '
        Me.lblGrid.AutoSize = False
        Me.lblGrid.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblGrid.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblGrid.Margin = New System.Windows.Forms.Padding(0)
        Me.lblGrid.Name = "lblGrid"
        Me.lblGrid.Size = New System.Drawing.Size(54, 22)
        Me.lblGrid.Text = "  GRID  "
        '
        'lblSnap
        '
        Me.lblSnap.AutoSize = False
        Me.lblSnap.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSnap.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblSnap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSnap.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSnap.Name = "lblSnap"
        Me.lblSnap.Size = New System.Drawing.Size(54, 22)
        Me.lblSnap.Text = "  SNAP  "
        '
        'lblSmooth
        '
        Me.lblSmooth.AutoSize = False
        Me.lblSmooth.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.lblSmooth.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.lblSmooth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSmooth.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSmooth.Name = "lblSmooth"
        Me.lblSmooth.Size = New System.Drawing.Size(54, 22)
        Me.lblSmooth.Text = "SMOOTH"
        '
        'lblStatus
        '
        Me.lblStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(19, 17)
        Me.lblStatus.Text = "    "
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'mnuPopupMain
        '
        Me.mnuPopupMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPopupCut, Me.mnuPopupCopy, Me.mnuPopupPaste, Me.ToolStripMenuItem2, Me.mnuPopupDelete})
        Me.mnuPopupMain.Name = "ContextMenuStrip1"
        Me.mnuPopupMain.Size = New System.Drawing.Size(145, 98)
        '
        'mnuPopupCut
        '
        Me.mnuPopupCut.Image = CType(resources.GetObject("mnuPopupCut.Image"), System.Drawing.Image)
        Me.mnuPopupCut.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuPopupCut.Name = "mnuPopupCut"
        Me.mnuPopupCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuPopupCut.Size = New System.Drawing.Size(144, 22)
        Me.mnuPopupCut.Text = "Cut"
        '
        'mnuPopupCopy
        '
        Me.mnuPopupCopy.Image = CType(resources.GetObject("mnuPopupCopy.Image"), System.Drawing.Image)
        Me.mnuPopupCopy.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuPopupCopy.Name = "mnuPopupCopy"
        Me.mnuPopupCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuPopupCopy.Size = New System.Drawing.Size(144, 22)
        Me.mnuPopupCopy.Text = "&Copy"
        Me.mnuPopupCopy.ToolTipText = "Copy the row selected"
        '
        'mnuPopupPaste
        '
        Me.mnuPopupPaste.Image = CType(resources.GetObject("mnuPopupPaste.Image"), System.Drawing.Image)
        Me.mnuPopupPaste.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuPopupPaste.Name = "mnuPopupPaste"
        Me.mnuPopupPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPopupPaste.Size = New System.Drawing.Size(144, 22)
        Me.mnuPopupPaste.Text = "&Paste"
        Me.mnuPopupPaste.ToolTipText = "Paste the row selected"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(141, 6)
        '
        'mnuPopupDelete
        '
        Me.mnuPopupDelete.Name = "mnuPopupDelete"
        Me.mnuPopupDelete.Size = New System.Drawing.Size(144, 22)
        Me.mnuPopupDelete.Text = "Delete"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Controls.Add(Me.dbxMain)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtInfomation)
        Me.SplitContainer1.Size = New System.Drawing.Size(792, 520)
        Me.SplitContainer1.SplitterDistance = 365
        Me.SplitContainer1.SplitterIncrement = 10
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 15
        '
        'dbxMain
        '
        Me.dbxMain.BackColor = System.Drawing.Color.WhiteSmoke
        Me.dbxMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dbxMain.Graticule.Opacity = 0.4000000059604645R
        Me.dbxMain.Location = New System.Drawing.Point(0, 28)
        Me.dbxMain.Name = "dbxMain"
        Me.dbxMain.Scale = 10.0!
        Me.dbxMain.Size = New System.Drawing.Size(792, 337)
        Me.dbxMain.TabIndex = 1
        Me.dbxMain.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.CanOverflow = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.cbxCulverts, Me.ToolStripLabel2, Me.progressBar})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(792, 28)
        Me.ToolStrip1.TabIndex = 15
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(65, 25)
        Me.ToolStripLabel1.Text = "    Culverts:"
        '
        'cbxCulverts
        '
        Me.cbxCulverts.AutoSize = False
        Me.cbxCulverts.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cbxCulverts.Name = "cbxCulverts"
        Me.cbxCulverts.Size = New System.Drawing.Size(300, 23)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(10, 25)
        Me.ToolStripLabel2.Text = " "
        '
        'progressBar
        '
        Me.progressBar.AutoSize = False
        Me.progressBar.Margin = New System.Windows.Forms.Padding(1)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(100, 19)
        Me.progressBar.Visible = False
        '
        'txtInfomation
        '
        Me.txtInfomation.BackColor = System.Drawing.Color.White
        Me.txtInfomation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtInfomation.DetectUrls = False
        Me.txtInfomation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInfomation.Location = New System.Drawing.Point(0, 0)
        Me.txtInfomation.Name = "txtInfomation"
        Me.txtInfomation.ReadOnly = True
        Me.txtInfomation.Size = New System.Drawing.Size(792, 150)
        Me.txtInfomation.TabIndex = 3
        Me.txtInfomation.WordTable = Nothing
        '
        'CulvertMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.sbrMain)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.mnuMain)
        Me.HelpProvider1.SetHelpKeyword(Me, "IDH_DEFAULT")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(401, 400)
        Me.Name = "CulvertMainForm"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Culvert 6"
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.sbrMain.ResumeLayout(False)
        Me.sbrMain.PerformLayout()
        Me.mnuPopupMain.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dbxMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
