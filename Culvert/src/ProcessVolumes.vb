Option Strict Off
Option Explicit On

Imports CulvertLibrary
Imports System.Math

Partial Module ProcessVolumes
    Private m_CulvertObj As CulvertClass
    
    ''' <summary>
    ''' These are set by SetParameters, so every routine here relies on Get_Volumes having called it
    ''' first.
    ''' </summary>
    Dim cd As CulvertDataClass = Nothing
    Dim cs As CulvertScheduleClass = Nothing

    'Reference variable for front and back wing walls
    Dim m_WBWB, m_WBWF As Double

    'Reference variable Culvert Headwall Top Level 
    Dim m_HeadHtFromInvert As Double

    'Volume Variables
    Dim m_FootVol, m_FootVol_Reinforced, m_FootVol_UnReinforced As Double
    Dim m_HeadVol_UnReinforced, m_HeadVol_Reinforced As Double
    Dim m_CSA, m_SSA, m_TSA As Double
    Dim m_W1Ang, m_W1Ang_use, m_W2Ang, m_W2Ang_Use As Double
    Dim m_W1Vol_UnReinforced, m_W1Vol_Reinforced As Double
    Dim m_W2Vol_UnReinforced, m_W2Vol_Reinforced As Double
    Dim m_Colen As Double
    'Reinforcement Variables
    Dim m_WINGSREO, m_CSPIPEndReo, m_HEADREO As Double
    Dim m_BaseReo, m_EndReo, m_ApronArea As Double
    Dim m_ApronReo, m_ApronConc As Double
    Dim m_CutOffWalls, m_ApronNCoWalls As Double

    Dim m_CulvertAngle As Double
    Dim m_CulvertSlope As Double
    Dim m_VertAng As Double
    Dim m_Dist1_Leg As Double
    Dim m_Dist1, m_Dist2_In, m_Dist2_End As Double
    Dim m_Dir As Short
    Dim m_RotateBy As Double
    Dim m_W1Bearing, m_W1FBearing, m_W2Bearing, m_W2FBearing As Double
    
    'Reference variables used in the calculation of end geometry
    Dim m_p_in As Point3
    Dim m_W1_Inner_Head As Point3
    Dim m_W1_Apron As Point3
    Dim m_Swing_Apron As Point3
    Dim m_W2_apron As Point3
    Dim m_W1ApronFront As Point3
    Dim m_W2ApronFront As Point3

    'Culvert end endwall
    Dim m_W1FLengthBack As Point3
    Dim m_W1FLengthFront As Point3
    Dim m_W2FLengthBack As Point3
    Dim m_W2FLengthFront As Point3
    Public m_AlignmentBearing As Double

    Public mp_W1LeftBack As Point3
    Public mp_W1RightBack As Point3
    Public mp_W2LeftBack As Point3
    Public mp_W2RightBack As Point3

    Dim m_BaseThick As Double

    'back end base nib points for RCBC
    Dim m_BackHeadwallW1 As Point3
    Dim m_BackHeadwallSwing As Point3
    Dim m_BackHeadwallW2 As Point3
    Dim m_BackHeadwallExtW1 As Point3
    Dim m_BackHeadwallExtW2 As Point3
    Dim m_BackHeadwallExtTopHt, m_BackHeadwallExtBotHt As Double

    'storing point from construct
    Dim m_W1_StartPt As Point3
    Dim m_tmpConstructS1 As Point3
    Dim m_tmpConstructS2 As Point3

    Dim m_W1FootLeft As Point3
    Dim m_W1FootRight As Point3
    Dim m_W2FootLeft As Point3
    Dim m_W2FootRight As Point3
    Dim m_CulvertBearing As Double
    Dim m_SquareBearing As Double
    Dim m_SkewHeadBearing As Double
    Dim m_InvertUnderHead As Point3
    Dim m_Side As String

    ' Arrays to store the coordinates of Head walls and Bases
    ' These points are used to draw and create the profiles
    Dim m_HeadW1Face(4) As Point3
    Dim m_HeadW2Face(4) As Point3
    Dim m_BatterSlope As Double 'temporary used instead of the volume
    Dim m_Base_Swing_Apron(2) As Point3
    Dim m_BaseLeftW1 As Point3
    Dim m_BaseLeftW2 As Point3
    Dim m_BaseRightW1 As Point3
    Dim m_BaseRightW2 As Point3
    Dim m_W1_Base(2) As Point3
    Dim m_W2_Base(2) As Point3
    Public m_W1_Front(2) As Point3
    Public m_W2_Front(2) As Point3

    Dim m_pHead_S1(5) As Point3
    Dim m_pHead_S1Back(5) As Point3
    Dim m_pHead_S2(5) As Point3
    Dim m_pHead_S2Back(5) As Point3
    Dim m_pBoxHead_S1(7) As Point3
    Dim m_pBoxHead_S2(7) As Point3
    Dim m_pBoxHead_S1back(7) As Point3
    Dim m_pBoxHead_S2back(7) As Point3

    Dim m_IO(11) As Point3
    Dim m_Construct(5) As Point3
    Dim m_ExcavCul_Left(7) As Point3
    Dim m_ExcavEnd(6) As Point3
    Dim m_ExcavCul_Right(7) As Point3


    Public Sub Get_Volumes(ByRef culvertobj As CulvertClass, _
                           ByVal AlignmentBearing As Double, _
                           ByRef MasterPoint As Point3)
                                 
        ' Any runtime error in any step jumps to the message box below and ends the run, so steps
        ' after the failing one are skipped and the model may hold values from the earlier steps
        ' only.
        On Error GoTo e_handler


        Trace.WriteLine("ENTER VOLUMES")

        'exit if the culvert length is zero
        If Abs(culvertobj.RightInvertPoint.X - culvertobj.LeftInvertPoint.X) < 0.001 Then Exit Sub

        '1. SET UP THE PARAMETERS
        SetParameters(culvertobj, AlignmentBearing)
        TraceInputValues()

        '2. INITIALISE ALL VOLUME VARIABLES
        InitialiseVolumes()

        '3. calculate the wing starts based on the construction technique or culvert type
        If cd.CulvertType = "RCP_PRECAST" Then
            GetWingStartsForRCPPrecastEndwall()
        ElseIf cd.CulvertType = "RCBC_PRECAST" Then
            GetWingStartsForRCBCPrecastEndwall()
        Else
            GetWingStartsForCastinSitu()
        End If

        ' get base volumes for all type of RCBCs
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then GetBaseVolume()
         
        '4. do the left end of the culvert
        m_Side = "L"
        ' m_Side is set before this; the end-dependent routines in this module choose left or
        ' right from it.
        SetInvertPoint(MasterPoint)
        If cd.CulvertType = "RCP_PRECAST" Then
            'get wing wall points for and other values for the precast endwall types
            GetRCPPrecastEndwallFaces()
        ElseIf cd.CulvertType = "RCBC_PRECAST" Then
            GetRCBCPrecastEndwallFaces()
        Else
            ProcessCulvertEndwall()
        End If

        'get excavation for ends
        SetExcavationEndFootprint()

        '5. do the right end of the culvert
        m_Side = "R"
        ' m_Side must already be "R" here; this call clears the left end volumes and copies the
        ' right cell excavation points from the left ones filled by the left pass.
        InitialiseVolumes()
        SetInvertPoint(MasterPoint)
        If cd.CulvertType = "RCP_PRECAST" Then
            GetRCPPrecastEndwallFaces()
        ElseIf cd.CulvertType = "RCBC_PRECAST" Then
            GetRCBCPrecastEndwallFaces()
        Else
            ProcessCulvertEndwall()
        End If

        'get excavation for ends
        SetExcavationEndFootprint()

        UpdateModelValues_culvert(MasterPoint)
        UpdateModelValues_Fill()

        'get drawing flags
        SetStandardDrawingFlags()

        ' For CSPl.P, a bevelled end on either side skips the mid culvert excavation, although the
        ' drawing flags are still set.
        If cd.CulvertType = "CSPl.P" And (cd.CSPIPLeftEnd Or cd.CSPIPRightEnd) Then Exit Sub

        'do the excavation in the middle of the culvert
        SetExcavationFootprint()

        Exit Sub

