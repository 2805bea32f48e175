<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlotManagerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlotManagerForm))
        Me.dlgPageSetup = New System.Windows.Forms.PageSetupDialog
        Me.printDoc = New System.Drawing.Printing.PrintDocument
        Me.dlgPrinterSetup = New System.Windows.Forms.PrintDialog
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.printPreview = New System.Windows.Forms.PrintPreviewControl
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelect = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrinterSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyPart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopyWhole = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripLabel
        Me.btnSelect = New System.Windows.Forms.ToolStripButton
        Me.btnOptions = New System.Windows.Forms.ToolStripButton
        Me.btnPageSetup = New System.Windows.Forms.ToolStripButton
        Me.btnPrint = New System.Windows.Forms.ToolStripButton
        Me.lblSheets = New System.Windows.Forms.ToolStripLabel
        Me.cbxSheets = New System.Windows.Forms.ToolStripComboBox
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlgPageSetup
        '
        Me.dlgPageSetup.Document = Me.printDoc
        Me.dlgPageSetup.EnableMetric = True
        '
        'printDoc
        '
        '
        'dlgPrinterSetup
        '
        Me.dlgPrinterSetup.Document = Me.printDoc
        Me.dlgPrinterSetup.UseEXDialog = True
        '
        'dlgPrintPreview
        '
        Me.dlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.dlgPrintPreview.Document = Me.printDoc
        Me.dlgPrintPreview.Enabled = True
        Me.dlgPrintPreview.Icon = CType(resources.GetObject("dlgPrintPreview.Icon"), System.Drawing.Icon)
        Me.dlgPrintPreview.Name = "PrintPreviewDialog1"
        Me.dlgPrintPreview.Visible = False
        '
        'printPreview
        '
        Me.printPreview.BackColor = System.Drawing.Color.WhiteSmoke
        Me.printPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.printPreview.Location = New System.Drawing.Point(0, 52)
        Me.printPreview.Name = "printPreview"
        Me.printPreview.Size = New System.Drawing.Size(660, 381)
        Me.printPreview.TabIndex = 0
        Me.printPreview.UseAntiAlias = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(660, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelect, Me.toolStripSeparator, Me.mnuPageSetup, Me.mnuOptions, Me.mnuPrinterSetup, Me.ToolStripSeparator1, Me.mnuPrint, Me.mnuPrintPreview, Me.toolStripSeparator2, Me.mnuClose})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'mnuSelect
        '
        Me.mnuSelect.Image = CType(resources.GetObject("mnuSelect.Image"), System.Drawing.Image)
        Me.mnuSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSelect.Name = "mnuSelect"
        Me.mnuSelect.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O
        Me.mnuSelect.Size = New System.Drawing.Size(209, 22)
        Me.mnuSelect.Text = "Select &Culverts..."
        Me.mnuSelect.ToolTipText = "Select culverts to plot"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(206, 6)
        '
        'mnuPageSetup
        '
        Me.mnuPageSetup.Image = CType(resources.GetObject("mnuPageSetup.Image"), System.Drawing.Image)
        Me.mnuPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPageSetup.Name = "mnuPageSetup"
        Me.mnuPageSetup.Size = New System.Drawing.Size(209, 22)
        Me.mnuPageSetup.Text = "Page &Setup..."
        '
        'mnuPrinterSetup
        '
        Me.mnuPrinterSetup.Name = "mnuPrinterSetup"
        Me.mnuPrinterSetup.Size = New System.Drawing.Size(209, 22)
        Me.mnuPrinterSetup.Text = "Printer Setup..."
        Me.mnuPrinterSetup.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuPrint
        '
        Me.mnuPrint.Image = CType(resources.GetObject("mnuPrint.Image"), System.Drawing.Image)
        Me.mnuPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P
        Me.mnuPrint.Size = New System.Drawing.Size(209, 22)
        Me.mnuPrint.Text = "&Print..."
        '
        'mnuPrintPreview
        '
        Me.mnuPrintPreview.Image = CType(resources.GetObject("mnuPrintPreview.Image"), System.Drawing.Image)
        Me.mnuPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrintPreview.Name = "mnuPrintPreview"
        Me.mnuPrintPreview.Size = New System.Drawing.Size(209, 22)
        Me.mnuPrintPreview.Text = "Print Pre&view"
        Me.mnuPrintPreview.Visible = False
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(206, 6)
        '
        'mnuClose
        '
        Me.mnuClose.Image = CType(resources.GetObject("mnuClose.Image"), System.Drawing.Image)
        Me.mnuClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Size = New System.Drawing.Size(209, 22)
        Me.mnuClose.Text = "Close"
        Me.mnuClose.ToolTipText = "Close this window"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyPart, Me.mnuCopyWhole})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        Me.EditToolStripMenuItem.Visible = False
        '
        'mnuCopyPart
        '
        Me.mnuCopyPart.Image = CType(resources.GetObject("mnuCopyPart.Image"), System.Drawing.Image)
        Me.mnuCopyPart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCopyPart.Name = "mnuCopyPart"
        Me.mnuCopyPart.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C
        Me.mnuCopyPart.Size = New System.Drawing.Size(172, 22)
        Me.mnuCopyPart.Text = "Copy &Part"
        '
        'mnuCopyWhole
        '
        Me.mnuCopyWhole.Image = CType(resources.GetObject("mnuCopyWhole.Image"), System.Drawing.Image)
        Me.mnuCopyWhole.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCopyWhole.Name = "mnuCopyWhole"
        Me.mnuCopyWhole.Size = New System.Drawing.Size(172, 22)
        Me.mnuCopyWhole.Text = "&Copy Whole"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator3, Me.btnSelect, Me.btnPageSetup, Me.btnOptions, Me.btnPrint, Me.lblSheets, Me.cbxSheets})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(660, 28)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AutoSize = False
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(12, 25)
        Me.ToolStripSeparator3.Text = "      "
        '
        'btnSelect
        '
        Me.btnSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSelect.Image = CType(resources.GetObject("btnSelect.Image"), System.Drawing.Image)
        Me.btnSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(23, 25)
        Me.btnSelect.Text = "Select Culverts"
        Me.btnSelect.ToolTipText = "Select culverts to plot"
        '
        'btnOptions
        '
        Me.btnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOptions.Image = CType(resources.GetObject("btnOptions.Image"), System.Drawing.Image)
        Me.btnOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(23, 25)
        Me.btnOptions.Text = "Plot Options"
        '
        'btnPageSetup
        '
        Me.btnPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPageSetup.Image = CType(resources.GetObject("btnPageSetup.Image"), System.Drawing.Image)
        Me.btnPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.btnPageSetup.Size = New System.Drawing.Size(23, 25)
        Me.btnPageSetup.Text = "Page Setup"
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(23, 25)
        Me.btnPrint.Text = "Print"
        '
        'lblSheets
        '
        Me.lblSheets.Name = "lblSheets"
        Me.lblSheets.Size = New System.Drawing.Size(51, 25)
        Me.lblSheets.Text = "    Sheet:"
        '
        'cbxSheets
        '
        Me.cbxSheets.AutoSize = False
        Me.cbxSheets.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cbxSheets.Name = "cbxSheets"
        Me.cbxSheets.Padding = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.cbxSheets.Size = New System.Drawing.Size(75, 21)
        '
        'mnuOptions
        '
        Me.mnuOptions.Image = CType(resources.GetObject("mnuOptions.Image"), System.Drawing.Image)
        Me.mnuOptions.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(209, 22)
        Me.mnuOptions.Text = "Plot &Options..."
        '
        'PlotManagerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 433)
        Me.Controls.Add(Me.printPreview)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimizeBox = False
        Me.Name = "PlotManagerForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plot Manager"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dlgPageSetup As System.Windows.Forms.PageSetupDialog
    Friend WithEvents printDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents dlgPrinterSetup As System.Windows.Forms.PrintDialog
    Friend WithEvents dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents printPreview As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyWhole As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyPart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPrinterSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblSheets As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cbxSheets As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
End Class
