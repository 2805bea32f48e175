Imports CulvertLibrary

''' <summary>
''' One culvert's design data. It holds plain input fields together with sub-objects for dimensions,
''' wingwalls, reo, backfill and apron. Many sizes are chosen by culvert type, with separate
''' branches for the precast pipe and precast box types.
''' </summary>
Public Class CulvertDataClass
#Region "New Declarations"
    ''' <summary>
    ''' The five data sub-objects are created once here and have no property setters, so the same
    ''' instances stay in place for the object's whole life. Initialize leaves them untouched.
    ''' CopyDataTo and LoadFromFile fill them through each sub-object's own CopyDataTo, so a
    ''' reference a caller already holds still points at the live data after a copy or reload.
    ''' </summary>
    Private m_WingwallData As New WingwallDataClass
    ''' <summary>
    ''' Most getters further down read this object, since CulvertType, CulvertID and CulvertName all
    ''' live in it. LoadFromFile copies into it only when the saved culvert name matches a spec
    ''' entry. After a failed match it keeps whatever it held before the load.
    ''' </summary>
    Private m_CulvertDim As New CulvertDimClass
    Private m_BackfillData As New BackfillDataClass
    Private m_ApronData As New ApronDataClass
    Private m_ReoData As New ReoDataClass

#End Region
#Region "Declarations"
    ''' <summary>
    ''' These strings are the keys in the project file. Changing one stops existing files from
    ''' loading that value.
    ''' </summary>
    Const CULVERT_Desc As String = "Desc_Culvert"
    ''' <summary>
    ''' Each key is paired with one property in both ToFileText and LoadFromFile. Several key
    ''' strings differ from the property they carry: Left_End_Bevelled holds CSPIPLeftEnd, Length
    ''' holds CulvertLength and Total_Cells holds nCells. When tracing a value through the file,
    ''' search by the constant rather than by the property name.
    ''' </summary>
    Const CULVERT_MasterAlignment As String = "Master_Alignment"
    Const CULVERT_Chainage As String = "Chainage"
    Const CULVERT_SkewNo As String = "Skew_Number"
    Const CULVERT_LeftEndPoint As String = "Left_EndPoint"
    Const CULVERT_RightEndPoint As String = "Right_EndPoint"
    Const CULVERT_LeftEndFixed As String = "Left_End_Fixed"
    Const CULVERT_RightEndFixed As String = "Right_End_Fixed"
    Const CULVERT_LeftExistingEnd As String = "Left_Existing_End"
    Const CULVERT_RightExistingEnd As String = "Right_Existing_End"
    Const CULVERT_AddToCulvert As String = "AddToCulvert"

    ''' <summary>
    ''' UseLengthAndSlope is written under this key as 1 or 0 and read back with GetBool. The
    ''' user-entered length and slope keys are written right after it.
    ''' </summary>
    Const CULVERT_LengthAndSlope_Use As String = "LengthAndSlope_Use"


    ''' <summary>
    ''' The user-entered length and slope have their own keys. The culvert length held in
    ''' CulvertLength is written separately under the Length key, so both values survive a save and
    ''' reload independently.
    ''' </summary>
    Const Culvert_InputCulvertLength As String = "InputCulvertLength"
    Const Culvert_InputCulvertSlope As String = "InputCulvertSlope"
    Const CULVERT_CSPIPLeftEnd As String = "Left_End_Bevelled"
    Const CULVERT_CSPIPRightEnd As String = "Right_End_Bevelled"
    Const CULVERT_LeftBatterSlope As String = "Left_Batter_Slope"
    Const CULVERT_RightBatterSlope As String = "Right_Batter_Slope"
    Const CULVERT_AggresEnv As String = "Aggressive_Environment"
    ''' <summary>
    ''' The value stored under this key is ConstructionJoints itself, written as 1 for True.
    ''' </summary>
    Const CULVERT_ConstructionJoints As String = "Without_Construct_Joints"
    Const CULVERT_Remarks As String = "Remarks"
    Const CULVERT_CulvertTag As String = "Tag"
    Const CULVERT_PipeClass As String = "PipeClass"
    Const CULVERT_JointType As String = "JointType"
    Const CULVERT_NonStdCulvert As String = "NonStdCulvert"
    Const CULVERT_CulvertName As String = "Culvert_Name"
    Const Culvert_NoExtraUnitTypes As String = "NoExtraUnitTypes"
    ''' <summary>
    ''' The entry number, starting at 1, is appended to this prefix to form each key.
    ''' </summary>
    Const Culvert_ExtraUnitType As String = "ExtraUnitType_"
    Const CULVERT_UnitType As String = "Unit_Type"
    Const CULVERT_CSPIPStyle As String = "CSPIPStyle"
    Const CULVERT_EType As String = "EntranceType"
    Const CULVERT_TotalCells As String = "Total_Cells"
    Const CULVERT_CellGap As String = "Cell_Gap"
    Const CULVERT_Length As String = "Length"
    Const CULVERT_SlabLinks As String = "Slab_Links"
    Const CULVERT_BaseWithNibs As String = "Base_With_Nibs"
    Const CULVERT_BaseType As String = "BaseType"
    Const CULVERT_WingwallType As String = "Wingwall_Type"
    Const CULVERT_LeftHeadwallType As String = "Left_Headwall_Type"
    Const CULVERT_RightHeadwallType As String = "Right_Headwall_Type"
    Const CULVERT_W1Ang_Left As String = "W1Ang_Left"
    Const CULVERT_W1Length_Left As String = "W1Length_Left"
    Const CULVERT_W1Slope_Left As String = "W1Slope_Left"
    Const CULVERT_W2Ang_Left As String = "W2Ang_Left"
    Const CULVERT_W2Length_Left As String = "W2Length_Left"
    Const CULVERT_W2Slope_Left As String = "W2Slope_Left"
    Const CULVERT_W1Ang_Right As String = "W1Ang_Right"
    Const CULVERT_W1Length_Right As String = "W1Length_Right"
    Const CULVERT_W1Slope_Right As String = "W1Slope_Right"
    Const CULVERT_W2Ang_Right As String = "W2Ang_Right"
    Const CULVERT_W2Length_Right As String = "W2Length_Right"
    Const CULVERT_W2Slope_Right As String = "W2Slope_Right"
    Const CULVERT_LeftWingwall_Use As String = "LeftWingwall_Use"
    Const CULVERT_RightWingwall_Use As String = "RightWingwall_Use"
    ''' <summary>
    ''' Backfill type, backfill support and CSPIP backfill type are stored as small integer codes.
    ''' On load each accepts only 1 or 2, and any other stored number becomes 0.
    ''' </summary>
    Const CULVERT_BackfillType As String = "Backfill_Type"
    Const CULVERT_BackfillSupport As String = "Backfill_Support"
    Const CULVERT_BackfillCover As String = "Backfill_Cover"
    Const CULVERT_RCPOverlayCover As String = "RCPOverlay_Cover"
    Const CULVERT_BackfillBeddingDepth As String = "Backfill_Bedding_Depth"
    Const CULVERT_CSPIPBackfillType As String = "CSPIpBackfill_Type"
    Const CULVERT_CSPIPBackfillBedMat As String = "CSPIPBackfill_BEDMAT"
    Const CULVERT_CSPIPBackfillBedOH As String = "CSPIPBackfill_BEDOh"
    ''' <summary>
    ''' The apron type is stored as a code from 1 to 4, which LoadFromFile maps onto the apron
    ''' constants. The two cut-off wall keys are written as 1 or 0 but read back as text, and only a
    ''' trimmed "0" counts as no wall.
    ''' </summary>
    Const CULVERT_ApronType As String = "Apron_Type"
    Const CULVERT_ApronLen As String = "Apron_Length"
    Const CULVERT_ApronMattThick As String = "Apron_Matt_Thick"
    Const CULVERT_ApronLeftCOWallExist As String = "Apron_Left_Cutoff_Wall"
    Const CULVERT_ApronRightCOWallExist As String = "Apron_Right_Cutoff_Wall"

    ''' <summary>
    ''' ToFileText writes the hydraulic keys from here down to Outlet_CriticalDepth in a different
    ''' order from this declaration. LoadFromFile converts every one of them from stored text with
    ''' CDbl, CInt or CShort, so a non-numeric entry raises rather than falling back to a default.
    ''' </summary>
    Const CULVERT_Catchment_area As String = "Catchment_Area"				'surface area of catchment which will flow
    Const CULVERT_Discharge As String = "Discharge"				'running of catchment area
    Const CULVERT_ARI As String = "ARI"
    Const CULVERT_Q1 As String = "Q1"
    Const CULVERT_Q2 As String = "Q2"
    Const CULVERT_Q3 As String = "Q3"
    Const CULVERT_Q4 As String = "Q4"
    Const CULVERT_ARI1 As String = "ARI1"
    Const CULVERT_ARI2 As String = "ARI2"
    Const CULVERT_ARI3 As String = "ARI3"
    Const CULVERT_ARI4 As String = "ARI4"
    Const CULVERT_Ke As String = "Ke"								'entrace loss coefficient
    Const CULVERT_Allowable_Headwater As String = "Allowable_Headwater"		'distance from top of culvert
    Const CULVERT_Tailwater As String = "Tailwater"						'distance from top of culvert
    Const CULVERT_Inlet_Headwater As String = "Inlet_Headwater"
    Const CULVERT_Inlet_Velocity As String = "Inlet_Velocity"
    Const CULVERT_Inlet_Depth As String = "Inlet_Depth"
    Const CULVERT_Outlet_Head As String = "Outlet_Head"
    Const CULVERT_Outlet_Headwater As String = "Outlet_Headwater"
    Const CULVERT_Outlet_Velocity As String = "Outlet_Velocity"
    Const CULVERT_Outlet_Depth As String = "Outlet_Depth"
    Const CULVERT_Outlet_CriticalDepth As String = "Outlet_CriticalDepth"

    ''' <summary>
    ''' The design header keys hold free text. ToFileText trims each value before writing and
    ''' LoadFromFile trims again on reading, so leading or trailing spaces never survive a save and
    ''' reload.
    ''' </summary>
    Const CULVERT_Design_ProjectName As String = "ProjectName"
    Const CULVERT_Design_DesignerName As String = "DesignerName"
    Const CULVERT_Design_CheckerName As String = "CheckerName"
    Const CULVERT_Design_Summary As String = "Summary"
    Const CULVERT_Design_comment As String = "Comment"

    Const CULVERT_TrialCurrent As String = "TrialCurrent"
    Const CULVERT_NoofTrials As String = "NoofTrials"

    ''' <summary>
    ''' Each plain backing field from here on serves the property of the matching name.
    ''' InitializeClass gives every one of them a value apart from the two natural depth fields.
    ''' </summary>
    Private m_Desc As String
    ''' <summary>
    ''' CulvertCode is never written by ToFileText, read by LoadFromFile or passed on by CopyDataTo,
    ''' so its value exists only in this object's memory.
    ''' </summary>
    Private m_CulvertCode As String
    Private m_DataMasterAlignment As String
    Private m_Chainage As String
    ''' <summary>
    ''' This is the skew in degrees as entered, with 90 meaning a square crossing. m_Skewed is
    ''' derived from it, so the two must always change together. The SkewNo setter and
    ''' InitializeClass both keep them in step.
    ''' </summary>
    Private m_SkewNo As Double
    Private m_Skewed As Boolean
    ''' <summary>
    ''' The end points are exposed only through read-only properties that return these same objects,
    ''' so callers edit coordinates in place. ToFileText writes each point's X and Z on one line as
    ''' two numbers.
    ''' </summary>
    Private m_LeftEndPoint As New PointClass
    Private m_RightEndPoint As New PointClass
    Private m_LeftExistingEnd As New PointClass
    Private m_RightExistingEnd As New PointClass
    Private m_LeftEndFixed As Boolean
    Private m_RightEndFixed As Boolean
    Private m_AddToCulvert As Boolean
    Private m_LengthAndSlope_Use As Boolean
    Private m_CSPIPLeftEnd As Boolean
    Private m_CSPIPRightEnd As Boolean
    Private m_LeftBatterSlope As Double
    Private m_RightBatterSlope As Double
    Private m_AggresEnv As Boolean
    Private m_Remarks As String
    Private m_CulvertTag As String

    Private m_NonStdCulvert As Boolean
    ''' <summary>
    ''' The entrance type is stored as a Short and saved under the EntranceType key. No getter in
    ''' this class branches on it.
    ''' </summary>
    Private m_EType As Short
    ''' <summary>
    ''' Slot 0 is never used, and entries run from 1 to the upper bound.
    ''' </summary>
    Private m_ExtraUnitType() As String
    ''' <summary>
    ''' This holds the unit lengths as a list of values read through GetArg. A zero entry marks a
    ''' continuous unit.
    ''' </summary>
    Private m_UnitType As String
    ''' <summary>
    ''' The cell count also selects the precast pipe dimension table entry at index nCells - 1.
    ''' Because of that, the B to H precast pipe getters return table values only for 1, 2 or 3
    ''' cells.
    ''' </summary>
    Private m_NoOfCells As Short
    Private m_NoOfSlabLinks As Short
    Private m_BaseWithNibs As Boolean

    'CatchmentArea, Discharge, ARI, Q1, Q2, Q3, Q4 variables
    Private m_CatchmentArea As Double
    Private m_Discharge As Double
    ''' <summary>
    ''' ARI is an Integer, while ARI1 to ARI4 below are Doubles reached through Short properties.
    ''' Loading therefore uses CInt for ARI but CShort for the other four, and the CShort ones
    ''' reject stored values above 32767.
    ''' </summary>
    Private m_ARI As Integer
    Private m_Q1 As Double
    Private m_Q2 As Double
    Private m_Q3 As Double
    Private m_Q4 As Double
    Private m_ARI1 As Double
    Private m_ARI2 As Double
    Private m_ARI3 As Double
    Private m_ARI4 As Double
    Private m_Ke As Double
    Private m_InletHeadwater As Double
    Private m_InletVelocity As Double
    Private m_InletDepth As Double
    Private m_AllowableHeadwater As Double
    Private m_Tailwater As Double
    Private m_Outlet_Head As Double
    Private m_OutletHeadwater As Double
    Private m_OutletVelocity As Double
    Private m_OutletDepth As Double
    Private m_OutletCriticalDepth As Double

    Private m_ProjectName As String
    Private m_DesignerName As String
    Private m_CheckerName As String
    Private m_Summary As String
    Private m_CommentCost As String

    Private m_ConstructionJoints As Boolean
    ''' <summary>
    ''' Most Wing getters use this value as the index into m_WingwallData. Changing it switches
    ''' which table entry all of those getters read at once.
    ''' </summary>
    Private m_WingwallType As Short
    Private m_LeftHeadwallType As Short
    Private m_RightHeadwallType As Short

    Private m_BackfillType As Short
    Private m_BackfillSupport As Short
    ''' <summary>
    ''' The two natural depth values are set and read only through their properties. ToFileText,
    ''' LoadFromFile, CopyDataTo and InitializeClass all leave them alone.
    ''' </summary>
    Private m_LeftNatDthNeeded As Double
    Private m_RightNatDthNeeded As Double
    ''' <summary>
    ''' Initialize sets this to -1, but LoadFromFile defaults it to 0 when the key is missing. A
    ''' loaded culvert therefore never carries the -1 value unless the file itself holds -1.
    ''' </summary>
    Private m_BackfillCov As Double
    Private m_RCPOverlayCov As Double

    ''' <summary>
    ''' Besides its own property, this field is what BedThick returns for both box culvert types.
    ''' </summary>
    Private m_BackfillBedDth As Double
    ''' <summary>
    ''' ApronDth, ApronCODth, ApronCOWd and the available mattress thickness list all use the apron
    ''' type as their table index. A change here switches all of them together.
    ''' </summary>
    Private m_ApronType As Short
    Private m_ApronLen As Double
    Private m_ApronLeftCOWallExist As Boolean
    Private m_ApronRightCOWallExist As Boolean
    Private m_ApronMattThick As Double
    Private m_ApronLengthened As Boolean
    Private m_ApronLengthenedTo As Double
    Private m_CSPIPStyle As Short
    Private m_CSPIPBackfillType As Short
    ''' <summary>
    ''' BedThick uses the bed material code to choose bedding thickness for types outside the box
    ''' and concrete pipe families. The value 2 selects rock, and every other value selects firm.
    ''' </summary>
    Private m_CSPIPBEDMat As Short
    Private m_CSPIPBedOh As Double
    Private m_CellGap As Double
    Private m_CulvertLength As Double
    ''' <summary>
    ''' The eight wingwall angle and length fields belong to the left and right ends. The angles are
    ''' held in radians, while the file stores them in whole degrees.
    ''' </summary>
    Private m_W1AngLeft As Double
    Private m_W1LengthLeft As Double
    Private m_W2Ang_Left As Double
    Private m_W2LengthLeft As Double
    Private m_W1AngRight As Double
    Private m_W1LengthRight As Double
    Private m_W2AngRight As Double
    Private m_W2LengthRight As Double
    Private m_LeftWingwallUse As Boolean
    Private m_RightWingwallUse As Boolean
    Private m_InputCulvertLength As Double
    Private m_InputCulvertSlope As Double
    ''' <summary>
    ''' The UnitLength getter also writes this flag on every call, so its value depends on the last
    ''' unit index read as well as on the setter.
    ''' </summary>
    Private m_UnitContinuous As Boolean
    Private m_PipeClass As String
    Private m_JointType As String

    'variables for RCP_Precast only
    Private m_BDim_RCP_PRECAST As Double
    Private m_CDim_RCP_PRECAST As Double
    Private m_DDim_RCP_PRECAST As Double
    Private m_EDim_RCP_PRECAST As Double
    Private m_FDim_RCP_PRECAST As Double
    Private m_GDim_RCP_PRECAST As Double
    Private m_HDim_RCP_PRECAST As Double
    ''' <summary>
    ''' When True, a precast box takes its base thickness from the H dimension and has a zero base
    ''' overhang. ToFileText writes it as 1 or 0.
    ''' </summary>
    Private m_BaseType As Boolean