e_handler:

        ' The error is shown to the user and not passed on, so the caller cannot tell that the run
        ' failed.
        MsgBox(" Error Number: " & Err().Number & vbCr & " Description: " & Err().Description, MsgBoxStyle.OkOnly, "Error Calculating Volumes")

    End Sub

    Private Sub SetStandardDrawingFlags()

        ' These flags are cleared on each run.
        m_CulvertObj.SD1243_1 = False
        m_CulvertObj.SD1243_2 = False
        m_CulvertObj.SD1174 = False
        m_CulvertObj.SD1303 = False
        m_CulvertObj.SD1304 = False
        m_CulvertObj.SD1305 = False
        m_CulvertObj.SD1316 = False
        m_CulvertObj.SD1317 = False
        m_CulvertObj.SD1318 = False
        m_CulvertObj.SD1319 = False
        m_CulvertObj.SD1320 = False
        m_CulvertObj.SD1359 = False

        If cd.CulvertType = "RCBC_PRECAST" Then m_CulvertObj.SD1243_2 = True
        If cd.CulvertType = "RCP_PRECAST" Then m_CulvertObj.SD1243_1 = True

        If cd.CulvertType = "RCBC" Then
            'base drawing
            If cd.IsCulvertLarge = False Then
                m_CulvertObj.SD1174 = True
                m_CulvertObj.SD1316 = True
                m_CulvertObj.SD1318 = True
            Else
                m_CulvertObj.SD1316 = True
                m_CulvertObj.SD1320 = True
                ' Wing wall type 4 selects SD1303 in place of SD1319.
                If cd.WingwallType <> 4 Then
                    m_CulvertObj.SD1319 = True
                Else
                    m_CulvertObj.SD1303 = True
                End If
                If cd.BaseWithNibs Then
                    m_CulvertObj.SD1317 = True
                Else
                    m_CulvertObj.SD1318 = True
                End If
            End If
        ElseIf cd.CulvertType = "RCP" Then
            m_CulvertObj.SD1305 = True
            If cd.IsCulvertLarge Then
                If cd.WingwallType = 4 Then m_CulvertObj.SD1304 = True
            End If
        ElseIf cd.CulvertType = "CSPl.P" And (Not cd.CSPIPLeftEnd Or Not cd.CSPIPRightEnd) Then
            m_CulvertObj.SD1305 = True
            If cd.IsCulvertLarge Then
                If cd.WingwallType = 4 Then m_CulvertObj.SD1304 = True
            End If
        End If


    End Sub


    Private Sub SetParameters(ByRef culvertobj As CulvertClass, _
                              ByVal AlignmentBearing As Double)
        'sets general parameters such as the bearings, skew, vertical angle etc

        Trace.WriteLine("Enter SetParameters")

        m_CulvertObj = culvertobj
        cd = m_CulvertObj.CulvertData
        cs = m_CulvertObj.CulvertSchedule
        ' The schedule's fabric names and end reo sets (one per type 4 wing reo set, which
        ' Get_Wings adds into) come from the culvert's wingwall data.
        cd.WingwallData.CopyDataTo(cs.WingwallData)
        cs.NoOfEndReoSets = cd.WingwallData(4).nReoSets
        For i As Short = 1 To cs.NoOfEndReoSets : cs.EndFabric(i) = cd.WingwallData(4).Mesh(i) : Next

        m_AlignmentBearing = AlignmentBearing
        ' At SkewNo 90 the culvert bearing equals the square bearing; at SkewNo 75 it is turned by
        ' -15 degrees, which is -0.2618 rad.
        m_CulvertBearing = m_AlignmentBearing + (PI / 2) + ((cd.SkewNo - 90) * PI / 180)
        m_SquareBearing = m_AlignmentBearing + (PI / 2)
        m_SkewHeadBearing = m_AlignmentBearing + ((cd.SkewNo - 90) * PI / 180)

        Dim bearingref As Double
        bearingref = (PI / 2) - m_AlignmentBearing

        ' This gives an angle from the X axis, and InitialiseVolumes uses it with Cos for X and
        ' Sin for Y. For example, alignment bearing 0 with SkewNo 90 gives 0.
        m_CulvertAngle = bearingref - ((cd.SkewNo / 180) * PI)
        ' This divides by the X difference of the invert points; Get_Volumes returns before this
        ' call when that difference is under 0.001, so it is never zero here.
        m_CulvertSlope = (culvertobj.RightInvertPoint.Z - culvertobj.LeftInvertPoint.Z) / (culvertobj.RightInvertPoint.X - culvertobj.LeftInvertPoint.X)
        m_VertAng = Atan(m_CulvertSlope)

        'set some reference values
        m_TSA = Tan(cd.SkewAngle)
        m_SSA = Sin(cd.SkewAngle)
        m_CSA = Cos(cd.SkewAngle)

        ' The flag is cleared on every run, so no value from an earlier culvert carries over.
        cd.ApronLengthened = False

        'set direction flag for skew/no
        If cd.SkewNo + 0.0005 < 90 Then
            m_Dir = -1
        Else
            m_Dir = 1
        End If

        'set the base thickness
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            If cd.AggresEnv Then
                m_BaseThick = cd.BaseThickAg
            Else
                m_BaseThick = cd.BaseThick
            End If
            Trace.WriteLine("m_basethick = " & m_BaseThick)
        End If

    End Sub


    Private Sub InitialiseVolumes()
        'Initialises the volumes to zero before each call to the Subroutine which calculates Volumes

        Trace.WriteLine("Enter InitialiseVolumes")

        m_WBWB = 0
        m_WBWF = 0
        m_FootVol_Reinforced = 0
        m_FootVol_UnReinforced = 0
        m_HeadVol_UnReinforced = 0
        m_HeadVol_Reinforced = 0
        m_W1Ang = 0
        m_W2Ang = 0
        m_W1Vol_UnReinforced = 0
        m_W1Vol_Reinforced = 0
        m_W2Vol_UnReinforced = 0
        m_W2Vol_Reinforced = 0
        m_Colen = 0
        m_WINGSREO = 0
        m_CSPIPEndReo = 0
        m_HEADREO = 0
        m_BaseReo = 0
        m_EndReo = 0
        m_ApronArea = 0
        m_ApronConc = 0
        m_CutOffWalls = 0
        m_ApronReo = 0
        m_ApronNCoWalls = 0

        If cd.CulvertType <> "RCBC" And cd.CulvertType <> "RCBC_PRECAST" And m_Side = "R" Then
            'copy the RH culvent cell arrays from the LeftSide ones
            m_ExcavCul_Right(4).X = m_ExcavCul_Left(3).X + (Cos(m_CulvertAngle) * cs.ActualLength_Left)
            m_ExcavCul_Right(4).Y = m_ExcavCul_Left(3).Y + (Sin(m_CulvertAngle) * cs.ActualLength_Left)
            m_ExcavCul_Right(4).Z = cd.LeftExistingEnd.Z - (cd.DeckThick + cd.BedThick)
            m_ExcavCul_Right(6).X = m_ExcavCul_Left(1).X + (Cos(m_CulvertAngle) * cs.ActualLength_Left)
            m_ExcavCul_Right(6).Y = m_ExcavCul_Left(1).Y + (Sin(m_CulvertAngle) * cs.ActualLength_Left)
            m_ExcavCul_Right(6).Z = cd.LeftExistingEnd.Z - (cd.DeckThick + cd.BedThick)
            ' Point 5 is set equal to point 4.
            m_ExcavCul_Right(5) = m_ExcavCul_Right(4)
        End If

    End Sub

    Private Sub UpdateModelValues_culvert(ByRef MasterPoint As Point3)
        'This Subroutine writes the culvert's parameters to the model values

        Trace.WriteLine("Enter UpdateModelValues_Culvert")

        Update_ModelValue_Text(m_CulvertObj, "Culvert", "L", "Type", cd.CulvertType)
        ' Bevelled is written only when at least one CSPl.P end flag is set.
        If cd.CSPIPLeftEnd Or cd.CSPIPRightEnd Then Update_ModelValue_Text(m_CulvertObj, "Culvert", "L", "Bevelled", 1)

        'if there is a remark then update the model
        Dim remarquestion As String
        If cd.Remarks <> "" Then
            ' The remark is stored with its spaces replaced by underscores.
            remarquestion = cd.Remarks.Replace(" ", "_")
            Update_ModelValue_Text(m_CulvertObj, "Culvert", "L", "Remark", remarquestion)
        End If

        Update_ModelValue(m_CulvertObj, "Culvert", "L", "ActualLength", cs.ActualLength)
        ' Lengths of 0.0001 or less are not written to the model.
        If cs.ActualLength_Existing > 0.0001 Then Update_ModelValue(m_CulvertObj, "Culvert", "L", "ActualLength_Existing", cs.ActualLength_Existing)
        If cs.ActualLength_Left > 0.0001 Then Update_ModelValue(m_CulvertObj, "Culvert", "L", "ActualLength_Left", cs.ActualLength_Left)
        If cs.ActualLength_Right > 0.0001 Then Update_ModelValue(m_CulvertObj, "Culvert", "L", "ActualLength_Right", cs.ActualLength_Right)

        ' An empty tag or a single-space tag is stored as "-".
        If cd.CulvertTag = "" Or cd.CulvertTag = " " Then
            Update_ModelValue_Text(m_CulvertObj, "Culvert", "L", "Tag", "-")
        Else
            Update_ModelValue_Text(m_CulvertObj, "Culvert", "L", "Tag", cd.CulvertTag)
        End If


        Update_ModelValue(m_CulvertObj, "Culvert", "L", "MasterPointX", MasterPoint.X)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "MasterPointY", MasterPoint.Y)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "MasterPointZ", MasterPoint.Z)

        Update_ModelValue(m_CulvertObj, "Culvert", "L", "ExtWd", cd.ExtWd)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "IntHt", cd.IntHt)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "DeckThick", cd.DeckThick)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "LegThick", cd.LegThick)

        Update_ModelValue(m_CulvertObj, "Culvert", "L", "Bearing", m_AlignmentBearing)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "Slope", m_CulvertSlope)

        Update_ModelValue(m_CulvertObj, "Culvert", "L", "SkewNo", cd.SkewNo)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "SkewAngle", cd.SkewAngle)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "NCells", cd.nCells)
        Update_ModelValue(m_CulvertObj, "Culvert", "L", "Gap", cd.CellGap)

        If cd.nSlabs > 0 Then Update_ModelValue(m_CulvertObj, "Culvert", "L", "NSlabs", cd.nSlabs)

    End Sub

    Private Sub UpdateModelValues_Fill()
        ' For a type not listed below, the side width stays 0.
        Dim FillWidth As Double = 0
 
        Trace.WriteLine("Enter ModelValues_Fill")

        Update_ModelValue(m_CulvertObj, "Fill", "L", "Angle", m_CulvertAngle)

        If cd.CulvertType = "RCP" Or cd.CulvertType = "RCP_PRECAST" Then
            FillWidth = cd.HaunchWd
        ElseIf cd.CulvertType = "RCBC" Then
            FillWidth = cd.RCBCBackfillWd - cd.BaseOH
        ElseIf cd.CulvertType = "RCBC_PRECAST" Then
            FillWidth = cd.RCBCBackfillWd - cd.BaseOH
        ElseIf cd.CulvertType = "CSPl.P" Then
            FillWidth = cd.CSPIPBedOh
        End If
        Update_ModelValue(m_CulvertObj, "Fill", "L", "SideWidth", FillWidth)
    End Sub

    Private Sub GetWingStartsForCastinSitu()
        'mod to find the points P and Q


        Trace.WriteLine("Enter GetWingStartsForCastinSitu")
        Dim a As Double

        'Get Distance in from pts P and Q where wings start/finish
        ' find the height of the headwall top from the invert point based on vertical angle
        m_HeadHtFromInvert = ((cd.IntHt + cd.DeckThick) / Abs(Cos(m_VertAng))) + cd.HeadHt
        ' Dividing by the cosine turns the depth measured square to the sloped culvert into a
        ' vertical height. For example, with slope 0.05, 2.0 becomes 2.0 * 1.00125 = 2.0025.
        If cd.nSlabs > 0 Then m_HeadHtFromInvert = m_HeadHtFromInvert + 0.01 + cd.SlabThick / Abs(Cos(m_VertAng))

        Dim a_squb As Double

        If cd.nCells = 1 Then
            'the distance from the invert point to the centreline at pt P and Q for single cells
            If Not cd.CulvertType = "RCBC" Then
                ' Single cells of other types use the internal width between the legs, while RCBC
                ' uses the full external width.
                a = cd.ExtWd - (2 * cd.LegThick)
            Else
                a = cd.ExtWd
            End If

            m_Dist1 = a / 2
            m_Dist2_In = 0
            m_Dist2_End = m_Dist1
        Else
            'nCells>1
            If Not cd.CulvertType = "RCBC" Then
                'cululvert type is not RCBC
                a_squb = ((cd.nCells * cd.ExtWd) - (2 * cd.LegThick) + ((cd.nCells - 1) * cd.CellGap))
                ' Dividing by the cosine of the skew gives the length along the skewed headwall.
                a = a_squb / m_CSA
                m_Dist1 = a / 2
                m_Dist2_In = (a / 2) - ((cd.ExtWd - (2 * cd.LegThick)) / m_CSA)
                m_Dist2_End = (cd.ExtWd) - (2 * cd.LegThick)
            Else
                'culvert type is RCBC
                a = (cd.nCells * cd.ExtWd + (cd.nCells - 1) * cd.CellGap) / m_CSA

                If cd.nSlabs > 0 Then
                    'reduce the total length by the width of two slabs
                    a = a - (cd.nSlabs * 2) * (cd.LegThick + cd.CellGap) / Cos(cd.SkewAngle)
                End If
                m_Dist1 = a / 2
                m_Dist2_In = (a / 2) - (cd.ExtWd / m_CSA)
                m_Dist2_End = cd.ExtWd
            End If

        End If


    End Sub


    

    Private Sub GetWingStartsForRCPPrecastEndwall()
        'used for rcp precast wing walls and sets points p and q
        Trace.WriteLine("Enter GetWingStartsForRCPPrecastEndwalls")

        ' find the height of the headwall top from the invert point

        m_HeadHtFromInvert = cd.Edim_RCP_PRECAST - cd.ApronDth

        Trace.WriteLine("m_HeadHtFromInvert in rcp precast=" & m_HeadHtFromInvert)

        ' Precast RCP has no inner offset, so the end distance equals the half width.
        m_Dist1 = cd.Ddim_RCP_PRECAST / 2
        Trace.WriteLine("cd.ddim=" & cd.Ddim_RCP_PRECAST)

        m_Dist2_In = 0
        m_Dist2_End = m_Dist1

    End Sub

    Private Sub GetWingStartsForRCBCPrecastEndwall()
        'used for rcbc precast wing walls and sets points p and q
        Trace.WriteLine("Enter GetWingStartsForRCBCPrecastEndwalls")

        ' find the height of the headwall top from the invert point
        m_HeadHtFromInvert = cd.EDim_RCBC_PRECAST - cd.ApronDth

        Trace.WriteLine("m_HeadHtFromInvert in rcBC precast=" & m_HeadHtFromInvert)

        ' The precast RCBC half-width adds one KDim on each side of the cells.
        m_Dist1 = (cd.nCells * cd.ExtWd + (cd.nCells - 1) * cd.CellGap + 2 * cd.KDim_RCBC_PRECAST) / 2

        Trace.WriteLine("cd.kdim=" & cd.KDim_RCBC_PRECAST)
        m_Dist2_In = 0
        m_Dist2_End = m_Dist1

    End Sub

    ''' <summary>
    ''' This locates the W1 start point and the inner point for a sloped, skewed RCBC from
    ''' m_InvertUnderHead, for the end named by m_Side.
    ''' </summary>
    Private Sub GetWingStartsForSlopedSkewedRCBC()
        Dim pnt_P As Point3
        Dim pnt_Q As Point3
        Dim mysquare_bearing As Double
        Dim tota, tmp_totlen_acrosscul As Double
        Dim totlen_acrosscul As Double
        Dim dif As Double

        tmp_totlen_acrosscul = cd.nCells * cd.ExtWd + (cd.nCells - 1) * cd.CellGap
        totlen_acrosscul = tmp_totlen_acrosscul / m_CSA
        If cd.nSlabs > 0 Then
            'reduce the total length by the width of two slabs
            tmp_totlen_acrosscul = cd.nCells * cd.ExtWd + (cd.nCells - 1) * cd.CellGap - (cd.nSlabs * 2 * (cd.LegThick + cd.CellGap))
            totlen_acrosscul = tmp_totlen_acrosscul / m_CSA
        End If

        ' m_RotateBy is added on top of the skewed head bearing.
        mysquare_bearing = m_AlignmentBearing + ((cd.SkewNo - 90) * PI / 180) + m_RotateBy


        dif = tmp_totlen_acrosscul / 2

        pnt_P = Geometry.LocatePoint(m_InvertUnderHead, dif, mysquare_bearing)
        pnt_P.Z = m_InvertUnderHead.Z
        'find the point where the wing wall starts from culvert on the left of the chainage
        tota = Sqrt(((totlen_acrosscul / 2) ^ 2) - ((tmp_totlen_acrosscul / 2) ^ 2))
        If m_Side = "L" Then
            ' The left end steps back along the culvert with the vertical angle negated, and the
            ' right end steps forward, so both start points move away from the culvert.
            m_W1_StartPt = Geometry.Locate3DPoint(pnt_P, tota, m_CulvertBearing + PI, -m_VertAng)
        Else
            m_W1_StartPt = Geometry.Locate3DPoint(pnt_P, tota, m_CulvertBearing, m_VertAng)
        End If

        'calculate the point where the leg starts from
        dif = (tmp_totlen_acrosscul / 2) - cd.ExtWd
        pnt_Q = Geometry.LocatePoint(m_InvertUnderHead, dif, mysquare_bearing - PI)
        pnt_Q.Z = m_InvertUnderHead.Z
        ' This variable is reused here to hold the skewed length for point Q, not the width across
        ' the cells.
        tmp_totlen_acrosscul = dif / m_CSA
        'calculate the point where the wing wall starts from on the right of the chainage
        tota = Sqrt(((tmp_totlen_acrosscul) ^ 2) - (dif ^ 2))
        'check the point on the left or right 
        If m_Side = "L" Then
            ' The inner point is stepped the opposite way to the W1 start point on each side.
            m_p_in = Geometry.Locate3DPoint(pnt_Q, tota, m_CulvertBearing, m_VertAng)
        Else
            m_p_in = Geometry.Locate3DPoint(pnt_Q, tota, m_CulvertBearing - PI, -m_VertAng)
        End If
        m_Dist2_End = cd.ExtWd

    End Sub

    Private Function CulvertEndIsBevelled() As Boolean
        Trace.WriteLine("Enter CulvertEndIsBevelled")

        'RETURNS TRUE IF THE CONCRETE HAS BEEN BEVELLED TO MATCH BATTER SLOPE
        If m_Side = "L" Then
            ' Only a CSPl.P end with its bevel flag set, or a type not listed here, returns True.
            If (cd.CulvertType = "CSPl.P" And cd.CSPIPLeftEnd = False) Or _
                cd.CulvertType = "RCP" Or _
                cd.CulvertType = "RCP_PRECAST" Or _
                cd.CulvertType = "RCBC" Or _
                cd.CulvertType = "RCBC_PRECAST" _
                Then Return False
        Else
            If (cd.CulvertType = "CSPl.P" And cd.CSPIPRightEnd = False) Or _
                cd.CulvertType = "RCP" Or _
                cd.CulvertType = "RCP_PRECAST" Or _
                cd.CulvertType = "RCBC" Or _
                cd.CulvertType = "RCBC_PRECAST" _
                Then Return False
        End If

        Return True

    End Function

    Private Function HeadwallVolumesRequired() As Boolean

        Trace.WriteLine("Enter HeadwallVolumesRequired")
        'RETURNS TRUE IF THE HEADWALL VOLUMES ARE REQUIRED
        If m_Side = "L" Then
            ' With AddToCulvert the length of that end is checked; otherwise the overall actual
            ' length is checked.
            If (cd.AddToCulvert And cs.ActualLength_Left > 0) Or _
                (Not cd.AddToCulvert And cs.ActualLength > 0) Then Return True
        Else
            If (cd.AddToCulvert And cs.ActualLength_Right > 0) Or _
                (Not cd.AddToCulvert And cs.ActualLength > 0) Then Return True
        End If
        Return False

    End Function

End Module
