Partial Class CulvertDataForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnLast = New System.Windows.Forms.Button()
        Me.btnFirst = New System.Windows.Forms.Button()
        Me.btnPrev = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.tabControl1 = New CulvertLibrary.CustomTabControl()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBoxBaseType = New System.Windows.Forms.GroupBox()
        Me.RadioButtonBaseTypeCastinsitu = New System.Windows.Forms.RadioButton()
        Me.RadioButtonBaseTypePrecast = New System.Windows.Forms.RadioButton()
        Me._fradata_35 = New System.Windows.Forms.GroupBox()
        Me._optJointType_2 = New System.Windows.Forms.RadioButton()
        Me._optJointType_1 = New System.Windows.Forms.RadioButton()
        Me._fradata_34 = New System.Windows.Forms.GroupBox()
        Me.cboPipeClass = New System.Windows.Forms.ComboBox()
        Me.cboNonStdCulvertName = New System.Windows.Forms.ComboBox()
        Me.btnNonStandard = New System.Windows.Forms.Button()
        Me._txtData_17 = New System.Windows.Forms.TextBox()
        Me._fradata_6 = New System.Windows.Forms.GroupBox()
        Me._optCSPIPStyle_1 = New System.Windows.Forms.RadioButton()
        Me._optCSPIPStyle_2 = New System.Windows.Forms.RadioButton()
        Me.cboCulvertName = New System.Windows.Forms.ComboBox()
        Me.btnDimensions = New System.Windows.Forms.Button()
        Me.cboUnitLengths = New System.Windows.Forms.ComboBox()
        Me._fradata_1 = New System.Windows.Forms.GroupBox()
        Me._txtData_21 = New System.Windows.Forms.TextBox()
        Me._txtData_2 = New System.Windows.Forms.TextBox()
        Me._txtData_1 = New System.Windows.Forms.TextBox()
        Me._labData_37 = New System.Windows.Forms.Label()
        Me._labData_36 = New System.Windows.Forms.Label()
        Me._labData_9 = New System.Windows.Forms.Label()
        Me._labData_8 = New System.Windows.Forms.Label()
        Me._fradata_2 = New System.Windows.Forms.GroupBox()
        Me._optBaseDetails_1 = New System.Windows.Forms.RadioButton()
        Me._optBaseDetails_2 = New System.Windows.Forms.RadioButton()
        Me.chkAggressEnv = New System.Windows.Forms.CheckBox()
        Me._txtData_11 = New System.Windows.Forms.TextBox()
        Me._labData_30 = New System.Windows.Forms.Label()
        Me._labData_29 = New System.Windows.Forms.Label()
        Me._labData_6 = New System.Windows.Forms.Label()
        Me._labData_7 = New System.Windows.Forms.Label()
        Me._labData_17 = New System.Windows.Forms.Label()
        Me._labData_1 = New System.Windows.Forms.Label()
        Me.tpLocation = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pnlAddToCulvert = New System.Windows.Forms.Panel()
        Me.TextBoxAddToExistWarning = New System.Windows.Forms.TextBox()
        Me._fradata_8 = New System.Windows.Forms.GroupBox()
        Me._txtData_24 = New System.Windows.Forms.TextBox()
        Me._txtData_25 = New System.Windows.Forms.TextBox()
        Me._labData_40 = New System.Windows.Forms.Label()
        Me._labData_41 = New System.Windows.Forms.Label()
        Me._fradata_7 = New System.Windows.Forms.GroupBox()
        Me._txtData_23 = New System.Windows.Forms.TextBox()
        Me._txtData_22 = New System.Windows.Forms.TextBox()
        Me._labData_38 = New System.Windows.Forms.Label()
        Me._labData_39 = New System.Windows.Forms.Label()
        Me.chkAddToCulvert = New System.Windows.Forms.CheckBox()
        Me._fradata_0 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me._txtData_4 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me._txtData_3 = New System.Windows.Forms.TextBox()
        Me._fradata_5 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._txtData_20 = New System.Windows.Forms.TextBox()
        Me._txtData_18 = New System.Windows.Forms.TextBox()
        Me._txtData_19 = New System.Windows.Forms.TextBox()
        Me._labData_32 = New System.Windows.Forms.Label()
        Me._labData_31 = New System.Windows.Forms.Label()
        Me._fradata_22 = New System.Windows.Forms.GroupBox()
        Me._fradata_33 = New System.Windows.Forms.GroupBox()
        Me.chkUseLengthAndSlope = New System.Windows.Forms.CheckBox()
        Me._txtData_36 = New System.Windows.Forms.TextBox()
        Me._txtData_37 = New System.Windows.Forms.TextBox()
        Me._labData_54 = New System.Windows.Forms.Label()
        Me._labData_52 = New System.Windows.Forms.Label()
        Me._labData_53 = New System.Windows.Forms.Label()
        Me.chkCSPIPRightEnd = New System.Windows.Forms.CheckBox()
        Me.chkCSPIPLeftEnd = New System.Windows.Forms.CheckBox()
        Me.chkLeftEndPointFixed = New System.Windows.Forms.CheckBox()
        Me._fradata_24 = New System.Windows.Forms.GroupBox()
        Me._txtData_6 = New System.Windows.Forms.TextBox()
        Me._txtData_5 = New System.Windows.Forms.TextBox()
        Me._labData_11 = New System.Windows.Forms.Label()
        Me._labData_10 = New System.Windows.Forms.Label()
        Me.chkRightEndPointFixed = New System.Windows.Forms.CheckBox()
        Me._fradata_23 = New System.Windows.Forms.GroupBox()
        Me._txtData_8 = New System.Windows.Forms.TextBox()
        Me._txtData_7 = New System.Windows.Forms.TextBox()
        Me._labData_12 = New System.Windows.Forms.Label()
        Me._labData_13 = New System.Windows.Forms.Label()
        Me._fradata_25 = New System.Windows.Forms.GroupBox()
        Me.cboMasterAlign = New System.Windows.Forms.ComboBox()
        Me.cboChainage = New System.Windows.Forms.ComboBox()
        Me._labData_20 = New System.Windows.Forms.Label()
        Me._labData_0 = New System.Windows.Forms.Label()
        Me._labData_2 = New System.Windows.Forms.Label()
        Me.tpWingwall = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me._fradata_30 = New System.Windows.Forms.GroupBox()
        Me.chkRightWingwall_Use = New System.Windows.Forms.CheckBox()
        Me._fradata_32 = New System.Windows.Forms.GroupBox()
        Me._txtData_33 = New System.Windows.Forms.TextBox()
        Me._txtData_32 = New System.Windows.Forms.TextBox()
        Me._labData_49 = New System.Windows.Forms.Label()
        Me._labData_48 = New System.Windows.Forms.Label()
        Me._fradata_31 = New System.Windows.Forms.GroupBox()
        Me._txtData_31 = New System.Windows.Forms.TextBox()
        Me._txtData_30 = New System.Windows.Forms.TextBox()
        Me._labData_47 = New System.Windows.Forms.Label()
        Me._labData_46 = New System.Windows.Forms.Label()
        Me._fradata_27 = New System.Windows.Forms.GroupBox()
        Me.chkLeftWingwall_Use = New System.Windows.Forms.CheckBox()
        Me._fradata_29 = New System.Windows.Forms.GroupBox()
        Me._txtData_29 = New System.Windows.Forms.TextBox()
        Me._txtData_28 = New System.Windows.Forms.TextBox()
        Me._labData_45 = New System.Windows.Forms.Label()
        Me._labData_44 = New System.Windows.Forms.Label()
        Me._fradata_28 = New System.Windows.Forms.GroupBox()
        Me._txtData_27 = New System.Windows.Forms.TextBox()
        Me._txtData_26 = New System.Windows.Forms.TextBox()
        Me._labData_43 = New System.Windows.Forms.Label()
        Me._labData_42 = New System.Windows.Forms.Label()
        Me._fradata_9 = New System.Windows.Forms.GroupBox()
        Me.chkConstructionJoints = New System.Windows.Forms.CheckBox()
        Me._optWingwallType_0 = New System.Windows.Forms.RadioButton()
        Me._optWingwallType_4 = New System.Windows.Forms.RadioButton()
        Me._optWingwallType_3 = New System.Windows.Forms.RadioButton()
        Me._optWingwallType_2 = New System.Windows.Forms.RadioButton()
        Me._optWingwallType_1 = New System.Windows.Forms.RadioButton()
        Me._fradata_12 = New System.Windows.Forms.GroupBox()
        Me._txtData_16 = New System.Windows.Forms.TextBox()
        Me._txtData_9 = New System.Windows.Forms.TextBox()
        Me._labData_27 = New System.Windows.Forms.Label()
        Me._labData_14 = New System.Windows.Forms.Label()
        Me._labData_3 = New System.Windows.Forms.Label()
        Me.tpApron = New System.Windows.Forms.TabPage()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me._fradata_15 = New System.Windows.Forms.GroupBox()
        Me.chkRightApronCOWall = New System.Windows.Forms.CheckBox()
        Me.chkLeftApronCOWall = New System.Windows.Forms.CheckBox()
        Me.cboApronMattThick = New System.Windows.Forms.ComboBox()
        Me._fradata_13 = New System.Windows.Forms.GroupBox()
        Me._optApronType_0 = New System.Windows.Forms.RadioButton()
        Me._optApronType_1 = New System.Windows.Forms.RadioButton()
        Me._optApronType_2 = New System.Windows.Forms.RadioButton()
        Me._optApronType_3 = New System.Windows.Forms.RadioButton()
        Me._optApronType_4 = New System.Windows.Forms.RadioButton()
        Me._labData_16 = New System.Windows.Forms.Label()
        Me._fradata_14 = New System.Windows.Forms.GroupBox()
        Me._txtData_10 = New System.Windows.Forms.TextBox()
        Me._labData_51 = New System.Windows.Forms.Label()
        Me._labData_15 = New System.Windows.Forms.Label()
        Me._labData_4 = New System.Windows.Forms.Label()
        Me.tpFill = New System.Windows.Forms.TabPage()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me._fradata_26 = New System.Windows.Forms.GroupBox()
        Me._txtData_12 = New System.Windows.Forms.TextBox()
        Me._fradata_3 = New System.Windows.Forms.GroupBox()
        Me._optCSPIPBackfillType_1 = New System.Windows.Forms.RadioButton()
        Me._optCSPIPBackfillType_2 = New System.Windows.Forms.RadioButton()
        Me._fradata_4 = New System.Windows.Forms.GroupBox()
        Me._optCSPIPBedMat_2 = New System.Windows.Forms.RadioButton()
        Me._optCSPIPBedMat_1 = New System.Windows.Forms.RadioButton()
        Me._labData_18 = New System.Windows.Forms.Label()
        Me._labData_19 = New System.Windows.Forms.Label()
        Me._labData_21 = New System.Windows.Forms.Label()
        Me._fradata_19 = New System.Windows.Forms.GroupBox()
        Me._txtData_15 = New System.Windows.Forms.TextBox()
        Me._txtData_14 = New System.Windows.Forms.TextBox()
        Me._labData_26 = New System.Windows.Forms.Label()
        Me._labData_25 = New System.Windows.Forms.Label()
        Me._labData_23 = New System.Windows.Forms.Label()
        Me._labData_24 = New System.Windows.Forms.Label()
        Me._labData_22 = New System.Windows.Forms.Label()
        Me._fradata_16 = New System.Windows.Forms.GroupBox()
        Me._txtData_13 = New System.Windows.Forms.TextBox()
        Me._fradata_18 = New System.Windows.Forms.GroupBox()
        Me._optBackfillType_1 = New System.Windows.Forms.RadioButton()
        Me._optBackfillType_2 = New System.Windows.Forms.RadioButton()
        Me._fradata_17 = New System.Windows.Forms.GroupBox()
        Me._optBackfillSupport_1 = New System.Windows.Forms.RadioButton()
        Me._optBackfillSupport_2 = New System.Windows.Forms.RadioButton()
        Me._labData_34 = New System.Windows.Forms.Label()
        Me._labData_28 = New System.Windows.Forms.Label()
        Me._labData_5 = New System.Windows.Forms.Label()
        Me.tabControl1.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBoxBaseType.SuspendLayout()
        Me._fradata_35.SuspendLayout()
        Me._fradata_34.SuspendLayout()
        Me._fradata_6.SuspendLayout()
        Me._fradata_1.SuspendLayout()
        Me._fradata_2.SuspendLayout()
        Me.tpLocation.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlAddToCulvert.SuspendLayout()
        Me._fradata_8.SuspendLayout()
        Me._fradata_7.SuspendLayout()
        Me._fradata_0.SuspendLayout()
        Me._fradata_5.SuspendLayout()
        Me._fradata_22.SuspendLayout()
        Me._fradata_33.SuspendLayout()
        Me._fradata_24.SuspendLayout()
        Me._fradata_23.SuspendLayout()
        Me._fradata_25.SuspendLayout()
        Me.tpWingwall.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me._fradata_30.SuspendLayout()
        Me._fradata_32.SuspendLayout()
        Me._fradata_31.SuspendLayout()
        Me._fradata_27.SuspendLayout()
        Me._fradata_29.SuspendLayout()
        Me._fradata_28.SuspendLayout()
        Me._fradata_9.SuspendLayout()
        Me._fradata_12.SuspendLayout()
        Me.tpApron.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me._fradata_15.SuspendLayout()
        Me._fradata_13.SuspendLayout()
        Me._fradata_14.SuspendLayout()
        Me.tpFill.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me._fradata_26.SuspendLayout()
        Me._fradata_3.SuspendLayout()
        Me._fradata_4.SuspendLayout()
        Me._fradata_19.SuspendLayout()
        Me._fradata_16.SuspendLayout()
        Me._fradata_18.SuspendLayout()
        Me._fradata_17.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.SystemColors.Control
        Me.btnCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCopy.Location = New System.Drawing.Point(221, 482)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCopy.Size = New System.Drawing.Size(75, 23)
        Me.btnCopy.TabIndex = 5
        Me.btnCopy.Text = "Copy..."
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(497, 482)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.SystemColors.Control
        Me.btnOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOk.Location = New System.Drawing.Point(416, 482)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.Control
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDelete.Location = New System.Drawing.Point(140, 482)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnLast
        '
        Me.btnLast.BackColor = System.Drawing.SystemColors.Control
        Me.btnLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLast.Location = New System.Drawing.Point(99, 482)
        Me.btnLast.Name = "btnLast"
        Me.btnLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLast.Size = New System.Drawing.Size(27, 23)
        Me.btnLast.TabIndex = 3
        Me.btnLast.Text = ">>"
        Me.btnLast.UseVisualStyleBackColor = True
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.SystemColors.Control
        Me.btnFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnFirst.Location = New System.Drawing.Point(8, 482)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFirst.Size = New System.Drawing.Size(27, 23)
        Me.btnFirst.TabIndex = 0
        Me.btnFirst.Text = "<<"
        Me.btnFirst.UseVisualStyleBackColor = True
        '
        'btnPrev
        '
        Me.btnPrev.BackColor = System.Drawing.SystemColors.Control
        Me.btnPrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnPrev.Location = New System.Drawing.Point(37, 482)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnPrev.Size = New System.Drawing.Size(27, 23)
        Me.btnPrev.TabIndex = 1
        Me.btnPrev.Text = "<"
        Me.btnPrev.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.BackColor = System.Drawing.SystemColors.Control
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNext.Location = New System.Drawing.Point(68, 482)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNext.Size = New System.Drawing.Size(27, 23)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = " >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "Culvert V6 Help.chm"
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tpGeneral)
        Me.tabControl1.Controls.Add(Me.tpLocation)
        Me.tabControl1.Controls.Add(Me.tpWingwall)
        Me.tabControl1.Controls.Add(Me.tpApron)
        Me.tabControl1.Controls.Add(Me.tpFill)
        Me.tabControl1.ItemSize = New System.Drawing.Size(62, 20)
        Me.tabControl1.Location = New System.Drawing.Point(8, 10)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(567, 459)
        Me.tabControl1.TabIndex = 8
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.Panel1)
        Me.tpGeneral.Controls.Add(Me._labData_1)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 24)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tpGeneral.Size = New System.Drawing.Size(559, 431)
        Me.tpGeneral.TabIndex = 0
        Me.tpGeneral.Text = "General "
        Me.tpGeneral.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBoxBaseType)
        Me.Panel1.Controls.Add(Me._fradata_35)
        Me.Panel1.Controls.Add(Me._fradata_34)
        Me.Panel1.Controls.Add(Me.cboNonStdCulvertName)
        Me.Panel1.Controls.Add(Me.btnNonStandard)
        Me.Panel1.Controls.Add(Me._txtData_17)
        Me.Panel1.Controls.Add(Me._fradata_6)
        Me.Panel1.Controls.Add(Me.cboCulvertName)
        Me.Panel1.Controls.Add(Me.btnDimensions)
        Me.Panel1.Controls.Add(Me.cboUnitLengths)
        Me.Panel1.Controls.Add(Me._fradata_1)
        Me.Panel1.Controls.Add(Me._fradata_2)
        Me.Panel1.Controls.Add(Me.chkAggressEnv)
        Me.Panel1.Controls.Add(Me._txtData_11)
        Me.Panel1.Controls.Add(Me._labData_30)
        Me.Panel1.Controls.Add(Me._labData_29)
        Me.Panel1.Controls.Add(Me._labData_6)
        Me.Panel1.Controls.Add(Me._labData_7)
        Me.Panel1.Controls.Add(Me._labData_17)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 41)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(553, 364)
        Me.Panel1.TabIndex = 1
        '
        'GroupBoxBaseType
        '
        Me.GroupBoxBaseType.Controls.Add(Me.RadioButtonBaseTypeCastinsitu)
        Me.GroupBoxBaseType.Controls.Add(Me.RadioButtonBaseTypePrecast)
        Me.GroupBoxBaseType.Location = New System.Drawing.Point(346, 264)
        Me.GroupBoxBaseType.Name = "GroupBoxBaseType"
        Me.GroupBoxBaseType.Size = New System.Drawing.Size(160, 68)
        Me.GroupBoxBaseType.TabIndex = 18
        Me.GroupBoxBaseType.TabStop = False
        Me.GroupBoxBaseType.Text = "Base Type"
        '
        'RadioButtonBaseTypeCastinsitu
        '
        Me.RadioButtonBaseTypeCastinsitu.AutoSize = True
        Me.RadioButtonBaseTypeCastinsitu.Location = New System.Drawing.Point(12, 42)
        Me.RadioButtonBaseTypeCastinsitu.Name = "RadioButtonBaseTypeCastinsitu"
        Me.RadioButtonBaseTypeCastinsitu.Size = New System.Drawing.Size(73, 17)
        Me.RadioButtonBaseTypeCastinsitu.TabIndex = 1
        Me.RadioButtonBaseTypeCastinsitu.TabStop = True
        Me.RadioButtonBaseTypeCastinsitu.Text = "Cast insitu"
        Me.RadioButtonBaseTypeCastinsitu.UseVisualStyleBackColor = True
        '
        'RadioButtonBaseTypePrecast
        '
        Me.RadioButtonBaseTypePrecast.AutoSize = True
        Me.RadioButtonBaseTypePrecast.Location = New System.Drawing.Point(12, 19)
        Me.RadioButtonBaseTypePrecast.Name = "RadioButtonBaseTypePrecast"
        Me.RadioButtonBaseTypePrecast.Size = New System.Drawing.Size(61, 17)
        Me.RadioButtonBaseTypePrecast.TabIndex = 0
        Me.RadioButtonBaseTypePrecast.TabStop = True
        Me.RadioButtonBaseTypePrecast.Text = "Precast"
        Me.RadioButtonBaseTypePrecast.UseVisualStyleBackColor = True
        '
        '_fradata_35
        '
        Me._fradata_35.Controls.Add(Me._optJointType_2)
        Me._fradata_35.Controls.Add(Me._optJointType_1)
        Me._fradata_35.Location = New System.Drawing.Point(43, 309)
        Me._fradata_35.Name = "_fradata_35"
        Me._fradata_35.Size = New System.Drawing.Size(200, 52)
        Me._fradata_35.TabIndex = 14
        Me._fradata_35.TabStop = False
        Me._fradata_35.Text = "Joint Type"
        '
        '_optJointType_2
        '
        Me._optJointType_2.AutoSize = True
        Me._optJointType_2.Location = New System.Drawing.Point(98, 22)
        Me._optJointType_2.Name = "_optJointType_2"
        Me._optJointType_2.Size = New System.Drawing.Size(85, 17)
        Me._optJointType_2.TabIndex = 1
        Me._optJointType_2.TabStop = True
        Me._optJointType_2.Text = "Rubber Ring"
        Me._optJointType_2.UseVisualStyleBackColor = True
        '
        '_optJointType_1
        '
        Me._optJointType_1.AutoSize = True
        Me._optJointType_1.Location = New System.Drawing.Point(12, 22)
        Me._optJointType_1.Name = "_optJointType_1"
        Me._optJointType_1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me._optJointType_1.Size = New System.Drawing.Size(69, 17)
        Me._optJointType_1.TabIndex = 0
        Me._optJointType_1.TabStop = True
        Me._optJointType_1.Text = "Butt Joint"
        Me._optJointType_1.UseVisualStyleBackColor = True
        '
        '_fradata_34
        '
        Me._fradata_34.Controls.Add(Me.cboPipeClass)
        Me._fradata_34.Location = New System.Drawing.Point(43, 264)
        Me._fradata_34.Name = "_fradata_34"
        Me._fradata_34.Size = New System.Drawing.Size(200, 39)
        Me._fradata_34.TabIndex = 13
        Me._fradata_34.TabStop = False
        Me._fradata_34.Text = "Pipe Class"
        '
        'cboPipeClass
        '
        Me.cboPipeClass.FormattingEnabled = True
        Me.cboPipeClass.Location = New System.Drawing.Point(69, 10)
        Me.cboPipeClass.Name = "cboPipeClass"
        Me.cboPipeClass.Size = New System.Drawing.Size(121, 21)
        Me.cboPipeClass.TabIndex = 0
        '
        'cboNonStdCulvertName
        '
        Me.cboNonStdCulvertName.BackColor = System.Drawing.SystemColors.Window
        Me.cboNonStdCulvertName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboNonStdCulvertName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNonStdCulvertName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboNonStdCulvertName.Location = New System.Drawing.Point(154, 94)
        Me.cboNonStdCulvertName.Name = "cboNonStdCulvertName"
        Me.cboNonStdCulvertName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboNonStdCulvertName.Size = New System.Drawing.Size(176, 21)
        Me.cboNonStdCulvertName.TabIndex = 7
        '
        'btnNonStandard
        '
        Me.btnNonStandard.BackColor = System.Drawing.SystemColors.Control
        Me.btnNonStandard.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnNonStandard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnNonStandard.Location = New System.Drawing.Point(346, 93)
        Me.btnNonStandard.Name = "btnNonStandard"
        Me.btnNonStandard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnNonStandard.Size = New System.Drawing.Size(90, 23)
        Me.btnNonStandard.TabIndex = 11
        Me.btnNonStandard.Text = "User-Defined..."
        Me.btnNonStandard.UseVisualStyleBackColor = True
        '
        '_txtData_17
        '
        Me._txtData_17.AcceptsReturn = True
        Me._txtData_17.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_17.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_17.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_17.Location = New System.Drawing.Point(154, 15)
        Me._txtData_17.MaxLength = 0
        Me._txtData_17.Name = "_txtData_17"
        Me._txtData_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_17.Size = New System.Drawing.Size(166, 20)
        Me._txtData_17.TabIndex = 1
        Me._txtData_17.Text = "Text1"
        '
        '_fradata_6
        '
        Me._fradata_6.Controls.Add(Me._optCSPIPStyle_1)
        Me._fradata_6.Controls.Add(Me._optCSPIPStyle_2)
        Me._fradata_6.Location = New System.Drawing.Point(346, 124)
        Me._fradata_6.Name = "_fradata_6"
        Me._fradata_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_6.Size = New System.Drawing.Size(160, 54)
        Me._fradata_6.TabIndex = 15
        Me._fradata_6.TabStop = False
        Me._fradata_6.Text = " Pipe Style "
        '
        '_optCSPIPStyle_1
        '
        Me._optCSPIPStyle_1.AutoSize = True
        Me._optCSPIPStyle_1.BackColor = System.Drawing.Color.Transparent
        Me._optCSPIPStyle_1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me._optCSPIPStyle_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCSPIPStyle_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCSPIPStyle_1.Location = New System.Drawing.Point(12, 23)
        Me._optCSPIPStyle_1.Name = "_optCSPIPStyle_1"
        Me._optCSPIPStyle_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCSPIPStyle_1.Size = New System.Drawing.Size(57, 17)
        Me._optCSPIPStyle_1.TabIndex = 0
        Me._optCSPIPStyle_1.TabStop = True
        Me._optCSPIPStyle_1.Text = "Helical"
        Me._optCSPIPStyle_1.UseVisualStyleBackColor = False
        '
        '_optCSPIPStyle_2
        '
        Me._optCSPIPStyle_2.AutoSize = True
        Me._optCSPIPStyle_2.BackColor = System.Drawing.Color.Transparent
        Me._optCSPIPStyle_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCSPIPStyle_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCSPIPStyle_2.Location = New System.Drawing.Point(83, 23)
        Me._optCSPIPStyle_2.Name = "_optCSPIPStyle_2"
        Me._optCSPIPStyle_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCSPIPStyle_2.Size = New System.Drawing.Size(67, 17)
        Me._optCSPIPStyle_2.TabIndex = 1
        Me._optCSPIPStyle_2.TabStop = True
        Me._optCSPIPStyle_2.Text = "Nestable"
        Me._optCSPIPStyle_2.UseVisualStyleBackColor = False
        '
        'cboCulvertName
        '
        Me.cboCulvertName.BackColor = System.Drawing.SystemColors.Window
        Me.cboCulvertName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboCulvertName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCulvertName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboCulvertName.Location = New System.Drawing.Point(154, 67)
        Me.cboCulvertName.Name = "cboCulvertName"
        Me.cboCulvertName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboCulvertName.Size = New System.Drawing.Size(176, 21)
        Me.cboCulvertName.TabIndex = 5
        '
        'btnDimensions
        '
        Me.btnDimensions.BackColor = System.Drawing.SystemColors.Control
        Me.btnDimensions.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDimensions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnDimensions.Location = New System.Drawing.Point(346, 67)
        Me.btnDimensions.Name = "btnDimensions"
        Me.btnDimensions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnDimensions.Size = New System.Drawing.Size(90, 23)
        Me.btnDimensions.TabIndex = 10
        Me.btnDimensions.Text = "Dimensions..."
        Me.btnDimensions.UseVisualStyleBackColor = True
        '
        'cboUnitLengths
        '
        Me.cboUnitLengths.BackColor = System.Drawing.SystemColors.Window
        Me.cboUnitLengths.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboUnitLengths.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboUnitLengths.Location = New System.Drawing.Point(154, 121)
        Me.cboUnitLengths.Name = "cboUnitLengths"
        Me.cboUnitLengths.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboUnitLengths.Size = New System.Drawing.Size(176, 21)
        Me.cboUnitLengths.TabIndex = 9
        '
        '_fradata_1
        '
        Me._fradata_1.Controls.Add(Me._txtData_21)
        Me._fradata_1.Controls.Add(Me._txtData_2)
        Me._fradata_1.Controls.Add(Me._txtData_1)
        Me._fradata_1.Controls.Add(Me._labData_37)
        Me._fradata_1.Controls.Add(Me._labData_36)
        Me._fradata_1.Controls.Add(Me._labData_9)
        Me._fradata_1.Controls.Add(Me._labData_8)
        Me._fradata_1.Location = New System.Drawing.Point(43, 150)
        Me._fradata_1.Name = "_fradata_1"
        Me._fradata_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_1.Size = New System.Drawing.Size(287, 108)
        Me._fradata_1.TabIndex = 12
        Me._fradata_1.TabStop = False
        Me._fradata_1.Text = " Cell Configuration "
        '
        '_txtData_21
        '
        Me._txtData_21.AcceptsReturn = True
        Me._txtData_21.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_21.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_21.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_21.Location = New System.Drawing.Point(111, 51)
        Me._txtData_21.MaxLength = 0
        Me._txtData_21.Name = "_txtData_21"
        Me._txtData_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_21.Size = New System.Drawing.Size(104, 20)
        Me._txtData_21.TabIndex = 3
        Me._txtData_21.Text = "Text1"
        '
        '_txtData_2
        '
        Me._txtData_2.AcceptsReturn = True
        Me._txtData_2.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_2.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_2.Location = New System.Drawing.Point(111, 77)
        Me._txtData_2.MaxLength = 0
        Me._txtData_2.Name = "_txtData_2"
        Me._txtData_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_2.Size = New System.Drawing.Size(104, 20)
        Me._txtData_2.TabIndex = 6
        Me._txtData_2.Text = "Text1"
        '
        '_txtData_1
        '
        Me._txtData_1.AcceptsReturn = True
        Me._txtData_1.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_1.Location = New System.Drawing.Point(111, 25)
        Me._txtData_1.MaxLength = 0
        Me._txtData_1.Name = "_txtData_1"
        Me._txtData_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_1.Size = New System.Drawing.Size(104, 20)
        Me._txtData_1.TabIndex = 1
        Me._txtData_1.Text = "Text1"
        '
        '_labData_37
        '
        Me._labData_37.AutoSize = True
        Me._labData_37.BackColor = System.Drawing.Color.Transparent
        Me._labData_37.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_37.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_37.Location = New System.Drawing.Point(221, 54)
        Me._labData_37.Name = "_labData_37"
        Me._labData_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_37.Size = New System.Drawing.Size(23, 13)
        Me._labData_37.TabIndex = 4
        Me._labData_37.Text = "mm"
        '
        '_labData_36
        '
        Me._labData_36.AutoSize = True
        Me._labData_36.BackColor = System.Drawing.Color.Transparent
        Me._labData_36.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_36.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_36.Location = New System.Drawing.Point(32, 54)
        Me._labData_36.Name = "_labData_36"
        Me._labData_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_36.Size = New System.Drawing.Size(75, 13)
        Me._labData_36.TabIndex = 2
        Me._labData_36.Text = "Cell Spacing : "
        Me._labData_36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_9
        '
        Me._labData_9.AutoSize = True
        Me._labData_9.BackColor = System.Drawing.Color.Transparent
        Me._labData_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_9.Location = New System.Drawing.Point(22, 80)
        Me._labData_9.Name = "_labData_9"
        Me._labData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_9.Size = New System.Drawing.Size(85, 13)
        Me._labData_9.TabIndex = 5
        Me._labData_9.Text = "Slab Lin&k Cells : "
        Me._labData_9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_8
        '
        Me._labData_8.AutoSize = True
        Me._labData_8.BackColor = System.Drawing.Color.Transparent
        Me._labData_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_8.Location = New System.Drawing.Point(42, 28)
        Me._labData_8.Name = "_labData_8"
        Me._labData_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_8.Size = New System.Drawing.Size(65, 13)
        Me._labData_8.TabIndex = 0
        Me._labData_8.Text = "Total &Cells : "
        Me._labData_8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_2
        '
        Me._fradata_2.BackColor = System.Drawing.Color.Transparent
        Me._fradata_2.Controls.Add(Me._optBaseDetails_1)
        Me._fradata_2.Controls.Add(Me._optBaseDetails_2)
        Me._fradata_2.Location = New System.Drawing.Point(346, 187)
        Me._fradata_2.Name = "_fradata_2"
        Me._fradata_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_2.Size = New System.Drawing.Size(160, 71)
        Me._fradata_2.TabIndex = 16
        Me._fradata_2.TabStop = False
        Me._fradata_2.Text = "Base Details"
        '
        '_optBaseDetails_1
        '
        Me._optBaseDetails_1.AutoSize = True
        Me._optBaseDetails_1.BackColor = System.Drawing.Color.Transparent
        Me._optBaseDetails_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBaseDetails_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBaseDetails_1.Location = New System.Drawing.Point(12, 22)
        Me._optBaseDetails_1.Name = "_optBaseDetails_1"
        Me._optBaseDetails_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBaseDetails_1.Size = New System.Drawing.Size(95, 17)
        Me._optBaseDetails_1.TabIndex = 0
        Me._optBaseDetails_1.TabStop = True
        Me._optBaseDetails_1.Text = "Base with Nibs"
        Me._optBaseDetails_1.UseVisualStyleBackColor = False
        '
        '_optBaseDetails_2
        '
        Me._optBaseDetails_2.AutoSize = True
        Me._optBaseDetails_2.BackColor = System.Drawing.Color.Transparent
        Me._optBaseDetails_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBaseDetails_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBaseDetails_2.Location = New System.Drawing.Point(12, 46)
        Me._optBaseDetails_2.Name = "_optBaseDetails_2"
        Me._optBaseDetails_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBaseDetails_2.Size = New System.Drawing.Size(121, 17)
        Me._optBaseDetails_2.TabIndex = 1
        Me._optBaseDetails_2.TabStop = True
        Me._optBaseDetails_2.Text = "Base with Recesses"
        Me._optBaseDetails_2.UseVisualStyleBackColor = False
        '
        'chkAggressEnv
        '
        Me.chkAggressEnv.AutoSize = True
        Me.chkAggressEnv.BackColor = System.Drawing.Color.Transparent
        Me.chkAggressEnv.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAggressEnv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAggressEnv.Location = New System.Drawing.Point(346, 338)
        Me.chkAggressEnv.Name = "chkAggressEnv"
        Me.chkAggressEnv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAggressEnv.Size = New System.Drawing.Size(140, 17)
        Me.chkAggressEnv.TabIndex = 17
        Me.chkAggressEnv.Text = "Aggressive Environment"
        Me.chkAggressEnv.UseVisualStyleBackColor = False
        '
        '_txtData_11
        '
        Me._txtData_11.AcceptsReturn = True
        Me._txtData_11.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_11.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_11.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_11.Location = New System.Drawing.Point(154, 40)
        Me._txtData_11.MaxLength = 0
        Me._txtData_11.Name = "_txtData_11"
        Me._txtData_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_11.Size = New System.Drawing.Size(342, 20)
        Me._txtData_11.TabIndex = 3
        Me._txtData_11.Text = "Text1"
        '
        '_labData_30
        '
        Me._labData_30.AutoSize = True
        Me._labData_30.BackColor = System.Drawing.Color.Transparent
        Me._labData_30.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_30.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_30.Location = New System.Drawing.Point(37, 97)
        Me._labData_30.Name = "_labData_30"
        Me._labData_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_30.Size = New System.Drawing.Size(113, 13)
        Me._labData_30.TabIndex = 6
        Me._labData_30.Text = "&User-Defined Culverts:"
        Me._labData_30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_29
        '
        Me._labData_29.AutoSize = True
        Me._labData_29.BackColor = System.Drawing.Color.Transparent
        Me._labData_29.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_29.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_29.Location = New System.Drawing.Point(93, 22)
        Me._labData_29.Name = "_labData_29"
        Me._labData_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_29.Size = New System.Drawing.Size(57, 13)
        Me._labData_29.TabIndex = 0
        Me._labData_29.Text = "&Culvert ID:"
        Me._labData_29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_6
        '
        Me._labData_6.AutoSize = True
        Me._labData_6.BackColor = System.Drawing.Color.Transparent
        Me._labData_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_6.Location = New System.Drawing.Point(55, 69)
        Me._labData_6.Name = "_labData_6"
        Me._labData_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_6.Size = New System.Drawing.Size(94, 13)
        Me._labData_6.TabIndex = 4
        Me._labData_6.Text = "&Standard Culverts:"
        Me._labData_6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_7
        '
        Me._labData_7.AutoSize = True
        Me._labData_7.BackColor = System.Drawing.Color.Transparent
        Me._labData_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_7.Location = New System.Drawing.Point(31, 124)
        Me._labData_7.Name = "_labData_7"
        Me._labData_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_7.Size = New System.Drawing.Size(118, 13)
        Me._labData_7.TabIndex = 8
        Me._labData_7.Text = "Allowable Unit &Lengths:"
        Me._labData_7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_17
        '
        Me._labData_17.AutoSize = True
        Me._labData_17.BackColor = System.Drawing.Color.Transparent
        Me._labData_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_17.Location = New System.Drawing.Point(98, 44)
        Me._labData_17.Name = "_labData_17"
        Me._labData_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_17.Size = New System.Drawing.Size(52, 13)
        Me._labData_17.TabIndex = 2
        Me._labData_17.Text = "&Remarks:"
        Me._labData_17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_1
        '
        Me._labData_1.Dock = System.Windows.Forms.DockStyle.Top
        Me._labData_1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me._labData_1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me._labData_1.Location = New System.Drawing.Point(3, 3)
        Me._labData_1.Name = "_labData_1"
        Me._labData_1.Padding = New System.Windows.Forms.Padding(3)
        Me._labData_1.Size = New System.Drawing.Size(553, 38)
        Me._labData_1.TabIndex = 0
        Me._labData_1.Text = "Culvert 1 of 1"
        Me._labData_1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tpLocation
        '
        Me.tpLocation.BackColor = System.Drawing.Color.Transparent
        Me.tpLocation.Controls.Add(Me.Panel2)
        Me.tpLocation.Controls.Add(Me._labData_2)
        Me.tpLocation.Location = New System.Drawing.Point(4, 24)
        Me.tpLocation.Name = "tpLocation"
        Me.tpLocation.Padding = New System.Windows.Forms.Padding(3)
        Me.tpLocation.Size = New System.Drawing.Size(559, 431)
        Me.tpLocation.TabIndex = 1
        Me.tpLocation.Text = "Location / Layout "
        Me.tpLocation.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.pnlAddToCulvert)
        Me.Panel2.Controls.Add(Me.chkAddToCulvert)
        Me.Panel2.Controls.Add(Me._fradata_0)
        Me.Panel2.Controls.Add(Me._fradata_5)
        Me.Panel2.Controls.Add(Me._fradata_22)
        Me.Panel2.Controls.Add(Me._fradata_25)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 41)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(553, 384)
        Me.Panel2.TabIndex = 1
        '
        'pnlAddToCulvert
        '
        Me.pnlAddToCulvert.Controls.Add(Me.TextBoxAddToExistWarning)
        Me.pnlAddToCulvert.Controls.Add(Me._fradata_8)
        Me.pnlAddToCulvert.Controls.Add(Me._fradata_7)
        Me.pnlAddToCulvert.Location = New System.Drawing.Point(362, 136)
        Me.pnlAddToCulvert.Name = "pnlAddToCulvert"
        Me.pnlAddToCulvert.Size = New System.Drawing.Size(183, 245)
        Me.pnlAddToCulvert.TabIndex = 5
        Me.pnlAddToCulvert.Visible = False
        '
        'TextBoxAddToExistWarning
        '
        Me.TextBoxAddToExistWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxAddToExistWarning.Location = New System.Drawing.Point(3, 151)
        Me.TextBoxAddToExistWarning.Multiline = True
        Me.TextBoxAddToExistWarning.Name = "TextBoxAddToExistWarning"
        Me.TextBoxAddToExistWarning.ReadOnly = True
        Me.TextBoxAddToExistWarning.Size = New System.Drawing.Size(177, 85)
        Me.TextBoxAddToExistWarning.TabIndex = 2
        Me.TextBoxAddToExistWarning.Text = "CAUTION - Designers are advised to seek advice from registered professional Struc" & _
    "tural Engineers when extending existing culverts to ensure they comply with Aust" & _
    "ralian Standard loading requirements."
        '
        '_fradata_8
        '
        Me._fradata_8.BackColor = System.Drawing.Color.Transparent
        Me._fradata_8.Controls.Add(Me._txtData_24)
        Me._fradata_8.Controls.Add(Me._txtData_25)
        Me._fradata_8.Controls.Add(Me._labData_40)
        Me._fradata_8.Controls.Add(Me._labData_41)
        Me._fradata_8.Location = New System.Drawing.Point(3, 78)
        Me._fradata_8.Name = "_fradata_8"
        Me._fradata_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_8.Size = New System.Drawing.Size(177, 71)
        Me._fradata_8.TabIndex = 1
        Me._fradata_8.TabStop = False
        Me._fradata_8.Text = "Right Existing End Point"
        '
        '_txtData_24
        '
        Me._txtData_24.AcceptsReturn = True
        Me._txtData_24.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_24.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_24.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_24.Location = New System.Drawing.Point(84, 19)
        Me._txtData_24.MaxLength = 0
        Me._txtData_24.Name = "_txtData_24"
        Me._txtData_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_24.Size = New System.Drawing.Size(73, 20)
        Me._txtData_24.TabIndex = 1
        Me._txtData_24.Text = "Text1"
        '
        '_txtData_25
        '
        Me._txtData_25.AcceptsReturn = True
        Me._txtData_25.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_25.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_25.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_25.Location = New System.Drawing.Point(84, 45)
        Me._txtData_25.MaxLength = 0
        Me._txtData_25.Name = "_txtData_25"
        Me._txtData_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_25.Size = New System.Drawing.Size(73, 20)
        Me._txtData_25.TabIndex = 3
        Me._txtData_25.Text = "Text1"
        '
        '_labData_40
        '
        Me._labData_40.AutoSize = True
        Me._labData_40.BackColor = System.Drawing.Color.Transparent
        Me._labData_40.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_40.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_40.Location = New System.Drawing.Point(34, 48)
        Me._labData_40.Name = "_labData_40"
        Me._labData_40.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_40.Size = New System.Drawing.Size(44, 13)
        Me._labData_40.TabIndex = 2
        Me._labData_40.Text = "Height :"
        Me._labData_40.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_41
        '
        Me._labData_41.AutoSize = True
        Me._labData_41.BackColor = System.Drawing.Color.Transparent
        Me._labData_41.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_41.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_41.Location = New System.Drawing.Point(37, 23)
        Me._labData_41.Name = "_labData_41"
        Me._labData_41.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_41.Size = New System.Drawing.Size(41, 13)
        Me._labData_41.TabIndex = 0
        Me._labData_41.Text = "Offset :"
        Me._labData_41.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_7
        '
        Me._fradata_7.BackColor = System.Drawing.Color.Transparent
        Me._fradata_7.Controls.Add(Me._txtData_23)
        Me._fradata_7.Controls.Add(Me._txtData_22)
        Me._fradata_7.Controls.Add(Me._labData_38)
        Me._fradata_7.Controls.Add(Me._labData_39)
        Me._fradata_7.Location = New System.Drawing.Point(3, 3)
        Me._fradata_7.Name = "_fradata_7"
        Me._fradata_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_7.Size = New System.Drawing.Size(177, 69)
        Me._fradata_7.TabIndex = 0
        Me._fradata_7.TabStop = False
        Me._fradata_7.Text = "Left Existing End Point"
        '
        '_txtData_23
        '
        Me._txtData_23.AcceptsReturn = True
        Me._txtData_23.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_23.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_23.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_23.Location = New System.Drawing.Point(84, 45)
        Me._txtData_23.MaxLength = 0
        Me._txtData_23.Name = "_txtData_23"
        Me._txtData_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_23.Size = New System.Drawing.Size(73, 20)
        Me._txtData_23.TabIndex = 3
        Me._txtData_23.Text = "Text1"
        '
        '_txtData_22
        '
        Me._txtData_22.AcceptsReturn = True
        Me._txtData_22.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_22.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_22.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_22.Location = New System.Drawing.Point(84, 19)
        Me._txtData_22.MaxLength = 0
        Me._txtData_22.Name = "_txtData_22"
        Me._txtData_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_22.Size = New System.Drawing.Size(73, 20)
        Me._txtData_22.TabIndex = 1
        Me._txtData_22.Text = "Text1"
        '
        '_labData_38
        '
        Me._labData_38.AutoSize = True
        Me._labData_38.BackColor = System.Drawing.Color.Transparent
        Me._labData_38.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_38.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_38.Location = New System.Drawing.Point(37, 22)
        Me._labData_38.Name = "_labData_38"
        Me._labData_38.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_38.Size = New System.Drawing.Size(41, 13)
        Me._labData_38.TabIndex = 0
        Me._labData_38.Text = "Offset :"
        Me._labData_38.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_39
        '
        Me._labData_39.AutoSize = True
        Me._labData_39.BackColor = System.Drawing.Color.Transparent
        Me._labData_39.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_39.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_39.Location = New System.Drawing.Point(34, 48)
        Me._labData_39.Name = "_labData_39"
        Me._labData_39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_39.Size = New System.Drawing.Size(44, 13)
        Me._labData_39.TabIndex = 2
        Me._labData_39.Text = "Height :"
        Me._labData_39.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkAddToCulvert
        '
        Me.chkAddToCulvert.AutoSize = True
        Me.chkAddToCulvert.BackColor = System.Drawing.Color.Transparent
        Me.chkAddToCulvert.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAddToCulvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAddToCulvert.Location = New System.Drawing.Point(362, 116)
        Me.chkAddToCulvert.Name = "chkAddToCulvert"
        Me.chkAddToCulvert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAddToCulvert.Size = New System.Drawing.Size(146, 17)
        Me.chkAddToCulvert.TabIndex = 4
        Me.chkAddToCulvert.Text = "Add to an existing Culvert"
        Me.chkAddToCulvert.UseVisualStyleBackColor = False
        '
        '_fradata_0
        '
        Me._fradata_0.BackColor = System.Drawing.Color.Transparent
        Me._fradata_0.Controls.Add(Me.Label5)
        Me._fradata_0.Controls.Add(Me._txtData_4)
        Me._fradata_0.Controls.Add(Me.Label4)
        Me._fradata_0.Controls.Add(Me._txtData_3)
        Me._fradata_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fradata_0.Location = New System.Drawing.Point(197, 10)
        Me._fradata_0.Name = "_fradata_0"
        Me._fradata_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_0.Size = New System.Drawing.Size(159, 71)
        Me._fradata_0.TabIndex = 1
        Me._fradata_0.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(2, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Skew Number"
        '
        '_txtData_4
        '
        Me._txtData_4.AcceptsReturn = True
        Me._txtData_4.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_4.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_4.Location = New System.Drawing.Point(79, 42)
        Me._txtData_4.MaxLength = 0
        Me._txtData_4.Name = "_txtData_4"
        Me._txtData_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_4.Size = New System.Drawing.Size(74, 20)
        Me._txtData_4.TabIndex = 3
        Me._txtData_4.Text = "Text1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Datum Height"
        '
        '_txtData_3
        '
        Me._txtData_3.AcceptsReturn = True
        Me._txtData_3.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_3.Enabled = False
        Me._txtData_3.Location = New System.Drawing.Point(79, 16)
        Me._txtData_3.MaxLength = 0
        Me._txtData_3.Name = "_txtData_3"
        Me._txtData_3.ReadOnly = True
        Me._txtData_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_3.Size = New System.Drawing.Size(74, 20)
        Me._txtData_3.TabIndex = 1
        Me._txtData_3.Text = "Text1"
        '
        '_fradata_5
        '
        Me._fradata_5.BackColor = System.Drawing.Color.Transparent
        Me._fradata_5.Controls.Add(Me.Label1)
        Me._fradata_5.Controls.Add(Me._txtData_20)
        Me._fradata_5.Controls.Add(Me._txtData_18)
        Me._fradata_5.Controls.Add(Me._txtData_19)
        Me._fradata_5.Controls.Add(Me._labData_32)
        Me._fradata_5.Controls.Add(Me._labData_31)
        Me._fradata_5.Location = New System.Drawing.Point(362, 10)
        Me._fradata_5.Name = "_fradata_5"
        Me._fradata_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_5.Size = New System.Drawing.Size(180, 100)
        Me._fradata_5.TabIndex = 3
        Me._fradata_5.TabStop = False
        Me._fradata_5.Text = "Hydraulics"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(87, 71)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "ARI"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_txtData_20
        '
        Me._txtData_20.AcceptsReturn = True
        Me._txtData_20.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_20.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_20.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_20.Location = New System.Drawing.Point(117, 68)
        Me._txtData_20.MaxLength = 0
        Me._txtData_20.Name = "_txtData_20"
        Me._txtData_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_20.Size = New System.Drawing.Size(56, 20)
        Me._txtData_20.TabIndex = 5
        Me._txtData_20.Text = "Text1"
        '
        '_txtData_18
        '
        Me._txtData_18.AcceptsReturn = True
        Me._txtData_18.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_18.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_18.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_18.Location = New System.Drawing.Point(117, 16)
        Me._txtData_18.MaxLength = 0
        Me._txtData_18.Name = "_txtData_18"
        Me._txtData_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_18.Size = New System.Drawing.Size(56, 20)
        Me._txtData_18.TabIndex = 1
        Me._txtData_18.Text = "Text1"
        '
        '_txtData_19
        '
        Me._txtData_19.AcceptsReturn = True
        Me._txtData_19.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_19.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_19.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_19.Location = New System.Drawing.Point(117, 42)
        Me._txtData_19.MaxLength = 0
        Me._txtData_19.Name = "_txtData_19"
        Me._txtData_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_19.Size = New System.Drawing.Size(56, 20)
        Me._txtData_19.TabIndex = 3
        Me._txtData_19.Text = "Text1"
        '
        '_labData_32
        '
        Me._labData_32.AutoSize = True
        Me._labData_32.BackColor = System.Drawing.Color.Transparent
        Me._labData_32.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_32.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_32.Location = New System.Drawing.Point(42, 45)
        Me._labData_32.Name = "_labData_32"
        Me._labData_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_32.Size = New System.Drawing.Size(72, 13)
        Me._labData_32.TabIndex = 2
        Me._labData_32.Text = "Discharge (Q)"
        Me._labData_32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_31
        '
        Me._labData_31.AutoSize = True
        Me._labData_31.BackColor = System.Drawing.Color.Transparent
        Me._labData_31.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_31.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_31.Location = New System.Drawing.Point(10, 19)
        Me._labData_31.Name = "_labData_31"
        Me._labData_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_31.Size = New System.Drawing.Size(104, 13)
        Me._labData_31.TabIndex = 0
        Me._labData_31.Text = "Catchment Area (ha)"
        Me._labData_31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_22
        '
        Me._fradata_22.BackColor = System.Drawing.Color.Transparent
        Me._fradata_22.Controls.Add(Me._fradata_33)
        Me._fradata_22.Controls.Add(Me.chkCSPIPRightEnd)
        Me._fradata_22.Controls.Add(Me.chkCSPIPLeftEnd)
        Me._fradata_22.Controls.Add(Me.chkLeftEndPointFixed)
        Me._fradata_22.Controls.Add(Me._fradata_24)
        Me._fradata_22.Controls.Add(Me.chkRightEndPointFixed)
        Me._fradata_22.Controls.Add(Me._fradata_23)
        Me._fradata_22.Location = New System.Drawing.Point(10, 96)
        Me._fradata_22.Name = "_fradata_22"
        Me._fradata_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_22.Size = New System.Drawing.Size(346, 236)
        Me._fradata_22.TabIndex = 2
        Me._fradata_22.TabStop = False
        Me._fradata_22.Text = "Culvert End Points"
        '
        '_fradata_33
        '
        Me._fradata_33.BackColor = System.Drawing.Color.Transparent
        Me._fradata_33.Controls.Add(Me.chkUseLengthAndSlope)
        Me._fradata_33.Controls.Add(Me._txtData_36)
        Me._fradata_33.Controls.Add(Me._txtData_37)
        Me._fradata_33.Controls.Add(Me._labData_54)
        Me._fradata_33.Controls.Add(Me._labData_52)
        Me._fradata_33.Controls.Add(Me._labData_53)
        Me._fradata_33.ForeColor = System.Drawing.SystemColors.ControlText
        Me._fradata_33.Location = New System.Drawing.Point(16, 161)
        Me._fradata_33.Name = "_fradata_33"
        Me._fradata_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_33.Size = New System.Drawing.Size(314, 68)
        Me._fradata_33.TabIndex = 6
        Me._fradata_33.TabStop = False
        '
        'chkUseLengthAndSlope
        '
        Me.chkUseLengthAndSlope.AutoSize = True
        Me.chkUseLengthAndSlope.BackColor = System.Drawing.Color.Transparent
        Me.chkUseLengthAndSlope.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUseLengthAndSlope.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseLengthAndSlope.Location = New System.Drawing.Point(13, 13)
        Me.chkUseLengthAndSlope.Name = "chkUseLengthAndSlope"
        Me.chkUseLengthAndSlope.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUseLengthAndSlope.Size = New System.Drawing.Size(45, 17)
        Me.chkUseLengthAndSlope.TabIndex = 0
        Me.chkUseLengthAndSlope.Text = "Use"
        Me.chkUseLengthAndSlope.UseVisualStyleBackColor = False
        '
        '_txtData_36
        '
        Me._txtData_36.AcceptsReturn = True
        Me._txtData_36.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_36.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_36.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_36.Location = New System.Drawing.Point(84, 35)
        Me._txtData_36.MaxLength = 0
        Me._txtData_36.Name = "_txtData_36"
        Me._txtData_36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_36.Size = New System.Drawing.Size(73, 20)
        Me._txtData_36.TabIndex = 2
        Me._txtData_36.Text = "Text1"
        '
        '_txtData_37
        '
        Me._txtData_37.AcceptsReturn = True
        Me._txtData_37.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_37.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_37.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_37.Location = New System.Drawing.Point(209, 35)
        Me._txtData_37.MaxLength = 0
        Me._txtData_37.Name = "_txtData_37"
        Me._txtData_37.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_37.Size = New System.Drawing.Size(73, 20)
        Me._txtData_37.TabIndex = 4
        Me._txtData_37.Text = "Text1"
        '
        '_labData_54
        '
        Me._labData_54.BackColor = System.Drawing.Color.Transparent
        Me._labData_54.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_54.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_54.Location = New System.Drawing.Point(284, 38)
        Me._labData_54.Name = "_labData_54"
        Me._labData_54.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_54.Size = New System.Drawing.Size(14, 17)
        Me._labData_54.TabIndex = 5
        Me._labData_54.Text = "%"
        Me._labData_54.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_52
        '
        Me._labData_52.AutoSize = True
        Me._labData_52.BackColor = System.Drawing.Color.Transparent
        Me._labData_52.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_52.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_52.Location = New System.Drawing.Point(41, 38)
        Me._labData_52.Name = "_labData_52"
        Me._labData_52.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_52.Size = New System.Drawing.Size(40, 13)
        Me._labData_52.TabIndex = 1
        Me._labData_52.Text = "Length"
        Me._labData_52.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_53
        '
        Me._labData_53.AutoSize = True
        Me._labData_53.BackColor = System.Drawing.Color.Transparent
        Me._labData_53.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_53.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_53.Location = New System.Drawing.Point(172, 38)
        Me._labData_53.Name = "_labData_53"
        Me._labData_53.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_53.Size = New System.Drawing.Size(34, 13)
        Me._labData_53.TabIndex = 3
        Me._labData_53.Text = "Slope"
        Me._labData_53.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkCSPIPRightEnd
        '
        Me.chkCSPIPRightEnd.AutoSize = True
        Me.chkCSPIPRightEnd.BackColor = System.Drawing.Color.Transparent
        Me.chkCSPIPRightEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCSPIPRightEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCSPIPRightEnd.Location = New System.Drawing.Point(187, 48)
        Me.chkCSPIPRightEnd.Name = "chkCSPIPRightEnd"
        Me.chkCSPIPRightEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCSPIPRightEnd.Size = New System.Drawing.Size(117, 17)
        Me.chkCSPIPRightEnd.TabIndex = 3
        Me.chkCSPIPRightEnd.Text = "Right End Bevelled"
        Me.chkCSPIPRightEnd.UseVisualStyleBackColor = False
        '
        'chkCSPIPLeftEnd
        '
        Me.chkCSPIPLeftEnd.AutoSize = True
        Me.chkCSPIPLeftEnd.BackColor = System.Drawing.Color.Transparent
        Me.chkCSPIPLeftEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCSPIPLeftEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCSPIPLeftEnd.Location = New System.Drawing.Point(27, 48)
        Me.chkCSPIPLeftEnd.Name = "chkCSPIPLeftEnd"
        Me.chkCSPIPLeftEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCSPIPLeftEnd.Size = New System.Drawing.Size(110, 17)
        Me.chkCSPIPLeftEnd.TabIndex = 1
        Me.chkCSPIPLeftEnd.Text = "Left End Bevelled"
        Me.chkCSPIPLeftEnd.UseVisualStyleBackColor = False
        '
        'chkLeftEndPointFixed
        '
        Me.chkLeftEndPointFixed.AutoSize = True
        Me.chkLeftEndPointFixed.BackColor = System.Drawing.Color.Transparent
        Me.chkLeftEndPointFixed.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLeftEndPointFixed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLeftEndPointFixed.Location = New System.Drawing.Point(27, 25)
        Me.chkLeftEndPointFixed.Name = "chkLeftEndPointFixed"
        Me.chkLeftEndPointFixed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLeftEndPointFixed.Size = New System.Drawing.Size(94, 17)
        Me.chkLeftEndPointFixed.TabIndex = 0
        Me.chkLeftEndPointFixed.Text = "Left End Fixed"
        Me.chkLeftEndPointFixed.UseVisualStyleBackColor = False
        '
        '_fradata_24
        '
        Me._fradata_24.BackColor = System.Drawing.Color.Transparent
        Me._fradata_24.Controls.Add(Me._txtData_6)
        Me._fradata_24.Controls.Add(Me._txtData_5)
        Me._fradata_24.Controls.Add(Me._labData_11)
        Me._fradata_24.Controls.Add(Me._labData_10)
        Me._fradata_24.Location = New System.Drawing.Point(16, 82)
        Me._fradata_24.Name = "_fradata_24"
        Me._fradata_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_24.Size = New System.Drawing.Size(153, 73)
        Me._fradata_24.TabIndex = 4
        Me._fradata_24.TabStop = False
        Me._fradata_24.Text = "Left End Point"
        '
        '_txtData_6
        '
        Me._txtData_6.AcceptsReturn = True
        Me._txtData_6.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_6.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_6.Location = New System.Drawing.Point(58, 47)
        Me._txtData_6.MaxLength = 0
        Me._txtData_6.Name = "_txtData_6"
        Me._txtData_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_6.Size = New System.Drawing.Size(73, 20)
        Me._txtData_6.TabIndex = 3
        Me._txtData_6.Text = "Text1"
        '
        '_txtData_5
        '
        Me._txtData_5.AcceptsReturn = True
        Me._txtData_5.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_5.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_5.Location = New System.Drawing.Point(58, 21)
        Me._txtData_5.MaxLength = 0
        Me._txtData_5.Name = "_txtData_5"
        Me._txtData_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_5.Size = New System.Drawing.Size(73, 20)
        Me._txtData_5.TabIndex = 1
        Me._txtData_5.Text = "Text1"
        '
        '_labData_11
        '
        Me._labData_11.AutoSize = True
        Me._labData_11.BackColor = System.Drawing.Color.Transparent
        Me._labData_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_11.Location = New System.Drawing.Point(11, 51)
        Me._labData_11.Name = "_labData_11"
        Me._labData_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_11.Size = New System.Drawing.Size(44, 13)
        Me._labData_11.TabIndex = 2
        Me._labData_11.Text = "Height :"
        Me._labData_11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_10
        '
        Me._labData_10.AutoSize = True
        Me._labData_10.BackColor = System.Drawing.Color.Transparent
        Me._labData_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_10.Location = New System.Drawing.Point(14, 24)
        Me._labData_10.Name = "_labData_10"
        Me._labData_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_10.Size = New System.Drawing.Size(41, 13)
        Me._labData_10.TabIndex = 0
        Me._labData_10.Text = "Offset :"
        Me._labData_10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkRightEndPointFixed
        '
        Me.chkRightEndPointFixed.AutoSize = True
        Me.chkRightEndPointFixed.BackColor = System.Drawing.Color.Transparent
        Me.chkRightEndPointFixed.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRightEndPointFixed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightEndPointFixed.Location = New System.Drawing.Point(187, 25)
        Me.chkRightEndPointFixed.Name = "chkRightEndPointFixed"
        Me.chkRightEndPointFixed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRightEndPointFixed.Size = New System.Drawing.Size(101, 17)
        Me.chkRightEndPointFixed.TabIndex = 2
        Me.chkRightEndPointFixed.Text = "Right End Fixed"
        Me.chkRightEndPointFixed.UseVisualStyleBackColor = False
        '
        '_fradata_23
        '
        Me._fradata_23.BackColor = System.Drawing.Color.Transparent
        Me._fradata_23.Controls.Add(Me._txtData_8)
        Me._fradata_23.Controls.Add(Me._txtData_7)
        Me._fradata_23.Controls.Add(Me._labData_12)
        Me._fradata_23.Controls.Add(Me._labData_13)
        Me._fradata_23.Location = New System.Drawing.Point(177, 82)
        Me._fradata_23.Name = "_fradata_23"
        Me._fradata_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_23.Size = New System.Drawing.Size(153, 73)
        Me._fradata_23.TabIndex = 5
        Me._fradata_23.TabStop = False
        Me._fradata_23.Text = "Right End Point"
        '
        '_txtData_8
        '
        Me._txtData_8.AcceptsReturn = True
        Me._txtData_8.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_8.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_8.Location = New System.Drawing.Point(59, 47)
        Me._txtData_8.MaxLength = 0
        Me._txtData_8.Name = "_txtData_8"
        Me._txtData_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_8.Size = New System.Drawing.Size(73, 20)
        Me._txtData_8.TabIndex = 3
        Me._txtData_8.Text = "Text1"
        '
        '_txtData_7
        '
        Me._txtData_7.AcceptsReturn = True
        Me._txtData_7.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_7.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_7.Location = New System.Drawing.Point(59, 21)
        Me._txtData_7.MaxLength = 0
        Me._txtData_7.Name = "_txtData_7"
        Me._txtData_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_7.Size = New System.Drawing.Size(73, 20)
        Me._txtData_7.TabIndex = 1
        Me._txtData_7.Text = "Text1"
        '
        '_labData_12
        '
        Me._labData_12.AutoSize = True
        Me._labData_12.BackColor = System.Drawing.Color.Transparent
        Me._labData_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_12.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_12.Location = New System.Drawing.Point(15, 24)
        Me._labData_12.Name = "_labData_12"
        Me._labData_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_12.Size = New System.Drawing.Size(41, 13)
        Me._labData_12.TabIndex = 0
        Me._labData_12.Text = "Offset :"
        Me._labData_12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_13
        '
        Me._labData_13.AutoSize = True
        Me._labData_13.BackColor = System.Drawing.Color.Transparent
        Me._labData_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_13.Location = New System.Drawing.Point(12, 50)
        Me._labData_13.Name = "_labData_13"
        Me._labData_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_13.Size = New System.Drawing.Size(44, 13)
        Me._labData_13.TabIndex = 2
        Me._labData_13.Text = "Height :"
        Me._labData_13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_25
        '
        Me._fradata_25.BackColor = System.Drawing.Color.Transparent
        Me._fradata_25.Controls.Add(Me.cboMasterAlign)
        Me._fradata_25.Controls.Add(Me.cboChainage)
        Me._fradata_25.Controls.Add(Me._labData_20)
        Me._fradata_25.Controls.Add(Me._labData_0)
        Me._fradata_25.Location = New System.Drawing.Point(10, 10)
        Me._fradata_25.Name = "_fradata_25"
        Me._fradata_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_25.Size = New System.Drawing.Size(181, 71)
        Me._fradata_25.TabIndex = 0
        Me._fradata_25.TabStop = False
        '
        'cboMasterAlign
        '
        Me.cboMasterAlign.BackColor = System.Drawing.SystemColors.Window
        Me.cboMasterAlign.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboMasterAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMasterAlign.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboMasterAlign.Location = New System.Drawing.Point(97, 15)
        Me.cboMasterAlign.Name = "cboMasterAlign"
        Me.cboMasterAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboMasterAlign.Size = New System.Drawing.Size(80, 21)
        Me.cboMasterAlign.TabIndex = 1
        '
        'cboChainage
        '
        Me.cboChainage.BackColor = System.Drawing.SystemColors.Window
        Me.cboChainage.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboChainage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboChainage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboChainage.Location = New System.Drawing.Point(97, 42)
        Me.cboChainage.Name = "cboChainage"
        Me.cboChainage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboChainage.Size = New System.Drawing.Size(80, 21)
        Me.cboChainage.TabIndex = 3
        '
        '_labData_20
        '
        Me._labData_20.AutoSize = True
        Me._labData_20.BackColor = System.Drawing.Color.Transparent
        Me._labData_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_20.Location = New System.Drawing.Point(6, 18)
        Me._labData_20.Name = "_labData_20"
        Me._labData_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_20.Size = New System.Drawing.Size(88, 13)
        Me._labData_20.TabIndex = 0
        Me._labData_20.Text = "Master Alignment"
        '
        '_labData_0
        '
        Me._labData_0.AutoSize = True
        Me._labData_0.BackColor = System.Drawing.Color.Transparent
        Me._labData_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_0.Location = New System.Drawing.Point(42, 45)
        Me._labData_0.Name = "_labData_0"
        Me._labData_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_0.Size = New System.Drawing.Size(52, 13)
        Me._labData_0.TabIndex = 2
        Me._labData_0.Text = "Chainage"
        '
        '_labData_2
        '
        Me._labData_2.Dock = System.Windows.Forms.DockStyle.Top
        Me._labData_2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._labData_2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me._labData_2.Location = New System.Drawing.Point(3, 3)
        Me._labData_2.Name = "_labData_2"
        Me._labData_2.Size = New System.Drawing.Size(553, 38)
        Me._labData_2.TabIndex = 0
        Me._labData_2.Text = "Culvert 1 of 1"
        Me._labData_2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tpWingwall
        '
        Me.tpWingwall.Controls.Add(Me.Panel3)
        Me.tpWingwall.Controls.Add(Me._labData_3)
        Me.tpWingwall.Location = New System.Drawing.Point(4, 24)
        Me.tpWingwall.Name = "tpWingwall"
        Me.tpWingwall.Padding = New System.Windows.Forms.Padding(3)
        Me.tpWingwall.Size = New System.Drawing.Size(559, 431)
        Me.tpWingwall.TabIndex = 2
        Me.tpWingwall.Text = "Wingwall "
        Me.tpWingwall.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me._fradata_30)
        Me.Panel3.Controls.Add(Me._fradata_27)
        Me.Panel3.Controls.Add(Me._fradata_9)
        Me.Panel3.Controls.Add(Me._fradata_12)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 41)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(553, 375)
        Me.Panel3.TabIndex = 1
        '
        '_fradata_30
        '
        Me._fradata_30.BackColor = System.Drawing.Color.Transparent
        Me._fradata_30.Controls.Add(Me.chkRightWingwall_Use)
        Me._fradata_30.Controls.Add(Me._fradata_32)
        Me._fradata_30.Controls.Add(Me._fradata_31)
        Me._fradata_30.Location = New System.Drawing.Point(315, 237)
        Me._fradata_30.Name = "_fradata_30"
        Me._fradata_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_30.Size = New System.Drawing.Size(233, 127)
        Me._fradata_30.TabIndex = 3
        Me._fradata_30.TabStop = False
        Me._fradata_30.Text = " Right Wingwall "
        '
        'chkRightWingwall_Use
        '
        Me.chkRightWingwall_Use.AutoSize = True
        Me.chkRightWingwall_Use.BackColor = System.Drawing.Color.Transparent
        Me.chkRightWingwall_Use.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRightWingwall_Use.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightWingwall_Use.Location = New System.Drawing.Point(79, 20)
        Me.chkRightWingwall_Use.Name = "chkRightWingwall_Use"
        Me.chkRightWingwall_Use.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRightWingwall_Use.Size = New System.Drawing.Size(57, 17)
        Me.chkRightWingwall_Use.TabIndex = 0
        Me.chkRightWingwall_Use.Text = "Modify"
        Me.chkRightWingwall_Use.UseVisualStyleBackColor = False
        '
        '_fradata_32
        '
        Me._fradata_32.BackColor = System.Drawing.Color.Transparent
        Me._fradata_32.Controls.Add(Me._txtData_33)
        Me._fradata_32.Controls.Add(Me._txtData_32)
        Me._fradata_32.Controls.Add(Me._labData_49)
        Me._fradata_32.Controls.Add(Me._labData_48)
        Me._fradata_32.Location = New System.Drawing.Point(10, 43)
        Me._fradata_32.Name = "_fradata_32"
        Me._fradata_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_32.Size = New System.Drawing.Size(110, 76)
        Me._fradata_32.TabIndex = 1
        Me._fradata_32.TabStop = False
        Me._fradata_32.Text = "Wing 1"
        '
        '_txtData_33
        '
        Me._txtData_33.AcceptsReturn = True
        Me._txtData_33.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_33.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_33.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_33.Location = New System.Drawing.Point(58, 50)
        Me._txtData_33.MaxLength = 0
        Me._txtData_33.Name = "_txtData_33"
        Me._txtData_33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_33.Size = New System.Drawing.Size(41, 20)
        Me._txtData_33.TabIndex = 3
        Me._txtData_33.Text = "Text1"
        '
        '_txtData_32
        '
        Me._txtData_32.AcceptsReturn = True
        Me._txtData_32.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_32.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_32.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_32.Location = New System.Drawing.Point(58, 24)
        Me._txtData_32.MaxLength = 0
        Me._txtData_32.Name = "_txtData_32"
        Me._txtData_32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_32.Size = New System.Drawing.Size(41, 20)
        Me._txtData_32.TabIndex = 1
        Me._txtData_32.Text = "Text1"
        '
        '_labData_49
        '
        Me._labData_49.AutoSize = True
        Me._labData_49.BackColor = System.Drawing.Color.Transparent
        Me._labData_49.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_49.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_49.Location = New System.Drawing.Point(15, 52)
        Me._labData_49.Name = "_labData_49"
        Me._labData_49.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_49.Size = New System.Drawing.Size(40, 13)
        Me._labData_49.TabIndex = 2
        Me._labData_49.Text = "Length"
        Me._labData_49.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_48
        '
        Me._labData_48.AutoSize = True
        Me._labData_48.BackColor = System.Drawing.Color.Transparent
        Me._labData_48.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_48.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_48.Location = New System.Drawing.Point(21, 27)
        Me._labData_48.Name = "_labData_48"
        Me._labData_48.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_48.Size = New System.Drawing.Size(34, 13)
        Me._labData_48.TabIndex = 0
        Me._labData_48.Text = "Angle"
        Me._labData_48.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_31
        '
        Me._fradata_31.BackColor = System.Drawing.Color.Transparent
        Me._fradata_31.Controls.Add(Me._txtData_31)
        Me._fradata_31.Controls.Add(Me._txtData_30)
        Me._fradata_31.Controls.Add(Me._labData_47)
        Me._fradata_31.Controls.Add(Me._labData_46)
        Me._fradata_31.Location = New System.Drawing.Point(126, 42)
        Me._fradata_31.Name = "_fradata_31"
        Me._fradata_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_31.Size = New System.Drawing.Size(101, 77)
        Me._fradata_31.TabIndex = 2
        Me._fradata_31.TabStop = False
        Me._fradata_31.Text = "Wing 2"
        '
        '_txtData_31
        '
        Me._txtData_31.AcceptsReturn = True
        Me._txtData_31.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_31.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_31.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_31.Location = New System.Drawing.Point(52, 25)
        Me._txtData_31.MaxLength = 0
        Me._txtData_31.Name = "_txtData_31"
        Me._txtData_31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_31.Size = New System.Drawing.Size(41, 20)
        Me._txtData_31.TabIndex = 1
        Me._txtData_31.Text = "Text1"
        '
        '_txtData_30
        '
        Me._txtData_30.AcceptsReturn = True
        Me._txtData_30.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_30.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_30.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_30.Location = New System.Drawing.Point(52, 51)
        Me._txtData_30.MaxLength = 0
        Me._txtData_30.Name = "_txtData_30"
        Me._txtData_30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_30.Size = New System.Drawing.Size(41, 20)
        Me._txtData_30.TabIndex = 3
        Me._txtData_30.Text = "Text1"
        '
        '_labData_47
        '
        Me._labData_47.AutoSize = True
        Me._labData_47.BackColor = System.Drawing.Color.Transparent
        Me._labData_47.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_47.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_47.Location = New System.Drawing.Point(15, 28)
        Me._labData_47.Name = "_labData_47"
        Me._labData_47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_47.Size = New System.Drawing.Size(34, 13)
        Me._labData_47.TabIndex = 0
        Me._labData_47.Text = "Angle"
        Me._labData_47.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_46
        '
        Me._labData_46.AutoSize = True
        Me._labData_46.BackColor = System.Drawing.Color.Transparent
        Me._labData_46.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_46.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_46.Location = New System.Drawing.Point(9, 54)
        Me._labData_46.Name = "_labData_46"
        Me._labData_46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_46.Size = New System.Drawing.Size(40, 13)
        Me._labData_46.TabIndex = 2
        Me._labData_46.Text = "Length"
        Me._labData_46.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_27
        '
        Me._fradata_27.BackColor = System.Drawing.Color.Transparent
        Me._fradata_27.Controls.Add(Me.chkLeftWingwall_Use)
        Me._fradata_27.Controls.Add(Me._fradata_29)
        Me._fradata_27.Controls.Add(Me._fradata_28)
        Me._fradata_27.Location = New System.Drawing.Point(315, 97)
        Me._fradata_27.Name = "_fradata_27"
        Me._fradata_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_27.Size = New System.Drawing.Size(233, 124)
        Me._fradata_27.TabIndex = 2
        Me._fradata_27.TabStop = False
        Me._fradata_27.Text = " Left Wingwall "
        '
        'chkLeftWingwall_Use
        '
        Me.chkLeftWingwall_Use.AutoSize = True
        Me.chkLeftWingwall_Use.BackColor = System.Drawing.Color.Transparent
        Me.chkLeftWingwall_Use.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLeftWingwall_Use.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLeftWingwall_Use.Location = New System.Drawing.Point(79, 19)
        Me.chkLeftWingwall_Use.Name = "chkLeftWingwall_Use"
        Me.chkLeftWingwall_Use.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLeftWingwall_Use.Size = New System.Drawing.Size(57, 17)
        Me.chkLeftWingwall_Use.TabIndex = 0
        Me.chkLeftWingwall_Use.Text = "Modify"
        Me.chkLeftWingwall_Use.UseVisualStyleBackColor = False
        '
        '_fradata_29
        '
        Me._fradata_29.BackColor = System.Drawing.Color.Transparent
        Me._fradata_29.Controls.Add(Me._txtData_29)
        Me._fradata_29.Controls.Add(Me._txtData_28)
        Me._fradata_29.Controls.Add(Me._labData_45)
        Me._fradata_29.Controls.Add(Me._labData_44)
        Me._fradata_29.Location = New System.Drawing.Point(126, 41)
        Me._fradata_29.Name = "_fradata_29"
        Me._fradata_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_29.Size = New System.Drawing.Size(101, 76)
        Me._fradata_29.TabIndex = 2
        Me._fradata_29.TabStop = False
        Me._fradata_29.Text = "Wing 2"
        '
        '_txtData_29
        '
        Me._txtData_29.AcceptsReturn = True
        Me._txtData_29.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_29.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_29.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_29.Location = New System.Drawing.Point(49, 47)
        Me._txtData_29.MaxLength = 0
        Me._txtData_29.Name = "_txtData_29"
        Me._txtData_29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_29.Size = New System.Drawing.Size(41, 20)
        Me._txtData_29.TabIndex = 3
        Me._txtData_29.Text = "Text1"
        '
        '_txtData_28
        '
        Me._txtData_28.AcceptsReturn = True
        Me._txtData_28.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_28.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_28.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_28.Location = New System.Drawing.Point(49, 21)
        Me._txtData_28.MaxLength = 0
        Me._txtData_28.Name = "_txtData_28"
        Me._txtData_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_28.Size = New System.Drawing.Size(41, 20)
        Me._txtData_28.TabIndex = 1
        Me._txtData_28.Text = "Text1"
        '
        '_labData_45
        '
        Me._labData_45.AutoSize = True
        Me._labData_45.BackColor = System.Drawing.Color.Transparent
        Me._labData_45.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_45.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_45.Location = New System.Drawing.Point(6, 50)
        Me._labData_45.Name = "_labData_45"
        Me._labData_45.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_45.Size = New System.Drawing.Size(40, 13)
        Me._labData_45.TabIndex = 2
        Me._labData_45.Text = "Length"
        Me._labData_45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_44
        '
        Me._labData_44.AutoSize = True
        Me._labData_44.BackColor = System.Drawing.Color.Transparent
        Me._labData_44.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_44.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_44.Location = New System.Drawing.Point(12, 24)
        Me._labData_44.Name = "_labData_44"
        Me._labData_44.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_44.Size = New System.Drawing.Size(34, 13)
        Me._labData_44.TabIndex = 0
        Me._labData_44.Text = "Angle"
        Me._labData_44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_28
        '
        Me._fradata_28.BackColor = System.Drawing.Color.Transparent
        Me._fradata_28.Controls.Add(Me._txtData_27)
        Me._fradata_28.Controls.Add(Me._txtData_26)
        Me._fradata_28.Controls.Add(Me._labData_43)
        Me._fradata_28.Controls.Add(Me._labData_42)
        Me._fradata_28.Location = New System.Drawing.Point(10, 41)
        Me._fradata_28.Name = "_fradata_28"
        Me._fradata_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_28.Size = New System.Drawing.Size(110, 75)
        Me._fradata_28.TabIndex = 1
        Me._fradata_28.TabStop = False
        Me._fradata_28.Text = "Wing 1"
        '
        '_txtData_27
        '
        Me._txtData_27.AcceptsReturn = True
        Me._txtData_27.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_27.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_27.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_27.Location = New System.Drawing.Point(55, 22)
        Me._txtData_27.MaxLength = 0
        Me._txtData_27.Name = "_txtData_27"
        Me._txtData_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_27.Size = New System.Drawing.Size(41, 20)
        Me._txtData_27.TabIndex = 1
        Me._txtData_27.Text = "Text1"
        '
        '_txtData_26
        '
        Me._txtData_26.AcceptsReturn = True
        Me._txtData_26.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_26.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_26.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_26.Location = New System.Drawing.Point(55, 48)
        Me._txtData_26.MaxLength = 0
        Me._txtData_26.Name = "_txtData_26"
        Me._txtData_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_26.Size = New System.Drawing.Size(41, 20)
        Me._txtData_26.TabIndex = 3
        Me._txtData_26.Text = "Text1"
        '
        '_labData_43
        '
        Me._labData_43.AutoSize = True
        Me._labData_43.BackColor = System.Drawing.Color.Transparent
        Me._labData_43.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_43.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_43.Location = New System.Drawing.Point(18, 25)
        Me._labData_43.Name = "_labData_43"
        Me._labData_43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_43.Size = New System.Drawing.Size(34, 13)
        Me._labData_43.TabIndex = 0
        Me._labData_43.Text = "Angle"
        Me._labData_43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_42
        '
        Me._labData_42.AutoSize = True
        Me._labData_42.BackColor = System.Drawing.Color.Transparent
        Me._labData_42.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_42.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_42.Location = New System.Drawing.Point(12, 51)
        Me._labData_42.Name = "_labData_42"
        Me._labData_42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_42.Size = New System.Drawing.Size(40, 13)
        Me._labData_42.TabIndex = 2
        Me._labData_42.Text = "Length"
        Me._labData_42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_9
        '
        Me._fradata_9.BackColor = System.Drawing.Color.Transparent
        Me._fradata_9.Controls.Add(Me.chkConstructionJoints)
        Me._fradata_9.Controls.Add(Me._optWingwallType_0)
        Me._fradata_9.Controls.Add(Me._optWingwallType_4)
        Me._fradata_9.Controls.Add(Me._optWingwallType_3)
        Me._fradata_9.Controls.Add(Me._optWingwallType_2)
        Me._fradata_9.Controls.Add(Me._optWingwallType_1)
        Me._fradata_9.Location = New System.Drawing.Point(10, 10)
        Me._fradata_9.Name = "_fradata_9"
        Me._fradata_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_9.Size = New System.Drawing.Size(299, 165)
        Me._fradata_9.TabIndex = 0
        Me._fradata_9.TabStop = False
        Me._fradata_9.Text = " Wingwall Type "
        '
        'chkConstructionJoints
        '
        Me.chkConstructionJoints.AutoSize = True
        Me.chkConstructionJoints.BackColor = System.Drawing.Color.Transparent
        Me.chkConstructionJoints.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkConstructionJoints.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConstructionJoints.Location = New System.Drawing.Point(38, 142)
        Me.chkConstructionJoints.Name = "chkConstructionJoints"
        Me.chkConstructionJoints.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkConstructionJoints.Size = New System.Drawing.Size(244, 17)
        Me.chkConstructionJoints.TabIndex = 5
        Me.chkConstructionJoints.Text = "Select if walls cast without construction joints?"
        Me.chkConstructionJoints.UseVisualStyleBackColor = False
        '
        '_optWingwallType_0
        '
        Me._optWingwallType_0.AutoSize = True
        Me._optWingwallType_0.BackColor = System.Drawing.Color.Transparent
        Me._optWingwallType_0.Checked = True
        Me._optWingwallType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWingwallType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWingwallType_0.Location = New System.Drawing.Point(13, 27)
        Me._optWingwallType_0.Name = "_optWingwallType_0"
        Me._optWingwallType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWingwallType_0.Size = New System.Drawing.Size(51, 17)
        Me._optWingwallType_0.TabIndex = 0
        Me._optWingwallType_0.TabStop = True
        Me._optWingwallType_0.Text = "None"
        Me._optWingwallType_0.UseVisualStyleBackColor = False
        '
        '_optWingwallType_4
        '
        Me._optWingwallType_4.AutoSize = True
        Me._optWingwallType_4.BackColor = System.Drawing.Color.Transparent
        Me._optWingwallType_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWingwallType_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWingwallType_4.Location = New System.Drawing.Point(13, 119)
        Me._optWingwallType_4.Name = "_optWingwallType_4"
        Me._optWingwallType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWingwallType_4.Size = New System.Drawing.Size(92, 17)
        Me._optWingwallType_4.TabIndex = 4
        Me._optWingwallType_4.TabStop = True
        Me._optWingwallType_4.Text = "4 - Reinforced"
        Me._optWingwallType_4.UseVisualStyleBackColor = False
        '
        '_optWingwallType_3
        '
        Me._optWingwallType_3.AutoSize = True
        Me._optWingwallType_3.BackColor = System.Drawing.Color.Transparent
        Me._optWingwallType_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWingwallType_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWingwallType_3.Location = New System.Drawing.Point(13, 96)
        Me._optWingwallType_3.Name = "_optWingwallType_3"
        Me._optWingwallType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWingwallType_3.Size = New System.Drawing.Size(97, 17)
        Me._optWingwallType_3.TabIndex = 3
        Me._optWingwallType_3.TabStop = True
        Me._optWingwallType_3.Text = "3 - With footing"
        Me._optWingwallType_3.UseVisualStyleBackColor = False
        '
        '_optWingwallType_2
        '
        Me._optWingwallType_2.AutoSize = True
        Me._optWingwallType_2.BackColor = System.Drawing.Color.Transparent
        Me._optWingwallType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWingwallType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWingwallType_2.Location = New System.Drawing.Point(13, 73)
        Me._optWingwallType_2.Name = "_optWingwallType_2"
        Me._optWingwallType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWingwallType_2.Size = New System.Drawing.Size(116, 17)
        Me._optWingwallType_2.TabIndex = 2
        Me._optWingwallType_2.TabStop = True
        Me._optWingwallType_2.Text = "2 - With cut-off wall"
        Me._optWingwallType_2.UseVisualStyleBackColor = False
        '
        '_optWingwallType_1
        '
        Me._optWingwallType_1.AutoSize = True
        Me._optWingwallType_1.BackColor = System.Drawing.Color.Transparent
        Me._optWingwallType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWingwallType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWingwallType_1.Location = New System.Drawing.Point(13, 50)
        Me._optWingwallType_1.Name = "_optWingwallType_1"
        Me._optWingwallType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWingwallType_1.Size = New System.Drawing.Size(131, 17)
        Me._optWingwallType_1.TabIndex = 1
        Me._optWingwallType_1.TabStop = True
        Me._optWingwallType_1.Text = "1 - Normal foundations"
        Me._optWingwallType_1.UseVisualStyleBackColor = False
        '
        '_fradata_12
        '
        Me._fradata_12.BackColor = System.Drawing.Color.Transparent
        Me._fradata_12.Controls.Add(Me._txtData_16)
        Me._fradata_12.Controls.Add(Me._txtData_9)
        Me._fradata_12.Controls.Add(Me._labData_27)
        Me._fradata_12.Controls.Add(Me._labData_14)
        Me._fradata_12.Location = New System.Drawing.Point(315, 10)
        Me._fradata_12.Name = "_fradata_12"
        Me._fradata_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_12.Size = New System.Drawing.Size(233, 78)
        Me._fradata_12.TabIndex = 1
        Me._fradata_12.TabStop = False
        Me._fradata_12.Text = " Batter Slope "
        '
        '_txtData_16
        '
        Me._txtData_16.AcceptsReturn = True
        Me._txtData_16.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_16.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_16.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_16.Location = New System.Drawing.Point(94, 51)
        Me._txtData_16.MaxLength = 0
        Me._txtData_16.Name = "_txtData_16"
        Me._txtData_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_16.Size = New System.Drawing.Size(105, 20)
        Me._txtData_16.TabIndex = 3
        Me._txtData_16.Text = "Text1"
        '
        '_txtData_9
        '
        Me._txtData_9.AcceptsReturn = True
        Me._txtData_9.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_9.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_9.Location = New System.Drawing.Point(94, 25)
        Me._txtData_9.MaxLength = 0
        Me._txtData_9.Name = "_txtData_9"
        Me._txtData_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_9.Size = New System.Drawing.Size(105, 20)
        Me._txtData_9.TabIndex = 1
        Me._txtData_9.Text = "Text1"
        '
        '_labData_27
        '
        Me._labData_27.AutoSize = True
        Me._labData_27.BackColor = System.Drawing.Color.Transparent
        Me._labData_27.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_27.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_27.Location = New System.Drawing.Point(29, 54)
        Me._labData_27.Name = "_labData_27"
        Me._labData_27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_27.Size = New System.Drawing.Size(62, 13)
        Me._labData_27.TabIndex = 2
        Me._labData_27.Text = "Right  1 on "
        Me._labData_27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_14
        '
        Me._labData_14.AutoSize = True
        Me._labData_14.BackColor = System.Drawing.Color.Transparent
        Me._labData_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_14.Location = New System.Drawing.Point(36, 28)
        Me._labData_14.Name = "_labData_14"
        Me._labData_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_14.Size = New System.Drawing.Size(55, 13)
        Me._labData_14.TabIndex = 0
        Me._labData_14.Text = "Left  1 on "
        Me._labData_14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_3
        '
        Me._labData_3.Dock = System.Windows.Forms.DockStyle.Top
        Me._labData_3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me._labData_3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me._labData_3.Location = New System.Drawing.Point(3, 3)
        Me._labData_3.Name = "_labData_3"
        Me._labData_3.Size = New System.Drawing.Size(553, 38)
        Me._labData_3.TabIndex = 0
        Me._labData_3.Text = "Culvert 1 of 1"
        Me._labData_3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tpApron
        '
        Me.tpApron.BackColor = System.Drawing.Color.Transparent
        Me.tpApron.Controls.Add(Me.Panel4)
        Me.tpApron.Controls.Add(Me._labData_4)
        Me.tpApron.Location = New System.Drawing.Point(4, 24)
        Me.tpApron.Name = "tpApron"
        Me.tpApron.Padding = New System.Windows.Forms.Padding(3)
        Me.tpApron.Size = New System.Drawing.Size(559, 431)
        Me.tpApron.TabIndex = 3
        Me.tpApron.Text = "Apron "
        Me.tpApron.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me._fradata_15)
        Me.Panel4.Controls.Add(Me.cboApronMattThick)
        Me.Panel4.Controls.Add(Me._fradata_13)
        Me.Panel4.Controls.Add(Me._labData_16)
        Me.Panel4.Controls.Add(Me._fradata_14)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 41)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(553, 344)
        Me.Panel4.TabIndex = 1
        '
        '_fradata_15
        '
        Me._fradata_15.BackColor = System.Drawing.Color.Transparent
        Me._fradata_15.Controls.Add(Me.chkRightApronCOWall)
        Me._fradata_15.Controls.Add(Me.chkLeftApronCOWall)
        Me._fradata_15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fradata_15.Location = New System.Drawing.Point(10, 229)
        Me._fradata_15.Name = "_fradata_15"
        Me._fradata_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_15.Size = New System.Drawing.Size(263, 81)
        Me._fradata_15.TabIndex = 3
        Me._fradata_15.TabStop = False
        Me._fradata_15.Text = " Cutoff Walls "
        '
        'chkRightApronCOWall
        '
        Me.chkRightApronCOWall.AutoSize = True
        Me.chkRightApronCOWall.BackColor = System.Drawing.Color.Transparent
        Me.chkRightApronCOWall.Checked = True
        Me.chkRightApronCOWall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRightApronCOWall.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRightApronCOWall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRightApronCOWall.Location = New System.Drawing.Point(15, 51)
        Me.chkRightApronCOWall.Name = "chkRightApronCOWall"
        Me.chkRightApronCOWall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRightApronCOWall.Size = New System.Drawing.Size(246, 17)
        Me.chkRightApronCOWall.TabIndex = 1
        Me.chkRightApronCOWall.Text = "Include cutoff wall on the Right End of Culvert "
        Me.chkRightApronCOWall.UseVisualStyleBackColor = False
        '
        'chkLeftApronCOWall
        '
        Me.chkLeftApronCOWall.AutoSize = True
        Me.chkLeftApronCOWall.BackColor = System.Drawing.Color.Transparent
        Me.chkLeftApronCOWall.Checked = True
        Me.chkLeftApronCOWall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLeftApronCOWall.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLeftApronCOWall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLeftApronCOWall.Location = New System.Drawing.Point(15, 28)
        Me.chkLeftApronCOWall.Name = "chkLeftApronCOWall"
        Me.chkLeftApronCOWall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLeftApronCOWall.Size = New System.Drawing.Size(239, 17)
        Me.chkLeftApronCOWall.TabIndex = 0
        Me.chkLeftApronCOWall.Text = "Include cutoff wall on the Left End of Culvert "
        Me.chkLeftApronCOWall.UseVisualStyleBackColor = False
        '
        'cboApronMattThick
        '
        Me.cboApronMattThick.BackColor = System.Drawing.SystemColors.Window
        Me.cboApronMattThick.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboApronMattThick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboApronMattThick.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboApronMattThick.Location = New System.Drawing.Point(117, 180)
        Me.cboApronMattThick.Name = "cboApronMattThick"
        Me.cboApronMattThick.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboApronMattThick.Size = New System.Drawing.Size(81, 21)
        Me.cboApronMattThick.TabIndex = 2
        '
        '_fradata_13
        '
        Me._fradata_13.BackColor = System.Drawing.Color.Transparent
        Me._fradata_13.Controls.Add(Me._optApronType_0)
        Me._fradata_13.Controls.Add(Me._optApronType_1)
        Me._fradata_13.Controls.Add(Me._optApronType_2)
        Me._fradata_13.Controls.Add(Me._optApronType_3)
        Me._fradata_13.Controls.Add(Me._optApronType_4)
        Me._fradata_13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fradata_13.Location = New System.Drawing.Point(10, 10)
        Me._fradata_13.Name = "_fradata_13"
        Me._fradata_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_13.Size = New System.Drawing.Size(263, 143)
        Me._fradata_13.TabIndex = 0
        Me._fradata_13.TabStop = False
        Me._fradata_13.Text = " Apron Type "
        '
        '_optApronType_0
        '
        Me._optApronType_0.AutoSize = True
        Me._optApronType_0.BackColor = System.Drawing.Color.Transparent
        Me._optApronType_0.Checked = True
        Me._optApronType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optApronType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optApronType_0.Location = New System.Drawing.Point(15, 24)
        Me._optApronType_0.Name = "_optApronType_0"
        Me._optApronType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optApronType_0.Size = New System.Drawing.Size(51, 17)
        Me._optApronType_0.TabIndex = 0
        Me._optApronType_0.TabStop = True
        Me._optApronType_0.Text = "None"
        Me._optApronType_0.UseVisualStyleBackColor = False
        '
        '_optApronType_1
        '
        Me._optApronType_1.AutoSize = True
        Me._optApronType_1.BackColor = System.Drawing.Color.Transparent
        Me._optApronType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optApronType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optApronType_1.Location = New System.Drawing.Point(15, 47)
        Me._optApronType_1.Name = "_optApronType_1"
        Me._optApronType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optApronType_1.Size = New System.Drawing.Size(172, 17)
        Me._optApronType_1.TabIndex = 1
        Me._optApronType_1.TabStop = True
        Me._optApronType_1.Text = "Type 1 - Grouted rock pitching "
        Me._optApronType_1.UseVisualStyleBackColor = False
        '
        '_optApronType_2
        '
        Me._optApronType_2.AutoSize = True
        Me._optApronType_2.BackColor = System.Drawing.Color.Transparent
        Me._optApronType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optApronType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optApronType_2.Location = New System.Drawing.Point(15, 70)
        Me._optApronType_2.Name = "_optApronType_2"
        Me._optApronType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optApronType_2.Size = New System.Drawing.Size(195, 17)
        Me._optApronType_2.TabIndex = 2
        Me._optApronType_2.TabStop = True
        Me._optApronType_2.Text = "Type 2 - Rock filled wire mattresses "
        Me._optApronType_2.UseVisualStyleBackColor = False
        '
        '_optApronType_3
        '
        Me._optApronType_3.AutoSize = True
        Me._optApronType_3.BackColor = System.Drawing.Color.Transparent
        Me._optApronType_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optApronType_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optApronType_3.Location = New System.Drawing.Point(15, 93)
        Me._optApronType_3.Name = "_optApronType_3"
        Me._optApronType_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optApronType_3.Size = New System.Drawing.Size(167, 17)
        Me._optApronType_3.TabIndex = 3
        Me._optApronType_3.TabStop = True
        Me._optApronType_3.Text = "Type 3 - Reinforced concrete "
        Me._optApronType_3.UseVisualStyleBackColor = False
        '
        '_optApronType_4
        '
        Me._optApronType_4.AutoSize = True
        Me._optApronType_4.BackColor = System.Drawing.Color.Transparent
        Me._optApronType_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optApronType_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optApronType_4.Location = New System.Drawing.Point(15, 116)
        Me._optApronType_4.Name = "_optApronType_4"
        Me._optApronType_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optApronType_4.Size = New System.Drawing.Size(140, 17)
        Me._optApronType_4.TabIndex = 4
        Me._optApronType_4.TabStop = True
        Me._optApronType_4.Text = "Type 4 - Mass concrete "
        Me._optApronType_4.UseVisualStyleBackColor = False
        '
        '_labData_16
        '
        Me._labData_16.AutoSize = True
        Me._labData_16.BackColor = System.Drawing.Color.Transparent
        Me._labData_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._labData_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_16.Location = New System.Drawing.Point(7, 183)
        Me._labData_16.Name = "_labData_16"
        Me._labData_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_16.Size = New System.Drawing.Size(108, 13)
        Me._labData_16.TabIndex = 1
        Me._labData_16.Text = "Mattress Thickness : "
        Me._labData_16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_14
        '
        Me._fradata_14.BackColor = System.Drawing.Color.Transparent
        Me._fradata_14.Controls.Add(Me._txtData_10)
        Me._fradata_14.Controls.Add(Me._labData_51)
        Me._fradata_14.Controls.Add(Me._labData_15)
        Me._fradata_14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._fradata_14.Location = New System.Drawing.Point(290, 10)
        Me._fradata_14.Name = "_fradata_14"
        Me._fradata_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_14.Size = New System.Drawing.Size(225, 143)
        Me._fradata_14.TabIndex = 4
        Me._fradata_14.TabStop = False
        Me._fradata_14.Text = " Small Culvert Apron Details "
        '
        '_txtData_10
        '
        Me._txtData_10.AcceptsReturn = True
        Me._txtData_10.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_10.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_10.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_10.Location = New System.Drawing.Point(128, 24)
        Me._txtData_10.MaxLength = 0
        Me._txtData_10.Name = "_txtData_10"
        Me._txtData_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_10.Size = New System.Drawing.Size(81, 20)
        Me._txtData_10.TabIndex = 1
        Me._txtData_10.Text = "Text1"
        '
        '_labData_51
        '
        Me._labData_51.BackColor = System.Drawing.Color.Transparent
        Me._labData_51.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._labData_51.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_51.Location = New System.Drawing.Point(17, 76)
        Me._labData_51.Name = "_labData_51"
        Me._labData_51.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_51.Size = New System.Drawing.Size(195, 59)
        Me._labData_51.TabIndex = 2
        Me._labData_51.Text = "NOTE:  Apron length may need to be extended from this minimum value under extreme" & _
    " skew situations."
        Me._labData_51.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        '_labData_15
        '
        Me._labData_15.AutoSize = True
        Me._labData_15.BackColor = System.Drawing.Color.Transparent
        Me._labData_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_15.Location = New System.Drawing.Point(17, 26)
        Me._labData_15.Name = "_labData_15"
        Me._labData_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_15.Size = New System.Drawing.Size(105, 13)
        Me._labData_15.TabIndex = 0
        Me._labData_15.Text = "Apron Length (mm) : "
        Me._labData_15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_4
        '
        Me._labData_4.Dock = System.Windows.Forms.DockStyle.Top
        Me._labData_4.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me._labData_4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me._labData_4.Location = New System.Drawing.Point(3, 3)
        Me._labData_4.Name = "_labData_4"
        Me._labData_4.Size = New System.Drawing.Size(553, 38)
        Me._labData_4.TabIndex = 0
        Me._labData_4.Text = "Culvert 1 of 1"
        Me._labData_4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tpFill
        '
        Me.tpFill.Controls.Add(Me.Panel5)
        Me.tpFill.Controls.Add(Me._labData_5)
        Me.tpFill.Location = New System.Drawing.Point(4, 24)
        Me.tpFill.Name = "tpFill"
        Me.tpFill.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFill.Size = New System.Drawing.Size(559, 431)
        Me.tpFill.TabIndex = 4
        Me.tpFill.Text = "Fill / Backfill "
        Me.tpFill.UseVisualStyleBackColor = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me._fradata_26)
        Me.Panel5.Controls.Add(Me._fradata_19)
        Me.Panel5.Controls.Add(Me._fradata_16)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 41)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(553, 346)
        Me.Panel5.TabIndex = 1
        '
        '_fradata_26
        '
        Me._fradata_26.BackColor = System.Drawing.Color.Transparent
        Me._fradata_26.Controls.Add(Me._txtData_12)
        Me._fradata_26.Controls.Add(Me._fradata_3)
        Me._fradata_26.Controls.Add(Me._fradata_4)
        Me._fradata_26.Controls.Add(Me._labData_18)
        Me._fradata_26.Controls.Add(Me._labData_19)
        Me._fradata_26.Controls.Add(Me._labData_21)
        Me._fradata_26.Location = New System.Drawing.Point(269, 183)
        Me._fradata_26.Name = "_fradata_26"
        Me._fradata_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_26.Size = New System.Drawing.Size(275, 153)
        Me._fradata_26.TabIndex = 2
        Me._fradata_26.TabStop = False
        Me._fradata_26.Text = "Details Applicable to Corrugated Steel Pipes"
        '
        '_txtData_12
        '
        Me._txtData_12.AcceptsReturn = True
        Me._txtData_12.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_12.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_12.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_12.Location = New System.Drawing.Point(142, 116)
        Me._txtData_12.MaxLength = 0
        Me._txtData_12.Name = "_txtData_12"
        Me._txtData_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_12.Size = New System.Drawing.Size(71, 20)
        Me._txtData_12.TabIndex = 5
        Me._txtData_12.Text = "Text1"
        '
        '_fradata_3
        '
        Me._fradata_3.BackColor = System.Drawing.Color.Transparent
        Me._fradata_3.Controls.Add(Me._optCSPIPBackfillType_1)
        Me._fradata_3.Controls.Add(Me._optCSPIPBackfillType_2)
        Me._fradata_3.Location = New System.Drawing.Point(18, 32)
        Me._fradata_3.Name = "_fradata_3"
        Me._fradata_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_3.Size = New System.Drawing.Size(118, 68)
        Me._fradata_3.TabIndex = 0
        Me._fradata_3.TabStop = False
        Me._fradata_3.Text = "Backfill Type"
        '
        '_optCSPIPBackfillType_1
        '
        Me._optCSPIPBackfillType_1.AutoSize = True
        Me._optCSPIPBackfillType_1.BackColor = System.Drawing.Color.Transparent
        Me._optCSPIPBackfillType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCSPIPBackfillType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCSPIPBackfillType_1.Location = New System.Drawing.Point(16, 21)
        Me._optCSPIPBackfillType_1.Name = "_optCSPIPBackfillType_1"
        Me._optCSPIPBackfillType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCSPIPBackfillType_1.Size = New System.Drawing.Size(87, 17)
        Me._optCSPIPBackfillType_1.TabIndex = 0
        Me._optCSPIPBackfillType_1.TabStop = True
        Me._optCSPIPBackfillType_1.Text = "Embankment"
        Me._optCSPIPBackfillType_1.UseVisualStyleBackColor = False
        '
        '_optCSPIPBackfillType_2
        '
        Me._optCSPIPBackfillType_2.AutoSize = True
        Me._optCSPIPBackfillType_2.BackColor = System.Drawing.Color.Transparent
        Me._optCSPIPBackfillType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCSPIPBackfillType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCSPIPBackfillType_2.Location = New System.Drawing.Point(16, 44)
        Me._optCSPIPBackfillType_2.Name = "_optCSPIPBackfillType_2"
        Me._optCSPIPBackfillType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCSPIPBackfillType_2.Size = New System.Drawing.Size(59, 17)
        Me._optCSPIPBackfillType_2.TabIndex = 1
        Me._optCSPIPBackfillType_2.TabStop = True
        Me._optCSPIPBackfillType_2.Text = "Trench"
        Me._optCSPIPBackfillType_2.UseVisualStyleBackColor = False
        '
        '_fradata_4
        '
        Me._fradata_4.BackColor = System.Drawing.Color.Transparent
        Me._fradata_4.Controls.Add(Me._optCSPIPBedMat_2)
        Me._fradata_4.Controls.Add(Me._optCSPIPBedMat_1)
        Me._fradata_4.Location = New System.Drawing.Point(142, 32)
        Me._fradata_4.Name = "_fradata_4"
        Me._fradata_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_4.Size = New System.Drawing.Size(118, 68)
        Me._fradata_4.TabIndex = 1
        Me._fradata_4.TabStop = False
        Me._fradata_4.Text = "Bedding material"
        '
        '_optCSPIPBedMat_2
        '
        Me._optCSPIPBedMat_2.AutoSize = True
        Me._optCSPIPBedMat_2.BackColor = System.Drawing.Color.Transparent
        Me._optCSPIPBedMat_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCSPIPBedMat_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCSPIPBedMat_2.Location = New System.Drawing.Point(20, 44)
        Me._optCSPIPBedMat_2.Name = "_optCSPIPBedMat_2"
        Me._optCSPIPBedMat_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCSPIPBedMat_2.Size = New System.Drawing.Size(55, 17)
        Me._optCSPIPBedMat_2.TabIndex = 1
        Me._optCSPIPBedMat_2.TabStop = True
        Me._optCSPIPBedMat_2.Text = "ROCK"
        Me._optCSPIPBedMat_2.UseVisualStyleBackColor = False
        '
        '_optCSPIPBedMat_1
        '
        Me._optCSPIPBedMat_1.AutoSize = True
        Me._optCSPIPBedMat_1.BackColor = System.Drawing.Color.Transparent
        Me._optCSPIPBedMat_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optCSPIPBedMat_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optCSPIPBedMat_1.Location = New System.Drawing.Point(20, 21)
        Me._optCSPIPBedMat_1.Name = "_optCSPIPBedMat_1"
        Me._optCSPIPBedMat_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optCSPIPBedMat_1.Size = New System.Drawing.Size(51, 17)
        Me._optCSPIPBedMat_1.TabIndex = 0
        Me._optCSPIPBedMat_1.TabStop = True
        Me._optCSPIPBedMat_1.Text = "FIRM"
        Me._optCSPIPBedMat_1.UseVisualStyleBackColor = False
        '
        '_labData_18
        '
        Me._labData_18.BackColor = System.Drawing.SystemColors.Control
        Me._labData_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_18.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_18.Location = New System.Drawing.Point(216, 72)
        Me._labData_18.Name = "_labData_18"
        Me._labData_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_18.Size = New System.Drawing.Size(25, 17)
        Me._labData_18.TabIndex = 3
        Me._labData_18.Text = "mm"
        '
        '_labData_19
        '
        Me._labData_19.BackColor = System.Drawing.SystemColors.Control
        Me._labData_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_19.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_19.Location = New System.Drawing.Point(216, 48)
        Me._labData_19.Name = "_labData_19"
        Me._labData_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_19.Size = New System.Drawing.Size(25, 17)
        Me._labData_19.TabIndex = 2
        Me._labData_19.Text = "mm"
        '
        '_labData_21
        '
        Me._labData_21.AutoSize = True
        Me._labData_21.BackColor = System.Drawing.Color.Transparent
        Me._labData_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_21.Location = New System.Drawing.Point(6, 116)
        Me._labData_21.Name = "_labData_21"
        Me._labData_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_21.Size = New System.Drawing.Size(133, 26)
        Me._labData_21.TabIndex = 4
        Me._labData_21.Text = "Trench Side Zone Width : " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(min 550mm max 650mm)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me._labData_21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_19
        '
        Me._fradata_19.BackColor = System.Drawing.Color.Transparent
        Me._fradata_19.Controls.Add(Me._txtData_15)
        Me._fradata_19.Controls.Add(Me._txtData_14)
        Me._fradata_19.Controls.Add(Me._labData_26)
        Me._fradata_19.Controls.Add(Me._labData_25)
        Me._fradata_19.Controls.Add(Me._labData_23)
        Me._fradata_19.Controls.Add(Me._labData_24)
        Me._fradata_19.Controls.Add(Me._labData_22)
        Me._fradata_19.Location = New System.Drawing.Point(269, 10)
        Me._fradata_19.Name = "_fradata_19"
        Me._fradata_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_19.Size = New System.Drawing.Size(275, 164)
        Me._fradata_19.TabIndex = 1
        Me._fradata_19.TabStop = False
        Me._fradata_19.Text = "Details applicable to Concrete Box Culverts"
        '
        '_txtData_15
        '
        Me._txtData_15.AcceptsReturn = True
        Me._txtData_15.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_15.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_15.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_15.Location = New System.Drawing.Point(142, 75)
        Me._txtData_15.MaxLength = 0
        Me._txtData_15.Name = "_txtData_15"
        Me._txtData_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_15.Size = New System.Drawing.Size(57, 20)
        Me._txtData_15.TabIndex = 4
        Me._txtData_15.Text = "Text2"
        '
        '_txtData_14
        '
        Me._txtData_14.AcceptsReturn = True
        Me._txtData_14.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_14.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_14.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_14.Location = New System.Drawing.Point(142, 23)
        Me._txtData_14.MaxLength = 0
        Me._txtData_14.Name = "_txtData_14"
        Me._txtData_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_14.Size = New System.Drawing.Size(57, 20)
        Me._txtData_14.TabIndex = 1
        Me._txtData_14.Text = "Text1"
        '
        '_labData_26
        '
        Me._labData_26.BackColor = System.Drawing.Color.Transparent
        Me._labData_26.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_26.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_26.Location = New System.Drawing.Point(52, 112)
        Me._labData_26.Name = "_labData_26"
        Me._labData_26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_26.Size = New System.Drawing.Size(178, 41)
        Me._labData_26.TabIndex = 6
        Me._labData_26.Text = "* Min 75mm in firm material" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   Min 150mm in rock "
        '
        '_labData_25
        '
        Me._labData_25.AutoSize = True
        Me._labData_25.BackColor = System.Drawing.Color.Transparent
        Me._labData_25.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_25.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_25.Location = New System.Drawing.Point(205, 75)
        Me._labData_25.Name = "_labData_25"
        Me._labData_25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_25.Size = New System.Drawing.Size(23, 13)
        Me._labData_25.TabIndex = 5
        Me._labData_25.Text = "mm"
        Me._labData_25.Visible = False
        '
        '_labData_23
        '
        Me._labData_23.AutoSize = True
        Me._labData_23.BackColor = System.Drawing.Color.Transparent
        Me._labData_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_23.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_23.Location = New System.Drawing.Point(205, 26)
        Me._labData_23.Name = "_labData_23"
        Me._labData_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_23.Size = New System.Drawing.Size(23, 13)
        Me._labData_23.TabIndex = 2
        Me._labData_23.Text = "mm"
        '
        '_labData_24
        '
        Me._labData_24.AutoSize = True
        Me._labData_24.BackColor = System.Drawing.Color.Transparent
        Me._labData_24.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_24.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_24.Location = New System.Drawing.Point(49, 78)
        Me._labData_24.Name = "_labData_24"
        Me._labData_24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_24.Size = New System.Drawing.Size(87, 13)
        Me._labData_24.TabIndex = 3
        Me._labData_24.Text = "Bedding Depth : "
        Me._labData_24.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_22
        '
        Me._labData_22.AutoSize = True
        Me._labData_22.BackColor = System.Drawing.Color.Transparent
        Me._labData_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_22.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_22.Location = New System.Drawing.Point(55, 26)
        Me._labData_22.Name = "_labData_22"
        Me._labData_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_22.Size = New System.Drawing.Size(81, 13)
        Me._labData_22.TabIndex = 0
        Me._labData_22.Text = "Backfill Cover : "
        Me._labData_22.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_fradata_16
        '
        Me._fradata_16.BackColor = System.Drawing.Color.Transparent
        Me._fradata_16.Controls.Add(Me._txtData_13)
        Me._fradata_16.Controls.Add(Me._fradata_18)
        Me._fradata_16.Controls.Add(Me._fradata_17)
        Me._fradata_16.Controls.Add(Me._labData_34)
        Me._fradata_16.Controls.Add(Me._labData_28)
        Me._fradata_16.Location = New System.Drawing.Point(10, 10)
        Me._fradata_16.Name = "_fradata_16"
        Me._fradata_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_16.Size = New System.Drawing.Size(236, 325)
        Me._fradata_16.TabIndex = 0
        Me._fradata_16.TabStop = False
        Me._fradata_16.Text = " Details Applicable to Concrete Pipes "
        '
        '_txtData_13
        '
        Me._txtData_13.AcceptsReturn = True
        Me._txtData_13.BackColor = System.Drawing.SystemColors.Window
        Me._txtData_13.Cursor = System.Windows.Forms.Cursors.IBeam
        Me._txtData_13.ForeColor = System.Drawing.SystemColors.WindowText
        Me._txtData_13.Location = New System.Drawing.Point(133, 217)
        Me._txtData_13.MaxLength = 0
        Me._txtData_13.Name = "_txtData_13"
        Me._txtData_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._txtData_13.Size = New System.Drawing.Size(81, 20)
        Me._txtData_13.TabIndex = 3
        Me._txtData_13.Text = "Text1"
        '
        '_fradata_18
        '
        Me._fradata_18.BackColor = System.Drawing.Color.Transparent
        Me._fradata_18.Controls.Add(Me._optBackfillType_1)
        Me._fradata_18.Controls.Add(Me._optBackfillType_2)
        Me._fradata_18.Location = New System.Drawing.Point(31, 116)
        Me._fradata_18.Name = "_fradata_18"
        Me._fradata_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_18.Size = New System.Drawing.Size(161, 77)
        Me._fradata_18.TabIndex = 1
        Me._fradata_18.TabStop = False
        Me._fradata_18.Text = "Backfill Type"
        '
        '_optBackfillType_1
        '
        Me._optBackfillType_1.AutoSize = True
        Me._optBackfillType_1.BackColor = System.Drawing.Color.Transparent
        Me._optBackfillType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBackfillType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBackfillType_1.Location = New System.Drawing.Point(10, 31)
        Me._optBackfillType_1.Name = "_optBackfillType_1"
        Me._optBackfillType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBackfillType_1.Size = New System.Drawing.Size(87, 17)
        Me._optBackfillType_1.TabIndex = 0
        Me._optBackfillType_1.TabStop = True
        Me._optBackfillType_1.Text = "Embankment"
        Me._optBackfillType_1.UseVisualStyleBackColor = False
        '
        '_optBackfillType_2
        '
        Me._optBackfillType_2.AutoSize = True
        Me._optBackfillType_2.BackColor = System.Drawing.Color.Transparent
        Me._optBackfillType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBackfillType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBackfillType_2.Location = New System.Drawing.Point(10, 54)
        Me._optBackfillType_2.Name = "_optBackfillType_2"
        Me._optBackfillType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBackfillType_2.Size = New System.Drawing.Size(59, 17)
        Me._optBackfillType_2.TabIndex = 1
        Me._optBackfillType_2.TabStop = True
        Me._optBackfillType_2.Text = "Trench"
        Me._optBackfillType_2.UseVisualStyleBackColor = False
        '
        '_fradata_17
        '
        Me._fradata_17.BackColor = System.Drawing.Color.Transparent
        Me._fradata_17.Controls.Add(Me._optBackfillSupport_1)
        Me._fradata_17.Controls.Add(Me._optBackfillSupport_2)
        Me._fradata_17.Location = New System.Drawing.Point(31, 31)
        Me._fradata_17.Name = "_fradata_17"
        Me._fradata_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._fradata_17.Size = New System.Drawing.Size(161, 77)
        Me._fradata_17.TabIndex = 0
        Me._fradata_17.TabStop = False
        Me._fradata_17.Text = "Backfill Support"
        '
        '_optBackfillSupport_1
        '
        Me._optBackfillSupport_1.AutoSize = True
        Me._optBackfillSupport_1.BackColor = System.Drawing.Color.Transparent
        Me._optBackfillSupport_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBackfillSupport_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBackfillSupport_1.Location = New System.Drawing.Point(10, 19)
        Me._optBackfillSupport_1.Name = "_optBackfillSupport_1"
        Me._optBackfillSupport_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBackfillSupport_1.Size = New System.Drawing.Size(39, 17)
        Me._optBackfillSupport_1.TabIndex = 0
        Me._optBackfillSupport_1.TabStop = True
        Me._optBackfillSupport_1.Text = "H2"
        Me._optBackfillSupport_1.UseVisualStyleBackColor = False
        '
        '_optBackfillSupport_2
        '
        Me._optBackfillSupport_2.AutoSize = True
        Me._optBackfillSupport_2.BackColor = System.Drawing.Color.Transparent
        Me._optBackfillSupport_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBackfillSupport_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optBackfillSupport_2.Location = New System.Drawing.Point(10, 42)
        Me._optBackfillSupport_2.Name = "_optBackfillSupport_2"
        Me._optBackfillSupport_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBackfillSupport_2.Size = New System.Drawing.Size(46, 17)
        Me._optBackfillSupport_2.TabIndex = 1
        Me._optBackfillSupport_2.TabStop = True
        Me._optBackfillSupport_2.Text = "HS3"
        Me._optBackfillSupport_2.UseVisualStyleBackColor = False
        '
        '_labData_34
        '
        Me._labData_34.BackColor = System.Drawing.Color.Transparent
        Me._labData_34.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_34.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_34.Location = New System.Drawing.Point(31, 249)
        Me._labData_34.Name = "_labData_34"
        Me._labData_34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_34.Size = New System.Drawing.Size(183, 36)
        Me._labData_34.TabIndex = 4
        Me._labData_34.Text = "* 300mm minimum required"
        '
        '_labData_28
        '
        Me._labData_28.AutoSize = True
        Me._labData_28.BackColor = System.Drawing.Color.Transparent
        Me._labData_28.Cursor = System.Windows.Forms.Cursors.Default
        Me._labData_28.Enabled = False
        Me._labData_28.ForeColor = System.Drawing.SystemColors.ControlText
        Me._labData_28.Location = New System.Drawing.Point(28, 220)
        Me._labData_28.Name = "_labData_28"
        Me._labData_28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._labData_28.Size = New System.Drawing.Size(81, 13)
        Me._labData_28.TabIndex = 2
        Me._labData_28.Text = "Backfill Cover : "
        Me._labData_28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_labData_5
        '
        Me._labData_5.Dock = System.Windows.Forms.DockStyle.Top
        Me._labData_5.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold)
        Me._labData_5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me._labData_5.Location = New System.Drawing.Point(3, 3)
        Me._labData_5.Name = "_labData_5"
        Me._labData_5.Size = New System.Drawing.Size(553, 38)
        Me._labData_5.TabIndex = 0
        Me._labData_5.Text = "Culvert 1 of 1"
        Me._labData_5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CulvertDataForm
        '
        Me.ClientSize = New System.Drawing.Size(582, 524)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnPrev)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnLast)
        Me.Controls.Add(Me.btnFirst)
        Me.Controls.Add(Me.tabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Name = "CulvertDataForm"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Culvert Details"
        Me.tabControl1.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBoxBaseType.ResumeLayout(False)
        Me.GroupBoxBaseType.PerformLayout()
        Me._fradata_35.ResumeLayout(False)
        Me._fradata_35.PerformLayout()
        Me._fradata_34.ResumeLayout(False)
        Me._fradata_6.ResumeLayout(False)
        Me._fradata_6.PerformLayout()
        Me._fradata_1.ResumeLayout(False)
        Me._fradata_1.PerformLayout()
        Me._fradata_2.ResumeLayout(False)
        Me._fradata_2.PerformLayout()
        Me.tpLocation.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlAddToCulvert.ResumeLayout(False)
        Me.pnlAddToCulvert.PerformLayout()
        Me._fradata_8.ResumeLayout(False)
        Me._fradata_8.PerformLayout()
        Me._fradata_7.ResumeLayout(False)
        Me._fradata_7.PerformLayout()
        Me._fradata_0.ResumeLayout(False)
        Me._fradata_0.PerformLayout()
        Me._fradata_5.ResumeLayout(False)
        Me._fradata_5.PerformLayout()
        Me._fradata_22.ResumeLayout(False)
        Me._fradata_22.PerformLayout()
        Me._fradata_33.ResumeLayout(False)
        Me._fradata_33.PerformLayout()
        Me._fradata_24.ResumeLayout(False)
        Me._fradata_24.PerformLayout()
        Me._fradata_23.ResumeLayout(False)
        Me._fradata_23.PerformLayout()
        Me._fradata_25.ResumeLayout(False)
        Me._fradata_25.PerformLayout()
        Me.tpWingwall.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me._fradata_30.ResumeLayout(False)
        Me._fradata_30.PerformLayout()
        Me._fradata_32.ResumeLayout(False)
        Me._fradata_32.PerformLayout()
        Me._fradata_31.ResumeLayout(False)
        Me._fradata_31.PerformLayout()
        Me._fradata_27.ResumeLayout(False)
        Me._fradata_27.PerformLayout()
        Me._fradata_29.ResumeLayout(False)
        Me._fradata_29.PerformLayout()
        Me._fradata_28.ResumeLayout(False)
        Me._fradata_28.PerformLayout()
        Me._fradata_9.ResumeLayout(False)
        Me._fradata_9.PerformLayout()
        Me._fradata_12.ResumeLayout(False)
        Me._fradata_12.PerformLayout()
        Me.tpApron.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me._fradata_15.ResumeLayout(False)
        Me._fradata_15.PerformLayout()
        Me._fradata_13.ResumeLayout(False)
        Me._fradata_13.PerformLayout()
        Me._fradata_14.ResumeLayout(False)
        Me._fradata_14.PerformLayout()
        Me.tpFill.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me._fradata_26.ResumeLayout(False)
        Me._fradata_26.PerformLayout()
        Me._fradata_3.ResumeLayout(False)
        Me._fradata_3.PerformLayout()
        Me._fradata_4.ResumeLayout(False)
        Me._fradata_4.PerformLayout()
        Me._fradata_19.ResumeLayout(False)
        Me._fradata_19.PerformLayout()
        Me._fradata_16.ResumeLayout(False)
        Me._fradata_16.PerformLayout()
        Me._fradata_18.ResumeLayout(False)
        Me._fradata_18.PerformLayout()
        Me._fradata_17.ResumeLayout(False)
        Me._fradata_17.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