#End Region
    ''' <summary>
    ''' Both New and Initialize reset only the plain fields. The five data sub-objects, the Z
    ''' coordinates of the end points and the natural depth fields keep their values.
    ''' </summary>
    Public Sub New()
        ' InitializeClass also sizes the extra unit array to its single unused slot.
        ' NoExtraUnitTypes calls UBound, which raises ArgumentNullException on an array that was
        ' never sized, so that sizing has to happen before any member counts extra unit types.
        InitializeClass()
    End Sub
    Public Sub Initialize()
        ' CopyDataTo calls this on its destination first. That cuts the destination's extra unit
        ' list back to none before it appends the copied entries one by one.
        InitializeClass()
    End Sub
    ''' <summary>
    ''' Sets every plain field to its starting value. SkewNo 90 means a square crossing. The end
    ''' points start at X = -2 and +2.
    ''' </summary>
    Private Sub InitializeClass()
        m_Desc = ""
        m_CulvertCode = " "
        m_DataMasterAlignment = ""
        m_Chainage = ""
        ' The field is set directly here, bypassing the SkewNo setter, so m_Skewed must be set to
        ' match on the next line. 90 is square, so the flag is False.
        m_SkewNo = 90
        m_Skewed = False
        m_LeftEndPoint.X = -2
        m_RightEndPoint.X = +2
        m_LeftEndFixed = False
        m_RightEndFixed = False
        m_LeftExistingEnd.X = -2
        m_RightExistingEnd.X = +2
        m_AddToCulvert = False
        m_LengthAndSlope_Use = False
        m_UnitContinuous = False
        m_CSPIPLeftEnd = False
        m_CSPIPRightEnd = False
        m_LeftBatterSlope = 0.5
        m_RightBatterSlope = 0.5
        m_AggresEnv = False
        ' Construction joints start on. Files store this flag as 1 or 0 under the
        ' Without_Construct_Joints key.
        m_ConstructionJoints = True
        m_Remarks = ""                                            'Remarks
        m_CulvertTag = " "
        m_NonStdCulvert = False

        m_EType = 0
        ' ReDim Preserve to 0 cuts the array back to the unused slot 0, so Initialize discards all
        ' extra unit types.
        ReDim Preserve m_ExtraUnitType(0)
        m_UnitType = ""
        ' One cell lies inside the 1 to 3 range the precast pipe getters accept. A fresh object
        ' can therefore read pipe table values as soon as CulvertDim holds a pipe.
        m_NoOfCells = 1
        m_NoOfSlabLinks = 0
        ' Base with nibs starts on. It is saved as 1 or 0 and read back with GetBool.
        m_BaseWithNibs = True

        'CatchmentArea, Discharge, ARI, Q1, Q2, Q3, Q4 variables
        m_CatchmentArea = 0
        m_Discharge = 0
        m_ARI = 0
        m_Q1 = 0
        m_Q2 = 0
        m_Q3 = 0
        m_Q4 = 0
        m_ARI1 = 0
        m_ARI2 = 0
        m_ARI3 = 0
        m_ARI4 = 0
        m_Ke = 0
        m_InletHeadwater = 0
        m_InletVelocity = 0
        m_InletDepth = 0
        m_AllowableHeadwater = 0
        m_Tailwater = 0
        m_OutletHeadwater = 0
        m_Outlet_Head = 0
        m_OutletVelocity = 0
        m_OutletDepth = 0
        m_OutletCriticalDepth = 0

        m_ProjectName = " "
        m_DesignerName = " "
        m_CheckerName = " "
        m_Summary = " "
        m_CommentCost = ""


        m_WingwallType = 0
        ' Both headwall types start at the raw value 1. On load, 1 is the file code that
        ' LoadFromFile maps to HW_NIBS.
        m_LeftHeadwallType = 1
        m_RightHeadwallType = 1

        m_BackfillType = 0
        m_BackfillSupport = 0
        m_BackfillCov = -1			'-1 indicates that it has default value
        m_BackfillBedDth = 0
        m_RCPOverlayCov = 0

        m_ApronType = 0
        m_ApronLen = 0
        m_ApronLeftCOWallExist = False
        m_ApronRightCOWallExist = False
        m_ApronLengthened = False
        m_ApronLengthenedTo = 0
        m_ApronMattThick = 0

        m_CSPIPStyle = 0
        m_CSPIPBackfillType = 0
        m_CSPIPBEDMat = 0
        m_CSPIPBedOh = 0

        m_CellGap = 0
        m_CulvertLength = 0
        m_W1AngLeft = 0
        m_W1LengthLeft = 0
        m_W2Ang_Left = 0
        m_W2LengthLeft = 0
        m_W1AngRight = 0
        m_W1LengthRight = 0
        m_W2AngRight = 0
        m_W2LengthRight = 0
        m_LeftWingwallUse = False
        m_RightWingwallUse = False

        m_InputCulvertLength = 0
        m_InputCulvertSlope = 0

        m_PipeClass = ""
        ' This starting joint type is the same text LoadFromFile uses as the default when the
        ' JointType key is missing.
        m_JointType = "Butt Joint"
        m_BDim_RCP_PRECAST = 0
        m_CDim_RCP_PRECAST = 0
        m_DDim_RCP_PRECAST = 0
        m_EDim_RCP_PRECAST = 0
        m_FDim_RCP_PRECAST = 0
        m_GDim_RCP_PRECAST = 0
        m_HDim_RCP_PRECAST = 0
        ' BaseType starts True, so a fresh precast box culvert takes its base thickness from the H
        ' dimension until this is changed.
        m_BaseType = True
    End Sub
    ' Copy the set of data to another object, destObj
    Public Sub CopyDataTo(ByRef destObj As CulvertDataClass)
        ' Data for input section
        destObj.Initialize()
        ' Because the destination was just initialized, any plain field not assigned below keeps
        ' its starting value rather than a stale one. The five sub-objects are not reset by that
        ' call and are overwritten further down by their own CopyDataTo.
        destObj.Desc = Desc
        destObj.DataMasterAlignment = DataMasterAlignment
        destObj.Chainage = Chainage
        ' Assigning through the destination's SkewNo setter recomputes its Skewed flag, so Skewed
        ' needs no separate copy.
        destObj.SkewNo = SkewNo
        ' The points are copied into the destination's existing PointClass objects, because the
        ' point properties are read-only and cannot be replaced.
        LeftEndPoint.CopyDataTo(destObj.LeftEndPoint)
        RightEndPoint.CopyDataTo(destObj.RightEndPoint)
        destObj.LeftEndFixed = LeftEndFixed
        destObj.RightEndFixed = RightEndFixed
        LeftExistingEnd.CopyDataTo(destObj.LeftExistingEnd)
        RightExistingEnd.CopyDataTo(destObj.RightExistingEnd)
        destObj.AddToCulvert = AddToCulvert
        destObj.UseLengthAndSlope = UseLengthAndSlope
        ' The field is copied directly because UnitContinuous is also rewritten as a side effect
        ' of reading UnitLength.
        destObj.UnitContinuous = m_UnitContinuous
        destObj.CSPIPLeftEnd = CSPIPLeftEnd
        destObj.CSPIPRightEnd = CSPIPRightEnd
        destObj.LeftBatterSlope = LeftBatterSlope
        destObj.RightBatterSlope = RightBatterSlope
        destObj.AggresEnv = AggresEnv
        destObj.ConstructionJoints = ConstructionJoints
        destObj.Remarks = Remarks
        destObj.CulvertTag = CulvertTag
        destObj.NonStdCulvert = NonStdCulvert

        destObj.EType = EType
        ' Each pass grows the destination array by one slot before assigning to it, because the
        ' ExtraUnitType setter ignores any index above the current count. With three entries here,
        ' the destination ends with bound 3. With none, the loop body never runs.
        For i As Short = 1 To NoExtraUnitTypes
            destObj.AddExtraUnitType()
            destObj.ExtraUnitType(i) = Me.ExtraUnitType(i)
        Next i
        ' The unit list is copied as its whole text, so UnitLength on the destination reads the
        ' same lengths and continuous markers.
        destObj.UnitType = UnitType
        destObj.nCells = nCells
        destObj.CellGap = CellGap
        destObj.nSlabs = nSlabs
        destObj.BaseWithNibs = BaseWithNibs


        destObj.CatchmentArea = CatchmentArea
        destObj.Discharge = Discharge
        destObj.ARI = ARI
        destObj.Q1 = Q1
        destObj.Q2 = Q2
        destObj.Q3 = Q3
        destObj.Q4 = Q4
        destObj.ARI1 = ARI1
        destObj.ARI2 = ARI2
        destObj.ARI3 = ARI3
        destObj.ARI4 = ARI4
        destObj.Ke = Ke
        destObj.InletHeadwater = InletHeadwater
        destObj.InletVelocity = InletVelocity
        destObj.InletDepth = InletDepth
        destObj.AllowableHeadwater = AllowableHeadwater
        destObj.Tailwater = Tailwater
        destObj.OutletHeadwater = OutletHeadwater
        destObj.OutletHead = OutletHead
        destObj.OutletDepth = OutletDepth
        destObj.OutletVelocity = OutletVelocity
        destObj.OutletCriticalDepth = OutletCriticalDepth

        destObj.ProjectName = ProjectName
        destObj.DesignerName = DesignerName
        destObj.CheckerName = CheckerName
        destObj.Summary = Summary
        destObj.CommentCost = CommentCost


        ' Data for selected spec section
        Me.CulvertDim.CopyDataTo(destObj.CulvertDim)
        ' CulvertName, CulvertType and CulvertID travel inside CulvertDim, which was copied just
        ' before this. From here on, the destination's type-dependent getters such as HeadHt and
        ' BaseThick follow the source's culvert type.
        destObj.WingwallType = WingwallType
        destObj.LeftHeadwallType = LeftHeadwallType
        destObj.RightHeadwallType = RightHeadwallType
        ' The wingwall table is copied whole, so the destination's W1Ang and W2Ang searches see
        ' the same angle sets.
        Me.WingwallData.CopyDataTo(destObj.WingwallData)
        ' The angles are copied as radians, so no rounding to whole degrees happens here, unlike a
        ' save and reload.
        destObj.W1AngLeft = W1AngLeft
        destObj.W1LengthLeft = W1LengthLeft
        destObj.W2AngLeft = W2AngLeft
        destObj.W2LengthLeft = W2LengthLeft
        destObj.W1AngRight = W1AngRight
        destObj.W1LengthRight = W1LengthRight
        destObj.W2AngRight = W2AngRight
        destObj.W2LengthRight = W2LengthRight

        destObj.LeftWingwallUse = LeftWingwallUse
        destObj.RightWingwallUse = RightWingwallUse

        destObj.InputCulvertLength = InputCulvertLength
        destObj.InputCulvertSlope = InputCulvertSlope

        ' The reo table is copied whole, so RodDia, LigsCen and the other reo getters give the
        ' same values on the destination.
        Me.ReoData.CopyDataTo(destObj.ReoData)
        destObj.BackfillType = BackfillType
        destObj.BackfillSupport = BackfillSupport
        ' BackfillCov is copied as it stands, including the -1 that Initialize gives it.
        destObj.BackfillCov = BackfillCov
        destObj.RCPOverlayCov = RCPOverlayCov
        destObj.BackfillBedDth = BackfillBedDth
        ' The backfill table is copied whole, so the destination's RCP and RCBC minimum getters
        ' match the source.
        Me.BackfillData.CopyDataTo(destObj.BackfillData)
        destObj.CSPIPStyle = CSPIPStyle
        destObj.CSPIPBackfillType = CSPIPBackfillType
        destObj.CSPIPBedMat = CSPIPBedMat
        destObj.CSPIPBedOh = CSPIPBedOh
        destObj.ApronType = ApronType
        destObj.ApronLen = ApronLen
        destObj.ApronLeftCOWallExist = ApronLeftCOWallExist
        destObj.ApronRightCOWallExist = ApronRightCOWallExist
        ' ApronLengthened and ApronLengthenedTo are copied here, but ToFileText does not write
        ' them. They therefore survive a copy but not a save and reload.
        destObj.ApronLengthened = ApronLengthened
        destObj.ApronLengthenedTo = ApronLengthenedTo
        destObj.ApronMattThick = ApronMattThick
        ' The apron table is copied last among the apron values. ApronDth, ApronCODth and
        ' ApronCOWd on the destination then read the same table at the same ApronType.
        Me.ApronData.CopyDataTo(destObj.ApronData)

        'Data that is calculated
        destObj.CulvertLength = CulvertLength

        'Design outputs (RCP_PRECAST only)
        destObj.PipeClass = PipeClass
        ' JointType is copied as text. Together with PipeClass, it is one of the two design
        ' outputs saved to file.
        destObj.JointType = JointType

        ' The precast pipe dimensions are passed from the stored fields through the destination's
        ' setters. The matching getters on this class ignore these fields and read the CulvertDim
        ' table by cell count.
        destObj.Bdim_RCP_PRECAST = m_BDim_RCP_PRECAST
        destObj.Cdim_RCP_PRECAST = m_CDim_RCP_PRECAST
        destObj.Ddim_RCP_PRECAST = m_DDim_RCP_PRECAST
        destObj.Edim_RCP_PRECAST = m_EDim_RCP_PRECAST
        destObj.Fdim_RCP_PRECAST = m_FDim_RCP_PRECAST
        destObj.Gdim_RCP_PRECAST = m_GDim_RCP_PRECAST
        destObj.Hdim_RCP_PRECAST = m_HDim_RCP_PRECAST
        ' With CulvertDim already in place, copying BaseType gives the destination the same
        ' BaseThick and BaseOH for a precast box.
        destObj.BaseType = BaseType
    End Sub

    ''' <summary>
    ''' This grows the array by one slot and keeps the existing entries. The new last slot holds
    ''' Nothing until a value is assigned.
    ''' </summary>
    Public Sub AddExtraUnitType()
        ' The new bound is computed from the old bound before the resize. Two entries therefore
        ' become bound 3. After New the bound is 0, so the first call creates entry 1.
        ReDim Preserve m_ExtraUnitType(NoExtraUnitTypes + 1)
    End Sub
    ''' <summary>
    ''' The mattress thickness list grows only for the apron type current at the moment of the call.
    ''' ApronType must already hold the intended apron, or the wrong list is extended.
    ''' </summary>
    Public Sub AddAvailMattThick()
        ' The parentheses pass ApronType by value, so the callee cannot change it.
        m_ApronData.AddAvailMattThick((ApronType))
    End Sub
    ''' <summary>
    ''' The index is passed ByRef, so the callee can change the caller's variable.
    ''' </summary>
    Public Sub DeleteAvailMattThick(ByRef i As Short)
        ' The entry at index i is removed from the list kept for the current ApronType only. Lists
        ' for other apron types are not touched.
        m_ApronData.DeleteAvailMattThick(ApronType, i)
    End Sub

#Region "---2. Property for data section---"
    Public Property Desc() As String
        Get
            Return m_Desc
        End Get
        Set(ByVal Value As String)
            m_Desc = Value
        End Set
    End Property
    ''' <summary>
    ''' CulvertCode is a plain text holder that nothing else in this class reads.
    ''' </summary>
    Public Property CulvertCode() As String
        Get
            Return m_CulvertCode
        End Get
        Set(ByVal Value As String)
            m_CulvertCode = Value
        End Set
    End Property
    Public Property DataMasterAlignment() As String
        Get
            Return m_DataMasterAlignment
        End Get
        Set(ByVal Value As String)
            m_DataMasterAlignment = Value
        End Set
    End Property
    Public Property Chainage() As String
        Get
            Return m_Chainage
        End Get
        Set(ByVal Value As String)
            m_Chainage = Value
        End Set
    End Property

    Public Property SkewNo() As Double
        Get
            Return m_SkewNo
        End Get
        Set(ByVal Value As Double)
            m_SkewNo = Value
            ' A value within 0.001 of 90 counts as square, not skewed. For example, 89.9995 gives
            ' Skewed = False and 75 gives True. Skewed is kept in step here because it has no
            ' setter.
            If (Math.Abs(m_SkewNo - 90) < 0.001) Then m_Skewed = False Else m_Skewed = True
        End Set
    End Property
    ''' <summary>
    ''' Skewed has no setter of its own. Its value comes only from the SkewNo setter and from
    ''' InitializeClass.
    ''' </summary>
    Public ReadOnly Property Skewed() As Boolean
        Get
            Return m_Skewed
        End Get
    End Property
    ''' <summary>
    ''' SkewAngle is recomputed from m_SkewNo on every read. XDim, W1Ang and W2Ang read it, so a
    ''' SkewNo change shows in all three at once.
    ''' </summary>
    Public ReadOnly Property SkewAngle() As Double
        Get
            ' This is the deviation from a square crossing, in radians, taken as an absolute
            ' value. SkewNo 60 and SkewNo 120 both give 30 degrees, or about 0.5236 radians.
            Return (Geometry.DegreesToRadians(Math.Abs(m_SkewNo - 90)))
        End Get
    End Property
    ''' <summary>
    ''' The same PointClass object is returned on every read and there is no setter. Changes a
    ''' caller makes to X or Z land directly in this culvert and are what ToFileText writes out.
    ''' </summary>
    Public ReadOnly Property LeftEndPoint() As PointClass
        Get
            Return m_LeftEndPoint
        End Get
    End Property
    Public ReadOnly Property RightEndPoint() As PointClass
        Get
            Return m_RightEndPoint
        End Get
    End Property
    ''' <summary>
    ''' The fixed flag for each end is saved as 1 or 0 and read back with GetBool.
    ''' </summary>
    Public Property LeftEndFixed() As Boolean
        Set(ByVal Value As Boolean)
            m_LeftEndFixed = Value
        End Set
        Get
            Return m_LeftEndFixed
        End Get
    End Property
    Public Property RightEndFixed() As Boolean
        Set(ByVal Value As Boolean)
            m_RightEndFixed = Value
        End Set
        Get
            Return m_RightEndFixed
        End Get
    End Property
    ''' <summary>
    ''' The existing end points use the same two-value X and Z format on save and load as the main
    ''' end points.
    ''' </summary>
    Public ReadOnly Property LeftExistingEnd() As PointClass
        Get
            Return m_LeftExistingEnd
        End Get
    End Property
    Public ReadOnly Property RightExistingEnd() As PointClass
        Get
            Return m_RightExistingEnd
        End Get
    End Property
    Public Property AddToCulvert() As Boolean
        Get
            Return m_AddToCulvert
        End Get
        Set(ByVal Value As Boolean)
            m_AddToCulvert = Value
        End Set
    End Property
    ''' <summary>
    ''' The property name differs from both the field and the file key, which is LengthAndSlope_Use.
    ''' </summary>
    Public Property UseLengthAndSlope() As Boolean
        Get
            Return m_LengthAndSlope_Use
        End Get
        Set(ByVal Value As Boolean)
            m_LengthAndSlope_Use = Value
        End Set
    End Property

    ''' <summary>
    ''' CopyDataTo uses this setter, and UnitLength changes the same field as a side effect. The
    ''' flag therefore tracks the most recent unit read unless it is set afterwards.
    ''' </summary>
    Public Property UnitContinuous() As Boolean
        Get
            Return m_UnitContinuous
        End Get
        Set(ByVal Value As Boolean)
            m_UnitContinuous = Value
        End Set
    End Property
    ''' <summary>
    ''' Both CSPIP end flags are saved under the Left_End_Bevelled and Right_End_Bevelled keys as 1
    ''' or 0.
    ''' </summary>
    Public Property CSPIPLeftEnd() As Boolean
        Get
            Return m_CSPIPLeftEnd
        End Get
        Set(ByVal Value As Boolean)
            m_CSPIPLeftEnd = Value
        End Set
    End Property
    Public Property CSPIPRightEnd() As Boolean
        Get
            Return m_CSPIPRightEnd
        End Get
        Set(ByVal Value As Boolean)
            m_CSPIPRightEnd = Value
        End Set
    End Property
    ''' <summary>
    ''' The batter slopes are saved as plain numbers. Their starting value differs between
    ''' Initialize and a load from a file missing the keys.
    ''' </summary>
    Public Property LeftBatterSlope() As Double
        Get
            Return m_LeftBatterSlope
        End Get
        Set(ByVal Value As Double)
            m_LeftBatterSlope = Value
        End Set
    End Property
    Public Property RightBatterSlope() As Double
        Get
            Return m_RightBatterSlope
        End Get
        Set(ByVal Value As Double)
            m_RightBatterSlope = Value
        End Set
    End Property
    ''' <summary>
    ''' The aggressive environment flag is saved as 1 or 0 under the Aggressive_Environment key.
    ''' </summary>
    Public Property AggresEnv() As Boolean
        Get
            Return m_AggresEnv
        End Get
        Set(ByVal Value As Boolean)
            m_AggresEnv = Value
        End Set
    End Property
    Public Property ConstructionJoints() As Boolean
        Get
            Return m_ConstructionJoints
        End Get
        Set(ByVal Value As Boolean)
            m_ConstructionJoints = Value
        End Set
    End Property
    'Remarks
    Public Property Remarks() As String
        Get
            Return m_Remarks
        End Get
        Set(ByVal Value As String)
            m_Remarks = Value
        End Set
    End Property
    ''' <summary>
    ''' CulvertTag is trimmed before writing. The single space Initialize gives it is therefore not
    ''' written back to the file.
    ''' </summary>
    Public Property CulvertTag() As String
        Get
            Return m_CulvertTag
        End Get
        Set(ByVal Value As String)
            m_CulvertTag = Value
        End Set
    End Property
    ''' <summary>
    ''' This flag chooses which spec list LoadFromFile and changeCulvertName search by name. It must
    ''' be loaded before the culvert dimensions are looked up.
    ''' </summary>
    Public Property NonStdCulvert() As Boolean
        Get
            Return m_NonStdCulvert
        End Get
        Set(ByVal Value As Boolean)
            m_NonStdCulvert = Value
        End Set
    End Property

    ''' <summary>
    ''' Slot 0 of the array is never used, so the upper bound equals the number of extra unit types.
    ''' After Initialize the bound is 0, meaning there are none.
    ''' </summary>
    Public ReadOnly Property NoExtraUnitTypes() As Short
        Get
            ' The UBound result is narrowed to Short. The array is sized by InitializeClass, and
            ' AddExtraUnitType grows it one slot at a time.
            Return UBound(m_ExtraUnitType)
        End Get
    End Property

    ''' <summary>
    ''' Entries are numbered from 1. The setter silently ignores an index outside 1 to
    ''' NoExtraUnitTypes, so AddExtraUnitType must be called before assigning a new entry. The
    ''' getter does not check the range.
    ''' </summary>
    Default Public Property ExtraUnitType(ByVal i As Short) As String
        Get
            ' An index above the bound raises IndexOutOfRangeException. Index 0 returns the unused
            ' slot 0.
            Return m_ExtraUnitType(i)
        End Get
        Set(ByVal Value As String)
            ' The And operator evaluates both comparisons every time. An index of 0 or below fails
            ' the first test. With bound 2, an assignment to entry 3 is silently dropped.
            If i > 0 And i <= NoExtraUnitTypes Then
                m_ExtraUnitType(i) = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The callers' names for ExtraUnitType.
    ''' </summary>
    Public Property Item(ByVal i As Short) As String
        Get
            ' Both of these names go through the default property, so they share its range rule
            ' and its silent drop for out-of-range assignments.
            Return ExtraUnitType(i)
        End Get
        Set(ByVal Value As String)
            ExtraUnitType(i) = Value
        End Set
    End Property
    ''' <summary>
    ''' The callers' name for ExtraUnitType.
    ''' </summary>
    Public ReadOnly Property UnitTypeArray(ByVal i As Short) As String
        Get
            Return ExtraUnitType(i)
        End Get
    End Property
    Public Property UnitType() As String
        Get
            Return m_UnitType
        End Get
        Set(ByVal Value As String)
            m_UnitType = Value
        End Set
    End Property
    ''' <summary>
    ''' nUnitTypes counts the entries in the UnitType list. UnitLength accepts indices from 1 to
    ''' this count.
    ''' </summary>
    Public ReadOnly Property nUnitTypes() As Short
        Get
            Return GetNoOfArgs(m_UnitType)
        End Get
    End Property
    ''' <summary>
    ''' Reading a unit length has a side effect on UnitContinuous. The flag is reset to False on
    ''' every call and set to True only when the requested unit's length is zero. It therefore
    ''' reflects only the most recent index read, not the whole unit list.
    ''' </summary>
    Public ReadOnly Property UnitLength(ByVal i As Short) As Double
        Get
            Dim tempVar As Double
            ' The flag is reset through the property here and set through the field below. Both
            ' paths change the same m_UnitContinuous.
            UnitContinuous = False
            If (i > 0 And i <= GetNoOfArgs(m_UnitType)) Then
                ' CDbl raises InvalidCastException when the requested list entry is not numeric
                ' text.
                tempVar = CDbl(GetArg(m_UnitType, i))
                ' A zero length in the unit list marks a continuous unit. It is returned as 0.005
                ' so later arithmetic never works with a zero-length unit. For example, "2.4 0
                ' 2.4" gives 2.4, then 0.005 with the flag set, then 2.4.
                If (Math.Abs(tempVar) < 0.0001) Then
                    tempVar = 0.005
                    m_UnitContinuous = True
                End If
            Else
                ' An index outside 1 to nUnitTypes returns 0 rather than raising, and
                ' UnitContinuous stays False.
                tempVar = 0
            End If
            UnitLength = tempVar
        End Get
    End Property
    ''' <summary>
    ''' The precast pipe getters read their tables at nCells - 1. Any count outside 1 to 3 makes
    ''' them all return 0.
    ''' </summary>
    Public Property nCells() As Short
        Get
            Return m_NoOfCells
        End Get
        Set(ByVal Value As Short)
            m_NoOfCells = Value
        End Set
    End Property
    Public Property EType() As Short
        Get
            Return m_EType
        End Get
        Set(ByVal Value As Short)
            m_EType = Value
        End Set
    End Property
   
    ''' <summary>
    ''' The slab link count is saved under the Slab_Links key.
    ''' </summary>
    Public Property nSlabs() As Short
        Get
            Return m_NoOfSlabLinks
        End Get
        Set(ByVal Value As Short)
            m_NoOfSlabLinks = Value
        End Set
    End Property
    Public Property BaseWithNibs() As Boolean
        Get
            Return m_BaseWithNibs
        End Get
        Set(ByVal Value As Boolean)
            m_BaseWithNibs = Value
        End Set
    End Property

