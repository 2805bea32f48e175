<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HydraulicsPreviewDlg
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
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(HydraulicsPreviewDlg))
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbAuto = New System.Windows.Forms.RadioButton()
        Me.rb50 = New System.Windows.Forms.RadioButton()
        Me.rb75 = New System.Windows.Forms.RadioButton()
        Me.rb100 = New System.Windows.Forms.RadioButton()
        Me.rb200 = New System.Windows.Forms.RadioButton()
        Me.pdHydraulics = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.prView = New System.Windows.Forms.PrintPreviewControl()
        Me.dlgPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        Me.DsHydraulics = New Culvert.DsHydraulics()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DsHydraulics, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.Location = New System.Drawing.Point(3, 5)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(75, 23)
        Me.btnPrint.TabIndex = 2
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.rbAuto)
        Me.Panel1.Controls.Add(Me.rb50)
        Me.Panel1.Controls.Add(Me.rb75)
        Me.Panel1.Controls.Add(Me.rb100)
        Me.Panel1.Controls.Add(Me.rb200)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(529, 33)
        Me.Panel1.TabIndex = 4
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnOk)
        Me.Panel2.Controls.Add(Me.btnPrint)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(356, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(173, 33)
        Me.Panel2.TabIndex = 18
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(86, 5)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 22
        Me.btnOk.Text = "Exit"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Zoom"
        '
        'rbAuto
        '
        Me.rbAuto.AutoSize = True
        Me.rbAuto.Location = New System.Drawing.Point(63, 8)
        Me.rbAuto.Name = "rbAuto"
        Me.rbAuto.Size = New System.Drawing.Size(47, 17)
        Me.rbAuto.TabIndex = 16
        Me.rbAuto.Text = "Auto"
        Me.rbAuto.UseVisualStyleBackColor = True
        '
        'rb50
        '
        Me.rb50.AutoSize = True
        Me.rb50.Location = New System.Drawing.Point(281, 8)
        Me.rb50.Name = "rb50"
        Me.rb50.Size = New System.Drawing.Size(45, 17)
        Me.rb50.TabIndex = 15
        Me.rb50.Text = "50%"
        Me.rb50.UseVisualStyleBackColor = True
        '
        'rb75
        '
        Me.rb75.AutoSize = True
        Me.rb75.Location = New System.Drawing.Point(230, 8)
        Me.rb75.Name = "rb75"
        Me.rb75.Size = New System.Drawing.Size(45, 17)
        Me.rb75.TabIndex = 14
        Me.rb75.Text = "75%"
        Me.rb75.UseVisualStyleBackColor = True
        '
        'rb100
        '
        Me.rb100.AutoSize = True
        Me.rb100.Location = New System.Drawing.Point(173, 8)
        Me.rb100.Name = "rb100"
        Me.rb100.Size = New System.Drawing.Size(51, 17)
        Me.rb100.TabIndex = 13
        Me.rb100.Text = "100%"
        Me.rb100.UseVisualStyleBackColor = True
        '
        'rb200
        '
        Me.rb200.AutoSize = True
        Me.rb200.Location = New System.Drawing.Point(116, 8)
        Me.rb200.Name = "rb200"
        Me.rb200.Size = New System.Drawing.Size(51, 17)
        Me.rb200.TabIndex = 12
        Me.rb200.Text = "200%"
        Me.rb200.UseVisualStyleBackColor = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.Document = Me.pdHydraulics
        Me.PrintDialog1.UseEXDialog = True
        '
        'prView
        '
        Me.prView.AutoZoom = False
        Me.prView.BackColor = System.Drawing.Color.WhiteSmoke
        Me.prView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.prView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prView.Location = New System.Drawing.Point(0, 33)
        Me.prView.Name = "prView"
        Me.prView.Size = New System.Drawing.Size(529, 227)
        Me.prView.TabIndex = 5
        Me.prView.Zoom = 0.5R
        '
        'dlgPrintPreview
        '
        Me.dlgPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.dlgPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.dlgPrintPreview.Document = Me.pdHydraulics
        Me.dlgPrintPreview.Enabled = True
        Me.dlgPrintPreview.Icon = CType(Resources.GetObject("dlgPrintPreview.Icon"), System.Drawing.Icon)
        Me.dlgPrintPreview.Name = "dlgPrintPreview"
        Me.dlgPrintPreview.Visible = False
        '
        'DsHydraulics
        '
        Me.DsHydraulics.DataSetName = "DsHydraulics"
        Me.DsHydraulics.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'HydraulicsPreviewDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(529, 260)
        Me.Controls.Add(Me.prView)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "HydraulicsPreviewDlg"
        Me.ShowInTaskbar = False
        Me.Text = "Hydraulics Preview"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.DsHydraulics, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pdHydraulics As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents prView As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents dlgPrintPreview As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents DsHydraulics As Culvert.DsHydraulics
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbAuto As System.Windows.Forms.RadioButton
    Friend WithEvents rb50 As System.Windows.Forms.RadioButton
    Friend WithEvents rb75 As System.Windows.Forms.RadioButton
    Friend WithEvents rb100 As System.Windows.Forms.RadioButton
    Friend WithEvents rb200 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnOk As System.Windows.Forms.Button
End Class
