Partial Class CulvertDataForm
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Each field is declared WithEvents so that Handles clauses can bind to it. Assigning a
	''' different control to a field detaches those handlers from the old control and attaches them
	''' to the new one. Setting a field to Nothing leaves its handlers unbound.
	''' </summary>
	Public WithEvents _txtData_16 As System.Windows.Forms.TextBox
	Public WithEvents _txtData_9 As System.Windows.Forms.TextBox
	Public WithEvents _labData_27 As System.Windows.Forms.Label
	Public WithEvents _labData_14 As System.Windows.Forms.Label
	''' <summary>
	''' Friend fields are visible only within this assembly, while the Public fields are reachable
	''' from other assemblies too. Renaming or removing a Public field can therefore break code
	''' outside this project. Changing a Friend field affects only this assembly.
	''' </summary>
	Friend WithEvents _labData_3 As System.Windows.Forms.Label
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents _labData_4 As System.Windows.Forms.Label
	Friend WithEvents Panel5 As System.Windows.Forms.Panel
	Friend WithEvents _labData_5 As System.Windows.Forms.Label
	Public WithEvents _fradata_5 As System.Windows.Forms.GroupBox
	Public WithEvents _txtData_18 As System.Windows.Forms.TextBox
	Public WithEvents _txtData_19 As System.Windows.Forms.TextBox
	Public WithEvents _labData_32 As System.Windows.Forms.Label
	Public WithEvents _labData_31 As System.Windows.Forms.Label
	Public WithEvents _fradata_22 As System.Windows.Forms.GroupBox
	Public WithEvents _fradata_33 As System.Windows.Forms.GroupBox
	Public WithEvents chkUseLengthAndSlope As System.Windows.Forms.CheckBox
	Public WithEvents _txtData_36 As System.Windows.Forms.TextBox
	Public WithEvents _txtData_37 As System.Windows.Forms.TextBox
	Public WithEvents _labData_54 As System.Windows.Forms.Label
	Public WithEvents _labData_52 As System.Windows.Forms.Label
	Public WithEvents _labData_53 As System.Windows.Forms.Label
	Public WithEvents chkCSPIPRightEnd As System.Windows.Forms.CheckBox
	Public WithEvents chkCSPIPLeftEnd As System.Windows.Forms.CheckBox
	Public WithEvents chkLeftEndPointFixed As System.Windows.Forms.CheckBox
	Public WithEvents _fradata_24 As System.Windows.Forms.GroupBox
	Public WithEvents _txtData_6 As System.Windows.Forms.TextBox
	Public WithEvents _txtData_5 As System.Windows.Forms.TextBox
	Public WithEvents _labData_11 As System.Windows.Forms.Label
	Public WithEvents _labData_10 As System.Windows.Forms.Label
	Public WithEvents chkRightEndPointFixed As System.Windows.Forms.CheckBox
	Public WithEvents _fradata_23 As System.Windows.Forms.GroupBox
	Public WithEvents _txtData_8 As System.Windows.Forms.TextBox
	Public WithEvents _txtData_7 As System.Windows.Forms.TextBox
	Public WithEvents _labData_12 As System.Windows.Forms.Label
	Public WithEvents _labData_13 As System.Windows.Forms.Label
	Public WithEvents _fradata_25 As System.Windows.Forms.GroupBox
	Public WithEvents cboMasterAlign As System.Windows.Forms.ComboBox
	Public WithEvents cboChainage As System.Windows.Forms.ComboBox
	Public WithEvents _labData_20 As System.Windows.Forms.Label
	Public WithEvents _labData_0 As System.Windows.Forms.Label
	Public WithEvents _fradata_0 As System.Windows.Forms.GroupBox
	Public WithEvents _txtData_3 As System.Windows.Forms.TextBox
	Friend WithEvents pnlAddToCulvert As System.Windows.Forms.Panel
	Public WithEvents _fradata_8 As System.Windows.Forms.GroupBox
	Public WithEvents _txtData_24 As System.Windows.Forms.TextBox
	Public WithEvents _txtData_25 As System.Windows.Forms.TextBox
	Public WithEvents _labData_40 As System.Windows.Forms.Label
	Public WithEvents _labData_41 As System.Windows.Forms.Label
	Public WithEvents _fradata_7 As System.Windows.Forms.GroupBox
	Public WithEvents _txtData_23 As System.Windows.Forms.TextBox
	Public WithEvents _txtData_22 As System.Windows.Forms.TextBox
	Public WithEvents _labData_38 As System.Windows.Forms.Label
	Public WithEvents _labData_39 As System.Windows.Forms.Label
	Public WithEvents chkAddToCulvert As System.Windows.Forms.CheckBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents _fradata_15 As System.Windows.Forms.GroupBox
	Public WithEvents chkRightApronCOWall As System.Windows.Forms.CheckBox
	Public WithEvents chkLeftApronCOWall As System.Windows.Forms.CheckBox
	Public WithEvents _fradata_13 As System.Windows.Forms.GroupBox
	''' <summary>
	''' These five options act as one choice only while they share a parent container. If one is
	''' moved to another container, two can be checked at once.
	''' </summary>
	Public WithEvents _optApronType_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optApronType_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optApronType_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optApronType_3 As System.Windows.Forms.RadioButton
	Public WithEvents _optApronType_4 As System.Windows.Forms.RadioButton
	Public WithEvents _fradata_14 As System.Windows.Forms.GroupBox
	Public WithEvents _txtData_10 As System.Windows.Forms.TextBox
	Public WithEvents cboApronMattThick As System.Windows.Forms.ComboBox
End Class