#End Region

#Region "---3. Properties for selected Culvert---"
    ''' <summary>
    ''' The shared CulvertDim object is returned. LoadFromFile and changeCulvertName copy spec
    ''' entries into it rather than replacing it.
    ''' </summary>
    Public ReadOnly Property CulvertDim() As CulvertDimClass
        Get
            Return m_CulvertDim
        End Get
    End Property
    ''' <summary>
    ''' The type text decides the branch taken by getters such as HeadHt, HeadWd, FootWd, BedThick,
    ''' BaseThick, ApronDth and FrontBaseOh, and by changeCulvertName. Each test matches the whole
    ''' string, so a type text that matches no literal takes the Else branches.
    ''' </summary>
    Public ReadOnly Property CulvertType() As String
        Get
            Return m_CulvertDim.CulvertType
        End Get
    End Property
    ''' <summary>
    ''' The ID text feeds SlabID and SlabNomHt, and it is matched against the six pipe diameters in
    ''' changeCulvertName.
    ''' </summary>
    Public ReadOnly Property CulvertID() As String
        Get
            Return m_CulvertDim.CulvertID
        End Get
    End Property
    Public ReadOnly Property SlabID() As String
        Get
            ' The slab ID is the trimmed text before the first "x" in CulvertID. For example,
            ' "1200 x 600" gives "1200". CulvertID must contain "x", because without it Mid
            ' receives a length of -1 and raises ArgumentException.
            Return Trim(Mid(CulvertID, 1, InStr(CulvertID, "x") - 1))
        End Get
    End Property

    Public ReadOnly Property SlabNomHt() As String
        Get
            ' The nominal height is the trimmed text after the first "x", so "1200 x 600" gives
            ' "600". Without an "x", InStr returns 0 and the whole CulvertID is returned.
            Return Trim(Mid(CulvertID, InStr(CulvertID, "x") + 1))
        End Get
    End Property
     Public Property CatchmentArea() As Double
        Get
            Return m_CatchmentArea
        End Get
        Set(ByVal Value As Double)
            m_CatchmentArea = Value
        End Set
    End Property
    Public Property Discharge() As Double
        Get
            Return m_Discharge
        End Get
        Set(ByVal Value As Double)
            m_Discharge = Value
        End Set
    End Property
    Public Property ARI() As Integer
        Get
            Return m_ARI
        End Get
        Set(ByVal Value As Integer)
            m_ARI = Value
        End Set
    End Property
    Public Property Q1() As Double
        Get
            Return m_Q1
        End Get
        Set(ByVal Value As Double)
            m_Q1 = Value
        End Set
    End Property
    Public Property Q2() As Double
        Get
            Return m_Q2
        End Get
        Set(ByVal Value As Double)
            m_Q2 = Value
        End Set
    End Property
    Public Property Q3() As Double
        Get
            Return m_Q3
        End Get
        Set(ByVal Value As Double)
            m_Q3 = Value
        End Set
    End Property
    Public Property Q4() As Double
        Get
            Return m_Q4
        End Get
        Set(ByVal Value As Double)
            m_Q4 = Value
        End Set
    End Property
    ''' <summary>
    ''' The value is stored as Double but can only be set through this Short setter, so the CShort
    ''' in the getter cannot overflow.
    ''' </summary>
    Public Property ARI1() As Short
        Get
            Return CShort(m_ARI1)
        End Get
        Set(ByVal Value As Short)
            m_ARI1 = Value
        End Set
    End Property
    Public Property ARI2() As Short
        Get
            Return CShort(m_ARI2)
        End Get
        Set(ByVal Value As Short)
            m_ARI2 = Value
        End Set
    End Property
    Public Property ARI3() As Short
        Get
            Return CShort(m_ARI3)
        End Get
        Set(ByVal Value As Short)
            m_ARI3 = Value
        End Set
    End Property
    Public Property ARI4() As Short
        Get
            Return CShort(m_ARI4)
        End Get
        Set(ByVal Value As Short)
            m_ARI4 = Value
        End Set
    End Property
    Public Property Ke() As Double
        Get
            Return m_Ke
        End Get
        Set(ByVal Value As Double)
            m_Ke = Value
        End Set
    End Property
    Public Property InletHeadwater() As Double
        Get
            Return m_InletHeadwater
        End Get
        Set(ByVal Value As Double)
            m_InletHeadwater = Value
        End Set
    End Property
    Public Property InletVelocity() As Double
        Get
            Return m_InletVelocity
        End Get
        Set(ByVal Value As Double)
            m_InletVelocity = Value
        End Set
    End Property
    Public Property InletDepth() As Double
        Get
            Return m_InletDepth
        End Get
        Set(ByVal Value As Double)
            m_InletDepth = Value
        End Set
    End Property
    Public Property AllowableHeadwater() As Double
        Get
            Return m_AllowableHeadwater
        End Get
        Set(ByVal Value As Double)
            m_AllowableHeadwater = Value
        End Set
    End Property
    Public Property Tailwater() As Double
        Get
            Return m_Tailwater
        End Get
        Set(ByVal Value As Double)
            m_Tailwater = Value
        End Set
    End Property
    Public Property OutletHeadwater() As Double
        Get
            Return m_OutletHeadwater
        End Get
        Set(ByVal Value As Double)
            m_OutletHeadwater = Value
        End Set
    End Property
    Public Property OutletHead() As Double
        Get
            Return m_Outlet_Head
        End Get
        Set(ByVal Value As Double)
            m_Outlet_Head = Value
        End Set
    End Property
    Public Property OutletVelocity() As Double
        Get
            Return m_OutletVelocity
        End Get
        Set(ByVal Value As Double)
            m_OutletVelocity = Value
        End Set
    End Property
    Public Property OutletDepth() As Double
        Get
            Return m_OutletDepth
        End Get
        Set(ByVal Value As Double)
            m_OutletDepth = Value
        End Set
    End Property
    Public Property OutletCriticalDepth() As Double
        Get
            Return m_OutletCriticalDepth
        End Get
        Set(ByVal Value As Double)
            m_OutletCriticalDepth = Value
        End Set
    End Property
    Public Property ProjectName() As String
        Get
            Return m_ProjectName
        End Get
        Set(ByVal Value As String)
            m_ProjectName = Value
        End Set
    End Property
    Public Property DesignerName() As String
        Get
            Return m_DesignerName
        End Get
        Set(ByVal Value As String)
            m_DesignerName = Value
        End Set
    End Property
    Public Property CheckerName() As String
        Get
            Return m_CheckerName
        End Get
        Set(ByVal Value As String)
            m_CheckerName = Value
        End Set
    End Property
    Public Property Summary() As String
        Get
            Return m_Summary
        End Get
        Set(ByVal Value As String)
            m_Summary = Value
        End Set
    End Property
    Public Property CommentCost() As String
        Get
            Return m_CommentCost
        End Get
        Set(ByVal Value As String)
            m_CommentCost = Value
        End Set
    End Property
   
    ''' <summary>
    ''' The name lives in CulvertDim, so loading a new CulvertDim also replaces it.
    ''' </summary>
    Public Property CulvertName() As String
        Get
            Return m_CulvertDim.CulvertName
        End Get
        Set(ByVal Value As String)
            m_CulvertDim.CulvertName = Value
        End Set
    End Property
    Public Property LikeCulvertName() As String
        Get
            Return m_CulvertDim.LikeCulvertName
        End Get
        Set(ByVal Value As String)
            m_CulvertDim.LikeCulvertName = Value
        End Set
    End Property
    Public ReadOnly Property LikeCulvertType() As String
        Get
            Return m_CulvertDim.LikeCulvertType
        End Get
    End Property
    Public ReadOnly Property CulvertSize() As Short
        Get
            Return m_CulvertDim.CulvertSize
        End Get
    End Property
    Public ReadOnly Property IsCulvertLarge() As Boolean
        Get
            Return m_CulvertDim.IsCulvertLarge
        End Get
    End Property
    Public ReadOnly Property ExtWd() As Double
        Get
            Return m_CulvertDim.ExtWd
        End Get
    End Property
    Public ReadOnly Property IntHt() As Double
        Get
            Return m_CulvertDim.IntHt
        End Get
    End Property
    ''' <summary>
    ''' DeckThick has a setter that writes straight into the shared CulvertDim. HeadHt reads it back
    ''' for both precast types.
    ''' </summary>
    Public Property DeckThick() As Double
        Get
            Return m_CulvertDim.DeckThick
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.DeckThick = Value
        End Set
    End Property
    Public ReadOnly Property LegThick() As Double
        Get
            Return m_CulvertDim.LegThick
        End Get
    End Property
    Public ReadOnly Property HeadHt() As Double
        Get
            If CulvertType = "RCP_PRECAST" Then
                ' Headwall height for a precast pipe is E minus the sum of H, the external width
                ' and minus the deck thickness. For example, E 1.2, H 0.15, ExtWd 0.7 and
                ' DeckThick 0.05 give 1.2 - 0.8 = 0.4.
                Return (Edim_RCP_PRECAST - (Hdim_RCP_PRECAST + ExtWd - DeckThick))
            ElseIf CulvertType = "RCBC_PRECAST" Then
                ' Headwall height for a precast box is E minus the sum of H, the internal height
                ' and the deck thickness. For example, E 1.5, H 0.2, IntHt 0.9 and DeckThick 0.15
                ' give 0.25.
                Return (m_CulvertDim.EDim_RCBC_PRECAST - (m_CulvertDim.HDim_RCBC_PRECAST + IntHt + DeckThick))
            Else
                ' Cast culvert types use the table headwall height unchanged, so only the two
                ' precast types compute it from their dimensions.
                Return m_CulvertDim.HeadHt
            End If
        End Get
    End Property
    Public ReadOnly Property HeadWd() As Double
        Get
            ' For both precast types the headwall width, wing width and wing front width are all
            ' the F dimension.
            If CulvertType = "RCP_PRECAST" Then
                Return (Fdim_RCP_PRECAST)
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return m_CulvertDim.FDim_RCBC_PRECAST
            Else
                Return (m_CulvertDim.HeadWd)
            End If

        End Get
    End Property
    ''' <summary>
    ''' For precast types the wing width equals the headwall width. Cast types keep a separate wing
    ''' width in the CulvertDim table.
    ''' </summary>
    Public ReadOnly Property WingWd() As Double
        Get
            If CulvertType = "RCP_PRECAST" Then
                Return Fdim_RCP_PRECAST
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return m_CulvertDim.FDim_RCBC_PRECAST
            Else
                Return (m_CulvertDim.WingWd)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The wing slope has no precast branch and comes from CulvertDim for every type.
    ''' </summary>
    Public ReadOnly Property WingSlope() As Double
        Get
            Return m_CulvertDim.WingSlope
        End Get
    End Property
    Public ReadOnly Property DthBelowGrd() As Double
        Get
            ' Only wingwall types 1 to 3 have a depth below ground. Type 4 and no wall give 0.
            Select Case WingwallType
                Case 1
                    Return m_CulvertDim.Wing1DthBelowGrd
                Case 2
                    Return m_CulvertDim.Wing2DthBelowGrd
                Case 3
                    Return m_CulvertDim.Wing3DthBelowGrd
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' For either precast type this goes through HeadWd. For a pipe that means the F dimension at
    ''' nCells - 1, so an F of 0.3 gives a footing width of 0.3.
    ''' </summary>
    Public ReadOnly Property FootWd() As Double
        Get
            If CulvertType = "RCP_PRECAST" Then
                Return (HeadWd)
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return HeadWd
            Else

                Return (m_CulvertDim.FootWd)
            End If
        End Get
    End Property

    Public ReadOnly Property FootDth() As Double
        Get
            ' A precast footing is as deep as its apron, which is the H dimension, and has no
            ' overhang.
            If CulvertType = "RCP_PRECAST" Then
                Return (ApronDth)
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return (ApronDth)
            Else
                Return (m_CulvertDim.FootDth)
            End If
        End Get
    End Property

    Public ReadOnly Property FootOH() As Double
        Get
            If CulvertType = "RCP_PRECAST" Then
                Return (0)
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return 0
            Else
                Return (m_CulvertDim.FootOH)
            End If
        End Get
    End Property
    ''' <summary>
    ''' The A and F dimensions, minimum apron length and haunch sizes are plain values from
    ''' CulvertDim, with no type branch.
    ''' </summary>
    Public ReadOnly Property ADim() As Double
        Get
            Return m_CulvertDim.ADim
        End Get
    End Property
    Public ReadOnly Property FDim() As Double
        Get
            Return m_CulvertDim.FDim
        End Get
    End Property
    Public ReadOnly Property MinApronLen() As Double
        Get
            Return m_CulvertDim.MinApronLen
        End Get
    End Property
    Public ReadOnly Property HaunchWd() As Double
        Get
            Return m_CulvertDim.HaunchWd
        End Get
    End Property
    Public ReadOnly Property HaunchDth() As Double
        Get
            Return m_CulvertDim.HaunchDth
        End Get
    End Property
    Public Property BedThick() As Double
        Get
            ' The getter reads a different source per culvert family. Box culverts return
            ' BackfillBedDth. Concrete pipes return the CulvertDim bed thickness. All other types
            ' return the CSPIP firm or rock thickness. Only the concrete pipe branch reads back
            ' what the setter writes.
            If CulvertType = "RCBC" Or CulvertType = "RCBC_PRECAST" Then
                Return (m_BackfillBedDth)
            ElseIf CulvertType = "RCP" Or CulvertType = "RCP_PRECAST" Then
                Return m_CulvertDim.BedThick
            Else
                ' Bed material 2 selects the rock bedding thickness, and any other value selects
                ' firm.
                If CSPIPBedMat = 2 Then
                    Return (CSPIPBedThickRock)
                Else
                    Return (CSPIPBedThickFirm)
                End If
            End If
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.BedThick = Value
        End Set
    End Property
    ''' <summary>
    ''' The slab width, thickness and overhang come from CulvertDim with no type branch.
    ''' </summary>
    Public ReadOnly Property SlabWd() As Double
        Get
            Return m_CulvertDim.SlabWd
        End Get
    End Property
    Public ReadOnly Property SlabThick() As Double
        Get
            Return m_CulvertDim.SlabThick
        End Get
    End Property
    Public ReadOnly Property SlabOH() As Double
        Get
            Return m_CulvertDim.SlabOH
        End Get
    End Property
    Public ReadOnly Property BaseThick() As Double
        Get
            ' With BaseType set, a precast box takes its base thickness from the H dimension and
            ' has no base overhang.
            If CulvertType = "RCBC_PRECAST" And BaseType Then
                Return m_CulvertDim.HDim_RCBC_PRECAST
            Else
                Return m_CulvertDim.BaseThick
            End If
        End Get
    End Property
    Public ReadOnly Property BaseThickAg() As Double
        Get
            Return m_CulvertDim.BaseThickAg
        End Get
    End Property
    Public ReadOnly Property BaseFabric() As String
        Get
            Return m_CulvertDim.BaseFabric
        End Get
    End Property
    Public ReadOnly Property NoOfBaseReoLayers() As Short
        Get
            Return m_CulvertDim.NoOfBaseReoLayers
        End Get
    End Property
    ''' <summary>
    ''' BaseOH uses the same condition as BaseThick. For a precast box, BaseType True gives the H
    ''' thickness with no overhang, while False gives both table values.
    ''' </summary>
    Public ReadOnly Property BaseOH() As Double
        Get
            If CulvertType = "RCBC_PRECAST" And BaseType Then
                Return (0)
            Else
                Return (m_CulvertDim.BaseOH)
            End If
        End Get
    End Property
    Public ReadOnly Property ReoCover() As Double
        Get
            Return m_CulvertDim.ReoCover
        End Get
    End Property
    ''' <summary>
    ''' QDim and X1Dim to X3Dim are the four candidates XDim chooses between by skew.
    ''' </summary>
    Public ReadOnly Property QDim() As Double
        Get
            Return m_CulvertDim.QDim
        End Get
    End Property
    Public ReadOnly Property X1Dim() As Double
        Get
            Return m_CulvertDim.X1Dim
        End Get
    End Property

    Public ReadOnly Property X2Dim() As Double
        Get
            Return m_CulvertDim.X2Dim
        End Get
    End Property
    Public ReadOnly Property X3Dim() As Double
        Get
            Return m_CulvertDim.X3Dim
        End Get
    End Property
    ''' <summary>
    ''' The overhang is chosen by the skew deviation in degrees. The bands are 0 to 10 for QDim,
    ''' above 10 to 20 for X1Dim, above 20 to 30 for X2Dim and above 30 to 45 for X3Dim. Each band
    ''' includes its upper edge. For example, SkewNo 68 gives 22 degrees and so X2Dim. A deviation
    ''' above 45 degrees keeps QDim.
    ''' </summary>
    Public ReadOnly Property XDim() As Double
        Get
            Dim A0 As Double = 0
            Dim A1 As Double = 10
            Dim A2 As Double = 20
            Dim A3 As Double = 30
            Dim A4 As Double = 45
            Dim SkewAngle_ As Double
            XDim = m_CulvertDim.QDim
            ' The degrees come from a radian round trip, so they pass through RoundUp before being
            ' compared with the band edges.
            SkewAngle_ = RoundUp(Geometry.RadiansToDegrees(SkewAngle), 6)
            ' Worked examples: SkewNo 90 gives 0 degrees and QDim, and SkewNo 105 gives 15 degrees
            ' and X1Dim. SkewNo 40 gives 50 degrees, matches no band and keeps the QDim set above.
            If (SkewAngle_ >= A0 And SkewAngle_ <= A1) Then
                XDim = m_CulvertDim.QDim
            ElseIf (SkewAngle_ > A1 And SkewAngle_ <= A2) Then
                XDim = m_CulvertDim.X1Dim
            ElseIf (SkewAngle_ > A2 And SkewAngle_ <= A3) Then
                XDim = m_CulvertDim.X2Dim
            ElseIf (SkewAngle_ > A3 And SkewAngle_ <= A4) Then
                XDim = m_CulvertDim.X3Dim
            End If

        End Get
    End Property
    ''' <summary>
    ''' The nib, recess and base section sizes are plain values from CulvertDim.
    ''' </summary>
    Public ReadOnly Property NibWd() As Double
        Get
            Return m_CulvertDim.NibWd
        End Get
    End Property
    Public ReadOnly Property NibDth() As Double
        Get
            Return m_CulvertDim.NibDth
        End Get
    End Property
    Public ReadOnly Property NibReoGap() As Double
        Get
            Return m_CulvertDim.NibReoGap
        End Get
    End Property
    Public ReadOnly Property RecessOh() As Double
        Get
            Return m_CulvertDim.RecessOh
        End Get
    End Property
    Public ReadOnly Property RecessDth() As Double
        Get
            Return m_CulvertDim.RecessDth
        End Get
    End Property
    Public ReadOnly Property BaseSecCen() As Double
        Get
            Return m_CulvertDim.BaseSecCen
        End Get
    End Property
    Public ReadOnly Property BaseReoCov() As Double
        Get
            Return m_CulvertDim.BaseReoCov
        End Get
    End Property
    Public ReadOnly Property NibReoWd() As Double
        Get
            Return m_CulvertDim.NibReoWd
        End Get
    End Property
    ''' <summary>
    ''' The wingwall type is stored raw. LoadFromFile maps file codes 1 to 4 to WW1 to WW4 and
    ''' anything else to NO_WALL.
    ''' </summary>
    Public Property WingwallType() As Short
        Get
            Return m_WingwallType
        End Get
        Set(ByVal Value As Short)
            m_WingwallType = Value
        End Set
    End Property
    Public Property LeftHeadwallType() As Short
        Get
            Return m_LeftHeadwallType
        End Get
        Set(ByVal Value As Short)
            m_LeftHeadwallType = Value
        End Set
    End Property
    Public Property RightHeadwallType() As Short
        Get
            Return m_RightHeadwallType
        End Get
        Set(ByVal Value As Short)
            m_RightHeadwallType = Value
        End Set
    End Property
    ''' <summary>
    ''' LoadFromFile always fills this table from the standard spec, including for non-standard
    ''' culverts.
    ''' </summary>
    Public ReadOnly Property WingwallData() As WingwallDataClass
        Get
            Return m_WingwallData
        End Get
    End Property
    Public ReadOnly Property W1Ang() As Double
        Get
            Dim temp_W1Ang As Double
            Dim i As Short

            ' The trace line is written on every read of W1Ang, so a trace listener sees one line
            ' per call.
            Trace.WriteLine("wingwall.nsets=" & CStr(WingwallData.nWingAngleSets))
            ' The first angle set whose minimum to maximum skew range, in degrees, contains this
            ' culvert's skew wins. The limits are converted to radians to match SkewAngle.
            For i = 1 To WingwallData.nWingAngleSets
                If (SkewAngle >= Geometry.DegreesToRadians(WingwallData.MinSkewAng(i)) And _
                    SkewAngle <= Geometry.DegreesToRadians(WingwallData.MaxSkewAng(i))) Then
                    ' Example: with sets of 0 to 15 and 15 to 30 degrees, SkewNo 75 gives 15
                    ' degrees and satisfies both. Exit For keeps the first set's angle.
                    temp_W1Ang = WingwallData.W1Ang(i)
                    Exit For
                End If
            Next i
            ' A skew beyond the last set's maximum uses the last set's angle. A skew that falls in
            ' no range and is not above the last maximum leaves the result at 0.
            If (SkewAngle > Geometry.DegreesToRadians(WingwallData.MaxSkewAng(WingwallData.nWingAngleSets))) Then
                temp_W1Ang = WingwallData.W1Ang(WingwallData.nWingAngleSets)
            End If
            W1Ang = temp_W1Ang
        End Get
    End Property
    Public ReadOnly Property W2Ang() As Double
        Get
            Dim i As Short
            ' This uses the same range search as W1Ang, first match wins. A skew above the last
            ' set's maximum takes the last set, and no match returns 0.
            For i = 1 To WingwallData.nWingAngleSets
                If (SkewAngle >= Geometry.DegreesToRadians(WingwallData.MinSkewAng(i)) And _
                    SkewAngle <= Geometry.DegreesToRadians(WingwallData.MaxSkewAng(i))) Then
                    W2Ang = WingwallData.W2Ang(i)
                    Exit For
                End If
            Next i
            If (SkewAngle > Geometry.DegreesToRadians(WingwallData.MaxSkewAng(WingwallData.nWingAngleSets))) Then
                W2Ang = WingwallData.W2Ang(WingwallData.nWingAngleSets)
            End If

        End Get
    End Property
    ''' <summary>
    ''' The weep spacing and cover come from the wingwall data itself rather than from a per-type
    ''' entry.
    ''' </summary>
    Public ReadOnly Property WeepCen() As Double
        Get
            Return m_WingwallData.WeepCen
        End Get
    End Property
    Public ReadOnly Property WeepCov() As Double
        Get
            Return m_WingwallData.WeepCov
        End Get
    End Property
    Public ReadOnly Property WingFrHt() As Double
        Get
            If CulvertType = "RCP_PRECAST" Then
                Return Gdim_RCP_PRECAST
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return m_CulvertDim.GDim_RCBC_PRECAST
            Else
                ' Cast culverts read the wingwall table entry for the current WingwallType, while
                ' precast types use their own G or F dimension.
                Return m_WingwallData(WingwallType).FrHt
            End If
        End Get
    End Property
    Public ReadOnly Property WingFrWd() As Double
        Get
            If CulvertType = "RCP_PRECAST" Then
                Return Fdim_RCP_PRECAST
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return m_CulvertDim.FDim_RCBC_PRECAST
            Else
                Return m_WingwallData(WingwallType).FrWd
            End If
        End Get
    End Property
    ''' <summary>
    ''' Unlike WingFrHt and WingFrWd, the cut-off size has no precast branch. Every type reads the
    ''' wingwall table entry at WingwallType.
    ''' </summary>
    Public ReadOnly Property WingCODth() As Double
        Get
            Return m_WingwallData(WingwallType).CODth
        End Get
    End Property
    Public ReadOnly Property WingCOWd() As Double
        Get
            Return m_WingwallData(WingwallType).COWd
        End Get
    End Property
    ''' <summary>
    ''' The Y12 length, spacing and mass come from the entry for the current wingwall type.
    ''' </summary>
    Public ReadOnly Property WingY12Len() As Double
        Get
            Return m_WingwallData(WingwallType).Y12Len
        End Get
    End Property
    Public ReadOnly Property WingY12Cen() As Double
        Get
            Return m_WingwallData(WingwallType).Y12Cen
        End Get
    End Property
    Public ReadOnly Property WingY12Mass() As Double
        Get
            Return m_WingwallData(WingwallType).Y12Mass
        End Get
    End Property
    Public ReadOnly Property WingMeshCov() As Double
        Get
            Return m_WingwallData(WingwallType).MeshCov
        End Get
    End Property
    Public ReadOnly Property WingMeshCovAg() As Double
        Get
            Return m_WingwallData(WingwallType).MeshCovAg
        End Get
    End Property
    ''' <summary>
    ''' Only wingwall types 1 to 4 have reo sets. Any other type gives 0 without touching the
    ''' wingwall table.
    ''' </summary>
    Public ReadOnly Property WingNReoSets() As Short
        Get
            Select Case WingwallType
                Case 1, 2, 3, 4
                    Return m_WingwallData(WingwallType).nReoSets
                Case Else
                    Return 0
            End Select
        End Get
    End Property
    ''' <summary>
    ''' The i-th value comes from the entry's default indexed property, while the sibling getters
    ''' below name their member explicitly.
    ''' </summary>
    Public ReadOnly Property WingMinHwHt(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType)(i))
        End Get
    End Property
    Public ReadOnly Property WingMaxHwHt(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).MaxHwHt(i))
        End Get
    End Property
    Public ReadOnly Property WingSLFac(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).SLFac(i))
        End Get
    End Property
    ''' <summary>
    ''' TDim and TDimAg are parallel lookups by the same set index i within the current wingwall
    ''' type.
    ''' </summary>
    Public ReadOnly Property WingTDim(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).TDim(i))
        End Get
    End Property
    Public ReadOnly Property WingTDimAg(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).TDimAg(i))
        End Get
    End Property

    Public ReadOnly Property WingMesh(ByVal i As Short) As String
        Get
            Return (m_WingwallData(WingwallType).Mesh(i))
        End Get
    End Property
    ''' <summary>
    ''' The D1 and D2 bar getters take the same index i as the headwall height and T lookups. A
    ''' given i therefore reads one consistent reo set.
    ''' </summary>
    Public ReadOnly Property WingD1BarDia(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D1BarDia(i))
        End Get
    End Property
    Public ReadOnly Property WingD1BarA(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D1BarA(i))
        End Get
    End Property
    Public ReadOnly Property WingD1BarB(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D1BarB(i))
        End Get
    End Property
    Public ReadOnly Property WingD1BarC(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D1BarC(i))
        End Get
    End Property
    Public ReadOnly Property WingD1BarMass(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D1BarMass(i))
        End Get
    End Property
    Public ReadOnly Property WingD2BarDia(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D2BarDia(i))
        End Get
    End Property
    Public ReadOnly Property WingD2BarE(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D2BarE(i))
        End Get
    End Property
    Public ReadOnly Property WingD2BarB(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D2BarB(i))
        End Get
    End Property
    Public ReadOnly Property WingD2BarC(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D2BarC(i))
        End Get
    End Property
    Public ReadOnly Property WingD2BarMass(ByVal i As Short) As Double
        Get
            Return (m_WingwallData(WingwallType).D2BarMass(i))
        End Get
    End Property
    ''' <summary>
    ''' LoadFromFile always fills this table from the standard spec.
    ''' </summary>
    Public ReadOnly Property ReoData() As ReoDataClass
        Get
            Return m_ReoData
        End Get
    End Property
    ''' <summary>
    ''' The rod, ligature and dowel values are plain reads from ReoData with no type branch.
    ''' </summary>
    Public ReadOnly Property RodDia() As Double
        Get
            Return m_ReoData.RodDia
        End Get
    End Property
    Public ReadOnly Property RodMass() As Double
        Get
            Return m_ReoData.RodMass
        End Get
    End Property
    Public ReadOnly Property N16MASS() As Double
        Get
            Return m_ReoData.N16Mass
        End Get
    End Property
    Public ReadOnly Property ThresholdDouble() As Short
        Get
            Return m_ReoData.ThresholdDouble
        End Get
    End Property
    Public ReadOnly Property LigsCen() As Double
        Get
            Return m_ReoData.LigsCen
        End Get
    End Property
    Public ReadOnly Property LigsDia() As Double
        Get
            Return m_ReoData.LigsDia
        End Get
    End Property
    Public ReadOnly Property LigsMass() As Double
        Get
            Return m_ReoData.LigsMass
        End Get
    End Property
    Public ReadOnly Property LigsCov() As Double
        Get
            Return m_ReoData.LigsCov
        End Get
    End Property
    Public ReadOnly Property DowLen() As Double
        Get
            Return m_ReoData.DowLen
        End Get
    End Property
    Public ReadOnly Property DowSlabLen() As Double
        Get
            Return (m_ReoData.DowSlabLen)
        End Get
    End Property
    ''' <summary>
    ''' LoadFromFile accepts only 1 or 2 here and stores 0 for any other code.
    ''' </summary>
    Public Property BackfillType() As Short
        Get
            Return m_BackfillType
        End Get
        Set(ByVal Value As Short)
            m_BackfillType = Value
        End Set
    End Property
    Public Property BackfillSupport() As Short
        Get
            Return m_BackfillSupport
        End Get
        Set(ByVal Value As Short)
            m_BackfillSupport = Value
        End Set
    End Property
    Public Property LeftNatDthNeeded() As Double
        Get
            Return m_LeftNatDthNeeded
        End Get
        Set(ByVal Value As Double)
            m_LeftNatDthNeeded = Value
        End Set
    End Property
    Public Property RightNatDthNeeded() As Double
        Get
            Return m_RightNatDthNeeded
        End Get
        Set(ByVal Value As Double)
            m_RightNatDthNeeded = Value
        End Set
    End Property
    ''' <summary>
    ''' The value is -1 after Initialize and 0 after loading a file that lacks the key. ToFileText
    ''' writes it exactly as stored, so a -1 survives a save and reload.
    ''' </summary>
    Public Property BackfillCov() As Double
        Get
            Return m_BackfillCov
        End Get
        Set(ByVal Value As Double)
            m_BackfillCov = Value
        End Set
    End Property
    Public Property RCPOverlayCov() As Double
        Get
            Return m_RCPOverlayCov
        End Get
        Set(ByVal Value As Double)
            m_RCPOverlayCov = Value
        End Set
    End Property
    Public Property BackfillBedDth() As Double
        Get
            Return m_BackfillBedDth
        End Get
        Set(ByVal Value As Double)
            m_BackfillBedDth = Value
        End Set
    End Property
    ''' <summary>
    ''' LoadFromFile always fills this table from the standard spec.
    ''' </summary>
    Public ReadOnly Property BackfillData() As BackfillDataClass
        Get
            Return m_BackfillData
        End Get
    End Property
    ''' <summary>
    ''' The RCP and RCBC minimum and maximum values are plain reads from BackfillData.
    ''' </summary>
    Public ReadOnly Property RCPMinOverlayCov() As Double
        Get
            Return m_BackfillData.RCPMinOverlayCov
        End Get
    End Property
    Public ReadOnly Property RCPMinNatDth() As Double
        Get
            Return m_BackfillData.RCPMinNatDth
        End Get
    End Property
    Public ReadOnly Property RCBCMinNatDth() As Double
        Get
            Return m_BackfillData.RCBCMinNatDth
        End Get
    End Property
    Public ReadOnly Property RCBCMaxBackfillCov() As Double
        Get
            Return m_BackfillData.RCBCMaxBackfillCov
        End Get
    End Property
    Public ReadOnly Property RCBCBackfillWd() As Double
        Get
            Return m_BackfillData.RCBCBackfillWd
        End Get
    End Property
    Public ReadOnly Property RCBCMinBedDth() As Double
        Get
            Return m_BackfillData.RCBCMinBedDth
        End Get
    End Property
    Public ReadOnly Property RCBCMinBedDthInRock() As Double
        Get
            Return m_BackfillData.RCBCMinBedDthInRock
        End Get
    End Property
    Public ReadOnly Property MinWingBackfillWd() As Double
        Get
            Return m_BackfillData.MinWingBackfillWd
        End Get
    End Property
    ''' <summary>
    ''' The apron type selects the entry used by ApronDth, ApronCODth, ApronCOWd and the mattress
    ''' thickness lists.
    ''' </summary>
    Public Property ApronType() As Short
        Get
            Return m_ApronType
        End Get
        Set(ByVal Value As Short)
            m_ApronType = Value
        End Set
    End Property
    Public Property ApronLen() As Double
        Get
            Return m_ApronLen
        End Get
        Set(ByVal Value As Double)
            m_ApronLen = Value
        End Set
    End Property
    Public Property ApronLeftCOWallExist() As Boolean
        Get
            Return m_ApronLeftCOWallExist
        End Get
        Set(ByVal Value As Boolean)
            m_ApronLeftCOWallExist = Value
        End Set
    End Property
    Public Property ApronRightCOWallExist() As Boolean
        Get
            Return m_ApronRightCOWallExist
        End Get
        Set(ByVal Value As Boolean)
            m_ApronRightCOWallExist = Value
        End Set
    End Property
    ''' <summary>
    ''' This counts the cut-off walls from the two end flags, so it returns 0, 1 or 2.
    ''' </summary>
    Public ReadOnly Property ApronNCOWalls() As Short
        Get
            Dim i As Short = 0
            If (ApronLeftCOWallExist) Then i = i + 1
            If (ApronRightCOWallExist) Then i = i + 1
            Return (i)
        End Get
    End Property
    ''' <summary>
    ''' The lengthened flag and its target length are kept in memory and copied, but not written to
    ''' the file.
    ''' </summary>
    Public Property ApronLengthened() As Boolean
        Get
            Return m_ApronLengthened
        End Get
        Set(ByVal Value As Boolean)
            m_ApronLengthened = Value
        End Set
    End Property
    Public Property ApronLengthenedTo() As Double
        Get
            Return m_ApronLengthenedTo
        End Get
        Set(ByVal Value As Double)
            m_ApronLengthenedTo = Value
        End Set
    End Property
    ''' <summary>
    ''' The mattress thickness is saved under the Apron_Matt_Thick key and read back with CDbl.
    ''' </summary>
    Public Property ApronMattThick() As Double
        Get
            Return m_ApronMattThick
        End Get
        Set(ByVal Value As Double)
            m_ApronMattThick = Value
        End Set
    End Property
    Public ReadOnly Property ApronData() As ApronDataClass
        Get
            Return m_ApronData
        End Get
    End Property
    ''' <summary>
    ''' Precast types take the apron depth from the H dimension. Cast types read the apron table at
    ''' ApronType.
    ''' </summary>
    Public ReadOnly Property ApronDth() As Double
        Get
            If CulvertType = "RCP_PRECAST" Then
                Return Hdim_RCP_PRECAST
            ElseIf CulvertType = "RCBC_PRECAST" Then
                Return m_CulvertDim.HDim_RCBC_PRECAST
            Else
                ' For cast types, the depth comes from the apron table's default indexed property
                ' at ApronType.
                Return m_ApronData(ApronType)
            End If
        End Get
    End Property
    ''' <summary>
    ''' Unlike ApronDth, the cut-off wall sizes have no precast branch and always read the apron
    ''' table at ApronType.
    ''' </summary>
    Public ReadOnly Property ApronCODth() As Double
        Get
            Return m_ApronData.ApronCODth(ApronType)
        End Get
    End Property
    Public ReadOnly Property ApronCOWd() As Double
        Get
            Return m_ApronData.ApronCOWd(ApronType)
        End Get
    End Property
    ''' <summary>
    ''' The mesh cover, fabric and lap come from ApronData with no apron type index.
    ''' </summary>
    Public ReadOnly Property ApronMeshCov() As Double
        Get
            Return m_ApronData.ApronMeshCov
        End Get
    End Property
    Public ReadOnly Property ApronFabric() As String
        Get
            Return m_ApronData.ApronFabric
        End Get
    End Property
    Public ReadOnly Property ApronMeshLap() As Double
        Get
            Return m_ApronData.ApronMeshLap
        End Get
    End Property

    ''' <summary>
    ''' This private getter indexes the mattress thickness list for the current ApronType. It is the
    ''' read side of AddAvailMattThick and DeleteAvailMattThick.
    ''' </summary>
    Private ReadOnly Property AvailMattThick(ByVal i As Short) As Double
        Get
            Return (m_ApronData.AvailMattThick(ApronType, i))
        End Get

    End Property

    ''' <summary>
    ''' The CSPIP style is saved under the CSPIPStyle key as a Short.
    ''' </summary>
    Public Property CSPIPStyle() As Short
        Get
            Return m_CSPIPStyle
        End Get
        Set(ByVal Value As Short)
            m_CSPIPStyle = Value
        End Set
    End Property
    Public Property CSPIPBackfillType() As Short
        Get
            Return m_CSPIPBackfillType
        End Get
        Set(ByVal Value As Short)
            m_CSPIPBackfillType = Value
        End Set
    End Property
    ''' <summary>
    ''' On load, codes 1 and 2 map to BEDMAT_FIRM and BEDMAT_ROCK, and anything else becomes 0.
    ''' BedThick tests this value against 2.
    ''' </summary>
    Public Property CSPIPBedMat() As Short
        Get
            Return m_CSPIPBEDMat
        End Get
        Set(ByVal Value As Short)
            m_CSPIPBEDMat = Value
        End Set
    End Property
    Public Property CSPIPBedOh() As Double
        Get
            Return m_CSPIPBedOh
        End Get
        Set(ByVal Value As Double)
            m_CSPIPBedOh = Value
        End Set
    End Property

    ''' <summary>
    ''' The CSPIP gap, bedding, overlay, apron and head properties write straight into CulvertDim
    ''' rather than into fields of this class. Initialize does not reset them.
    ''' </summary>
    Public Property CSPIPGapNestable() As Double
        Get
            Return m_CulvertDim.CSPIPGapNestable
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPGapNestable = Value
        End Set
    End Property

    Public Property CSPIPGapHelical() As Double
        Get
            Return m_CulvertDim.CSPIPGapHelical
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPGapHelical = Value
        End Set
    End Property

    Public Property CSPIPBedThickFirm() As Double
        Get
            Return m_CulvertDim.CSPIPBedThickFirm
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPBedThickFirm = Value
        End Set
    End Property

    Public Property CSPIPBedThickRock() As Double
        Get
            Return m_CulvertDim.CSPIPBedThickRock
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPBedThickRock = Value
        End Set
    End Property

    Public Property CSPIPBedOhEmb() As Double
        Get
            Return m_CulvertDim.CSPIPBedOhEmb
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPBedOhEmb = Value
        End Set
    End Property
    Public Property CSPIPBedOhTrenchMin() As Double
        Get
            Return m_CulvertDim.CSPIPBedOhTrenchMin
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPBedOhTrenchMin = Value
        End Set
    End Property

    Public Property CSPIPBedOhTrenchMax() As Double
        Get
            Return m_CulvertDim.CSPIPBedOhTrenchMax
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPBedOhTrenchMax = Value
        End Set
    End Property

    Public Property CSPIPOverlayCover() As Double
        Get
            Return m_CulvertDim.CSPIPOverlayCover
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPOverlayCover = Value
        End Set
    End Property
    Public Property CSPIPOverlayCoverNestable() As Double
        Get
            Return m_CulvertDim.CSPIPOverlayCoverNestable
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPOverlayCoverNestable = Value
        End Set
    End Property

    Public Property CSPIPOverlayCoverHelical() As Double
        Get
            Return m_CulvertDim.CSPIPOverlayCoverHelical
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPOverlayCoverHelical = Value
        End Set
    End Property

    Public Property CSPIPApronLen() As Double
        Get
            Return m_CulvertDim.CSPIPApronLen
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPApronLen = Value
        End Set
    End Property

    Public Property CSPIPHeadDist() As Double
        Get
            Return m_CulvertDim.CSPIPHeadDist
        End Get
        Set(ByVal Value As Double)
            m_CulvertDim.CSPIPHeadDist = Value
        End Set
    End Property

    ''' <summary>
    ''' When the file has no Cell_Gap key, LoadFromFile defaults this from the matching standard
    ''' spec entry's gap.
    ''' </summary>
    Public Property CellGap() As Double
        Get
            Return m_CellGap
        End Get
        Set(ByVal Value As Double)
            m_CellGap = Value
        End Set
    End Property
    ''' <summary>
    ''' CulvertLength is saved under the Length key. It is separate from the user-entered
    ''' InputCulvertLength.
    ''' </summary>
    Public Property CulvertLength() As Double
        Get
            Return m_CulvertLength
        End Get
        Set(ByVal Value As Double)
            m_CulvertLength = Value
        End Set
    End Property
    ''' <summary>
    ''' The wingwall angles are in radians. For example, a file value of 30 degrees is held as about
    ''' 0.5236.
    ''' </summary>
    Public Property W1AngLeft() As Double
        Get
            Return m_W1AngLeft
        End Get
        Set(ByVal Value As Double)
            m_W1AngLeft = Value
        End Set
    End Property
    Public Property W1LengthLeft() As Double
        Get
            Return m_W1LengthLeft
        End Get
        Set(ByVal Value As Double)
            m_W1LengthLeft = Value
        End Set
    End Property
    Public Property W2AngLeft() As Double
        Get
            Return m_W2Ang_Left
        End Get
        Set(ByVal Value As Double)
            m_W2Ang_Left = Value
        End Set
    End Property
    Public Property W2LengthLeft() As Double
        Get
            Return m_W2LengthLeft
        End Get
        Set(ByVal Value As Double)
            m_W2LengthLeft = Value
        End Set
    End Property
    Public Property W1AngRight() As Double
        Get
            Return m_W1AngRight
        End Get
        Set(ByVal Value As Double)
            m_W1AngRight = Value
        End Set
    End Property
    Public Property W1LengthRight() As Double
        Get
            Return m_W1LengthRight
        End Get
        Set(ByVal Value As Double)
            m_W1LengthRight = Value
        End Set
    End Property
    Public Property W2AngRight() As Double
        Get
            Return m_W2AngRight
        End Get
        Set(ByVal Value As Double)
            m_W2AngRight = Value
        End Set
    End Property
    Public Property W2LengthRight() As Double
        Get
            Return m_W2LengthRight
        End Get
        Set(ByVal Value As Double)
            m_W2LengthRight = Value
        End Set
    End Property
    ''' <summary>
    ''' On load, any trimmed text other than "0" turns the wingwall on.
    ''' </summary>
    Public Property LeftWingwallUse() As Boolean
        Get
            Return m_LeftWingwallUse
        End Get
        Set(ByVal Value As Boolean)
            m_LeftWingwallUse = Value
        End Set
    End Property
    Public Property RightWingwallUse() As Boolean
        Get
            Return m_RightWingwallUse
        End Get
        Set(ByVal Value As Boolean)
            m_RightWingwallUse = Value
        End Set
    End Property
    ''' <summary>
    ''' The user-entered length and slope are saved under their own keys and read back with
    ''' GetDouble.
    ''' </summary>
    Public Property InputCulvertLength() As Double
        Get
            Return m_InputCulvertLength
        End Get
        Set(ByVal Value As Double)
            m_InputCulvertLength = Value
        End Set
    End Property
    Public Property InputCulvertSlope() As Double
        Get
            Return m_InputCulvertSlope
        End Get
        Set(ByVal Value As Double)
            m_InputCulvertSlope = Value
        End Set
    End Property
    ''' <summary>
    ''' On load, a missing PipeClass key defaults to the first entry of ConstList.PipeClass.
    ''' </summary>
    Public Property PipeClass() As String
        Get
            Return (m_PipeClass)
        End Get
        Set(ByVal Value As String)
            m_PipeClass = Value
        End Set
    End Property
    Public Property JointType() As String
        Get
            Return (m_JointType)
        End Get
        Set(ByVal Value As String)
            m_JointType = Value
        End Set
    End Property
    Public Property Bdim_RCP_PRECAST() As Double
        Get
            ' A precast pipe dimension comes from the CulvertDim table at zero-based index nCells
            ' - 1, so 1, 2 or 3 cells read entries 0, 1 or 2. Any other cell count gives 0. The
            ' setter only stores into m_BDim_RCP_PRECAST, which this getter does not read.
            If nCells >= 1 And nCells <= 3 Then
                Return (m_CulvertDim.Bdim_RCP_PRECAST(nCells - 1))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Double)
            m_BDim_RCP_PRECAST = Value
        End Set
    End Property
    Public Property Cdim_RCP_PRECAST() As Double
        Get
            ' The same cell-count lookup as Bdim applies, so 3 cells read table index 2.
            If nCells >= 1 And nCells <= 3 Then
                Return (m_CulvertDim.Cdim_RCP_PRECAST(nCells - 1))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Double)
            m_CDim_RCP_PRECAST = Value
        End Set
    End Property
    Public Property Ddim_RCP_PRECAST() As Double
        Get
            If nCells >= 1 And nCells <= 3 Then
                Return (m_CulvertDim.Ddim_RCP_PRECAST(nCells - 1))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Double)
            m_DDim_RCP_PRECAST = Value
        End Set
    End Property
    Public Property Edim_RCP_PRECAST() As Double
        Get
            ' With 4 cells both E and H return 0. HeadHt for a precast pipe then gives 0 - (0 +
            ' ExtWd - DeckThick), which is -0.65 for an ExtWd of 0.7 and a DeckThick of 0.05.
            If nCells >= 1 And nCells <= 3 Then
                Return (m_CulvertDim.Edim_RCP_PRECAST(nCells - 1))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Double)
            m_EDim_RCP_PRECAST = Value
        End Set
    End Property
    Public Property Fdim_RCP_PRECAST() As Double
        Get
            If nCells >= 1 And nCells <= 3 Then
                Return (m_CulvertDim.Fdim_RCP_PRECAST(nCells - 1))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Double)
            m_FDim_RCP_PRECAST = Value
        End Set
    End Property
    Public Property Gdim_RCP_PRECAST() As Double
        Get
            If nCells >= 1 And nCells <= 3 Then
                Return (m_CulvertDim.Gdim_RCP_PRECAST(nCells - 1))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Double)
            m_GDim_RCP_PRECAST = Value
        End Set
    End Property
    ''' <summary>
    ''' The H dimension also supplies ApronDth and FootDth for a precast pipe, so all three follow
    ''' nCells.
    ''' </summary>
    Public Property Hdim_RCP_PRECAST() As Double
        Get
            If nCells >= 1 And nCells <= 3 Then
                Return (m_CulvertDim.Hdim_RCP_PRECAST(nCells - 1))
            Else
                Return (0)
            End If
        End Get
        Set(ByVal Value As Double)
            m_HDim_RCP_PRECAST = Value
        End Set
    End Property
    ''' <summary>
    ''' The T dimensions of a precast pipe are single values from CulvertDim and are not chosen by
    ''' cell count.
    ''' </summary>
    Public ReadOnly Property T1_dim_RCP_PRECAST() As Double
        Get
            Return (m_CulvertDim.T1_dim_RCP_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T2_dim_RCP_PRECAST() As Double
        Get
            Return (m_CulvertDim.T2_dim_RCP_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T3_dim_RCP_PRECAST() As Double
        Get
            Return (m_CulvertDim.T3_dim_RCP_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T4_dim_RCP_PRECAST() As Double
        Get
            Return (m_CulvertDim.T4_dim_RCP_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T5_dim_RCP_PRECAST() As Double
        Get
            Return (m_CulvertDim.T5_dim_RCP_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T6_dim_RCP_PRECAST() As Double
        Get
            Return (m_CulvertDim.T6_dim_RCP_PRECAST)
        End Get
    End Property
    ''' <summary>
    ''' The precast box dimensions are single values from CulvertDim and are not indexed by nCells,
    ''' unlike the pipe's B to H dimensions.
    ''' </summary>
    Public ReadOnly Property BDim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.BDim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property CDim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.CDim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property EDim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.EDim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property FDim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.FDim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property GDim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.GDim_RCBC_PRECAST)
        End Get
    End Property
    ''' <summary>
    ''' The precast box H dimension feeds BaseThick when BaseType is set, and it always feeds
    ''' ApronDth and HeadHt for that type.
    ''' </summary>
    Public ReadOnly Property HDim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.HDim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property KDim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.KDim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T1_dim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.T1_dim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T2_dim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.T2_dim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T3_dim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.T3_dim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T4_dim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.T4_dim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T5_dim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.T5_dim_RCBC_PRECAST)
        End Get
    End Property
    Public ReadOnly Property T6_dim_RCBC_PRECAST() As Double
        Get
            Return (m_CulvertDim.T6_dim_RCBC_PRECAST)
        End Get
    End Property


    ''' <summary>
    ''' This reads a separate precast base thickness that does not depend on BaseType, unlike
    ''' BaseThick.
    ''' </summary>
    Public ReadOnly Property BaseThickPrecast() As Double
        Get
            Return (m_CulvertDim.BaseThick_Precast)
        End Get
    End Property
    ''' <summary>
    ''' For a precast box this ignores BaseType. Every other type returns BaseOH, which for a
    ''' precast box with BaseType set would be 0.
    ''' </summary>
    Public ReadOnly Property FrontBaseOh() As Double
        Get
            If CulvertType = "RCBC_PRECAST" Then
                ' A precast box front base overhang is the negative headwall width, so the base
                ' stops short of the face by that width. For example, a HeadWd of 0.2 gives -0.2.
                Return (-HeadWd)
            Else
                Return BaseOH
            End If
        End Get
    End Property
    ''' <summary>
    ''' BaseType is saved as 1 or 0 and read back with GetBool.
    ''' </summary>
    Public Property BaseType() As Boolean
        Get
            Return (m_BaseType)
        End Get
        Set(ByVal Value As Boolean)
            m_BaseType = Value
        End Set
    End Property
#End Region

#Region "---4. Load and save data from/to inputfile---"
    ''' <summary>
    ''' This writes one key=value line per setting in the current culture's number format. Booleans
    ''' are written as 1 or 0, and end points as "X Z" with a space between. The count of extra unit
    ''' types is written before the entries it numbers.
    ''' </summary>
    Public Function ToFileText() As String
        ' No line below is conditional, so every call writes the same keys in the same order. Only
        ' the numbered extra unit entries vary in count.
        Dim sb As New Text.StringBuilder
        ' Environment.NewLine is the platform line break, which is CR LF on Windows.
        Dim crlf As String = Environment.NewLine

        ' {0} is the key, {1} the value and the last placeholder the line break. textLine2 holds
        ' two values separated by a space.
        Dim textLine As String = "{0}={1}{2}"
        Dim textLine2 As String = "{0}={1} {2}{3}"

        With sb
            '---General information  ---
            .AppendFormat(textLine, CULVERT_Desc, Desc.Trim(), crlf)
            .AppendFormat(textLine, CULVERT_CulvertTag, CulvertTag.Trim(), crlf)
            .AppendFormat(textLine, CULVERT_MasterAlignment, DataMasterAlignment, crlf)
            .AppendFormat(textLine, CULVERT_Chainage, Chainage, crlf)
            ' The skew is written in degrees as entered. On load it goes back through the SkewNo
            ' setter, so Skewed is recomputed.
            .AppendFormat(textLine, CULVERT_SkewNo, SkewNo, crlf)
            ' An end point with X -2 and Z 1.5 is written as Left_EndPoint=-2 1.5.
            .AppendFormat(textLine2, CULVERT_LeftEndPoint, LeftEndPoint.X, LeftEndPoint.Z, crlf)
            .AppendFormat(textLine2, CULVERT_RightEndPoint, RightEndPoint.X, RightEndPoint.Z, crlf)
            ' IIf returns Object, so the boxed 1 or 0 is formatted as a single digit.
            .AppendFormat(textLine, CULVERT_LeftEndFixed, IIf(LeftEndFixed, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_RightEndFixed, IIf(RightEndFixed, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_LengthAndSlope_Use, IIf(UseLengthAndSlope, 1, 0), crlf)
            .AppendFormat(textLine, Culvert_InputCulvertLength, InputCulvertLength, crlf)
            .AppendFormat(textLine, Culvert_InputCulvertSlope, InputCulvertSlope, crlf)
            .AppendFormat(textLine2, CULVERT_LeftExistingEnd, LeftExistingEnd.X, LeftExistingEnd.Z, crlf)
            .AppendFormat(textLine2, CULVERT_RightExistingEnd, RightExistingEnd.X, RightExistingEnd.Z, crlf)

            .AppendFormat(textLine, CULVERT_AddToCulvert, IIf(AddToCulvert, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_CSPIPLeftEnd, IIf(CSPIPLeftEnd, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_CSPIPRightEnd, IIf(CSPIPRightEnd, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_LeftBatterSlope, LeftBatterSlope, crlf)
            .AppendFormat(textLine, CULVERT_RightBatterSlope, RightBatterSlope, crlf)
            .AppendFormat(textLine, CULVERT_AggresEnv, IIf(AggresEnv, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_Remarks, Remarks.Trim(), crlf)
            ' CulvertName is the key LoadFromFile uses to find the culvert dimensions in the spec
            ' list chosen by NonStdCulvert.
            .AppendFormat(textLine, CULVERT_CulvertName, CulvertName, crlf)
            .AppendFormat(textLine, CULVERT_NonStdCulvert, IIf(NonStdCulvert, 1, 0), crlf)

            ' The count must come before the numbered entries ExtraUnitType_1 to ExtraUnitType_n,
            ' because loading uses it to decide how many to read.
            .AppendFormat(textLine, Culvert_NoExtraUnitTypes, NoExtraUnitTypes, crlf)
            For i As Integer = 1 To NoExtraUnitTypes
                ' The key is the prefix plus the entry number, for example ExtraUnitType_2.
                .AppendFormat(textLine, Culvert_ExtraUnitType & CStr(i), ExtraUnitType(i), crlf)
            Next i
            ' The unit list is written as its whole text, which UnitLength later splits with
            ' GetArg.
            .AppendFormat(textLine, CULVERT_UnitType, UnitType, crlf)
            .AppendFormat(textLine, CULVERT_EType, EType, crlf)

            .AppendFormat(textLine, CULVERT_CSPIPStyle, CSPIPStyle, crlf)
            ' The cell count is saved under Total_Cells, and the precast pipe getters depend on it
            ' after reload.
            .AppendFormat(textLine, CULVERT_TotalCells, nCells, crlf)
            .AppendFormat(textLine, CULVERT_CellGap, CellGap, crlf)
            .AppendFormat(textLine, CULVERT_SlabLinks, nSlabs, crlf)
            .AppendFormat(textLine, CULVERT_BaseWithNibs, IIf(BaseWithNibs, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_BaseType, IIf(BaseType, 1, 0), crlf)

            .AppendFormat(textLine, CULVERT_PipeClass, PipeClass, crlf)
            .AppendFormat(textLine, CULVERT_JointType, JointType, crlf)

            ' The wingwall and headwall types are written as their raw numbers. LoadFromFile maps
            ' them back through its own code tables.
            .AppendFormat(textLine, CULVERT_WingwallType, WingwallType, crlf)
            .AppendFormat(textLine, CULVERT_LeftHeadwallType, LeftHeadwallType, crlf)
            .AppendFormat(textLine, CULVERT_RightHeadwallType, RightHeadwallType, crlf)
            .AppendFormat(textLine, CULVERT_ConstructionJoints, IIf(ConstructionJoints, 1, 0), crlf)

            ' Wingwall angles are written as whole degrees, so fractions are lost on save. For
            ' example, 0.5236 radians is written as 30. CShort rounds a value exactly halfway to
            ' the nearest even number.
            .AppendFormat(textLine, CULVERT_W1Ang_Left, CShort(W1AngLeft * 180 / Math.PI), crlf)
            ' The wingwall lengths are written unconverted, unlike the angles beside them.
            .AppendFormat(textLine, CULVERT_W1Length_Left, W1LengthLeft, crlf)
            .AppendFormat(textLine, CULVERT_W2Ang_Left, CShort(W2AngLeft * 180 / Math.PI), crlf)
            .AppendFormat(textLine, CULVERT_W2Length_Left, W2LengthLeft, crlf)
            .AppendFormat(textLine, CULVERT_W1Ang_Right, CShort(W1AngRight * 180 / Math.PI), crlf)
            .AppendFormat(textLine, CULVERT_W1Length_Right, W1LengthRight, crlf)
            .AppendFormat(textLine, CULVERT_W2Ang_Right, CShort(W2AngRight * 180 / Math.PI), crlf)
            .AppendFormat(textLine, CULVERT_W2Length_Right, W2LengthRight, crlf)
            .AppendFormat(textLine, CULVERT_LeftWingwall_Use, IIf(LeftWingwallUse, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_RightWingwall_Use, IIf(RightWingwallUse, 1, 0), crlf)

            .AppendFormat(textLine, CULVERT_BackfillType, BackfillType, crlf)
            .AppendFormat(textLine, CULVERT_BackfillSupport, BackfillSupport, crlf)

            ' BackfillCov is written as stored, so the -1 starting value is saved as -1.
            .AppendFormat(textLine, CULVERT_BackfillCover, BackfillCov, crlf)
            .AppendFormat(textLine, CULVERT_RCPOverlayCover, RCPOverlayCov, crlf)
            .AppendFormat(textLine, CULVERT_BackfillBeddingDepth, BackfillBedDth, crlf)

            .AppendFormat(textLine, CULVERT_CSPIPBackfillType, CSPIPBackfillType, crlf)
            .AppendFormat(textLine, CULVERT_CSPIPBackfillBedMat, CSPIPBedMat, crlf)
            .AppendFormat(textLine, CULVERT_CSPIPBackfillBedOH, CSPIPBedOh, crlf)

            .AppendFormat(textLine, CULVERT_ApronType, ApronType, crlf)
            .AppendFormat(textLine, CULVERT_ApronLen, ApronLen, crlf)
            .AppendFormat(textLine, CULVERT_ApronMattThick, ApronMattThick, crlf)

            .AppendFormat(textLine, CULVERT_ApronLeftCOWallExist, IIf(ApronLeftCOWallExist, 1, 0), crlf)
            .AppendFormat(textLine, CULVERT_ApronRightCOWallExist, IIf(ApronRightCOWallExist, 1, 0), crlf)

            ' The culvert length goes under the plain Length key.
            .AppendFormat(textLine, CULVERT_Length, CulvertLength, crlf)

            .AppendFormat(textLine, CULVERT_Catchment_area, CatchmentArea, crlf)
            .AppendFormat(textLine, CULVERT_Ke, Ke, crlf)
            .AppendFormat(textLine, CULVERT_Discharge, Discharge, crlf)
            ' ARI is written as an Integer, while ARI1 to ARI4 are written as Shorts.
            .AppendFormat(textLine, CULVERT_ARI, ARI, crlf)
            .AppendFormat(textLine, CULVERT_Q1, Q1, crlf)
            .AppendFormat(textLine, CULVERT_Q2, Q2, crlf)
            .AppendFormat(textLine, CULVERT_Q3, Q3, crlf)
            .AppendFormat(textLine, CULVERT_Q4, Q4, crlf)
            .AppendFormat(textLine, CULVERT_ARI1, ARI1, crlf)
            .AppendFormat(textLine, CULVERT_ARI2, ARI2, crlf)
            .AppendFormat(textLine, CULVERT_ARI3, ARI3, crlf)
            .AppendFormat(textLine, CULVERT_ARI4, ARI4, crlf)
            .AppendFormat(textLine, CULVERT_Allowable_Headwater, AllowableHeadwater, crlf)
            .AppendFormat(textLine, CULVERT_Tailwater, Tailwater, crlf)
            .AppendFormat(textLine, CULVERT_Inlet_Depth, InletDepth, crlf)
            .AppendFormat(textLine, CULVERT_Inlet_Headwater, InletHeadwater, crlf)
            .AppendFormat(textLine, CULVERT_Inlet_Velocity, InletVelocity, crlf)
            .AppendFormat(textLine, CULVERT_Outlet_CriticalDepth, OutletCriticalDepth, crlf)
            .AppendFormat(textLine, CULVERT_Outlet_Depth, OutletDepth, crlf)
            .AppendFormat(textLine, CULVERT_Outlet_Headwater, OutletHeadwater, crlf)
            .AppendFormat(textLine, CULVERT_Outlet_Head, OutletHead, crlf)
            .AppendFormat(textLine, CULVERT_Outlet_Velocity, OutletVelocity, crlf)

            ' The design header text is trimmed here and trimmed again on load.
            .AppendFormat(textLine, CULVERT_Design_ProjectName, ProjectName.Trim(), crlf)
            .AppendFormat(textLine, CULVERT_Design_DesignerName, DesignerName.Trim(), crlf)
            .AppendFormat(textLine, CULVERT_Design_CheckerName, CheckerName.Trim(), crlf)
            .AppendFormat(textLine, CULVERT_Design_Summary, Summary.Trim(), crlf)
            .AppendFormat(textLine, CULVERT_Design_comment, CommentCost.Trim(), crlf)


        End With
        ' The whole culvert comes back as one block of key=value lines ending with a line break.
        Return (sb.ToString)

    End Function
    ''' <summary>
    ''' This reads one culvert from the given section of a project file. The culvert dimensions come
    ''' from the standard or non-standard list by name. The wingwall, reo, backfill and apron tables
    ''' always come from the standard spec. A culvert name found in neither list leaves CulvertDim
    ''' as it was.
    ''' </summary>
    Public Sub LoadFromFile(ByVal inFile As UtilityFileClass, ByVal section As String, ByRef stdSpec As StdSpecDataClass, ByRef nonStdSpec As StdSpecDataClass)
        ' gapVal holds the cell gap default drawn from the standard spec before the Cell_Gap key
        ' is read.
        Dim gapVal As Double
        Dim leftEndStr As String
        Dim rightEndStr As String
        '---General information---
        Desc = inFile.GetString(section, CULVERT_Desc, "")
        CulvertTag = inFile.GetString(section, CULVERT_CulvertTag, "")
        ' A missing alignment key loads as the text "-1".
        DataMasterAlignment = inFile.GetString(section, CULVERT_MasterAlignment, "-1")
        Chainage = inFile.GetString(section, CULVERT_Chainage, "0")
        ' The chainage is normalised to three decimal places, so "12.5" is held as "12.500" after
        ' loading.
        Chainage = DblFormat(Chainage, "F3")
        ' Assigning through SkewNo, rather than the field, recomputes Skewed.
        SkewNo = inFile.GetDouble(section, CULVERT_SkewNo, 90)
        leftEndStr = inFile.GetString(section, CULVERT_LeftEndPoint, "0 0").Trim
        ' The point is updated only when the text holds exactly two values, X then Z. Otherwise
        ' the point keeps its current coordinates.
        If (GetNoOfArgs(leftEndStr) = 2) Then
            ' CDbl raises InvalidCastException if either of the two values is not numeric.
            LeftEndPoint.X = CDbl(GetArg(leftEndStr, 1))
            LeftEndPoint.Z = CDbl(GetArg(leftEndStr, 2))
        End If
        rightEndStr = inFile.GetString(section, CULVERT_RightEndPoint, "0,0").Trim
        If (GetNoOfArgs(rightEndStr) = 2) Then
            RightEndPoint.X = CDbl(GetArg(rightEndStr, 1))
            RightEndPoint.Z = CDbl(GetArg(rightEndStr, 2))
        End If
        ' Each flag read with GetBool takes GetBool's result directly, with no default passed in
        ' here.
        LeftEndFixed = inFile.GetBool(section, CULVERT_LeftEndFixed)
        RightEndFixed = inFile.GetBool(section, CULVERT_RightEndFixed)

        UseLengthAndSlope = inFile.GetBool(section, CULVERT_LengthAndSlope_Use)
        ' The user-entered length and slope default to 0 when their keys are missing.
        InputCulvertLength = inFile.GetDouble(section, Culvert_InputCulvertLength, 0)
        InputCulvertSlope = inFile.GetDouble(section, Culvert_InputCulvertSlope, 0)

        leftEndStr = inFile.GetString(section, CULVERT_LeftExistingEnd, "0 0").Trim
        If (GetNoOfArgs(leftEndStr) = 2) Then
            LeftExistingEnd.X = CDbl(GetArg(leftEndStr, 1))
            LeftExistingEnd.Z = CDbl(GetArg(leftEndStr, 2))
        End If
        rightEndStr = inFile.GetString(section, CULVERT_RightExistingEnd, "0,0").Trim
        If (GetNoOfArgs(rightEndStr) = 2) Then
            RightExistingEnd.X = CDbl(GetArg(rightEndStr, 1))
            RightExistingEnd.Z = CDbl(GetArg(rightEndStr, 2))
        End If
        AddToCulvert = inFile.GetBool(section, CULVERT_AddToCulvert)
        CSPIPLeftEnd = inFile.GetBool(section, CULVERT_CSPIPLeftEnd)
        CSPIPRightEnd = inFile.GetBool(section, CULVERT_CSPIPRightEnd)
        ' A file without this key loads a slope of 2.0, while Initialize sets 0.5.
        LeftBatterSlope = inFile.GetDouble(section, CULVERT_LeftBatterSlope, 2.0)
        RightBatterSlope = inFile.GetDouble(section, CULVERT_RightBatterSlope, 2.0)
        AggresEnv = inFile.GetBool(section, CULVERT_AggresEnv)
        Remarks = inFile.GetString(section, CULVERT_Remarks, "")
        NonStdCulvert = inFile.GetBool(section, CULVERT_NonStdCulvert)
        'CAUTION: never get m_CulvertDim before NonStdCulvert
        Dim cname As Object = inFile.GetString(section, CULVERT_CulvertName, "")
        '---Selected Standard---
        Dim i As Integer
        ' NonStdCulvert chooses the list searched here. A non-standard culvert is looked up only
        ' in nonStdSpec at this step, though the cell gap default below searches stdSpec.
        If (NonStdCulvert = False) Then
            For i = 1 To stdSpec.NoOfCulverts
                ' The match is on the full culvert name. The first match is copied in and ends the
                ' search.
                If (cname = stdSpec.CulvertData(CShort(i)).CulvertName) Then
                    stdSpec.CulvertData(CShort(i)).CopyDataTo(CulvertDim)
                    Exit For
                End If
            Next i
        Else
            ' The non-standard search uses the same first-match rule as the standard one.
            For i = 1 To nonStdSpec.NoOfCulverts
                If (cname = nonStdSpec.CulvertData(CShort(i)).CulvertName) Then
                    nonStdSpec.CulvertData(CShort(i)).CopyDataTo(CulvertDim)
                    Exit For
                End If
            Next i
        End If
        ' Extra unit types are appended to whatever the array already holds. Loading into an
        ' object that is not freshly initialized therefore yields more entries than the file
        ' lists.
        Dim n As Short = CShort(inFile.GetInt(section, Culvert_NoExtraUnitTypes, 0))
        With Me
            For i = 1 To n
                ' The slot is added before assigning, because the ExtraUnitType setter drops any
                ' index above the current count.
                .AddExtraUnitType()
                ' The key is rebuilt the same way ToFileText built it, for example
                ' ExtraUnitType_1.
                .ExtraUnitType(CShort(i)) = inFile.GetString(section, Culvert_ExtraUnitType & i.ToString(), "")
            Next i
            ' The unit list is read as one text value and split later by UnitLength and
            ' nUnitTypes.
            .UnitType = inFile.GetString(section, CULVERT_UnitType, "")
            .EType = CShort(inFile.GetInt(section, CULVERT_EType, 0))
            .CSPIPStyle = CShort(inFile.GetInt(section, CULVERT_CSPIPStyle, 0))
            ' The cell count is read here because the precast dimension getters index their tables
            ' by nCells.
            .nCells = CShort(inFile.GetInt(section, CULVERT_TotalCells, 1))

            ' The default cell gap is taken from the standard spec entry with the culvert name
            ' just loaded. It is searched in the standard list only, and is 0 when no entry
            ' matches. It applies only when the file has no Cell_Gap key.
            gapVal = 0
            For i = 1 To stdSpec.NoOfCulverts
                If stdSpec.CulvertData(CShort(i)).CulvertName = .CulvertName Then
                    gapVal = stdSpec.CulvertData(CShort(i)).gap
                    Exit For
                End If
            Next i

            ' GetDouble falls back to gapVal only when the Cell_Gap key is absent.
            .CellGap = inFile.GetDouble(section, CULVERT_CellGap, gapVal)
            .nSlabs = CShort(inFile.GetInt(section, CULVERT_SlabLinks, "0"))
            .BaseWithNibs = inFile.GetBool(section, CULVERT_BaseWithNibs)
            ' BaseType is read with GetBool. This decides whether a precast box takes its base
            ' thickness from the H dimension.
            .BaseType = inFile.GetBool(section, CULVERT_BaseType)

            ' The default pipe class is the first entry of ConstList.PipeClass.
            .PipeClass = inFile.GetString(section, CULVERT_PipeClass, ConstList.PipeClass(1))
            .JointType = inFile.GetString(section, CULVERT_JointType, "Butt Joint")

            ' Any wingwall type other than 1 to 4, or a missing key, becomes NO_WALL.
            Select Case inFile.GetInt(section, CULVERT_WingwallType, 0)
                Case 1
                    .WingwallType = WW1
                Case 2
                    .WingwallType = WW2
                Case 3
                    .WingwallType = WW3
                Case 4
                    .WingwallType = WW4
                Case Else
                    .WingwallType = NO_WALL
            End Select

            ' ConstructionJoints is read from the Without_Construct_Joints key with GetBool.
            .ConstructionJoints = inFile.GetBool(section, CULVERT_ConstructionJoints)

            ' Only 1 and 2 map to headwall kinds, and every other stored value becomes HW_NONE.
            Select Case inFile.GetInt(section, CULVERT_LeftHeadwallType, NO_WALL)
                Case 1
                    .LeftHeadwallType = HW_NIBS
                Case 2
                    .LeftHeadwallType = HW_NO_NIBS
                Case Else
                    .LeftHeadwallType = HW_NONE
            End Select
            ' The right headwall type is read as text and converted with CShort, so a non-numeric
            ' value raises InvalidCastException. The left headwall type is read through GetInt
            ' instead.
            Select Case CShort(inFile.GetString(section, CULVERT_RightHeadwallType, CStr(NO_WALL)))
                Case 1
                    .RightHeadwallType = HW_NIBS
                Case 2
                    .RightHeadwallType = HW_NO_NIBS
                Case Else
                    .RightHeadwallType = HW_NONE
            End Select

            '---Wingwall Data---
            stdSpec.WingwallData.CopyDataTo(.WingwallData)
            '---Wingwall angle and length---
            .W1AngLeft = CDbl(inFile.GetString(section, CULVERT_W1Ang_Left, "0")) * Math.PI / 180.0
            ' The lengths are read unconverted, as plain numbers.
            .W1LengthLeft = CDbl(inFile.GetString(section, CULVERT_W1Length_Left, "0"))
            .W2AngLeft = CDbl(inFile.GetString(section, CULVERT_W2Ang_Left, "0")) * Math.PI / 180.0
            .W2LengthLeft = CDbl(inFile.GetString(section, CULVERT_W2Length_Left, "0"))
            .W1AngRight = CDbl(inFile.GetString(section, CULVERT_W1Ang_Right, "0")) * Math.PI / 180.0
            .W1LengthRight = CDbl(inFile.GetString(section, CULVERT_W1Length_Right, "0"))
            .W2AngRight = CDbl(inFile.GetString(section, CULVERT_W2Ang_Right, "0")) * Math.PI / 180.0
            .W2LengthRight = CDbl(inFile.GetString(section, CULVERT_W2Length_Right, "0"))

            ' Any value other than "0" after trimming, including text such as "false", turns the
            ' wingwall on.
            If (inFile.GetString(section, CULVERT_LeftWingwall_Use, "0").Trim = "0") Then
                .LeftWingwallUse = False
            Else
                .LeftWingwallUse = True
            End If
            If (inFile.GetString(section, CULVERT_RightWingwall_Use, "0").Trim = "0") Then
                .RightWingwallUse = False
            Else
                .RightWingwallUse = True
            End If

            '---Reo data---
            stdSpec.ReoData.CopyDataTo(.ReoData)

            ' Backfill type, support and CSPIP backfill type accept only 1 or 2. Any other stored
            ' value becomes 0.
            Select Case CShort(inFile.GetString(section, CULVERT_BackfillType, CStr(0)))
                Case 1
                    .BackfillType = 1
                Case 2
                    .BackfillType = 2
                Case Else
                    .BackfillType = 0
            End Select

            Select Case CShort(inFile.GetString(section, CULVERT_BackfillSupport, CStr(0)))
                Case 1
                    .BackfillSupport = 1
                Case 2
                    .BackfillSupport = 2
                Case Else
                    .BackfillSupport = 0
            End Select

            ' The backfill table is always taken from the standard spec.
            stdSpec.BackfillData.CopyDataTo(.BackfillData)
            ' A missing Backfill_Cover key gives 0 here, not the -1 that Initialize uses.
            .BackfillCov = CDbl(inFile.GetString(section, CULVERT_BackfillCover, "0"))
            .BackfillBedDth = CDbl(inFile.GetString(section, CULVERT_BackfillBeddingDepth, "0"))
            ' A missing overlay cover defaults to the standard minimum overlay cover, not to 0.
            .RCPOverlayCov = CDbl(inFile.GetString(section, CULVERT_RCPOverlayCover, CStr(stdSpec.BackfillData.RCPMinOverlayCov)))

            ' CSPIP backfill type keeps only 1 or 2, and any other code becomes 0.
            Select Case CShort(inFile.GetString(section, CULVERT_CSPIPBackfillType, CStr(0)))
                Case 1
                    .CSPIPBackfillType = 1
                Case 2
                    .CSPIPBackfillType = 2
                Case Else
                    .CSPIPBackfillType = 0
            End Select
            ' A missing bed material key reads as "1" and so becomes BEDMAT_FIRM.
            Select Case CShort(inFile.GetString(section, CULVERT_CSPIPBackfillBedMat, "1"))
                Case 1
                    .CSPIPBedMat = BEDMAT_FIRM
                Case 2
                    .CSPIPBedMat = BEDMAT_ROCK
                Case Else
                    .CSPIPBedMat = 0
            End Select
            .CSPIPBedOh = CDbl(inFile.GetString(section, CULVERT_CSPIPBackfillBedOH, "0"))
            ' Unknown or missing apron types become NO_APRON, and 2 is stored as MATTRESS.
            Select Case CShort(inFile.GetString(section, CULVERT_ApronType, CStr(NO_APRON)))
                Case 1
                    .ApronType = 1
                Case 2
                    .ApronType = MATTRESS
                Case 3
                    .ApronType = 3
                Case 4
                    .ApronType = 4
                Case Else
                    .ApronType = NO_APRON
            End Select
            ' This call must come after the culvert dimensions, the headwall types, the wingwall
            ' type and the apron type are all loaded, because it reads and may overwrite them. It
            ' also must come before the cut-off wall flags are decided, so those tests see the
            ' apron type it may have reset.
            changeCulvertName(stdSpec, nonStdSpec)
            ' The apron length and mattress thickness are read after changeCulvertName, so a
            ' conversion there does not change them.
            .ApronLen = CDbl(inFile.GetString(section, CULVERT_ApronLen, "0"))
            .ApronMattThick = CDbl(inFile.GetString(section, CULVERT_ApronMattThick, "0"))
            ' A mattress apron never has cut-off walls, whatever the file says for either end.
            If (inFile.GetString(section, CULVERT_ApronLeftCOWallExist, "0").Trim = "0" Or (.ApronType = MATTRESS)) Then
                .ApronLeftCOWallExist = False
            Else
                .ApronLeftCOWallExist = True
            End If
            If (inFile.GetString(section, CULVERT_ApronRightCOWallExist, "0").Trim = "0" Or (.ApronType = MATTRESS)) Then
                .ApronRightCOWallExist = False
            Else
                .ApronRightCOWallExist = True
            End If
            ' The apron table is copied from the standard spec after the apron flags are set, so
            ' ApronDth and the cut-off wall sizes use the standard table for the loaded ApronType.
            stdSpec.ApronData.CopyDataTo(.ApronData)
            ' CulvertLength is read from the Length key with CDbl.
            .CulvertLength = CDbl(inFile.GetString(section, CULVERT_Length, CStr(0)))
            .CatchmentArea = CDbl(inFile.GetString(section, CULVERT_Catchment_area, CStr(0)))
            .Discharge = CDbl(inFile.GetString(section, CULVERT_Discharge, CStr(0)))
            ' ARI is read as text and converted with CInt, so a non-numeric value raises an
            ' exception instead of falling back to the default.
            .ARI = CInt(inFile.GetString(section, CULVERT_ARI, "0"))
            ' The loaded ARI is written to the trace output on every load.
            Trace.WriteLine("ari in load=" & CStr(ARI))
            .Q1 = CDbl(inFile.GetString(section, CULVERT_Q1, CStr(0)))
            .Q2 = CDbl(inFile.GetString(section, CULVERT_Q2, CStr(0)))
            .Q3 = CDbl(inFile.GetString(section, CULVERT_Q3, CStr(0)))
            .Q4 = CDbl(inFile.GetString(section, CULVERT_Q4, CStr(0)))
            ' CShort raises OverflowException for stored values above 32767 and
            ' InvalidCastException for non-numeric text.
            .ARI1 = CShort(inFile.GetString(section, CULVERT_ARI1, "0"))
            .ARI2 = CShort(inFile.GetString(section, CULVERT_ARI2, "0"))
            .ARI3 = CShort(inFile.GetString(section, CULVERT_ARI3, "0"))
            .ARI4 = CShort(inFile.GetString(section, CULVERT_ARI4, "0"))
            ' The remaining hydraulic values are read as text and converted with CDbl, with 0 as
            ' the text default.
            .Ke = CDbl(inFile.GetString(section, CULVERT_Ke, CStr(0)))
            .AllowableHeadwater = CDbl(inFile.GetString(section, CULVERT_Allowable_Headwater, CStr(0)))
            .Tailwater = CDbl(inFile.GetString(section, CULVERT_Tailwater, CStr(0)))
            .InletDepth = CDbl(inFile.GetString(section, CULVERT_Inlet_Depth, CStr(0)))
            .InletHeadwater = CDbl(inFile.GetString(section, CULVERT_Inlet_Headwater, CStr(0)))
            .InletVelocity = CDbl(inFile.GetString(section, CULVERT_Inlet_Velocity, CStr(0)))
            .OutletCriticalDepth = CDbl(inFile.GetString(section, CULVERT_Outlet_CriticalDepth, CStr(0)))
            .OutletDepth = CDbl(inFile.GetString(section, CULVERT_Outlet_Depth, CStr(0)))
            .OutletHeadwater = CDbl(inFile.GetString(section, CULVERT_Outlet_Headwater, CStr(0)))
            .OutletHead = CDbl(inFile.GetString(section, CULVERT_Outlet_Head, CStr(0)))
            .OutletVelocity = CDbl(inFile.GetString(section, CULVERT_Outlet_Velocity, CStr(0)))

            ' The design header fields are trimmed after reading, so stored spaces are dropped.
            .ProjectName = inFile.GetString(section, CULVERT_Design_ProjectName, "").Trim
            .DesignerName = inFile.GetString(section, CULVERT_Design_DesignerName, "").Trim
            .CheckerName = inFile.GetString(section, CULVERT_Design_CheckerName, "").Trim
            .Summary = inFile.GetString(section, CULVERT_Design_Summary, "").Trim
            .CommentCost = inFile.GetString(section, CULVERT_Design_comment, "").Trim
        End With
        ' The final apron type, after any reset by changeCulvertName, is written to the trace
        ' output.
        Trace.WriteLine("aprontype in culvertdata.loadfromfile=" & CStr(ApronType))
    End Sub
    ''' <summary>
    ''' LoadFromFile calls this after the dimensions, headwall, wingwall and apron types are loaded.
    ''' It may swap CulvertDim and clear those types.
    ''' </summary>
    Private Sub changeCulvertName(ByRef stdSpec As StdSpecDataClass, ByRef nonStdSpec As StdSpecDataClass)
        Dim trialNewName As String = ""
        Dim i As Integer
        ' Pipes of this type always get nib headwalls at both ends, whatever the file said, and
        ' the precast conversion below is skipped.
        If CulvertType = "CSPl.P" Then
            LeftHeadwallType = HW_NIBS
            RightHeadwallType = HW_NIBS
        Else
            ' If either headwall is the no-nib type, the pipe is swapped for the precast pipe of
            ' the same diameter. The apron, wingwall and headwalls are then cleared.
            If (LeftHeadwallType = HW_NO_NIBS Or RightHeadwallType = HW_NO_NIBS) Then
                'conversion of reinforced concrete pipe with no nibs to precast reinforced concrete shaped pipe without wingwall
                'It is due to the stocking problem, only precast headwalls are to be stocked
                Select Case CulvertID
                    Case "300"
                        trialNewName = "RCP_PRECAST - 300"
                    Case "375"
                        trialNewName = "RCP_PRECAST - 375"
                    Case "450"
                        trialNewName = "RCP_PRECAST - 450"
                    Case "525"
                        trialNewName = "RCP_PRECAST - 525"
                    Case "600"
                        trialNewName = "RCP_PRECAST - 600"
                    Case "675"
                        trialNewName = "RCP_PRECAST - 675"
                End Select
                ' The old and new type, ID and trial name are written to the trace output around
                ' the lookup.
                Trace.WriteLine("old culverttype = " & CulvertType)
                Trace.WriteLine("old culvertid=" & CulvertID)
                Trace.WriteLine("new trial name = " & trialNewName)
                'finding the new culvert dimension from the file
                If (Me.NonStdCulvert = False) Then
                    For i = 1 To stdSpec.NoOfCulverts
                        If (trialNewName = stdSpec.CulvertData(CShort(i)).CulvertName) Then
                            stdSpec.CulvertData(CShort(i)).CopyDataTo(CulvertDim)
                            Exit For
                        End If
                    Next i
                Else
                    For i = 1 To nonStdSpec.NoOfCulverts
                        If (trialNewName = nonStdSpec.CulvertData(CShort(i)).CulvertName) Then
                            nonStdSpec.CulvertData(CShort(i)).CopyDataTo(CulvertDim)
                            Exit For
                        End If
                    Next i
                End If
                Trace.WriteLine("new culverttype = " & CulvertType)
                Trace.WriteLine("new culvertid=" & CulvertID)
                'new concrete headwall has no apron and wingwall
                ApronType = NO_APRON
                WingwallType = NO_WALL
                LeftHeadwallType = HW_NONE
                RightHeadwallType = HW_NONE
            End If
        End If
    End Sub
#End Region

End Class
