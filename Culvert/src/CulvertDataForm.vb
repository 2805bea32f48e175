Imports CulvertLibrary
Imports GARDANIA.Win.Drawing
Imports System.IO
#If Not NoAutoCAD Then
Imports Autodesk.AutoCAD.Interop
#End If

'''<summary>
'''Represents the culvert data form.
'''</summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class CulvertDataForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a different control to one of them moves
    ''' every Handles clause for that field onto the new control and detaches it from the old one.
    ''' Friend lets other code in the same assembly reach the controls directly.
    ''' </summary>
    Friend WithEvents tabControl1 As CulvertLibrary.CustomTabControl
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents _labData_1 As System.Windows.Forms.Label
    Friend WithEvents tpLocation As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnNonStandard As System.Windows.Forms.Button
    Friend WithEvents cboNonStdCulvertName As System.Windows.Forms.ComboBox
    Friend WithEvents _txtData_17 As System.Windows.Forms.TextBox
    Friend WithEvents _fradata_6 As System.Windows.Forms.GroupBox
    Friend WithEvents _optCSPIPStyle_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _optCSPIPStyle_2 As System.Windows.Forms.RadioButton
    Friend WithEvents btnDimensions As System.Windows.Forms.Button
    Friend WithEvents cboCulvertName As System.Windows.Forms.ComboBox
    Friend WithEvents cboUnitLengths As System.Windows.Forms.ComboBox
    Friend WithEvents _fradata_1 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_21 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_2 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_1 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_37 As System.Windows.Forms.Label
    Friend WithEvents _labData_36 As System.Windows.Forms.Label
    Friend WithEvents _labData_9 As System.Windows.Forms.Label
    Friend WithEvents _labData_8 As System.Windows.Forms.Label
    Friend WithEvents _fradata_2 As System.Windows.Forms.GroupBox
    Friend WithEvents _optBaseDetails_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _optBaseDetails_2 As System.Windows.Forms.RadioButton
    Friend WithEvents chkAggressEnv As System.Windows.Forms.CheckBox
    Friend WithEvents _txtData_11 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_30 As System.Windows.Forms.Label
    Friend WithEvents _labData_29 As System.Windows.Forms.Label
    Friend WithEvents _labData_6 As System.Windows.Forms.Label
    Friend WithEvents _labData_7 As System.Windows.Forms.Label
    Friend WithEvents _labData_17 As System.Windows.Forms.Label
    Friend WithEvents tpWingwall As System.Windows.Forms.TabPage
    Friend WithEvents tpApron As System.Windows.Forms.TabPage
    Friend WithEvents tpFill As System.Windows.Forms.TabPage
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents _labData_2 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents _fradata_30 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRightWingwall_Use As System.Windows.Forms.CheckBox
    Friend WithEvents _fradata_32 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_33 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_32 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_49 As System.Windows.Forms.Label
    Friend WithEvents _labData_48 As System.Windows.Forms.Label
    Friend WithEvents _fradata_31 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_31 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_30 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_47 As System.Windows.Forms.Label
    Friend WithEvents _labData_46 As System.Windows.Forms.Label
    Friend WithEvents _fradata_27 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLeftWingwall_Use As System.Windows.Forms.CheckBox
    Friend WithEvents _fradata_29 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_29 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_28 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_45 As System.Windows.Forms.Label
    Friend WithEvents _labData_44 As System.Windows.Forms.Label
    Friend WithEvents _fradata_28 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_27 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_26 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_43 As System.Windows.Forms.Label
    Friend WithEvents _labData_42 As System.Windows.Forms.Label
    Friend WithEvents _fradata_9 As System.Windows.Forms.GroupBox
    Friend WithEvents chkConstructionJoints As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The wingwall options run from _optWingwallType_0 to _optWingwallType_4. Unlike the groups
    ''' above, they start at 0 and have no OPT_ constants for their indexes. They are declared in
    ''' the order 0, 4, 3, 2, 1, which does not change the suffixes.
    ''' </summary>
    Friend WithEvents _optWingwallType_0 As System.Windows.Forms.RadioButton
    Friend WithEvents _optWingwallType_4 As System.Windows.Forms.RadioButton
    Friend WithEvents _optWingwallType_3 As System.Windows.Forms.RadioButton
    Friend WithEvents _optWingwallType_2 As System.Windows.Forms.RadioButton
    Friend WithEvents _optWingwallType_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _fradata_12 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_16 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_9 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_27 As System.Windows.Forms.Label
    Friend WithEvents _labData_14 As System.Windows.Forms.Label
    Friend WithEvents _labData_3 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents _labData_4 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents _labData_5 As System.Windows.Forms.Label
    Friend WithEvents _fradata_5 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_18 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_19 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_32 As System.Windows.Forms.Label
    Friend WithEvents _labData_31 As System.Windows.Forms.Label
    Friend WithEvents _fradata_22 As System.Windows.Forms.GroupBox
    Friend WithEvents _fradata_33 As System.Windows.Forms.GroupBox
    Friend WithEvents chkUseLengthAndSlope As System.Windows.Forms.CheckBox
    Friend WithEvents _txtData_36 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_37 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_54 As System.Windows.Forms.Label
    Friend WithEvents _labData_52 As System.Windows.Forms.Label
    Friend WithEvents _labData_53 As System.Windows.Forms.Label
    Friend WithEvents chkCSPIPRightEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkCSPIPLeftEnd As System.Windows.Forms.CheckBox
    Friend WithEvents chkLeftEndPointFixed As System.Windows.Forms.CheckBox
    Friend WithEvents _fradata_24 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_6 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_5 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_11 As System.Windows.Forms.Label
    Friend WithEvents _labData_10 As System.Windows.Forms.Label
    Friend WithEvents chkRightEndPointFixed As System.Windows.Forms.CheckBox
    Friend WithEvents _fradata_23 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_8 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_7 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_12 As System.Windows.Forms.Label
    Friend WithEvents _labData_13 As System.Windows.Forms.Label
    Friend WithEvents _fradata_25 As System.Windows.Forms.GroupBox
    Friend WithEvents cboMasterAlign As System.Windows.Forms.ComboBox
    Friend WithEvents cboChainage As System.Windows.Forms.ComboBox
    Friend WithEvents _labData_20 As System.Windows.Forms.Label
    Friend WithEvents _labData_0 As System.Windows.Forms.Label
    Friend WithEvents _fradata_0 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_3 As System.Windows.Forms.TextBox
    Friend WithEvents pnlAddToCulvert As System.Windows.Forms.Panel
    Friend WithEvents _fradata_8 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_24 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_25 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_40 As System.Windows.Forms.Label
    Friend WithEvents _labData_41 As System.Windows.Forms.Label
    Friend WithEvents _fradata_7 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_23 As System.Windows.Forms.TextBox
    Friend WithEvents _txtData_22 As System.Windows.Forms.TextBox
    Friend WithEvents _labData_38 As System.Windows.Forms.Label
    Friend WithEvents _labData_39 As System.Windows.Forms.Label
    Friend WithEvents chkAddToCulvert As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents _fradata_15 As System.Windows.Forms.GroupBox
    Friend WithEvents chkRightApronCOWall As System.Windows.Forms.CheckBox
    Friend WithEvents chkLeftApronCOWall As System.Windows.Forms.CheckBox
    Friend WithEvents _fradata_13 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The apron options run from _optApronType_0 to _optApronType_4. Like the wingwall group, they
    ''' start at 0 and have no OPT_ constants.
    ''' </summary>
    Friend WithEvents _optApronType_0 As System.Windows.Forms.RadioButton
    Friend WithEvents _optApronType_1 As System.Windows.Forms.RadioButton
    Friend WithEvents _optApronType_2 As System.Windows.Forms.RadioButton
    Friend WithEvents _optApronType_3 As System.Windows.Forms.RadioButton
    Friend WithEvents _optApronType_4 As System.Windows.Forms.RadioButton
    Friend WithEvents _fradata_14 As System.Windows.Forms.GroupBox
    Friend WithEvents _txtData_10 As System.Windows.Forms.TextBox
    Friend WithEvents cboApronMattThick As System.Windows.Forms.ComboBox

    'The following constants are used as indexes into the option button
    'arrays.  They MUST be kept in numeric sequence.
    Const OPT_BackfillType_Embankment As Short = 1
    ''' <summary>
    ''' The values start at 1 to match the suffixes of _optBackfillType_1 and _optBackfillType_2. No
    ''' control with suffix 0 is declared for this group, so an array indexed by these constants
    ''' needs an upper bound of at least 2, and its element 0 matches no control.
    ''' </summary>
    Const OPT_BackfillType_Trench As Short = 2
    ''' <summary>
    ''' H2 and HS3 reuse the values 1 and 2 and line up with _optBackfillSupport_1 and
    ''' _optBackfillSupport_2.
    ''' </summary>
    Const OPT_BackfillSupport_H2 As Short = 1
    Const OPT_BackfillSupport_HS3 As Short = 2

    ''' <summary>
    ''' Embankment and Trench use the same values, 1 and 2, as Helical and Nestable. Each pair only
    ''' means something against its own array: Embankment and Trench match the suffixes of
    ''' _optCSPIPBackfillType_1 and _2, and Helical and Nestable match those of _optCSPIPStyle_1 and
    ''' _2.
    ''' </summary>
    Const OPT_CSPIPEmbankment As Short = 1
    Const OPT_CSPIPTrench As Short = 2
    Const OPT_CSPIPHelical As Short = 1
    Const OPT_CSPIPNestable As Short = 2

    ''' <summary>
    ''' Firm and Rock line up with _optCSPIPBedMat_1 and _optCSPIPBedMat_2. Those two controls are
    ''' declared in the order 2 then 1, and that order has no bearing on the index.
    ''' </summary>
    Const OPT_CSPIPBedMatFirm As Short = 1
    Const OPT_CSPIPBedMatRock As Short = 2
    ''' <summary>
    ''' Butt and RubberRing line up with _optJointType_1 and _optJointType_2. Visual Basic names are
    ''' not case sensitive, so optJointtype and optJointType name the same identifier.
    ''' </summary>
    Const OPT_Butt As Short = 1
    Const OPT_RubberRing As Short = 2
    'Database-specific data is stored in two instances of the CulvertPrjClass
    'The first instance is unique to the culvert project that is currently open.
    'It is loaded from the mdb file when the project is opened, and it is
    'saved back to the project's mdb file when the project is closed.

    'The second instance of the CulvertProjClass is independent of any
    'project database.  If it is not empty, it represents a data record
    'from STD_SPEC.mdb or NON_STD_SPEC.mdb; depending on it's origin.

    'If a culvert changes from a standard size to a custom size, the
    'data structure for the NON_STD spec is populated from the standard
    'size spec.  If a culvert changes from a custom size to a standard
    'size, then the NON_STD data is emptied.

    'Optional arguments can be added to each data element in CulvertProjClass.
    'This allows missing or empty data values to be represented.

    'One instance of the CulvertDimClass is used to represent the culvert
    'shape and dimensions in the current project.  Since this class can't
    'represent custom pipe shapes, another instance is needed to represent
    'the data structure from the NON_STD_SPEC.mdb, if applicable.

    'A third instance of DimClass is used to represent the complete data
    'structure from STD_SPEC.mdb.

    'Sequence of activities
    'A. User initiates culvert data input.  The CulvertProjClass stores data on one
    'half of a culvert.  Two instances of CulvertProjClass are used to represent one
    'culvert.  These two instances are known as CULVERT 1, and CULVERT 2.

    'At any point in time, one of these two instances is the current instance.  The
    'other instance is created from the data of the current instance, then modified
    'and re-saved as the data for the second instance.  This process ensures that
    'both halves of any culvert extension have the same configuration and fill
    'material.

    'If the current instance is CULVERT 1, then User input always starts with
    'the chainage, master pipe alignment, left and right end points, skew angle,
    'and style of structure end (ie. headwall or other applicable end treatment).
    'If the current instance is CULVERT 2, then user input always starts with
    'the side slope between culverts.

    'stores the active standard spec

    '
    'CulvertNumber and Noofculverts can be moved here as they are only
    'used when allowing cylverts to be opened as relined.
    '
    'Records the Culvert status
    ''' <summary>
    ''' The 12d chainage is held as a String, so it must be converted before any arithmetic with it.
    ''' An empty or non-numeric string fails that conversion.
    ''' </summary>
    'most important two important attributes about the culvert.

    'Pipe details data
    'This value is used when opening the first of two culverts which
    'are opened as a single new culvert.  It is used to keep track of
    'whether the second culvert is added as larger or smaller than the
    'initial culvert.  This feature allows the craeation of Culverts
    'which are relined from this value.

    ''' <summary>
    ''' These are Integer, so values taken from the Short minimum and maximum above widen without
    ''' loss. Going the other way is the conversion that can overflow.
    ''' </summary>
    'CSPIP Bed values for regular numbers (in mm)
    Private m_OKPressed As Boolean
    ''' <summary>
    ''' These arrays stay Nothing until a ReDim or an assignment gives them a size. Reading an
    ''' element before that throws a NullReferenceException.
    ''' </summary>
    ''' <summary>
    ''' The skew, datum and batter arrays are separate fields, so sizing one does not size the
    ''' others. Code that indexes them together needs all four allocated to matching bounds.
    ''' </summary>
    ''' <summary>
    ''' m_curRightBatter differs from m_CurLeftBatter only in letter case. Visual Basic ignores
    ''' case, so a field named m_CurRightBatter would clash with it.
    ''' </summary>

    ''' <summary>
    ''' The _labData_ controls carry suffixes 0 to 54, with none for 33, 35 or 50. An array sized to
    ''' 54 has slots at those indexes that stay Nothing.
    ''' </summary>
    ''' <summary>
    ''' The _txtData_ controls carry suffixes 1 to 37, with none for 0, 34 or 35. An array sized to
    ''' the highest suffix has slots at those indexes that match no control, and those slots stay
    ''' Nothing unless something is assigned to them.
    ''' </summary>
    ''' <summary>
    ''' The _fradata_ controls carry suffixes 0 to 35, with none for 10, 11, 20 or 21. An array
    ''' sized to 35 has slots at those indexes that stay Nothing.
    ''' </summary>
    ' Option button array

End Class
