Partial Class UserDefSpecDimDlg
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim dataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim dataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me._txtData_24 = New System.Windows.Forms.TextBox
        Me._txtData_0 = New System.Windows.Forms.TextBox
        Me._labData_38 = New System.Windows.Forms.Label
        Me._labData_37 = New System.Windows.Forms.Label
        Me._labData_36 = New System.Windows.Forms.Label
        Me._labData_35 = New System.Windows.Forms.Label
        Me._labData_26 = New System.Windows.Forms.Label
        Me._labData_27 = New System.Windows.Forms.Label
        Me._labData_43 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._labData_34 = New System.Windows.Forms.Label
        Me._fraData_2 = New System.Windows.Forms.GroupBox
        Me._txtData_22 = New System.Windows.Forms.TextBox
        Me._txtData_23 = New System.Windows.Forms.TextBox
        Me._txtData_25 = New System.Windows.Forms.TextBox
        Me._txtData_26 = New System.Windows.Forms.TextBox
        Me._txtData_27 = New System.Windows.Forms.TextBox
        Me._labData_22 = New System.Windows.Forms.Label
        Me._labData_23 = New System.Windows.Forms.Label
        Me._labData_24 = New System.Windows.Forms.Label
        Me._txtData_43 = New System.Windows.Forms.TextBox
        Me._txtData_42 = New System.Windows.Forms.TextBox
        Me._labData_47 = New System.Windows.Forms.Label
        Me._fraData_3 = New System.Windows.Forms.GroupBox
        Me._txtData_36 = New System.Windows.Forms.TextBox
        Me._txtData_35 = New System.Windows.Forms.TextBox
        Me._txtData_34 = New System.Windows.Forms.TextBox
        Me._txtData_33 = New System.Windows.Forms.TextBox
        Me._txtData_32 = New System.Windows.Forms.TextBox
        Me._labData_33 = New System.Windows.Forms.Label
        Me._labData_46 = New System.Windows.Forms.Label
        Me._labData_48 = New System.Windows.Forms.Label
        Me._fraData_5 = New System.Windows.Forms.GroupBox
        Me._txtData_45 = New System.Windows.Forms.TextBox
        Me._txtData_44 = New System.Windows.Forms.TextBox
        Me._labData_49 = New System.Windows.Forms.Label
        Me._txtData_17 = New System.Windows.Forms.TextBox
        Me._labData_44 = New System.Windows.Forms.Label
        Me._labData_42 = New System.Windows.Forms.Label
        Me._labData_41 = New System.Windows.Forms.Label
        Me._labData_40 = New System.Windows.Forms.Label
        Me._labData_39 = New System.Windows.Forms.Label
        Me._fraData_1 = New System.Windows.Forms.GroupBox
        Me._txtData_13 = New System.Windows.Forms.TextBox
        Me._txtData_16 = New System.Windows.Forms.TextBox
        Me._txtData_15 = New System.Windows.Forms.TextBox
        Me._txtData_11 = New System.Windows.Forms.TextBox
        Me._txtData_12 = New System.Windows.Forms.TextBox
        Me._txtData_14 = New System.Windows.Forms.TextBox
        Me._labData_12 = New System.Windows.Forms.Label
        Me._labData_11 = New System.Windows.Forms.Label
        Me._txtData_40 = New System.Windows.Forms.TextBox
        Me._txtData_38 = New System.Windows.Forms.TextBox
        Me._txtData_37 = New System.Windows.Forms.TextBox
        Me._txtData_41 = New System.Windows.Forms.TextBox
        Me._labData_2 = New System.Windows.Forms.Label
        Me.chkCastInSitu = New System.Windows.Forms.CheckBox
        Me._labData_3 = New System.Windows.Forms.Label
        Me._labData_32 = New System.Windows.Forms.Label
        Me._labData_4 = New System.Windows.Forms.Label
        Me.txtCulvertId = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me._labData_5 = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.cmbNewCulvert = New System.Windows.Forms.ComboBox
        Me._txtData_39 = New System.Windows.Forms.TextBox
        Me._txtData_18 = New System.Windows.Forms.TextBox
        Me._txtData_19 = New System.Windows.Forms.TextBox
        Me._txtData_20 = New System.Windows.Forms.TextBox
        Me._txtData_21 = New System.Windows.Forms.TextBox
        Me._labData_17 = New System.Windows.Forms.Label
        Me._labData_16 = New System.Windows.Forms.Label
        Me._labData_15 = New System.Windows.Forms.Label
        Me._labData_14 = New System.Windows.Forms.Label
        Me._labData_13 = New System.Windows.Forms.Label
        Me._labData_18 = New System.Windows.Forms.Label
        Me._labData_19 = New System.Windows.Forms.Label
        Me._labData_6 = New System.Windows.Forms.Label
        Me._txtData_1 = New System.Windows.Forms.TextBox
        Me._txtData_2 = New System.Windows.Forms.TextBox
        Me._txtData_3 = New System.Windows.Forms.TextBox
        Me._txtData_4 = New System.Windows.Forms.TextBox
        Me._txtData_5 = New System.Windows.Forms.TextBox
        Me._txtData_6 = New System.Windows.Forms.TextBox
        Me._labData_1 = New System.Windows.Forms.Label
        Me._fraData_0 = New System.Windows.Forms.GroupBox
        Me._txtData_7 = New System.Windows.Forms.TextBox
        Me._txtData_8 = New System.Windows.Forms.TextBox
        Me._txtData_9 = New System.Windows.Forms.TextBox
        Me._txtData_10 = New System.Windows.Forms.TextBox
        Me._labData_7 = New System.Windows.Forms.Label
        Me._labData_8 = New System.Windows.Forms.Label
        Me._labData_9 = New System.Windows.Forms.Label
        Me._labData_10 = New System.Windows.Forms.Label
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.TextCulvertName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me._labData_21 = New System.Windows.Forms.Label
        Me._fraData_4 = New System.Windows.Forms.GroupBox
        Me._labData_20 = New System.Windows.Forms.Label
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyDimensionsToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Dimension = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me._fraData_2.SuspendLayout()
        Me._fraData_3.SuspendLayout()
        Me._fraData_5.SuspendLayout()
        Me._fraData_1.SuspendLayout()
        Me._fraData_0.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.pnlBottom.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me._fraData_4.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        '_txtData_24
        '
        Me._txtData_24.AcceptsReturn = True
        Me._txtData_24.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_24.Location = New System.Drawing.Point(122, 66)
        Me._txtData_24.MaxLength = 0
        Me._txtData_24.Name = "_txtData_24"
        Me._txtData_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_24.Size = New System.Drawing.Size(73, 20)
        Me._txtData_24.TabIndex = 2
        Me._txtData_24.Text = "0"
        Me._txtData_24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_0
        '
        Me._txtData_0.AcceptsReturn = True
        Me._txtData_0.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_0.Location = New System.Drawing.Point(130, 116)
        Me._txtData_0.MaxLength = 0
        Me._txtData_0.Name = "_txtData_0"
        Me._txtData_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_0.Size = New System.Drawing.Size(73, 20)
        Me._txtData_0.TabIndex = 4
        Me._txtData_0.Text = "0"
        Me._txtData_0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_38
        '
        Me._labData_38.AutoSize = True
        Me._labData_38.BackColor = System.Drawing.SystemColors.Control
        Me._labData_38.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_38.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_38.Location = New System.Drawing.Point(41, 94)
        Me._labData_38.Name = "_labData_38"
        Me._labData_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_38.Size = New System.Drawing.Size(86, 13)
        Me._labData_38.TabIndex = 53
        Me._labData_38.Text = "Nib Reo Width : "
        Me._labData_38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_37
        '
        Me._labData_37.AutoSize = True
        Me._labData_37.BackColor = System.Drawing.SystemColors.Control
        Me._labData_37.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_37.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_37.Location = New System.Drawing.Point(50, 69)
        Me._labData_37.Name = "_labData_37"
        Me._labData_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_37.Size = New System.Drawing.Size(78, 13)
        Me._labData_37.TabIndex = 51
        Me._labData_37.Text = "Nib Reo Gap : "
        Me._labData_37.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_36
        '
        Me._labData_36.AutoSize = True
        Me._labData_36.BackColor = System.Drawing.SystemColors.Control
        Me._labData_36.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_36.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_36.Location = New System.Drawing.Point(65, 19)
        Me._labData_36.Name = "_labData_36"
        Me._labData_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_36.Size = New System.Drawing.Size(60, 13)
        Me._labData_36.TabIndex = 50
        Me._labData_36.Text = "Nib width : "
        Me._labData_36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_35
        '
        Me._labData_35.AutoSize = True
        Me._labData_35.BackColor = System.Drawing.SystemColors.Control
        Me._labData_35.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_35.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_35.Location = New System.Drawing.Point(63, 44)
        Me._labData_35.Name = "_labData_35"
        Me._labData_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_35.Size = New System.Drawing.Size(62, 13)
        Me._labData_35.TabIndex = 49
        Me._labData_35.Text = "Nib depth : "
        Me._labData_35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_26
        '
        Me._labData_26.AutoSize = True
        Me._labData_26.BackColor = System.Drawing.SystemColors.Control
        Me._labData_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_26.Location = New System.Drawing.Point(75, 135)
        Me._labData_26.Name = "_labData_26"
        Me._labData_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_26.Size = New System.Drawing.Size(43, 13)
        Me._labData_26.TabIndex = 97
        Me._labData_26.Text = "F Dim : "
        Me._labData_26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_27
        '
        Me._labData_27.AutoSize = True
        Me._labData_27.BackColor = System.Drawing.SystemColors.Control
        Me._labData_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_27.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_27.Location = New System.Drawing.Point(14, 160)
        Me._labData_27.Name = "_labData_27"
        Me._labData_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_27.Size = New System.Drawing.Size(103, 13)
        Me._labData_27.TabIndex = 96
        Me._labData_27.Text = "Min. Apron Length : "
        Me._labData_27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_43
        '
        Me._labData_43.AutoSize = True
        Me._labData_43.BackColor = System.Drawing.SystemColors.Control
        Me._labData_43.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_43.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_43.Location = New System.Drawing.Point(74, 110)
        Me._labData_43.Name = "_labData_43"
        Me._labData_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_43.Size = New System.Drawing.Size(44, 13)
        Me._labData_43.TabIndex = 95
        Me._labData_43.Text = "A Dim : "
        Me._labData_43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_34
        '
        Me._labData_34.AutoSize = True
        Me._labData_34.BackColor = System.Drawing.SystemColors.Control
        Me._labData_34.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_34.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_34.Location = New System.Drawing.Point(27, 119)
        Me._labData_34.Name = "_labData_34"
        Me._labData_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_34.Size = New System.Drawing.Size(102, 13)
        Me._labData_34.TabIndex = 48
        Me._labData_34.Text = "Recess Overhang : "
        Me._labData_34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fraData_2
        '
        Me._fraData_2.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_2.Controls.Add(Me._txtData_22)
        Me._fraData_2.Controls.Add(Me._txtData_23)
        Me._fraData_2.Controls.Add(Me._txtData_24)
        Me._fraData_2.Controls.Add(Me._txtData_25)
        Me._fraData_2.Controls.Add(Me._txtData_26)
        Me._fraData_2.Controls.Add(Me._txtData_27)
        Me._fraData_2.Controls.Add(Me._labData_22)
        Me._fraData_2.Controls.Add(Me._labData_23)
        Me._fraData_2.Controls.Add(Me._labData_24)
        Me._fraData_2.Controls.Add(Me._labData_26)
        Me._fraData_2.Controls.Add(Me._labData_27)
        Me._fraData_2.Controls.Add(Me._labData_43)
        Me._fraData_2.Enabled = False
        Me._fraData_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_2.Location = New System.Drawing.Point(717, 91)
        Me._fraData_2.Name = "_fraData_2"
        Me._fraData_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_2.Size = New System.Drawing.Size(222, 270)
        Me._fraData_2.TabIndex = 6
        Me._fraData_2.TabStop = False
        Me._fraData_2.Visible = False
        '
        '_txtData_22
        '
        Me._txtData_22.AcceptsReturn = True
        Me._txtData_22.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_22.Location = New System.Drawing.Point(122, 16)
        Me._txtData_22.MaxLength = 0
        Me._txtData_22.Name = "_txtData_22"
        Me._txtData_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_22.Size = New System.Drawing.Size(73, 20)
        Me._txtData_22.TabIndex = 0
        Me._txtData_22.Text = "0"
        Me._txtData_22.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_23
        '
        Me._txtData_23.AcceptsReturn = True
        Me._txtData_23.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_23.Location = New System.Drawing.Point(122, 41)
        Me._txtData_23.MaxLength = 0
        Me._txtData_23.Name = "_txtData_23"
        Me._txtData_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_23.Size = New System.Drawing.Size(73, 20)
        Me._txtData_23.TabIndex = 1
        Me._txtData_23.Text = "0"
        Me._txtData_23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_25
        '
        Me._txtData_25.AcceptsReturn = True
        Me._txtData_25.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_25.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_25.Location = New System.Drawing.Point(122, 107)
        Me._txtData_25.MaxLength = 0
        Me._txtData_25.Name = "_txtData_25"
        Me._txtData_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_25.Size = New System.Drawing.Size(73, 20)
        Me._txtData_25.TabIndex = 3
        Me._txtData_25.Text = "0"
        Me._txtData_25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_26
        '
        Me._txtData_26.AcceptsReturn = True
        Me._txtData_26.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_26.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_26.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_26.Location = New System.Drawing.Point(122, 132)
        Me._txtData_26.MaxLength = 0
        Me._txtData_26.Name = "_txtData_26"
        Me._txtData_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_26.Size = New System.Drawing.Size(73, 20)
        Me._txtData_26.TabIndex = 4
        Me._txtData_26.Text = "0"
        Me._txtData_26.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_27
        '
        Me._txtData_27.AcceptsReturn = True
        Me._txtData_27.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_27.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_27.Location = New System.Drawing.Point(122, 157)
        Me._txtData_27.MaxLength = 0
        Me._txtData_27.Name = "_txtData_27"
        Me._txtData_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_27.Size = New System.Drawing.Size(73, 20)
        Me._txtData_27.TabIndex = 5
        Me._txtData_27.Text = "0"
        Me._txtData_27.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_22
        '
        Me._labData_22.AutoSize = True
        Me._labData_22.BackColor = System.Drawing.SystemColors.Control
        Me._labData_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_22.Location = New System.Drawing.Point(35, 19)
        Me._labData_22.Name = "_labData_22"
        Me._labData_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_22.Size = New System.Drawing.Size(82, 13)
        Me._labData_22.TabIndex = 101
        Me._labData_22.Text = "Footing Width : "
        Me._labData_22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_23
        '
        Me._labData_23.AutoSize = True
        Me._labData_23.BackColor = System.Drawing.SystemColors.Control
        Me._labData_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_23.Location = New System.Drawing.Point(34, 44)
        Me._labData_23.Name = "_labData_23"
        Me._labData_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_23.Size = New System.Drawing.Size(83, 13)
        Me._labData_23.TabIndex = 100
        Me._labData_23.Text = "Footing Depth : "
        Me._labData_23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_24
        '
        Me._labData_24.AutoSize = True
        Me._labData_24.BackColor = System.Drawing.SystemColors.Control
        Me._labData_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_24.Location = New System.Drawing.Point(17, 69)
        Me._labData_24.Name = "_labData_24"
        Me._labData_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_24.Size = New System.Drawing.Size(101, 13)
        Me._labData_24.TabIndex = 99
        Me._labData_24.Text = "Footing Overhang : "
        Me._labData_24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtData_43
        '
        Me._txtData_43.AcceptsReturn = True
        Me._txtData_43.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_43.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_43.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_43.Location = New System.Drawing.Point(141, 66)
        Me._txtData_43.MaxLength = 0
        Me._txtData_43.Name = "_txtData_43"
        Me._txtData_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_43.Size = New System.Drawing.Size(73, 20)
        Me._txtData_43.TabIndex = 81
        Me._txtData_43.Text = "0"
        Me._txtData_43.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_42
        '
        Me._txtData_42.AcceptsReturn = True
        Me._txtData_42.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_42.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_42.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_42.Location = New System.Drawing.Point(141, 91)
        Me._txtData_42.MaxLength = 0
        Me._txtData_42.Name = "_txtData_42"
        Me._txtData_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_42.Size = New System.Drawing.Size(73, 20)
        Me._txtData_42.TabIndex = 2
        Me._txtData_42.Text = "0"
        Me._txtData_42.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_47
        '
        Me._labData_47.AutoSize = True
        Me._labData_47.BackColor = System.Drawing.SystemColors.Control
        Me._labData_47.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_47.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_47.Location = New System.Drawing.Point(5, 69)
        Me._labData_47.Name = "_labData_47"
        Me._labData_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_47.Size = New System.Drawing.Size(133, 13)
        Me._labData_47.TabIndex = 85
        Me._labData_47.Text = "Precast Headwall Height : "
        Me._labData_47.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fraData_3
        '
        Me._fraData_3.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_3.Controls.Add(Me._txtData_36)
        Me._fraData_3.Controls.Add(Me._txtData_35)
        Me._fraData_3.Controls.Add(Me._txtData_34)
        Me._fraData_3.Controls.Add(Me._txtData_33)
        Me._fraData_3.Controls.Add(Me._txtData_32)
        Me._fraData_3.Controls.Add(Me._txtData_0)
        Me._fraData_3.Controls.Add(Me._labData_38)
        Me._fraData_3.Controls.Add(Me._labData_37)
        Me._fraData_3.Controls.Add(Me._labData_36)
        Me._fraData_3.Controls.Add(Me._labData_35)
        Me._fraData_3.Controls.Add(Me._labData_34)
        Me._fraData_3.Controls.Add(Me._labData_33)
        Me._fraData_3.Enabled = False
        Me._fraData_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_3.Location = New System.Drawing.Point(9, 414)
        Me._fraData_3.Name = "_fraData_3"
        Me._fraData_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_3.Size = New System.Drawing.Size(222, 222)
        Me._fraData_3.TabIndex = 7
        Me._fraData_3.TabStop = False
        Me._fraData_3.Visible = False
        '
        '_txtData_36
        '
        Me._txtData_36.AcceptsReturn = True
        Me._txtData_36.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_36.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_36.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_36.Location = New System.Drawing.Point(130, 91)
        Me._txtData_36.MaxLength = 0
        Me._txtData_36.Name = "_txtData_36"
        Me._txtData_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_36.Size = New System.Drawing.Size(73, 20)
        Me._txtData_36.TabIndex = 3
        Me._txtData_36.Text = "0"
        Me._txtData_36.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_35
        '
        Me._txtData_35.AcceptsReturn = True
        Me._txtData_35.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_35.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_35.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_35.Location = New System.Drawing.Point(130, 141)
        Me._txtData_35.MaxLength = 0
        Me._txtData_35.Name = "_txtData_35"
        Me._txtData_35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_35.Size = New System.Drawing.Size(73, 20)
        Me._txtData_35.TabIndex = 5
        Me._txtData_35.Text = "0"
        Me._txtData_35.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_34
        '
        Me._txtData_34.AcceptsReturn = True
        Me._txtData_34.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_34.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_34.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_34.Location = New System.Drawing.Point(130, 16)
        Me._txtData_34.MaxLength = 0
        Me._txtData_34.Name = "_txtData_34"
        Me._txtData_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_34.Size = New System.Drawing.Size(73, 20)
        Me._txtData_34.TabIndex = 0
        Me._txtData_34.Text = "0"
        Me._txtData_34.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_33
        '
        Me._txtData_33.AcceptsReturn = True
        Me._txtData_33.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_33.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_33.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_33.Location = New System.Drawing.Point(130, 41)
        Me._txtData_33.MaxLength = 0
        Me._txtData_33.Name = "_txtData_33"
        Me._txtData_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_33.Size = New System.Drawing.Size(73, 20)
        Me._txtData_33.TabIndex = 1
        Me._txtData_33.Text = "0"
        Me._txtData_33.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_32
        '
        Me._txtData_32.AcceptsReturn = True
        Me._txtData_32.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_32.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_32.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_32.Location = New System.Drawing.Point(130, 66)
        Me._txtData_32.MaxLength = 0
        Me._txtData_32.Name = "_txtData_32"
        Me._txtData_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_32.Size = New System.Drawing.Size(73, 20)
        Me._txtData_32.TabIndex = 2
        Me._txtData_32.Text = "0"
        Me._txtData_32.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_33
        '
        Me._labData_33.AutoSize = True
        Me._labData_33.BackColor = System.Drawing.SystemColors.Control
        Me._labData_33.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_33.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_33.Location = New System.Drawing.Point(45, 144)
        Me._labData_33.Name = "_labData_33"
        Me._labData_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_33.Size = New System.Drawing.Size(82, 13)
        Me._labData_33.TabIndex = 47
        Me._labData_33.Text = "Recess depth : "
        Me._labData_33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_46
        '
        Me._labData_46.AutoSize = True
        Me._labData_46.BackColor = System.Drawing.SystemColors.Control
        Me._labData_46.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_46.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_46.Location = New System.Drawing.Point(9, 94)
        Me._labData_46.Name = "_labData_46"
        Me._labData_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_46.Size = New System.Drawing.Size(130, 13)
        Me._labData_46.TabIndex = 84
        Me._labData_46.Text = "Precast Headwall Width : "
        Me._labData_46.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_48
        '
        Me._labData_48.AutoSize = True
        Me._labData_48.BackColor = System.Drawing.SystemColors.Control
        Me._labData_48.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_48.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_48.Location = New System.Drawing.Point(16, 44)
        Me._labData_48.Name = "_labData_48"
        Me._labData_48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_48.Size = New System.Drawing.Size(123, 13)
        Me._labData_48.TabIndex = 86
        Me._labData_48.Text = "Precast Endwall Width : "
        Me._labData_48.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fraData_5
        '
        Me._fraData_5.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_5.Controls.Add(Me._txtData_45)
        Me._fraData_5.Controls.Add(Me._txtData_44)
        Me._fraData_5.Controls.Add(Me._txtData_43)
        Me._fraData_5.Controls.Add(Me._txtData_42)
        Me._fraData_5.Controls.Add(Me._labData_49)
        Me._fraData_5.Controls.Add(Me._labData_48)
        Me._fraData_5.Controls.Add(Me._labData_47)
        Me._fraData_5.Controls.Add(Me._labData_46)
        Me._fraData_5.Enabled = False
        Me._fraData_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_5.Location = New System.Drawing.Point(465, 414)
        Me._fraData_5.Name = "_fraData_5"
        Me._fraData_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_5.Size = New System.Drawing.Size(222, 222)
        Me._fraData_5.TabIndex = 9
        Me._fraData_5.TabStop = False
        Me._fraData_5.Visible = False
        '
        '_txtData_45
        '
        Me._txtData_45.AcceptsReturn = True
        Me._txtData_45.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_45.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_45.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_45.Location = New System.Drawing.Point(141, 16)
        Me._txtData_45.MaxLength = 0
        Me._txtData_45.Name = "_txtData_45"
        Me._txtData_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_45.Size = New System.Drawing.Size(73, 20)
        Me._txtData_45.TabIndex = 0
        Me._txtData_45.Text = "0"
        Me._txtData_45.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_44
        '
        Me._txtData_44.AcceptsReturn = True
        Me._txtData_44.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_44.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_44.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_44.Location = New System.Drawing.Point(141, 41)
        Me._txtData_44.MaxLength = 0
        Me._txtData_44.Name = "_txtData_44"
        Me._txtData_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_44.Size = New System.Drawing.Size(73, 20)
        Me._txtData_44.TabIndex = 1
        Me._txtData_44.Text = "0"
        Me._txtData_44.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_49
        '
        Me._labData_49.AutoSize = True
        Me._labData_49.BackColor = System.Drawing.SystemColors.Control
        Me._labData_49.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_49.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_49.Location = New System.Drawing.Point(12, 19)
        Me._labData_49.Name = "_labData_49"
        Me._labData_49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_49.Size = New System.Drawing.Size(126, 13)
        Me._labData_49.TabIndex = 87
        Me._labData_49.Text = "Precast Endwall Height : "
        Me._labData_49.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtData_17
        '
        Me._txtData_17.AcceptsReturn = True
        Me._txtData_17.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_17.Location = New System.Drawing.Point(137, 166)
        Me._txtData_17.MaxLength = 0
        Me._txtData_17.Name = "_txtData_17"
        Me._txtData_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_17.Size = New System.Drawing.Size(73, 20)
        Me._txtData_17.TabIndex = 5
        Me._txtData_17.Text = "0"
        Me._txtData_17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_44
        '
        Me._labData_44.AutoSize = True
        Me._labData_44.BackColor = System.Drawing.SystemColors.Control
        Me._labData_44.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_44.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_44.Location = New System.Drawing.Point(20, 144)
        Me._labData_44.Name = "_labData_44"
        Me._labData_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_44.Size = New System.Drawing.Size(114, 13)
        Me._labData_44.TabIndex = 64
        Me._labData_44.Text = "Base Slab Overhang : "
        Me._labData_44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_42
        '
        Me._labData_42.AutoSize = True
        Me._labData_42.BackColor = System.Drawing.SystemColors.Control
        Me._labData_42.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_42.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_42.Location = New System.Drawing.Point(43, 19)
        Me._labData_42.Name = "_labData_42"
        Me._labData_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_42.Size = New System.Drawing.Size(91, 13)
        Me._labData_42.TabIndex = 63
        Me._labData_42.Text = "Slab Link Width : "
        Me._labData_42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_41
        '
        Me._labData_41.AutoSize = True
        Me._labData_41.BackColor = System.Drawing.SystemColors.Control
        Me._labData_41.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_41.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_41.Location = New System.Drawing.Point(22, 44)
        Me._labData_41.Name = "_labData_41"
        Me._labData_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_41.Size = New System.Drawing.Size(112, 13)
        Me._labData_41.TabIndex = 62
        Me._labData_41.Text = "Slab Link Thickness : "
        Me._labData_41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_40
        '
        Me._labData_40.AutoSize = True
        Me._labData_40.BackColor = System.Drawing.SystemColors.Control
        Me._labData_40.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_40.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_40.Location = New System.Drawing.Point(18, 69)
        Me._labData_40.Name = "_labData_40"
        Me._labData_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_40.Size = New System.Drawing.Size(116, 13)
        Me._labData_40.TabIndex = 61
        Me._labData_40.Text = "Base Slab Thickness : "
        Me._labData_40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_39
        '
        Me._labData_39.AutoSize = True
        Me._labData_39.BackColor = System.Drawing.SystemColors.Control
        Me._labData_39.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_39.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_39.Location = New System.Drawing.Point(10, 96)
        Me._labData_39.Name = "_labData_39"
        Me._labData_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_39.Size = New System.Drawing.Size(207, 13)
        Me._labData_39.TabIndex = 60
        Me._labData_39.Text = "Base Slab Thickness in Aggressive Env. : "
        Me._labData_39.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_fraData_1
        '
        Me._fraData_1.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_1.Controls.Add(Me._txtData_17)
        Me._fraData_1.Controls.Add(Me._txtData_13)
        Me._fraData_1.Controls.Add(Me._txtData_16)
        Me._fraData_1.Controls.Add(Me._txtData_15)
        Me._fraData_1.Controls.Add(Me._txtData_11)
        Me._fraData_1.Controls.Add(Me._txtData_12)
        Me._fraData_1.Controls.Add(Me._txtData_14)
        Me._fraData_1.Controls.Add(Me._labData_12)
        Me._fraData_1.Controls.Add(Me._labData_11)
        Me._fraData_1.Controls.Add(Me._labData_44)
        Me._fraData_1.Controls.Add(Me._labData_42)
        Me._fraData_1.Controls.Add(Me._labData_41)
        Me._fraData_1.Controls.Add(Me._labData_40)
        Me._fraData_1.Controls.Add(Me._labData_39)
        Me._fraData_1.Enabled = False
        Me._fraData_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_1.Location = New System.Drawing.Point(237, 414)
        Me._fraData_1.Name = "_fraData_1"
        Me._fraData_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_1.Size = New System.Drawing.Size(222, 222)
        Me._fraData_1.TabIndex = 8
        Me._fraData_1.TabStop = False
        Me._fraData_1.Visible = False
        '
        '_txtData_13
        '
        Me._txtData_13.AcceptsReturn = True
        Me._txtData_13.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_13.Location = New System.Drawing.Point(137, 191)
        Me._txtData_13.MaxLength = 0
        Me._txtData_13.Name = "_txtData_13"
        Me._txtData_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_13.Size = New System.Drawing.Size(73, 20)
        Me._txtData_13.TabIndex = 6
        Me._txtData_13.Text = "0"
        Me._txtData_13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_16
        '
        Me._txtData_16.AcceptsReturn = True
        Me._txtData_16.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_16.Location = New System.Drawing.Point(137, 141)
        Me._txtData_16.MaxLength = 0
        Me._txtData_16.Name = "_txtData_16"
        Me._txtData_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_16.Size = New System.Drawing.Size(73, 20)
        Me._txtData_16.TabIndex = 4
        Me._txtData_16.Text = "0"
        Me._txtData_16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_15
        '
        Me._txtData_15.AcceptsReturn = True
        Me._txtData_15.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_15.Location = New System.Drawing.Point(137, 112)
        Me._txtData_15.MaxLength = 0
        Me._txtData_15.Name = "_txtData_15"
        Me._txtData_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_15.Size = New System.Drawing.Size(73, 20)
        Me._txtData_15.TabIndex = 3
        Me._txtData_15.Text = "0"
        Me._txtData_15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_11
        '
        Me._txtData_11.AcceptsReturn = True
        Me._txtData_11.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_11.Location = New System.Drawing.Point(137, 16)
        Me._txtData_11.MaxLength = 0
        Me._txtData_11.Name = "_txtData_11"
        Me._txtData_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_11.Size = New System.Drawing.Size(73, 20)
        Me._txtData_11.TabIndex = 0
        Me._txtData_11.Text = "0"
        Me._txtData_11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_12
        '
        Me._txtData_12.AcceptsReturn = True
        Me._txtData_12.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_12.Location = New System.Drawing.Point(137, 41)
        Me._txtData_12.MaxLength = 0
        Me._txtData_12.Name = "_txtData_12"
        Me._txtData_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_12.Size = New System.Drawing.Size(73, 20)
        Me._txtData_12.TabIndex = 1
        Me._txtData_12.Text = "0"
        Me._txtData_12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_14
        '
        Me._txtData_14.AcceptsReturn = True
        Me._txtData_14.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_14.Location = New System.Drawing.Point(137, 66)
        Me._txtData_14.MaxLength = 0
        Me._txtData_14.Name = "_txtData_14"
        Me._txtData_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_14.Size = New System.Drawing.Size(73, 20)
        Me._txtData_14.TabIndex = 2
        Me._txtData_14.Text = "0"
        Me._txtData_14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_12
        '
        Me._labData_12.AutoSize = True
        Me._labData_12.BackColor = System.Drawing.SystemColors.Control
        Me._labData_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_12.Location = New System.Drawing.Point(6, 169)
        Me._labData_12.Name = "_labData_12"
        Me._labData_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_12.Size = New System.Drawing.Size(128, 13)
        Me._labData_12.TabIndex = 66
        Me._labData_12.Text = "Base Main Reo Centres : "
        Me._labData_12.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_labData_11
        '
        Me._labData_11.AutoSize = True
        Me._labData_11.BackColor = System.Drawing.SystemColors.Control
        Me._labData_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_11.Location = New System.Drawing.Point(10, 194)
        Me._labData_11.Name = "_labData_11"
        Me._labData_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_11.Size = New System.Drawing.Size(124, 13)
        Me._labData_11.TabIndex = 65
        Me._labData_11.Text = "Base Sec Reo Centres : "
        '
        '_txtData_40
        '
        Me._txtData_40.AcceptsReturn = True
        Me._txtData_40.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_40.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_40.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_40.Location = New System.Drawing.Point(137, 166)
        Me._txtData_40.MaxLength = 0
        Me._txtData_40.Name = "_txtData_40"
        Me._txtData_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_40.Size = New System.Drawing.Size(73, 20)
        Me._txtData_40.TabIndex = 5
        Me._txtData_40.Text = "0"
        Me._txtData_40.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_38
        '
        Me._txtData_38.AcceptsReturn = True
        Me._txtData_38.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_38.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_38.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_38.Location = New System.Drawing.Point(137, 241)
        Me._txtData_38.MaxLength = 0
        Me._txtData_38.Name = "_txtData_38"
        Me._txtData_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_38.Size = New System.Drawing.Size(73, 20)
        Me._txtData_38.TabIndex = 8
        Me._txtData_38.Text = "0"
        Me._txtData_38.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_37
        '
        Me._txtData_37.AcceptsReturn = True
        Me._txtData_37.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_37.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_37.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_37.Location = New System.Drawing.Point(137, 216)
        Me._txtData_37.MaxLength = 0
        Me._txtData_37.Name = "_txtData_37"
        Me._txtData_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_37.Size = New System.Drawing.Size(73, 20)
        Me._txtData_37.TabIndex = 7
        Me._txtData_37.Text = "0"
        Me._txtData_37.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_41
        '
        Me._txtData_41.AcceptsReturn = True
        Me._txtData_41.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_41.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_41.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_41.Location = New System.Drawing.Point(137, 116)
        Me._txtData_41.MaxLength = 0
        Me._txtData_41.Name = "_txtData_41"
        Me._txtData_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_41.Size = New System.Drawing.Size(73, 20)
        Me._txtData_41.TabIndex = 4
        Me._txtData_41.Text = "0"
        Me._txtData_41.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_2
        '
        Me._labData_2.AutoSize = True
        Me._labData_2.BackColor = System.Drawing.SystemColors.Control
        Me._labData_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_2.Location = New System.Drawing.Point(40, 44)
        Me._labData_2.Name = "_labData_2"
        Me._labData_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_2.Size = New System.Drawing.Size(85, 13)
        Me._labData_2.TabIndex = 19
        Me._labData_2.Text = "Internal Height : "
        Me._labData_2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkCastInSitu
        '
        Me.chkCastInSitu.BackColor = System.Drawing.SystemColors.Control
        Me.chkCastInSitu.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCastInSitu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCastInSitu.Location = New System.Drawing.Point(6, 19)
        Me.chkCastInSitu.Name = "chkCastInSitu"
        Me.chkCastInSitu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCastInSitu.Size = New System.Drawing.Size(132, 34)
        Me.chkCastInSitu.TabIndex = 0
        Me.chkCastInSitu.Text = "Wingwalls Cast in Situ"
        Me.chkCastInSitu.UseVisualStyleBackColor = False
        '
        '_labData_3
        '
        Me._labData_3.AutoSize = True
        Me._labData_3.BackColor = System.Drawing.SystemColors.Control
        Me._labData_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_3.Location = New System.Drawing.Point(39, 69)
        Me._labData_3.Name = "_labData_3"
        Me._labData_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_3.Size = New System.Drawing.Size(94, 13)
        Me._labData_3.TabIndex = 18
        Me._labData_3.Text = "Deck Thickness : "
        Me._labData_3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_32
        '
        Me._labData_32.AutoSize = True
        Me._labData_32.BackColor = System.Drawing.SystemColors.Control
        Me._labData_32.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_32.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_32.Location = New System.Drawing.Point(28, 53)
        Me._labData_32.Name = "_labData_32"
        Me._labData_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_32.Size = New System.Drawing.Size(27, 13)
        Me._labData_32.TabIndex = 38
        Me._labData_32.Text = "ID : "
        Me._labData_32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_4
        '
        Me._labData_4.AutoSize = True
        Me._labData_4.BackColor = System.Drawing.SystemColors.Control
        Me._labData_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_4.Location = New System.Drawing.Point(46, 94)
        Me._labData_4.Name = "_labData_4"
        Me._labData_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_4.Size = New System.Drawing.Size(86, 13)
        Me._labData_4.TabIndex = 17
        Me._labData_4.Text = "Leg Thickness : "
        Me._labData_4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCulvertId
        '
        Me.txtCulvertId.AcceptsReturn = True
        Me.txtCulvertId.BackColor = System.Drawing.SystemColors.Window
        Me.txtCulvertId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCulvertId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCulvertId.Location = New System.Drawing.Point(53, 50)
        Me.txtCulvertId.MaxLength = 30
        Me.txtCulvertId.Name = "txtCulvertId"
        Me.txtCulvertId.ReadOnly = True
        Me.txtCulvertId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCulvertId.Size = New System.Drawing.Size(85, 20)
        Me.txtCulvertId.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(707, 5)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 31
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        '_labData_5
        '
        Me._labData_5.AutoSize = True
        Me._labData_5.BackColor = System.Drawing.SystemColors.Control
        Me._labData_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_5.Location = New System.Drawing.Point(34, 119)
        Me._labData_5.Name = "_labData_5"
        Me._labData_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_5.Size = New System.Drawing.Size(94, 13)
        Me._labData_5.TabIndex = 16
        Me._labData_5.Text = "Headwall Height : "
        Me._labData_5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOk.Location = New System.Drawing.Point(624, 5)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 30
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'cmbNewCulvert
        '
        Me.cmbNewCulvert.BackColor = System.Drawing.SystemColors.Window
        Me.cmbNewCulvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbNewCulvert.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNewCulvert.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbNewCulvert.Location = New System.Drawing.Point(8, 27)
        Me.cmbNewCulvert.Name = "cmbNewCulvert"
        Me.cmbNewCulvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbNewCulvert.Size = New System.Drawing.Size(195, 21)
        Me.cmbNewCulvert.TabIndex = 0
        '
        '_txtData_39
        '
        Me._txtData_39.AcceptsReturn = True
        Me._txtData_39.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_39.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_39.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_39.Location = New System.Drawing.Point(137, 191)
        Me._txtData_39.MaxLength = 0
        Me._txtData_39.Name = "_txtData_39"
        Me._txtData_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_39.Size = New System.Drawing.Size(73, 20)
        Me._txtData_39.TabIndex = 6
        Me._txtData_39.Text = "0"
        Me._txtData_39.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_18
        '
        Me._txtData_18.AcceptsReturn = True
        Me._txtData_18.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_18.Location = New System.Drawing.Point(137, 16)
        Me._txtData_18.MaxLength = 0
        Me._txtData_18.Name = "_txtData_18"
        Me._txtData_18.ReadOnly = True
        Me._txtData_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_18.Size = New System.Drawing.Size(73, 20)
        Me._txtData_18.TabIndex = 0
        Me._txtData_18.Text = "0"
        Me._txtData_18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_19
        '
        Me._txtData_19.AcceptsReturn = True
        Me._txtData_19.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_19.Location = New System.Drawing.Point(137, 41)
        Me._txtData_19.MaxLength = 0
        Me._txtData_19.Name = "_txtData_19"
        Me._txtData_19.ReadOnly = True
        Me._txtData_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_19.Size = New System.Drawing.Size(73, 20)
        Me._txtData_19.TabIndex = 1
        Me._txtData_19.Text = "0"
        Me._txtData_19.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_20
        '
        Me._txtData_20.AcceptsReturn = True
        Me._txtData_20.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_20.Location = New System.Drawing.Point(137, 66)
        Me._txtData_20.MaxLength = 0
        Me._txtData_20.Name = "_txtData_20"
        Me._txtData_20.ReadOnly = True
        Me._txtData_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_20.Size = New System.Drawing.Size(73, 20)
        Me._txtData_20.TabIndex = 2
        Me._txtData_20.Text = "0"
        Me._txtData_20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_21
        '
        Me._txtData_21.AcceptsReturn = True
        Me._txtData_21.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_21.Location = New System.Drawing.Point(137, 91)
        Me._txtData_21.MaxLength = 0
        Me._txtData_21.Name = "_txtData_21"
        Me._txtData_21.ReadOnly = True
        Me._txtData_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_21.Size = New System.Drawing.Size(73, 20)
        Me._txtData_21.TabIndex = 3
        Me._txtData_21.Text = "0"
        Me._txtData_21.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_17
        '
        Me._labData_17.BackColor = System.Drawing.SystemColors.Control
        Me._labData_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_17.Location = New System.Drawing.Point(4, 149)
        Me._labData_17.Name = "_labData_17"
        Me._labData_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_17.Size = New System.Drawing.Size(210, 14)
        Me._labData_17.TabIndex = 74
        Me._labData_17.Text = "Base Slab Thickness in Aggressive Env :"
        Me._labData_17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_labData_16
        '
        Me._labData_16.AutoSize = True
        Me._labData_16.BackColor = System.Drawing.SystemColors.Control
        Me._labData_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_16.Location = New System.Drawing.Point(20, 119)
        Me._labData_16.Name = "_labData_16"
        Me._labData_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_16.Size = New System.Drawing.Size(116, 13)
        Me._labData_16.TabIndex = 73
        Me._labData_16.Text = "Base Slab Thickness : "
        Me._labData_16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_15
        '
        Me._labData_15.AutoSize = True
        Me._labData_15.BackColor = System.Drawing.SystemColors.Control
        Me._labData_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_15.Location = New System.Drawing.Point(20, 194)
        Me._labData_15.Name = "_labData_15"
        Me._labData_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_15.Size = New System.Drawing.Size(114, 13)
        Me._labData_15.TabIndex = 72
        Me._labData_15.Text = "Base Slab Overhang : "
        Me._labData_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_14
        '
        Me._labData_14.AutoSize = True
        Me._labData_14.BackColor = System.Drawing.SystemColors.Control
        Me._labData_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_14.Location = New System.Drawing.Point(10, 244)
        Me._labData_14.Name = "_labData_14"
        Me._labData_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_14.Size = New System.Drawing.Size(124, 13)
        Me._labData_14.TabIndex = 71
        Me._labData_14.Text = "Base Sec Reo Centres : "
        '
        '_labData_13
        '
        Me._labData_13.AutoSize = True
        Me._labData_13.BackColor = System.Drawing.SystemColors.Control
        Me._labData_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_13.Location = New System.Drawing.Point(6, 219)
        Me._labData_13.Name = "_labData_13"
        Me._labData_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_13.Size = New System.Drawing.Size(128, 13)
        Me._labData_13.TabIndex = 70
        Me._labData_13.Text = "Base Main Reo Centres : "
        Me._labData_13.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_labData_18
        '
        Me._labData_18.AutoSize = True
        Me._labData_18.BackColor = System.Drawing.SystemColors.Control
        Me._labData_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_18.Location = New System.Drawing.Point(89, 19)
        Me._labData_18.Name = "_labData_18"
        Me._labData_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_18.Size = New System.Drawing.Size(45, 13)
        Me._labData_18.TabIndex = 29
        Me._labData_18.Text = "Q Dim : "
        Me._labData_18.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_19
        '
        Me._labData_19.AutoSize = True
        Me._labData_19.BackColor = System.Drawing.SystemColors.Control
        Me._labData_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_19.Location = New System.Drawing.Point(84, 44)
        Me._labData_19.Name = "_labData_19"
        Me._labData_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_19.Size = New System.Drawing.Size(50, 13)
        Me._labData_19.TabIndex = 28
        Me._labData_19.Text = "X1 Dim : "
        Me._labData_19.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_6
        '
        Me._labData_6.AutoSize = True
        Me._labData_6.BackColor = System.Drawing.SystemColors.Control
        Me._labData_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_6.Location = New System.Drawing.Point(38, 144)
        Me._labData_6.Name = "_labData_6"
        Me._labData_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_6.Size = New System.Drawing.Size(91, 13)
        Me._labData_6.TabIndex = 15
        Me._labData_6.Text = "Headwall Width : "
        Me._labData_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtData_1
        '
        Me._txtData_1.AcceptsReturn = True
        Me._txtData_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_1.Location = New System.Drawing.Point(130, 16)
        Me._txtData_1.MaxLength = 0
        Me._txtData_1.Name = "_txtData_1"
        Me._txtData_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_1.Size = New System.Drawing.Size(73, 20)
        Me._txtData_1.TabIndex = 0
        Me._txtData_1.Text = "0"
        Me._txtData_1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_2
        '
        Me._txtData_2.AcceptsReturn = True
        Me._txtData_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_2.Location = New System.Drawing.Point(130, 41)
        Me._txtData_2.MaxLength = 0
        Me._txtData_2.Name = "_txtData_2"
        Me._txtData_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_2.Size = New System.Drawing.Size(73, 20)
        Me._txtData_2.TabIndex = 1
        Me._txtData_2.Text = "0"
        Me._txtData_2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_3
        '
        Me._txtData_3.AcceptsReturn = True
        Me._txtData_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_3.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_3.Location = New System.Drawing.Point(130, 66)
        Me._txtData_3.MaxLength = 0
        Me._txtData_3.Name = "_txtData_3"
        Me._txtData_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_3.Size = New System.Drawing.Size(73, 20)
        Me._txtData_3.TabIndex = 2
        Me._txtData_3.Text = "0"
        Me._txtData_3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_4
        '
        Me._txtData_4.AcceptsReturn = True
        Me._txtData_4.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_4.Location = New System.Drawing.Point(130, 91)
        Me._txtData_4.MaxLength = 0
        Me._txtData_4.Name = "_txtData_4"
        Me._txtData_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_4.Size = New System.Drawing.Size(73, 20)
        Me._txtData_4.TabIndex = 3
        Me._txtData_4.Text = "0"
        Me._txtData_4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_5
        '
        Me._txtData_5.AcceptsReturn = True
        Me._txtData_5.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_5.Location = New System.Drawing.Point(130, 116)
        Me._txtData_5.MaxLength = 0
        Me._txtData_5.Name = "_txtData_5"
        Me._txtData_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_5.Size = New System.Drawing.Size(73, 20)
        Me._txtData_5.TabIndex = 4
        Me._txtData_5.Text = "0"
        Me._txtData_5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_6
        '
        Me._txtData_6.AcceptsReturn = True
        Me._txtData_6.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_6.Location = New System.Drawing.Point(130, 141)
        Me._txtData_6.MaxLength = 0
        Me._txtData_6.Name = "_txtData_6"
        Me._txtData_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_6.Size = New System.Drawing.Size(73, 20)
        Me._txtData_6.TabIndex = 5
        Me._txtData_6.Text = "0"
        Me._txtData_6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_labData_1
        '
        Me._labData_1.AutoSize = True
        Me._labData_1.BackColor = System.Drawing.SystemColors.Control
        Me._labData_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_1.Location = New System.Drawing.Point(42, 19)
        Me._labData_1.Name = "_labData_1"
        Me._labData_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_1.Size = New System.Drawing.Size(85, 13)
        Me._labData_1.TabIndex = 20
        Me._labData_1.Text = "External Width : "
        Me._labData_1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fraData_0
        '
        Me._fraData_0.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_0.Controls.Add(Me._txtData_1)
        Me._fraData_0.Controls.Add(Me._txtData_2)
        Me._fraData_0.Controls.Add(Me._txtData_3)
        Me._fraData_0.Controls.Add(Me._txtData_4)
        Me._fraData_0.Controls.Add(Me._txtData_5)
        Me._fraData_0.Controls.Add(Me._txtData_6)
        Me._fraData_0.Controls.Add(Me._txtData_7)
        Me._fraData_0.Controls.Add(Me._txtData_8)
        Me._fraData_0.Controls.Add(Me._txtData_9)
        Me._fraData_0.Controls.Add(Me._txtData_10)
        Me._fraData_0.Controls.Add(Me._labData_1)
        Me._fraData_0.Controls.Add(Me._labData_2)
        Me._fraData_0.Controls.Add(Me._labData_3)
        Me._fraData_0.Controls.Add(Me._labData_4)
        Me._fraData_0.Controls.Add(Me._labData_5)
        Me._fraData_0.Controls.Add(Me._labData_6)
        Me._fraData_0.Controls.Add(Me._labData_7)
        Me._fraData_0.Controls.Add(Me._labData_8)
        Me._fraData_0.Controls.Add(Me._labData_9)
        Me._fraData_0.Controls.Add(Me._labData_10)
        Me._fraData_0.Enabled = False
        Me._fraData_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_0.Location = New System.Drawing.Point(9, 93)
        Me._fraData_0.Name = "_fraData_0"
        Me._fraData_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_0.Size = New System.Drawing.Size(222, 270)
        Me._fraData_0.TabIndex = 4
        Me._fraData_0.TabStop = False
        Me._fraData_0.Visible = False
        '
        '_txtData_7
        '
        Me._txtData_7.AcceptsReturn = True
        Me._txtData_7.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_7.Location = New System.Drawing.Point(130, 166)
        Me._txtData_7.MaxLength = 0
        Me._txtData_7.Name = "_txtData_7"
        Me._txtData_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_7.Size = New System.Drawing.Size(73, 20)
        Me._txtData_7.TabIndex = 6
        Me._txtData_7.Text = "0"
        Me._txtData_7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        '_txtData_8
        '
        Me._txtData_8.AcceptsReturn = True
        Me._txtData_8.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_8.Location = New System.Drawing.Point(130, 191)
        Me._txtData_8.MaxLength = 0
        Me._txtData_8.Name = "_txtData_8"
        Me._txtData_8.ReadOnly = True
        Me._txtData_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_8.Size = New System.Drawing.Size(73, 20)
        Me._txtData_8.TabIndex = 7
        Me._txtData_8.Text = "0"
        Me._txtData_8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._txtData_8.Visible = False
        '
        '_txtData_9
        '
        Me._txtData_9.AcceptsReturn = True
        Me._txtData_9.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_9.Location = New System.Drawing.Point(130, 216)
        Me._txtData_9.MaxLength = 0
        Me._txtData_9.Name = "_txtData_9"
        Me._txtData_9.ReadOnly = True
        Me._txtData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_9.Size = New System.Drawing.Size(73, 20)
        Me._txtData_9.TabIndex = 8
        Me._txtData_9.Text = "0"
        Me._txtData_9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._txtData_9.Visible = False
        '
        '_txtData_10
        '
        Me._txtData_10.AcceptsReturn = True
        Me._txtData_10.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_10.Location = New System.Drawing.Point(130, 241)
        Me._txtData_10.MaxLength = 0
        Me._txtData_10.Name = "_txtData_10"
        Me._txtData_10.ReadOnly = True
        Me._txtData_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_10.Size = New System.Drawing.Size(73, 20)
        Me._txtData_10.TabIndex = 9
        Me._txtData_10.Text = "0"
        Me._txtData_10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me._txtData_10.Visible = False
        '
        '_labData_7
        '
        Me._labData_7.AutoSize = True
        Me._labData_7.BackColor = System.Drawing.SystemColors.Control
        Me._labData_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_7.Location = New System.Drawing.Point(4, 169)
        Me._labData_7.Name = "_labData_7"
        Me._labData_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_7.Size = New System.Drawing.Size(125, 13)
        Me._labData_7.TabIndex = 14
        Me._labData_7.Text = "Spacing Between Cells : "
        Me._labData_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_8
        '
        Me._labData_8.AutoSize = True
        Me._labData_8.BackColor = System.Drawing.SystemColors.Control
        Me._labData_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_8.Location = New System.Drawing.Point(39, 194)
        Me._labData_8.Name = "_labData_8"
        Me._labData_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_8.Size = New System.Drawing.Size(90, 13)
        Me._labData_8.TabIndex = 13
        Me._labData_8.Text = "Wingwall Width : "
        Me._labData_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._labData_8.Visible = False
        '
        '_labData_9
        '
        Me._labData_9.AutoSize = True
        Me._labData_9.BackColor = System.Drawing.SystemColors.Control
        Me._labData_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_9.Location = New System.Drawing.Point(40, 219)
        Me._labData_9.Name = "_labData_9"
        Me._labData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_9.Size = New System.Drawing.Size(89, 13)
        Me._labData_9.TabIndex = 12
        Me._labData_9.Text = "Wingwall Slope : "
        Me._labData_9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._labData_9.Visible = False
        '
        '_labData_10
        '
        Me._labData_10.AutoSize = True
        Me._labData_10.BackColor = System.Drawing.SystemColors.Control
        Me._labData_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_10.Location = New System.Drawing.Point(14, 244)
        Me._labData_10.Name = "_labData_10"
        Me._labData_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_10.Size = New System.Drawing.Size(115, 13)
        Me._labData_10.TabIndex = 11
        Me._labData_10.Text = "Below Ground Depth : "
        Me._labData_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me._labData_10.Visible = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.chkCastInSitu)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(546, 8)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(141, 79)
        Me.Frame3.TabIndex = 3
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Endwall/Wingwall"
        Me.Frame3.Visible = False
        '
        'pnlBottom
        '
        Me.pnlBottom.Controls.Add(Me.btnCancel)
        Me.pnlBottom.Controls.Add(Me.btnOk)
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 648)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(796, 35)
        Me.pnlBottom.TabIndex = 0
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.TextCulvertName)
        Me.Frame2.Controls.Add(Me.Label1)
        Me.Frame2.Controls.Add(Me.txtCulvertId)
        Me.Frame2.Controls.Add(Me._labData_32)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(237, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(288, 79)
        Me.Frame2.TabIndex = 2
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "New Culvert Name"
        '
        'TextCulvertName
        '
        Me.TextCulvertName.AcceptsReturn = True
        Me.TextCulvertName.BackColor = System.Drawing.SystemColors.Window
        Me.TextCulvertName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextCulvertName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextCulvertName.Location = New System.Drawing.Point(53, 19)
        Me.TextCulvertName.MaxLength = 30
        Me.TextCulvertName.Name = "TextCulvertName"
        Me.TextCulvertName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextCulvertName.Size = New System.Drawing.Size(222, 20)
        Me.TextCulvertName.TabIndex = 39
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(44, 13)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Name : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_21
        '
        Me._labData_21.AutoSize = True
        Me._labData_21.BackColor = System.Drawing.SystemColors.Control
        Me._labData_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_21.Location = New System.Drawing.Point(84, 94)
        Me._labData_21.Name = "_labData_21"
        Me._labData_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_21.Size = New System.Drawing.Size(50, 13)
        Me._labData_21.TabIndex = 26
        Me._labData_21.Text = "X3 Dim : "
        Me._labData_21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fraData_4
        '
        Me._fraData_4.BackColor = System.Drawing.SystemColors.Control
        Me._fraData_4.Controls.Add(Me._txtData_38)
        Me._fraData_4.Controls.Add(Me._txtData_37)
        Me._fraData_4.Controls.Add(Me._txtData_41)
        Me._fraData_4.Controls.Add(Me._txtData_40)
        Me._fraData_4.Controls.Add(Me._txtData_39)
        Me._fraData_4.Controls.Add(Me._txtData_18)
        Me._fraData_4.Controls.Add(Me._txtData_19)
        Me._fraData_4.Controls.Add(Me._txtData_20)
        Me._fraData_4.Controls.Add(Me._txtData_21)
        Me._fraData_4.Controls.Add(Me._labData_17)
        Me._fraData_4.Controls.Add(Me._labData_16)
        Me._fraData_4.Controls.Add(Me._labData_15)
        Me._fraData_4.Controls.Add(Me._labData_14)
        Me._fraData_4.Controls.Add(Me._labData_13)
        Me._fraData_4.Controls.Add(Me._labData_18)
        Me._fraData_4.Controls.Add(Me._labData_19)
        Me._fraData_4.Controls.Add(Me._labData_20)
        Me._fraData_4.Controls.Add(Me._labData_21)
        Me._fraData_4.Enabled = False
        Me._fraData_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fraData_4.Location = New System.Drawing.Point(237, 93)
        Me._fraData_4.Name = "_fraData_4"
        Me._fraData_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fraData_4.Size = New System.Drawing.Size(222, 270)
        Me._fraData_4.TabIndex = 5
        Me._fraData_4.TabStop = False
        Me._fraData_4.Visible = False
        '
        '_labData_20
        '
        Me._labData_20.AutoSize = True
        Me._labData_20.BackColor = System.Drawing.SystemColors.Control
        Me._labData_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_20.Location = New System.Drawing.Point(84, 69)
        Me._labData_20.Name = "_labData_20"
        Me._labData_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_20.Size = New System.Drawing.Size(50, 13)
        Me._labData_20.TabIndex = 27
        Me._labData_20.Text = "X2 Dim : "
        Me._labData_20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmbNewCulvert)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(9, 6)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(222, 81)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "New Culvert is like"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Control
        dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        dataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Dimension, Me.Value})
        Me.DataGridView1.Location = New System.Drawing.Point(9, 101)
        Me.DataGridView1.Name = "DataGridView1"
        dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        dataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        dataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = dataGridViewCellStyle3
        Me.DataGridView1.Size = New System.Drawing.Size(516, 260)
        Me.DataGridView1.TabIndex = 21
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyDimensionsToClipboardToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(234, 26)
        '
        'CopyDimensionsToClipboardToolStripMenuItem
        '
        Me.CopyDimensionsToClipboardToolStripMenuItem.Name = "CopyDimensionsToClipboardToolStripMenuItem"
        Me.CopyDimensionsToClipboardToolStripMenuItem.Size = New System.Drawing.Size(233, 22)
        Me.CopyDimensionsToClipboardToolStripMenuItem.Text = "Copy dimensions to clipboard"
        '
        'Dimension
        '
        dataGridViewCellStyle4.BackColor = System.Drawing.Color.Gainsboro
        Me.Dimension.DefaultCellStyle = dataGridViewCellStyle4
        Me.Dimension.HeaderText = "Culvert dimension"
        Me.Dimension.Name = "Dimension"
        Me.Dimension.ReadOnly = True
        Me.Dimension.Width = 370
        '
        'Value
        '
        dataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Value.DefaultCellStyle = dataGridViewCellStyle5
        Me.Value.HeaderText = "Value mm"
        Me.Value.Name = "Value"
        Me.Value.Width = 80
        '
        'UserDefSpecDimDlg
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(796, 683)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me._fraData_2)
        Me.Controls.Add(Me._fraData_3)
        Me.Controls.Add(Me._fraData_5)
        Me.Controls.Add(Me._fraData_1)
        Me.Controls.Add(Me._fraData_0)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me._fraData_4)
        Me.Controls.Add(Me.Frame1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UserDefSpecDimDlg"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "User Defined Culvert"
        Me._fraData_2.ResumeLayout(False)
        Me._fraData_2.PerformLayout()
        Me._fraData_3.ResumeLayout(False)
        Me._fraData_3.PerformLayout()
        Me._fraData_5.ResumeLayout(False)
        Me._fraData_5.PerformLayout()
        Me._fraData_1.ResumeLayout(False)
        Me._fraData_1.PerformLayout()
        Me._fraData_0.ResumeLayout(False)
        Me._fraData_0.PerformLayout()
        Me.Frame3.ResumeLayout(False)
        Me.pnlBottom.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me._fraData_4.ResumeLayout(False)
        Me._fraData_4.PerformLayout()
        Me.Frame1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
