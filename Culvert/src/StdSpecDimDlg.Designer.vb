<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StdSpecDimDlg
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me._txtData_22 = New System.Windows.Forms.TextBox()
        Me._txtData_23 = New System.Windows.Forms.TextBox()
        Me._txtData_24 = New System.Windows.Forms.TextBox()
        Me._txtData_25 = New System.Windows.Forms.TextBox()
        Me._txtData_26 = New System.Windows.Forms.TextBox()
        Me._labData_21 = New System.Windows.Forms.Label()
        Me._labData_20 = New System.Windows.Forms.Label()
        Me._labData_19 = New System.Windows.Forms.Label()
        Me._labData_18 = New System.Windows.Forms.Label()
        Me._labData_17 = New System.Windows.Forms.Label()
        Me._labData_16 = New System.Windows.Forms.Label()
        Me._labData_13 = New System.Windows.Forms.Label()
        Me._labData_11 = New System.Windows.Forms.Label()
        Me._labData_12 = New System.Windows.Forms.Label()
        Me._labData_14 = New System.Windows.Forms.Label()
        Me._labData_15 = New System.Windows.Forms.Label()
        Me._txtData_27 = New System.Windows.Forms.TextBox()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.fraPipe = New System.Windows.Forms.GroupBox()
        Me._txtData_28 = New System.Windows.Forms.TextBox()
        Me._txtData_29 = New System.Windows.Forms.TextBox()
        Me._txtData_30 = New System.Windows.Forms.TextBox()
        Me._txtData_31 = New System.Windows.Forms.TextBox()
        Me._labData_22 = New System.Windows.Forms.Label()
        Me._labData_23 = New System.Windows.Forms.Label()
        Me._labData_24 = New System.Windows.Forms.Label()
        Me._labData_25 = New System.Windows.Forms.Label()
        Me._labData_26 = New System.Windows.Forms.Label()
        Me._labData_27 = New System.Windows.Forms.Label()
        Me._labData_28 = New System.Windows.Forms.Label()
        Me._labData_29 = New System.Windows.Forms.Label()
        Me._labData_30 = New System.Windows.Forms.Label()
        Me._labData_31 = New System.Windows.Forms.Label()
        Me._txtData_10 = New System.Windows.Forms.TextBox()
        Me._txtData_9 = New System.Windows.Forms.TextBox()
        Me._txtData_8 = New System.Windows.Forms.TextBox()
        Me._txtData_7 = New System.Windows.Forms.TextBox()
        Me._txtData_6 = New System.Windows.Forms.TextBox()
        Me.fraGeneral = New System.Windows.Forms.GroupBox()
        Me._txtData_5 = New System.Windows.Forms.TextBox()
        Me._txtData_4 = New System.Windows.Forms.TextBox()
        Me._txtData_3 = New System.Windows.Forms.TextBox()
        Me._txtData_2 = New System.Windows.Forms.TextBox()
        Me._txtData_1 = New System.Windows.Forms.TextBox()
        Me._labData_10 = New System.Windows.Forms.Label()
        Me._labData_9 = New System.Windows.Forms.Label()
        Me._labData_8 = New System.Windows.Forms.Label()
        Me._labData_7 = New System.Windows.Forms.Label()
        Me._labData_6 = New System.Windows.Forms.Label()
        Me._labData_5 = New System.Windows.Forms.Label()
        Me._labData_4 = New System.Windows.Forms.Label()
        Me._labData_3 = New System.Windows.Forms.Label()
        Me._labData_2 = New System.Windows.Forms.Label()
        Me._labData_1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._txtData_21 = New System.Windows.Forms.TextBox()
        Me._txtData_20 = New System.Windows.Forms.TextBox()
        Me._txtData_19 = New System.Windows.Forms.TextBox()
        Me._txtData_18 = New System.Windows.Forms.TextBox()
        Me._txtData_17 = New System.Windows.Forms.TextBox()
        Me._txtData_16 = New System.Windows.Forms.TextBox()
        Me._txtData_15 = New System.Windows.Forms.TextBox()
        Me._txtData_11 = New System.Windows.Forms.TextBox()
        Me._txtData_12 = New System.Windows.Forms.TextBox()
        Me._txtData_13 = New System.Windows.Forms.TextBox()
        Me.fraBox = New System.Windows.Forms.GroupBox()
        Me._txtData_14 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Dimension = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlBottom.SuspendLayout()
        Me.fraPipe.SuspendLayout()
        Me.fraGeneral.SuspendLayout()
        Me.fraBox.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_txtData_22
        '
        Me._txtData_22.AcceptsReturn = True
        Me._txtData_22.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_22.Location = New System.Drawing.Point(142, 13)
        Me._txtData_22.MaxLength = 0
        Me._txtData_22.Name = "_txtData_22"
        Me._txtData_22.ReadOnly = True
        Me._txtData_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_22.Size = New System.Drawing.Size(73, 20)
        Me._txtData_22.TabIndex = 0
        Me._txtData_22.Text = "Text1"
        Me._txtData_22.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_23
        '
        Me._txtData_23.AcceptsReturn = True
        Me._txtData_23.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_23.Location = New System.Drawing.Point(142, 39)
        Me._txtData_23.MaxLength = 0
        Me._txtData_23.Name = "_txtData_23"
        Me._txtData_23.ReadOnly = True
        Me._txtData_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_23.Size = New System.Drawing.Size(73, 20)
        Me._txtData_23.TabIndex = 1
        Me._txtData_23.Text = "Text1"
        Me._txtData_23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_24
        '
        Me._txtData_24.AcceptsReturn = True
        Me._txtData_24.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_24.Location = New System.Drawing.Point(142, 65)
        Me._txtData_24.MaxLength = 0
        Me._txtData_24.Name = "_txtData_24"
        Me._txtData_24.ReadOnly = True
        Me._txtData_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_24.Size = New System.Drawing.Size(73, 20)
        Me._txtData_24.TabIndex = 2
        Me._txtData_24.Text = "Text1"
        Me._txtData_24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_25
        '
        Me._txtData_25.AcceptsReturn = True
        Me._txtData_25.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_25.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_25.Location = New System.Drawing.Point(142, 91)
        Me._txtData_25.MaxLength = 0
        Me._txtData_25.Name = "_txtData_25"
        Me._txtData_25.ReadOnly = True
        Me._txtData_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_25.Size = New System.Drawing.Size(73, 20)
        Me._txtData_25.TabIndex = 3
        Me._txtData_25.Text = "Text1"
        Me._txtData_25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_26
        '
        Me._txtData_26.AcceptsReturn = True
        Me._txtData_26.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_26.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_26.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_26.Location = New System.Drawing.Point(142, 117)
        Me._txtData_26.MaxLength = 0
        Me._txtData_26.Name = "_txtData_26"
        Me._txtData_26.ReadOnly = True
        Me._txtData_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_26.Size = New System.Drawing.Size(73, 20)
        Me._txtData_26.TabIndex = 4
        Me._txtData_26.Text = "Text1"
        Me._txtData_26.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_21
        '
        Me._labData_21.AutoSize = True
        Me._labData_21.BackColor = System.Drawing.SystemColors.Control
        Me._labData_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_21.Location = New System.Drawing.Point(90, 287)
        Me._labData_21.Name = "_labData_21"
        Me._labData_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_21.Size = New System.Drawing.Size(50, 13)
        Me._labData_21.TabIndex = 54
        Me._labData_21.Text = "X3 Dim : "
        Me._labData_21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_20
        '
        Me._labData_20.AutoSize = True
        Me._labData_20.BackColor = System.Drawing.SystemColors.Control
        Me._labData_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_20.Location = New System.Drawing.Point(90, 261)
        Me._labData_20.Name = "_labData_20"
        Me._labData_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_20.Size = New System.Drawing.Size(50, 13)
        Me._labData_20.TabIndex = 53
        Me._labData_20.Text = "X2 Dim : "
        Me._labData_20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_19
        '
        Me._labData_19.AutoSize = True
        Me._labData_19.BackColor = System.Drawing.SystemColors.Control
        Me._labData_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_19.Location = New System.Drawing.Point(90, 235)
        Me._labData_19.Name = "_labData_19"
        Me._labData_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_19.Size = New System.Drawing.Size(50, 13)
        Me._labData_19.TabIndex = 52
        Me._labData_19.Text = "X1 Dim : "
        Me._labData_19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_18
        '
        Me._labData_18.AutoSize = True
        Me._labData_18.BackColor = System.Drawing.SystemColors.Control
        Me._labData_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_18.Location = New System.Drawing.Point(95, 209)
        Me._labData_18.Name = "_labData_18"
        Me._labData_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_18.Size = New System.Drawing.Size(45, 13)
        Me._labData_18.TabIndex = 51
        Me._labData_18.Text = "Q Dim : "
        Me._labData_18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_17
        '
        Me._labData_17.AutoSize = True
        Me._labData_17.BackColor = System.Drawing.SystemColors.Control
        Me._labData_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_17.Location = New System.Drawing.Point(73, 183)
        Me._labData_17.Name = "_labData_17"
        Me._labData_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_17.Size = New System.Drawing.Size(67, 13)
        Me._labData_17.TabIndex = 50
        Me._labData_17.Text = "Reo Cover : "
        Me._labData_17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_16
        '
        Me._labData_16.AutoSize = True
        Me._labData_16.BackColor = System.Drawing.SystemColors.Control
        Me._labData_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_16.Location = New System.Drawing.Point(26, 157)
        Me._labData_16.Name = "_labData_16"
        Me._labData_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_16.Size = New System.Drawing.Size(114, 13)
        Me._labData_16.TabIndex = 49
        Me._labData_16.Text = "Base Slab Overhang : "
        Me._labData_16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_13
        '
        Me._labData_13.AutoSize = True
        Me._labData_13.BackColor = System.Drawing.SystemColors.Control
        Me._labData_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_13.Location = New System.Drawing.Point(30, 68)
        Me._labData_13.Name = "_labData_13"
        Me._labData_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_13.Size = New System.Drawing.Size(110, 13)
        Me._labData_13.TabIndex = 48
        Me._labData_13.Text = "Slab Link Overhang : "
        Me._labData_13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_11
        '
        Me._labData_11.AutoSize = True
        Me._labData_11.BackColor = System.Drawing.SystemColors.Control
        Me._labData_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_11.Location = New System.Drawing.Point(49, 16)
        Me._labData_11.Name = "_labData_11"
        Me._labData_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_11.Size = New System.Drawing.Size(91, 13)
        Me._labData_11.TabIndex = 47
        Me._labData_11.Text = "Slab Link Width : "
        Me._labData_11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_12
        '
        Me._labData_12.AutoSize = True
        Me._labData_12.BackColor = System.Drawing.SystemColors.Control
        Me._labData_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_12.Location = New System.Drawing.Point(28, 42)
        Me._labData_12.Name = "_labData_12"
        Me._labData_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_12.Size = New System.Drawing.Size(112, 13)
        Me._labData_12.TabIndex = 46
        Me._labData_12.Text = "Slab Link Thickness : "
        Me._labData_12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_14
        '
        Me._labData_14.AutoSize = True
        Me._labData_14.BackColor = System.Drawing.SystemColors.Control
        Me._labData_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_14.Location = New System.Drawing.Point(24, 94)
        Me._labData_14.Name = "_labData_14"
        Me._labData_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_14.Size = New System.Drawing.Size(116, 13)
        Me._labData_14.TabIndex = 45
        Me._labData_14.Text = "Base Slab Thickness : "
        Me._labData_14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_15
        '
        Me._labData_15.BackColor = System.Drawing.SystemColors.Control
        Me._labData_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_15.Location = New System.Drawing.Point(12, 119)
        Me._labData_15.Name = "_labData_15"
        Me._labData_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_15.Size = New System.Drawing.Size(128, 28)
        Me._labData_15.TabIndex = 44
        Me._labData_15.Text = "Base Slab Thickness in Aggressive Environment : "
        Me._labData_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtData_27
        '
        Me._txtData_27.AcceptsReturn = True
        Me._txtData_27.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_27.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_27.Location = New System.Drawing.Point(142, 143)
        Me._txtData_27.MaxLength = 0
        Me._txtData_27.Name = "_txtData_27"
        Me._txtData_27.ReadOnly = True
        Me._txtData_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_27.Size = New System.Drawing.Size(73, 20)
        Me._txtData_27.TabIndex = 5
        Me._txtData_27.Text = "Text1"
        Me._txtData_27.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnOk)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 507)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(534, 35)
        Me.pnlBottom.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(445, 6)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'fraPipe
        '
        Me.fraPipe.BackColor = System.Drawing.SystemColors.Control
        Me.fraPipe.Controls.Add(Me._txtData_22)
        Me.fraPipe.Controls.Add(Me._txtData_23)
        Me.fraPipe.Controls.Add(Me._txtData_24)
        Me.fraPipe.Controls.Add(Me._txtData_25)
        Me.fraPipe.Controls.Add(Me._txtData_26)
        Me.fraPipe.Controls.Add(Me._txtData_27)
        Me.fraPipe.Controls.Add(Me._txtData_28)
        Me.fraPipe.Controls.Add(Me._txtData_29)
        Me.fraPipe.Controls.Add(Me._txtData_30)
        Me.fraPipe.Controls.Add(Me._txtData_31)
        Me.fraPipe.Controls.Add(Me._labData_22)
        Me.fraPipe.Controls.Add(Me._labData_23)
        Me.fraPipe.Controls.Add(Me._labData_24)
        Me.fraPipe.Controls.Add(Me._labData_25)
        Me.fraPipe.Controls.Add(Me._labData_26)
        Me.fraPipe.Controls.Add(Me._labData_27)
        Me.fraPipe.Controls.Add(Me._labData_28)
        Me.fraPipe.Controls.Add(Me._labData_29)
        Me.fraPipe.Controls.Add(Me._labData_30)
        Me.fraPipe.Controls.Add(Me._labData_31)
        Me.fraPipe.Enabled = False
        Me.fraPipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPipe.Location = New System.Drawing.Point(254, 383)
        Me.fraPipe.Name = "fraPipe"
        Me.fraPipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPipe.Size = New System.Drawing.Size(225, 273)
        Me.fraPipe.TabIndex = 2
        Me.fraPipe.TabStop = False
        Me.fraPipe.Visible = False
        '
        '_txtData_28
        '
        Me._txtData_28.AcceptsReturn = True
        Me._txtData_28.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_28.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_28.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_28.Location = New System.Drawing.Point(142, 169)
        Me._txtData_28.MaxLength = 0
        Me._txtData_28.Name = "_txtData_28"
        Me._txtData_28.ReadOnly = True
        Me._txtData_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_28.Size = New System.Drawing.Size(73, 20)
        Me._txtData_28.TabIndex = 6
        Me._txtData_28.Text = "Text1"
        Me._txtData_28.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_29
        '
        Me._txtData_29.AcceptsReturn = True
        Me._txtData_29.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_29.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_29.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_29.Location = New System.Drawing.Point(142, 195)
        Me._txtData_29.MaxLength = 0
        Me._txtData_29.Name = "_txtData_29"
        Me._txtData_29.ReadOnly = True
        Me._txtData_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_29.Size = New System.Drawing.Size(73, 20)
        Me._txtData_29.TabIndex = 7
        Me._txtData_29.Text = "Text1"
        Me._txtData_29.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_30
        '
        Me._txtData_30.AcceptsReturn = True
        Me._txtData_30.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_30.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_30.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_30.Location = New System.Drawing.Point(142, 221)
        Me._txtData_30.MaxLength = 0
        Me._txtData_30.Name = "_txtData_30"
        Me._txtData_30.ReadOnly = True
        Me._txtData_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_30.Size = New System.Drawing.Size(73, 20)
        Me._txtData_30.TabIndex = 8
        Me._txtData_30.Text = "Text1"
        Me._txtData_30.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_31
        '
        Me._txtData_31.AcceptsReturn = True
        Me._txtData_31.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_31.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_31.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_31.Location = New System.Drawing.Point(142, 247)
        Me._txtData_31.MaxLength = 0
        Me._txtData_31.Name = "_txtData_31"
        Me._txtData_31.ReadOnly = True
        Me._txtData_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_31.Size = New System.Drawing.Size(73, 20)
        Me._txtData_31.TabIndex = 9
        Me._txtData_31.Text = "Text1"
        Me._txtData_31.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_22
        '
        Me._labData_22.AutoSize = True
        Me._labData_22.BackColor = System.Drawing.SystemColors.Control
        Me._labData_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_22.Location = New System.Drawing.Point(60, 16)
        Me._labData_22.Name = "_labData_22"
        Me._labData_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_22.Size = New System.Drawing.Size(82, 13)
        Me._labData_22.TabIndex = 42
        Me._labData_22.Text = "Footing Width : "
        Me._labData_22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_23
        '
        Me._labData_23.AutoSize = True
        Me._labData_23.BackColor = System.Drawing.SystemColors.Control
        Me._labData_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_23.Location = New System.Drawing.Point(59, 42)
        Me._labData_23.Name = "_labData_23"
        Me._labData_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_23.Size = New System.Drawing.Size(83, 13)
        Me._labData_23.TabIndex = 41
        Me._labData_23.Text = "Footing Depth : "
        Me._labData_23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_24
        '
        Me._labData_24.AutoSize = True
        Me._labData_24.BackColor = System.Drawing.SystemColors.Control
        Me._labData_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_24.Location = New System.Drawing.Point(41, 68)
        Me._labData_24.Name = "_labData_24"
        Me._labData_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_24.Size = New System.Drawing.Size(101, 13)
        Me._labData_24.TabIndex = 40
        Me._labData_24.Text = "Footing Overhang : "
        Me._labData_24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_25
        '
        Me._labData_25.AutoSize = True
        Me._labData_25.BackColor = System.Drawing.SystemColors.Control
        Me._labData_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_25.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_25.Location = New System.Drawing.Point(98, 94)
        Me._labData_25.Name = "_labData_25"
        Me._labData_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_25.Size = New System.Drawing.Size(44, 13)
        Me._labData_25.TabIndex = 39
        Me._labData_25.Text = "A Dim : "
        Me._labData_25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_26
        '
        Me._labData_26.AutoSize = True
        Me._labData_26.BackColor = System.Drawing.SystemColors.Control
        Me._labData_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_26.Location = New System.Drawing.Point(99, 120)
        Me._labData_26.Name = "_labData_26"
        Me._labData_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_26.Size = New System.Drawing.Size(43, 13)
        Me._labData_26.TabIndex = 38
        Me._labData_26.Text = "F Dim : "
        Me._labData_26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_27
        '
        Me._labData_27.AutoSize = True
        Me._labData_27.BackColor = System.Drawing.SystemColors.Control
        Me._labData_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_27.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_27.Location = New System.Drawing.Point(62, 146)
        Me._labData_27.Name = "_labData_27"
        Me._labData_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_27.Size = New System.Drawing.Size(80, 13)
        Me._labData_27.TabIndex = 37
        Me._labData_27.Text = "Apron Length : "
        Me._labData_27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_28
        '
        Me._labData_28.AutoSize = True
        Me._labData_28.BackColor = System.Drawing.SystemColors.Control
        Me._labData_28.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_28.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_28.Location = New System.Drawing.Point(16, 172)
        Me._labData_28.Name = "_labData_28"
        Me._labData_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_28.Size = New System.Drawing.Size(126, 13)
        Me._labData_28.TabIndex = 36
        Me._labData_28.Text = "Precast Endwall Height : "
        Me._labData_28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_29
        '
        Me._labData_29.AutoSize = True
        Me._labData_29.BackColor = System.Drawing.SystemColors.Control
        Me._labData_29.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_29.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_29.Location = New System.Drawing.Point(19, 198)
        Me._labData_29.Name = "_labData_29"
        Me._labData_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_29.Size = New System.Drawing.Size(123, 13)
        Me._labData_29.TabIndex = 35
        Me._labData_29.Text = "Precast Endwall Width : "
        Me._labData_29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_30
        '
        Me._labData_30.AutoSize = True
        Me._labData_30.BackColor = System.Drawing.SystemColors.Control
        Me._labData_30.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_30.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_30.Location = New System.Drawing.Point(9, 224)
        Me._labData_30.Name = "_labData_30"
        Me._labData_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_30.Size = New System.Drawing.Size(133, 13)
        Me._labData_30.TabIndex = 34
        Me._labData_30.Text = "Precast Headwall Height : "
        Me._labData_30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_31
        '
        Me._labData_31.AutoSize = True
        Me._labData_31.BackColor = System.Drawing.SystemColors.Control
        Me._labData_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_31.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_31.Location = New System.Drawing.Point(12, 250)
        Me._labData_31.Name = "_labData_31"
        Me._labData_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_31.Size = New System.Drawing.Size(130, 13)
        Me._labData_31.TabIndex = 33
        Me._labData_31.Text = "Precast Headwall Width : "
        Me._labData_31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtData_10
        '
        Me._txtData_10.AcceptsReturn = True
        Me._txtData_10.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_10.Location = New System.Drawing.Point(133, 247)
        Me._txtData_10.MaxLength = 0
        Me._txtData_10.Name = "_txtData_10"
        Me._txtData_10.ReadOnly = True
        Me._txtData_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_10.Size = New System.Drawing.Size(73, 20)
        Me._txtData_10.TabIndex = 9
        Me._txtData_10.Text = "Text1"
        Me._txtData_10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_9
        '
        Me._txtData_9.AcceptsReturn = True
        Me._txtData_9.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_9.Location = New System.Drawing.Point(133, 221)
        Me._txtData_9.MaxLength = 0
        Me._txtData_9.Name = "_txtData_9"
        Me._txtData_9.ReadOnly = True
        Me._txtData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_9.Size = New System.Drawing.Size(73, 20)
        Me._txtData_9.TabIndex = 8
        Me._txtData_9.Text = "Text1"
        Me._txtData_9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_8
        '
        Me._txtData_8.AcceptsReturn = True
        Me._txtData_8.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_8.Location = New System.Drawing.Point(133, 195)
        Me._txtData_8.MaxLength = 0
        Me._txtData_8.Name = "_txtData_8"
        Me._txtData_8.ReadOnly = True
        Me._txtData_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_8.Size = New System.Drawing.Size(73, 20)
        Me._txtData_8.TabIndex = 7
        Me._txtData_8.Text = "Text1"
        Me._txtData_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_7
        '
        Me._txtData_7.AcceptsReturn = True
        Me._txtData_7.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_7.Location = New System.Drawing.Point(133, 169)
        Me._txtData_7.MaxLength = 0
        Me._txtData_7.Name = "_txtData_7"
        Me._txtData_7.ReadOnly = True
        Me._txtData_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_7.Size = New System.Drawing.Size(73, 20)
        Me._txtData_7.TabIndex = 6
        Me._txtData_7.Text = "Text1"
        Me._txtData_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_6
        '
        Me._txtData_6.AcceptsReturn = True
        Me._txtData_6.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_6.Location = New System.Drawing.Point(133, 143)
        Me._txtData_6.MaxLength = 0
        Me._txtData_6.Name = "_txtData_6"
        Me._txtData_6.ReadOnly = True
        Me._txtData_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_6.Size = New System.Drawing.Size(73, 20)
        Me._txtData_6.TabIndex = 5
        Me._txtData_6.Text = "Text1"
        Me._txtData_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'fraGeneral
        '
        Me.fraGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.fraGeneral.Controls.Add(Me._txtData_10)
        Me.fraGeneral.Controls.Add(Me._txtData_9)
        Me.fraGeneral.Controls.Add(Me._txtData_8)
        Me.fraGeneral.Controls.Add(Me._txtData_7)
        Me.fraGeneral.Controls.Add(Me._txtData_6)
        Me.fraGeneral.Controls.Add(Me._txtData_5)
        Me.fraGeneral.Controls.Add(Me._txtData_4)
        Me.fraGeneral.Controls.Add(Me._txtData_3)
        Me.fraGeneral.Controls.Add(Me._txtData_2)
        Me.fraGeneral.Controls.Add(Me._txtData_1)
        Me.fraGeneral.Controls.Add(Me._labData_10)
        Me.fraGeneral.Controls.Add(Me._labData_9)
        Me.fraGeneral.Controls.Add(Me._labData_8)
        Me.fraGeneral.Controls.Add(Me._labData_7)
        Me.fraGeneral.Controls.Add(Me._labData_6)
        Me.fraGeneral.Controls.Add(Me._labData_5)
        Me.fraGeneral.Controls.Add(Me._labData_4)
        Me.fraGeneral.Controls.Add(Me._labData_3)
        Me.fraGeneral.Controls.Add(Me._labData_2)
        Me.fraGeneral.Controls.Add(Me._labData_1)
        Me.fraGeneral.Enabled = False
        Me.fraGeneral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGeneral.Location = New System.Drawing.Point(12, 383)
        Me.fraGeneral.Name = "fraGeneral"
        Me.fraGeneral.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGeneral.Size = New System.Drawing.Size(225, 273)
        Me.fraGeneral.TabIndex = 1
        Me.fraGeneral.TabStop = False
        '
        '_txtData_5
        '
        Me._txtData_5.AcceptsReturn = True
        Me._txtData_5.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_5.Location = New System.Drawing.Point(133, 117)
        Me._txtData_5.MaxLength = 0
        Me._txtData_5.Name = "_txtData_5"
        Me._txtData_5.ReadOnly = True
        Me._txtData_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_5.Size = New System.Drawing.Size(73, 20)
        Me._txtData_5.TabIndex = 4
        Me._txtData_5.Text = "Text1"
        Me._txtData_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_4
        '
        Me._txtData_4.AcceptsReturn = True
        Me._txtData_4.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_4.Location = New System.Drawing.Point(133, 91)
        Me._txtData_4.MaxLength = 0
        Me._txtData_4.Name = "_txtData_4"
        Me._txtData_4.ReadOnly = True
        Me._txtData_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_4.Size = New System.Drawing.Size(73, 20)
        Me._txtData_4.TabIndex = 3
        Me._txtData_4.Text = "Text1"
        Me._txtData_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_3
        '
        Me._txtData_3.AcceptsReturn = True
        Me._txtData_3.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_3.Location = New System.Drawing.Point(133, 65)
        Me._txtData_3.MaxLength = 0
        Me._txtData_3.Name = "_txtData_3"
        Me._txtData_3.ReadOnly = True
        Me._txtData_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_3.Size = New System.Drawing.Size(73, 20)
        Me._txtData_3.TabIndex = 2
        Me._txtData_3.Text = "Text1"
        Me._txtData_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_2
        '
        Me._txtData_2.AcceptsReturn = True
        Me._txtData_2.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_2.Location = New System.Drawing.Point(133, 39)
        Me._txtData_2.MaxLength = 0
        Me._txtData_2.Name = "_txtData_2"
        Me._txtData_2.ReadOnly = True
        Me._txtData_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_2.Size = New System.Drawing.Size(73, 20)
        Me._txtData_2.TabIndex = 1
        Me._txtData_2.Text = "Text1"
        Me._txtData_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_1
        '
        Me._txtData_1.AcceptsReturn = True
        Me._txtData_1.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_1.Location = New System.Drawing.Point(133, 13)
        Me._txtData_1.MaxLength = 0
        Me._txtData_1.Name = "_txtData_1"
        Me._txtData_1.ReadOnly = True
        Me._txtData_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_1.Size = New System.Drawing.Size(73, 20)
        Me._txtData_1.TabIndex = 0
        Me._txtData_1.Text = "Text177"
        Me._txtData_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_10
        '
        Me._labData_10.AutoSize = True
        Me._labData_10.BackColor = System.Drawing.SystemColors.Control
        Me._labData_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_10.Location = New System.Drawing.Point(18, 250)
        Me._labData_10.Name = "_labData_10"
        Me._labData_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_10.Size = New System.Drawing.Size(115, 13)
        Me._labData_10.TabIndex = 65
        Me._labData_10.Text = "Below Ground Depth : "
        Me._labData_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_9
        '
        Me._labData_9.AutoSize = True
        Me._labData_9.BackColor = System.Drawing.SystemColors.Control
        Me._labData_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_9.Location = New System.Drawing.Point(44, 224)
        Me._labData_9.Name = "_labData_9"
        Me._labData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_9.Size = New System.Drawing.Size(89, 13)
        Me._labData_9.TabIndex = 64
        Me._labData_9.Text = "Wingwall Slope : "
        Me._labData_9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_8
        '
        Me._labData_8.AutoSize = True
        Me._labData_8.BackColor = System.Drawing.SystemColors.Control
        Me._labData_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_8.Location = New System.Drawing.Point(43, 198)
        Me._labData_8.Name = "_labData_8"
        Me._labData_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_8.Size = New System.Drawing.Size(90, 13)
        Me._labData_8.TabIndex = 63
        Me._labData_8.Text = "Wingwall Width : "
        Me._labData_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_7
        '
        Me._labData_7.AutoSize = True
        Me._labData_7.BackColor = System.Drawing.SystemColors.Control
        Me._labData_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_7.Location = New System.Drawing.Point(8, 171)
        Me._labData_7.Name = "_labData_7"
        Me._labData_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_7.Size = New System.Drawing.Size(125, 13)
        Me._labData_7.TabIndex = 62
        Me._labData_7.Text = "Spacing Between Cells : "
        Me._labData_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_6
        '
        Me._labData_6.AutoSize = True
        Me._labData_6.BackColor = System.Drawing.SystemColors.Control
        Me._labData_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_6.Location = New System.Drawing.Point(42, 146)
        Me._labData_6.Name = "_labData_6"
        Me._labData_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_6.Size = New System.Drawing.Size(91, 13)
        Me._labData_6.TabIndex = 61
        Me._labData_6.Text = "Headwall Width : "
        Me._labData_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_5
        '
        Me._labData_5.AutoSize = True
        Me._labData_5.BackColor = System.Drawing.SystemColors.Control
        Me._labData_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_5.Location = New System.Drawing.Point(39, 120)
        Me._labData_5.Name = "_labData_5"
        Me._labData_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_5.Size = New System.Drawing.Size(94, 13)
        Me._labData_5.TabIndex = 60
        Me._labData_5.Text = "Headwall Height : "
        Me._labData_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_4
        '
        Me._labData_4.AutoSize = True
        Me._labData_4.BackColor = System.Drawing.SystemColors.Control
        Me._labData_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_4.Location = New System.Drawing.Point(47, 94)
        Me._labData_4.Name = "_labData_4"
        Me._labData_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_4.Size = New System.Drawing.Size(86, 13)
        Me._labData_4.TabIndex = 59
        Me._labData_4.Text = "Leg Thickness : "
        Me._labData_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_3
        '
        Me._labData_3.AutoSize = True
        Me._labData_3.BackColor = System.Drawing.SystemColors.Control
        Me._labData_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_3.Location = New System.Drawing.Point(39, 68)
        Me._labData_3.Name = "_labData_3"
        Me._labData_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_3.Size = New System.Drawing.Size(94, 13)
        Me._labData_3.TabIndex = 58
        Me._labData_3.Text = "Deck Thickness : "
        Me._labData_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_2
        '
        Me._labData_2.AutoSize = True
        Me._labData_2.BackColor = System.Drawing.SystemColors.Control
        Me._labData_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_2.Location = New System.Drawing.Point(48, 40)
        Me._labData_2.Name = "_labData_2"
        Me._labData_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_2.Size = New System.Drawing.Size(85, 13)
        Me._labData_2.TabIndex = 57
        Me._labData_2.Text = "Internal Height : "
        Me._labData_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_1
        '
        Me._labData_1.AutoSize = True
        Me._labData_1.BackColor = System.Drawing.SystemColors.Control
        Me._labData_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_1.Location = New System.Drawing.Point(48, 16)
        Me._labData_1.Name = "_labData_1"
        Me._labData_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_1.Size = New System.Drawing.Size(85, 13)
        Me._labData_1.TabIndex = 56
        Me._labData_1.Text = "External Width : "
        Me._labData_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtData_21
        '
        Me._txtData_21.AcceptsReturn = True
        Me._txtData_21.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_21.Location = New System.Drawing.Point(140, 284)
        Me._txtData_21.MaxLength = 0
        Me._txtData_21.Name = "_txtData_21"
        Me._txtData_21.ReadOnly = True
        Me._txtData_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_21.Size = New System.Drawing.Size(73, 20)
        Me._txtData_21.TabIndex = 10
        Me._txtData_21.Text = "Text1"
        Me._txtData_21.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_20
        '
        Me._txtData_20.AcceptsReturn = True
        Me._txtData_20.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_20.Location = New System.Drawing.Point(140, 258)
        Me._txtData_20.MaxLength = 0
        Me._txtData_20.Name = "_txtData_20"
        Me._txtData_20.ReadOnly = True
        Me._txtData_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_20.Size = New System.Drawing.Size(73, 20)
        Me._txtData_20.TabIndex = 9
        Me._txtData_20.Text = "Text1"
        Me._txtData_20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_19
        '
        Me._txtData_19.AcceptsReturn = True
        Me._txtData_19.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_19.Location = New System.Drawing.Point(140, 232)
        Me._txtData_19.MaxLength = 0
        Me._txtData_19.Name = "_txtData_19"
        Me._txtData_19.ReadOnly = True
        Me._txtData_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_19.Size = New System.Drawing.Size(73, 20)
        Me._txtData_19.TabIndex = 8
        Me._txtData_19.Text = "Text1"
        Me._txtData_19.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_18
        '
        Me._txtData_18.AcceptsReturn = True
        Me._txtData_18.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_18.Location = New System.Drawing.Point(140, 206)
        Me._txtData_18.MaxLength = 0
        Me._txtData_18.Name = "_txtData_18"
        Me._txtData_18.ReadOnly = True
        Me._txtData_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_18.Size = New System.Drawing.Size(73, 20)
        Me._txtData_18.TabIndex = 7
        Me._txtData_18.Text = "Text1"
        Me._txtData_18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_17
        '
        Me._txtData_17.AcceptsReturn = True
        Me._txtData_17.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_17.Location = New System.Drawing.Point(140, 180)
        Me._txtData_17.MaxLength = 0
        Me._txtData_17.Name = "_txtData_17"
        Me._txtData_17.ReadOnly = True
        Me._txtData_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_17.Size = New System.Drawing.Size(73, 20)
        Me._txtData_17.TabIndex = 6
        Me._txtData_17.Text = "Text1"
        Me._txtData_17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_16
        '
        Me._txtData_16.AcceptsReturn = True
        Me._txtData_16.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_16.Location = New System.Drawing.Point(140, 154)
        Me._txtData_16.MaxLength = 0
        Me._txtData_16.Name = "_txtData_16"
        Me._txtData_16.ReadOnly = True
        Me._txtData_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_16.Size = New System.Drawing.Size(73, 20)
        Me._txtData_16.TabIndex = 5
        Me._txtData_16.Text = "Text1"
        Me._txtData_16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_15
        '
        Me._txtData_15.AcceptsReturn = True
        Me._txtData_15.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_15.Location = New System.Drawing.Point(140, 122)
        Me._txtData_15.MaxLength = 0
        Me._txtData_15.Name = "_txtData_15"
        Me._txtData_15.ReadOnly = True
        Me._txtData_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_15.Size = New System.Drawing.Size(73, 20)
        Me._txtData_15.TabIndex = 4
        Me._txtData_15.Text = "Text1"
        Me._txtData_15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_11
        '
        Me._txtData_11.AcceptsReturn = True
        Me._txtData_11.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_11.Location = New System.Drawing.Point(140, 13)
        Me._txtData_11.MaxLength = 0
        Me._txtData_11.Name = "_txtData_11"
        Me._txtData_11.ReadOnly = True
        Me._txtData_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_11.Size = New System.Drawing.Size(73, 20)
        Me._txtData_11.TabIndex = 0
        Me._txtData_11.Text = "Text1"
        Me._txtData_11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_12
        '
        Me._txtData_12.AcceptsReturn = True
        Me._txtData_12.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_12.Location = New System.Drawing.Point(140, 39)
        Me._txtData_12.MaxLength = 0
        Me._txtData_12.Name = "_txtData_12"
        Me._txtData_12.ReadOnly = True
        Me._txtData_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_12.Size = New System.Drawing.Size(73, 20)
        Me._txtData_12.TabIndex = 1
        Me._txtData_12.Text = "Text1"
        Me._txtData_12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_13
        '
        Me._txtData_13.AcceptsReturn = True
        Me._txtData_13.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_13.Location = New System.Drawing.Point(140, 65)
        Me._txtData_13.MaxLength = 0
        Me._txtData_13.Name = "_txtData_13"
        Me._txtData_13.ReadOnly = True
        Me._txtData_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_13.Size = New System.Drawing.Size(73, 20)
        Me._txtData_13.TabIndex = 2
        Me._txtData_13.Text = "Text1"
        Me._txtData_13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'fraBox
        '
        Me.fraBox.BackColor = System.Drawing.SystemColors.Control
        Me.fraBox.Controls.Add(Me._txtData_21)
        Me.fraBox.Controls.Add(Me._txtData_20)
        Me.fraBox.Controls.Add(Me._txtData_19)
        Me.fraBox.Controls.Add(Me._txtData_18)
        Me.fraBox.Controls.Add(Me._txtData_17)
        Me.fraBox.Controls.Add(Me._txtData_16)
        Me.fraBox.Controls.Add(Me._txtData_15)
        Me.fraBox.Controls.Add(Me._txtData_11)
        Me.fraBox.Controls.Add(Me._txtData_12)
        Me.fraBox.Controls.Add(Me._txtData_13)
        Me.fraBox.Controls.Add(Me._txtData_14)
        Me.fraBox.Controls.Add(Me._labData_21)
        Me.fraBox.Controls.Add(Me._labData_20)
        Me.fraBox.Controls.Add(Me._labData_19)
        Me.fraBox.Controls.Add(Me._labData_18)
        Me.fraBox.Controls.Add(Me._labData_17)
        Me.fraBox.Controls.Add(Me._labData_16)
        Me.fraBox.Controls.Add(Me._labData_13)
        Me.fraBox.Controls.Add(Me._labData_11)
        Me.fraBox.Controls.Add(Me._labData_12)
        Me.fraBox.Controls.Add(Me._labData_14)
        Me.fraBox.Controls.Add(Me._labData_15)
        Me.fraBox.Enabled = False
        Me.fraBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBox.Location = New System.Drawing.Point(485, 386)
        Me.fraBox.Name = "fraBox"
        Me.fraBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBox.Size = New System.Drawing.Size(225, 313)
        Me.fraBox.TabIndex = 3
        Me.fraBox.TabStop = False
        Me.fraBox.Visible = False
        '
        '_txtData_14
        '
        Me._txtData_14.AcceptsReturn = True
        Me._txtData_14.BackColor = System.Drawing.Color.WhiteSmoke
        Me._txtData_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_14.Location = New System.Drawing.Point(140, 91)
        Me._txtData_14.MaxLength = 0
        Me._txtData_14.Name = "_txtData_14"
        Me._txtData_14.ReadOnly = True
        Me._txtData_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_14.Size = New System.Drawing.Size(73, 20)
        Me._txtData_14.TabIndex = 3
        Me._txtData_14.Text = "Text1"
        Me._txtData_14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Dimension, Me.Value})
        Me.DataGridView1.Location = New System.Drawing.Point(8, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.DataGridView1.Size = New System.Drawing.Size(516, 343)
        Me.DataGridView1.TabIndex = 22
        '
        'Dimension
        '
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.Gainsboro
        Me.Dimension.DefaultCellStyle = DataGridViewCellStyle19
        Me.Dimension.HeaderText = "Culvert dimension"
        Me.Dimension.Name = "Dimension"
        Me.Dimension.ReadOnly = True
        Me.Dimension.Width = 370
        '
        'Value
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.BackColor = System.Drawing.Color.Gainsboro
        Me.Value.DefaultCellStyle = DataGridViewCellStyle20
        Me.Value.HeaderText = "Value mm"
        Me.Value.Name = "Value"
        Me.Value.ReadOnly = True
        Me.Value.Width = 80
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(237, 26)
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(236, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "Copy dimensions  to clipboard"
        '
        'StdSpecDimDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 542)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.fraPipe)
        Me.Controls.Add(Me.fraGeneral)
        Me.Controls.Add(Me.fraBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(540, 428)
        Me.Name = "StdSpecDimDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Culvert Dimensions"
        Me.pnlBottom.ResumeLayout(False)
        Me.fraPipe.ResumeLayout(False)
        Me.fraPipe.PerformLayout()
        Me.fraGeneral.ResumeLayout(False)
        Me.fraGeneral.PerformLayout()
        Me.fraBox.ResumeLayout(False)
        Me.fraBox.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents _txtData_22 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_23 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_24 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_25 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_26 As System.Windows.Forms.TextBox
    Public WithEvents _labData_21 As System.Windows.Forms.Label
    Public WithEvents _labData_20 As System.Windows.Forms.Label
    Public WithEvents _labData_19 As System.Windows.Forms.Label
    Public WithEvents _labData_18 As System.Windows.Forms.Label
    Public WithEvents _labData_17 As System.Windows.Forms.Label
    Public WithEvents _labData_16 As System.Windows.Forms.Label
    Public WithEvents _labData_13 As System.Windows.Forms.Label
    Public WithEvents _labData_11 As System.Windows.Forms.Label
    Public WithEvents _labData_12 As System.Windows.Forms.Label
    Public WithEvents _labData_14 As System.Windows.Forms.Label
    Public WithEvents _labData_15 As System.Windows.Forms.Label
    Public WithEvents _txtData_27 As System.Windows.Forms.TextBox
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Public WithEvents fraPipe As System.Windows.Forms.GroupBox
    Public WithEvents _txtData_28 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_29 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_30 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_31 As System.Windows.Forms.TextBox
    Public WithEvents _labData_22 As System.Windows.Forms.Label
    Public WithEvents _labData_23 As System.Windows.Forms.Label
    Public WithEvents _labData_24 As System.Windows.Forms.Label
    Public WithEvents _labData_25 As System.Windows.Forms.Label
    Public WithEvents _labData_26 As System.Windows.Forms.Label
    Public WithEvents _labData_27 As System.Windows.Forms.Label
    Public WithEvents _labData_28 As System.Windows.Forms.Label
    Public WithEvents _labData_29 As System.Windows.Forms.Label
    Public WithEvents _labData_30 As System.Windows.Forms.Label
    Public WithEvents _labData_31 As System.Windows.Forms.Label
    Public WithEvents _txtData_10 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_9 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_8 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_7 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_6 As System.Windows.Forms.TextBox
    Public WithEvents fraGeneral As System.Windows.Forms.GroupBox
    Public WithEvents _txtData_5 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_4 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_3 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_2 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_1 As System.Windows.Forms.TextBox
    Public WithEvents _labData_10 As System.Windows.Forms.Label
    Public WithEvents _labData_9 As System.Windows.Forms.Label
    Public WithEvents _labData_8 As System.Windows.Forms.Label
    Public WithEvents _labData_7 As System.Windows.Forms.Label
    Public WithEvents _labData_6 As System.Windows.Forms.Label
    Public WithEvents _labData_5 As System.Windows.Forms.Label
    Public WithEvents _labData_4 As System.Windows.Forms.Label
    Public WithEvents _labData_3 As System.Windows.Forms.Label
    Public WithEvents _labData_2 As System.Windows.Forms.Label
    Public WithEvents _labData_1 As System.Windows.Forms.Label
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents _txtData_21 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_20 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_19 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_18 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_17 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_16 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_15 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_11 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_12 As System.Windows.Forms.TextBox
    Public WithEvents _txtData_13 As System.Windows.Forms.TextBox
    Public WithEvents fraBox As System.Windows.Forms.GroupBox
    Public WithEvents _txtData_14 As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Dimension As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
