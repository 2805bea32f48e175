' Works out the two wingwalls on one side of a culvert, the side chosen by m_Side: their lengths,
' angles, model geometry, reinforcement and finger drains. Get_Wings is the entry point. It
' derives both lengths, records them with Update_ModelValue, then picks routines by
' cd.WingwallType. For type 4 it builds each wing's solid with GetWingType4_W1 and its wing-2
' counterpart, then counts bars with Get_Wingtype4_Reo. Inputs such as m_HeadHtFromInvert,
' m_W1Ang_use and the start points are read from module fields, so they must be set before the
' call. Quantities in cs and m_WINGSREO are running totals that each call adds to.
Imports System.Math
Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Imports CulvertLibrary.DrawingUtilities

Partial Module ProcessVolumes
#Region "Shared Variables"




#End Region

#Region "Wing"


    ''' <summary>
    ''' Computes both wing lengths for the current side and returns them through the ByRef
    ''' arguments. It then dispatches by wingwall type to the geometry and reinforcement routines
    ''' and adds the finger drains.
    ''' </summary>
    Private Sub Get_Wings(ByRef w1len As Double, ByRef w2len As Double)
        Dim ndbl As Double, k As Double
        Dim n As Integer
        Trace.WriteLine("ENTER GET_WINGS")

        'get widths of wing bases and feet
        k = cd.IntHt + cd.DeckThick
        If cd.nSlabs > 0 Then k = k + cd.SlabThick   '1/8/2018
        ' dw1sq is the horizontal run of the batter at height k, less the head width. Example: k
        ' 2.0, batter slope 0.5 and head width 0.3 give 4.0 - 0.3 = 3.7.
        Dim dw1sq As Double = k / m_BatterSlope - cd.HeadWd

        'adjust length of wing2 for slope of wing along parallel face of wingwall
        Dim dw2sq As Double = dw1sq


        ' A square culvert (SkewNo 90) keeps dw2sq equal to dw1sq and also skips the 1 in 1.5
        ' limit below.
        If cd.SkewNo = 90 Then GoTo skip_wng_adj
        ' Skew shortens the wing 2 run by the tangent of the skew angle times ExtWd less LegThick.
        dw2sq = dw2sq - (Tan(cd.SkewAngle) * (cd.ExtWd - cd.LegThick))
        ' Keeps dw2sq positive so the ratio k / dw2sq below cannot divide by zero.
        If dw2sq < 0.0001 Then dw2sq = 0.001
        Trace.WriteLine("dw2sq=" & dw2sq)
        ' When rise over run is steeper than 1 in 1.5, the run becomes 1.5 times k. Example: k 2.0
        ' and dw2sq 2.5 give 0.8 > 0.667, so dw2sq becomes 3.0.
        If k / dw2sq > 1 / 1.5 Then
            dw2sq = 1.5 * k
            Trace.WriteLine("dw2sq after adjustment for 1/1.5=" & dw2sq)
        End If

skip_wng_adj:
        ' Wing angles are measured from the skew: wing 1 adds its own angle and wing 2 subtracts
        ' its own.
        m_W1Ang = cd.SkewAngle + m_W1Ang_use
        m_W2Ang = cd.SkewAngle - m_W2Ang_Use

        Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "Angle", m_W1Ang_use)
        Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "Angle", m_W2Ang_Use)

        ' An entered length is used only when the side's wingwall-use flag is set and its
        ' magnitude exceeds 0.001. Otherwise the run is divided by the cosine of the wing angle to
        ' give the length along the wing; a run of 3.7 at angle 0 stays 3.7.
        If m_Side = "L" Then
            If cd.LeftWingwallUse Then
                If System.Math.Abs(cd.W1LengthLeft) > 0.001 Then
                    w1len = cd.W1LengthLeft
                Else
                    w1len = dw1sq / System.Math.Cos(m_W1Ang)
                End If

                If System.Math.Abs(cd.W2LengthLeft) > 0.001 Then
                    w2len = cd.W2LengthLeft
                Else
                    w2len = dw2sq / System.Math.Cos(m_W2Ang)
                End If
            Else
                w1len = dw1sq / System.Math.Cos(m_W1Ang)
                w2len = dw2sq / System.Math.Cos(m_W2Ang)
            End If

        Else
            If cd.RightWingwallUse Then
                If System.Math.Abs(cd.W1LengthRight) > 0.001 Then
                    w1len = cd.W1LengthRight
                Else
                    w1len = dw1sq / System.Math.Cos(m_W1Ang)
                End If

                If System.Math.Abs(cd.W2LengthRight) > 0.001 Then
                    w2len = cd.W2LengthRight
                Else
                    w2len = dw2sq / System.Math.Cos(m_W2Ang)
                End If

            Else
                w1len = dw1sq / System.Math.Cos(m_W1Ang)
                w2len = dw2sq / System.Math.Cos(m_W2Ang)
            End If

        End If

        ' The model receives the length before the 0.001 floor below, so only later calculations
        ' see the floored value.
        Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "Length", w1len)
        Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "Length", w2len)
        Trace.WriteLine("w1len=" & w1len)
        Trace.WriteLine("w2len=" & w2len)
        ' The floor keeps the later divisions by wing length in Get_Wingtype4_Reo away from zero.
        If w1len < 0.0005 Then w1len = 0.001
        If w2len < 0.0005 Then w2len = 0.001


        Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "WingType", cd.WingwallType)
        Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "WingType", cd.WingwallType)


        Select Case cd.WingwallType
            Case 1, 2, 3
                ' Types 1 to 3 set the base widths at head and front as WingWd plus the height
                ' plus DthBelowGrd, divided by WingSlope. These widths are set before the type
                ' routines are called.
                m_WBWB = cd.WingWd + (m_HeadHtFromInvert + cd.DthBelowGrd) / cd.WingSlope
                m_WBWF = cd.WingWd + (cd.WingFrHt + cd.DthBelowGrd) / cd.WingSlope
                Get_WingType1_2_3_W1(w1len)
                Get_WingType1_2_3_W2(w2len)
            Case 4

                Dim wslf_type As Short
                Dim t_length As Double, f_length As Double
                Dim cov As Double

                ' The reinforcement set for the head height picks the footing length factor and
                ' the toe dimension. The aggressive-environment variants replace the toe dimension
                ' and the mesh cover.
                wslf_type = cd.WingwallData(4).GetReoSetIndex(m_HeadHtFromInvert)
                f_length = cd.WingSLFac(wslf_type) * m_HeadHtFromInvert
                Trace.WriteLine("f_length=" & f_length)
                If cd.AggresEnv Then
                    t_length = cd.WingTDimAg(wslf_type)
                    cov = cd.WingMeshCovAg
                Else
                    t_length = cd.WingTDim(wslf_type)
                    cov = cd.WingMeshCov
                End If

                Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "FLength", f_length)
                Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "TLength", t_length)
                Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "FLength", f_length)
                Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "TLength", t_length)
                Trace.WriteLine("t_length=" & t_length)

                GetWingType4_W1(w1len, t_length, f_length)
                getWingType4_W2(w2len, t_length, f_length)
                ' Compute extra reo added by default

                ndbl = (m_HeadHtFromInvert - cov + cd.WingFrHt - cov) / 2 * (w1len - 2 * cov)
                ' With the line above, ndbl holds wing 1's wall area plus its base area, each
                ' taken as a mean width less cover times the length less two covers. Wall example:
                ' head 3.0, WingFrHt 1.0, cover 0.05 and length 4.0 give (2.95 + 0.95) / 2 x 3.9 =
                ' 7.605.
                ndbl = ndbl + (t_length + cd.WingFrWd - 2 * cov + (t_length + f_length - 2 * cov)) / 2 * (w1len - 2 * cov)
                ' k is reused to keep wing 1's share, so wing 2's share is later taken as the
                ' total less k.
                k = ndbl
                Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "EndReo", ndbl)

                'add for wing2
                ndbl = ndbl + (m_HeadHtFromInvert - cov + cd.WingFrHt - cov) / 2 * (w2len - 2 * cov)
                ndbl = ndbl + (t_length + cd.WingFrWd - 2 * cov + (t_length + f_length - 2 * cov)) / 2 * (w2len - 2 * cov)
                Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "EndReo", ndbl - k)

                ' Sets from index 3 up also add the combined area of both wings to the SL82 fabric
                ' total and tag both wings.
                If wslf_type >= 3 Then
                    cs.EndFabric82 = cs.EndFabric82 + ndbl
                    Update_ModelValue_Text(m_CulvertObj, "Wing1", m_Side, "SL82", "SL82")
                    Update_ModelValue_Text(m_CulvertObj, "Wing2", m_Side, "SL82", "SL82")
                End If

                ' EndReo for this set accumulates across calls, and the fabric text written is the
                ' running cs value for that set.
                cs.EndReo(wslf_type) = cs.EndReo(wslf_type) + ndbl
                Update_ModelValue_Text(m_CulvertObj, "Wing2", m_Side, "EndFabric", cs.EndFabric(wslf_type))
                Update_ModelValue_Text(m_CulvertObj, "Wing1", m_Side, "EndFabric", cs.EndFabric(wslf_type))

                Get_Wingtype4_Reo(w1len, "1")
                Get_Wingtype4_Reo(w2len, "2")
            ' Other types add no wing geometry or reinforcement, but drains below are still
            ' counted.
            Case Else

        End Select
        'Compute finger drains

        n = Int((w1len - 2 * cd.WingwallData.WeepCov) / cd.WingwallData.WeepCen) + 1
        ' n is the wing length less cover at both ends, divided by the centres and floored, plus
        ' one. Example: length 4.0, cover 0.1 and centres 1.0 give Int(3.8) + 1 = 4.
        cs.nFines = cs.nFines + n
        Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "nFines", n)
        n = Int((w2len - 2 * cd.WingwallData.WeepCov) / cd.WingwallData.WeepCen) + 1
        cs.nFines = cs.nFines + n
        Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "nFines", n)
    End Sub 'Get_Wings

    ''' <summary>
    ''' Counts D1 and D2 bars along one wing by stepping down its sloping top. It writes per-set
    ''' counts, bar lengths and total mass under the model part "Wing" &amp; wNo. WING_LENGTH must
    ''' be nonzero; Get_Wings floors it at 0.001.
    ''' </summary>
    Private Sub Get_Wingtype4_Reo(ByRef WING_LENGTH As Double, ByVal wNo As String)
        Dim CURR_HT As Double = m_HeadHtFromInvert
        Dim N As Short
        Dim D1 As Double = 0, ND1() As Double, LD1() As Double
        Dim WING_D1_REO As Double = 0
        Dim D2 As Double = 0
        Dim ND2() As Double, LD2() As Double, WING_D2_REO As Double
        Dim ld1dbl As Double

        '   COMPUTE AREA OF REINFORCEMENT IN FRONT WING FACE
        '  1. AREA OF D1 REO
        ReDim Preserve ND1(0 To cd.WingwallData(4).nReoSets)
        ' Arrays are indexed by reinforcement set from 1 to nReoSets; slot 0 is not used for
        ' output.
        ReDim Preserve ND2(0 To cd.WingwallData(4).nReoSets)
        ReDim Preserve LD1(0 To cd.WingwallData(4).nReoSets)
        ReDim Preserve LD2(0 To cd.WingwallData(4).nReoSets)
        For N = 1 To cd.WingwallData(4).nReoSets
            ND1(N) = 0
            ND2(N) = 0
            LD1(N) = 0
            LD2(N) = 0
        Next N
        ' Steps along the wing from the head by the bar centres of the set for the current height.
        ' The height is recomputed as WingFrHt + (head height - WingFrHt) x (length - distance) /
        ' length, and the walk ends once it is at or below WingFrHt. Example: head 3.0, WingFrHt
        ' 1.0, length 5.0 and centres 0.2 give 1.0 + 2.0 x 4.8 / 5 = 2.92 after the first step.
        ' Bar centres must be positive or the loop never ends.
        Do While (CURR_HT > cd.WingFrHt)
            ' Spacing comes from the set at the height before the step, while the bar is counted
            ' against the set at the height after it. An index of 0 counts no bar.
            N = cd.WingwallData(4).GetReoSetIndex(CURR_HT)
            D1 += cd.WingD1BarC(N)
            CURR_HT = cd.WingFrHt + (m_HeadHtFromInvert - cd.WingFrHt) * (WING_LENGTH - D1) / WING_LENGTH
            N = cd.WingwallData(4).GetReoSetIndex(CURR_HT)
            If N > 0 Then
                ' A fixed length is subtracted from each bar's summed legs, a larger one for
                ' 20-diameter bars. The mass added is that net length times the set's
                ' WingD1BarMass.
                ld1dbl = 0.01288
                'Horned bars
                If cd.WingD1BarDia(N) = 20 Then
                    ld1dbl = 0.02146
                End If
                WING_D1_REO += (cd.WingD1BarA(N) + cd.WingD1BarB(N) - ld1dbl) * cd.WingD1BarMass(N)
                Trace.WriteLine("curr_ht=" & CURR_HT)
                Trace.WriteLine("i=" & N)

                ND1(N) = ND1(N) + 1
                Trace.WriteLine("nd1(i)=" & ND1(N))
                ' LD1 holds the net length of one bar in the set and is rewritten with the same
                ' value on each bar.
                LD1(N) = cd.WingD1BarA(N) + cd.WingD1BarB(N) - ld1dbl
                Trace.WriteLine("ld1(i)=" & LD1(N))
            End If
        Loop
        For N = 1 To cd.WingwallData(4).nReoSets
            ' Only sets that received bars are written; the MinMaxD1 text is the set's height
            ' range with both limits multiplied by 1000.
            If ND1(N) <> 0 Then
                Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "nD1" & CStr(N), ND1(N))
                Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "LenD1" & CStr(N), LD1(N))
                Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "DiaD1" & CStr(N), cd.WingD1BarDia(N))
                Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "CenD1" & CStr(N), cd.WingD1BarC(N))
                Update_ModelValue_Text(m_CulvertObj, "Wing" & wNo, m_Side, "MinMaxD1" & CStr(N), CStr(cd.WingwallData(4)(N) * 1000) & "-" & CStr(cd.WingwallData(4).MaxHwHt(N) * 1000))
            End If
        Next N
        Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "D1Reo", WING_D1_REO)

        ' D2 bars repeat the walk from the head with their own centres, using legs E and B instead
        ' of A and B.
        CURR_HT = m_HeadHtFromInvert
        D2 = 0
        WING_D2_REO = 0
        Do While (CURR_HT > cd.WingFrHt)
            N = cd.WingwallData(4).GetReoSetIndex(CURR_HT)
            D2 += cd.WingD2BarC(N)
            CURR_HT = cd.WingFrHt + (m_HeadHtFromInvert - cd.WingFrHt) * (WING_LENGTH - D2) / WING_LENGTH
            N = cd.WingwallData(4).GetReoSetIndex(CURR_HT)
            If N > 0 Then
                'compute reo added
                ld1dbl = 0.01288
                'Horned bars
                If cd.WingD2BarDia(N) = 20 Then
                    ld1dbl = 0.02146
                End If

                WING_D2_REO += (cd.WingD2BarE(N) + cd.WingD2BarB(N) - ld1dbl) * cd.WingD2BarMass(N)


                ND2(N) = ND2(N) + 1
                LD2(N) = cd.WingD2BarE(N) + cd.WingD2BarB(N) - ld1dbl

            End If
        Loop
        For N = 1 To cd.WingwallData(4).nReoSets
            ' For D2 only counts and lengths are written, not diameters or centres.
            If ND2(N) <> 0 Then
                Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "nD2" & CStr(N), ND2(N))
                Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "LenD2" & CStr(N), LD2(N))
            End If
        Next N
        Update_ModelValue(m_CulvertObj, "Wing" & wNo, m_Side, "D2Reo", WING_D2_REO)
        ' Running total across every wing and side processed.
        m_WINGSREO = m_WINGSREO + WING_D1_REO + WING_D2_REO
    End Sub 'Get_Wingtype4_Reo

    ''' <summary>
    ''' Builds wing 1 as a prism from a cross-section at the head (pts) and one at the wing front
    ''' (cpts), joined by six side faces added to m_CulvertObj. It stores the reinforced volume and
    ''' corner points in module fields for later use.
    ''' </summary>
    Private Sub GetWingType4_W1(ByVal w1len As Double, ByVal T_LENGTH As Double, ByVal F_Length As Double)
        '  THIS SUBROUTINE fills the front, back, top face points for a type 4 wing wall.  Only slope wings
        '  currently supported. SHOULD BE MODIFIED TO ALLOW VERTICAL TYPE 4.
        '
        'ASSUMES bearing of wing face is PERPENDICULAR TO THE CULVERT AXIS.
        Trace.WriteLine("Enter wingtype4_w1")

        Dim pts(7) As Point3
        Dim cpts(7) As Point3
        Dim W_TOP(5) As Point3
        Dim lv As Short
        Dim frontarea As Double = 0
        Dim backarea As Double = 0
        Dim wBearing As Double, vertAng As Double
        Dim angleb4 As Double
        Dim mFace As ModelFaceClass


        'Get top H1 face
        wBearing = m_AlignmentBearing + m_RotateBy

        ' For a single skewed cell the skew is applied here, so the wing turn below adds only
        ' m_W1Ang_use; in other cases skew and wing angle are added together later.
        If cd.nCells = 1 And cd.Skewed Then wBearing = wBearing + cd.SkewAngle * m_Dir
        vertAng = 0
        ' Skewed multi-cell box culverts on a slope take m_W1_StartPt. Other cases locate the
        ' point from the invert under the head at m_Dist1 and also record the foot point LegThick
        ' further along.
        If cd.CulvertType = "RCBC" And cd.nCells > 1 And cd.Skewed And Abs(m_CulvertSlope) > 0.0001 Then
            pts(3) = m_W1_StartPt
        Else
            pts(3) = Locate3DPoint(m_InvertUnderHead, m_Dist1, wBearing, vertAng)
            If m_Side = "L" Then
                m_W1FootLeft = Locate3DPoint(pts(3), cd.LegThick, wBearing, vertAng)
            Else
                m_W1FootRight = Locate3DPoint(pts(3), cd.LegThick, wBearing, vertAng)
            End If

        End If

        Trace.WriteLine("backFace(3).x=" & pts(3).X)
        Trace.WriteLine("backFace(3).z=" & pts(3).Y)
        Trace.WriteLine("backFace(3).x=" & pts(3).Z)

        ' Head section points: 3 is the foot of the wall face, 2 is straight above it at head
        ' height, and 1 lies T_LENGTH out along the wing bearing from 2.
        pts(2) = pts(3)
        pts(2).Z = pts(2).Z + m_HeadHtFromInvert
        If cd.nCells = 1 And cd.Skewed Then
            wBearing = wBearing + m_W1Ang_use * m_Dir
        Else
            wBearing = wBearing + (cd.SkewAngle + m_W1Ang_use) * m_Dir
        End If
        ' angleb4 keeps this outward bearing for the front section and for both area calls.
        angleb4 = wBearing
        pts(1) = Locate3DPoint(pts(2), T_LENGTH, wBearing, vertAng)
        'On labeled face of drawing

        'bottom points of back face
        wBearing = wBearing - PI
        ' Reversing the bearing by PI puts 4 F_Length behind 3. Point 5 drops T_LENGTH below 4,
        ' and 6 drops below 1 by head height plus T_LENGTH.
        pts(4) = Locate3DPoint(pts(3), F_Length, wBearing, vertAng)

        pts(5) = pts(4)
        pts(5).Z = pts(5).Z - T_LENGTH

        pts(6) = pts(1)
        pts(6).Z = pts(6).Z - m_HeadHtFromInvert - T_LENGTH

        'Add back face

        Trace.WriteLine("backFace(6).x=" & pts(6).X)
        Trace.WriteLine("backFace(6).y=" & pts(6).Y)

        m_W1FBearing = wBearing
        m_W1FLengthBack = pts(4)

        'add to model head part
        m_HeadW1Face(3) = pts(3)
        m_HeadW1Face(2) = pts(2)
        m_HeadW1Face(1) = pts(1)
        m_HeadW1Face(4) = pts(6) 'Record this point as 6 because may need later

        If m_Side = "L" Then
            mp_W1LeftBack = m_HeadW1Face(4)
        Else
            mp_W1RightBack = m_HeadW1Face(4)
        End If

        'Define new pts array for back face
        pts(7) = pts(1)

        '
        m_CulvertObj.AddModelFace()
        ' The face just added is the last one, so it is fetched by the current face count.
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            .ModelLabel = "Wing1_" & m_Side & "B4"
            ' The ring starts at point 6, then lists 1 to 6, closing back on 6. When m_Dir is -1
            ' the order is reversed for the mirrored side.
            .AddModelPoint()
            .ModelPoint(.NoofModelPoints).X = pts(6).X
            .ModelPoint(.NoofModelPoints).Y = pts(6).Y
            .ModelPoint(.NoofModelPoints).Z = pts(6).Z
            For lv = 1 To 6
                NewModelPoint(mFace, pts(lv))
            Next


            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With

        backarea = areaOfVerticalFace(pts, angleb4, pts(2))

        Trace.WriteLine("backarea=" & backarea)

        ' A quarter turn in the direction of m_Dir gives the bearing along the wing, kept as
        ' m_W1Bearing; the front section is placed w1len along it.
        wBearing = wBearing + PI / 2 * m_Dir
        m_W1Bearing = wBearing
        vertAng = 0
        cpts(3) = Locate3DPoint(pts(3), w1len, wBearing, vertAng)

        cpts(2) = cpts(3)
        ' The front section repeats the head construction with WingFrHt in place of head height
        ' and WingFrWd in place of F_Length.
        cpts(2).Z = cpts(2).Z + cd.WingFrHt

        wBearing = angleb4
        vertAng = 0
        cpts(1) = Locate3DPoint(cpts(2), T_LENGTH, wBearing, vertAng)

        'bottom points of back face
        wBearing = wBearing - PI
        vertAng = 0
        cpts(4) = Locate3DPoint(cpts(3), cd.WingFrWd, wBearing, vertAng)
        cpts(5) = cpts(4)
        cpts(5).Z = cpts(5).Z - T_LENGTH

        cpts(6) = cpts(1)
        cpts(6).Z = cpts(6).Z - cd.WingFrHt - T_LENGTH

        ' Same for excavation as now
        cpts(7) = cpts(1)

        m_W1ApronFront = cpts(3)
        m_W1FLengthFront = cpts(4)

        ' Construction point 0.4 past the front top outer corner along angleb4, with Z set to 0.
        m_Construct(1) = Locate3DPoint(cpts(1), 0.4, angleb4, vertAng)
        m_Construct(1).Z = 0

        m_IO(1) = cpts(4)
        m_IO(2) = cpts(6)
        ' m_IO(2) is cpts(6) raised by T_LENGTH.
        m_IO(2).Z = m_IO(2).Z + T_LENGTH

        If m_Side = "L" Then
            m_W1_Front(1) = cpts(6)
        Else
            m_W1_Front(2) = cpts(6)
        End If

        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            .ModelLabel = "Wing1_" & m_Side & "F4"
            .AddModelPoint()
            .ModelPoint(.NoofModelPoints).X = cpts(6).X
            .ModelPoint(.NoofModelPoints).Y = cpts(6).Y
            .ModelPoint(.NoofModelPoints).Z = cpts(6).Z
            For lv = 1 To 6
                NewModelPoint(mFace, cpts(lv))
            Next
            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With

        frontarea = areaOfVerticalFace(cpts, angleb4, cpts(2))

        Trace.WriteLine("frontArea=" & frontarea)

        ' Volume is the mean of the two end areas times the length. Example: areas 3.0 and 1.2
        ' over length 4.0 give 8.4.
        m_W1Vol_Reinforced = (backarea + frontarea) / 2 * w1len
        Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "RVol", m_W1Vol_Reinforced)

        Trace.WriteLine("m_w1vol_reinforced in get_wingtype4=" & m_W1Vol_Reinforced)


        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            '1T4
            .ModelLabel = "Wing1_" & m_Side & "T4"

            ' Each side face joins matching edges of the two sections: top 1-2, wall face 2-3, toe
            ' top 3-4, toe end 4-5, base 5-6 and back 6-1. Each ring repeats its first point to
            ' close.
            W_TOP(1) = pts(1)
            W_TOP(2) = pts(2)
            W_TOP(3) = cpts(2)
            W_TOP(4) = cpts(1)
            W_TOP(5) = pts(1)

            For lv = 1 To 5
                NewModelPoint(mFace, W_TOP(lv))
            Next
            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With
        '
        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            '14V14
            .ModelLabel = "Wing1_" & m_Side & "V14"

            W_TOP(1) = pts(2)
            W_TOP(2) = pts(3)
            W_TOP(3) = cpts(3)
            W_TOP(4) = cpts(2)
            W_TOP(5) = pts(2)
            For lv = 1 To 5
                NewModelPoint(mFace, W_TOP(lv))
            Next
            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With

        '
        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            '14H14
            .ModelLabel = "Wing1_" & m_Side & "H14"
            W_TOP(1) = pts(3)
            W_TOP(2) = pts(4)
            W_TOP(3) = cpts(4)
            W_TOP(4) = cpts(3)
            W_TOP(5) = pts(3)
            For lv = 1 To 5
                NewModelPoint(mFace, W_TOP(lv))
            Next
            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With

        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            .ModelLabel = "Wing1_" & m_Side & "V24"
            W_TOP(1) = pts(4)
            W_TOP(2) = pts(5)
            W_TOP(3) = cpts(5)
            W_TOP(4) = cpts(4)
            W_TOP(5) = pts(4)
            For lv = 1 To 5
                NewModelPoint(mFace, W_TOP(lv))
            Next
            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With

        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            .ModelLabel = "Wing1_" & m_Side & "H24"
            W_TOP(1) = pts(6)
            W_TOP(2) = pts(5)
            W_TOP(3) = cpts(5)
            W_TOP(4) = cpts(6)
            W_TOP(5) = pts(6)
            For lv = 1 To 5
                NewModelPoint(mFace, W_TOP(lv))
            Next
            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With

        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
        With mFace
            .ModelLabel = "Wing1_" & m_Side & "V34"
            W_TOP(1) = pts(1)
            W_TOP(2) = cpts(1)
            W_TOP(3) = cpts(6)
            W_TOP(4) = pts(6)
            W_TOP(5) = pts(1)
            For lv = 1 To 5
                NewModelPoint(mFace, W_TOP(lv))
            Next
            If m_Dir = -1 Then
                Reverse_Points(mFace)
            End If
        End With
        '
        m_ExcavEnd(1) = pts(6)
        ' The excavation end takes the low back corner at the head and the two low corners at the
        ' front.
        m_ExcavEnd(2) = cpts(6)
        m_ExcavEnd(3) = cpts(5)

        Trace.WriteLine("backFace(6).x=" & pts(6).X)
        Trace.WriteLine("backFace(6).y=" & pts(6).Y)
        Exit Sub

    End Sub ' Get_WingType4


#End Region

End Module
