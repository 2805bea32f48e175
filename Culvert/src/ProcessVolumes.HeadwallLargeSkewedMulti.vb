Option Strict Off
Option Explicit On

Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Imports VB = Microsoft.VisualBasic
Partial Module ProcessVolumes


    ''' <summary>
    ''' Builds the box-end headwall faces F1, S1, S2, B1, B2, S3, S4, F2 and TOP. It also sets the
    ''' back corners, the swing point and the m_IO underside points, and refreshes m_Construct for
    ''' both wings. S2 and S3 are built only when lSymm or lSymm2 is False. It reads the
    ''' module-level cd, m_HeadW1Face, m_HeadW2Face and m_p_in.
    ''' </summary>
    Private Sub Get_Headwall_Coords_LargeSkewedMulti(ByVal dTopHt_W1 As Double, ByVal dTopHt_W2 As Double, ByVal dBotHt_W1 As Double, ByVal dBotHt_W2 As Double, ByVal HeadWidth As Double, ByVal HeadHeight As Double, ByRef ct As ModelFaceClass)


        '  ensure that the code calculates distance to the intersection rather than just the hwwidth in the stream direction


        m_CulvertObj.AddModelFace()


        Dim tmpDepth As Double

        Dim tmpPt_Top As Point3
        Dim tmpPt_BotFaceSkewed As Point3
        Dim tmpPt_BotFaceAlignmnt As Point3
        Dim tmpPt_SideFace As Point3
        Dim tmpPt_SideFace2 As Point3

        Dim lSymm As Boolean
        Dim lSymm2 As Boolean

        Dim tmpLength, tmpBearing As Double
        Dim tmpBearing2 As Double
        Dim tmpSideLength As Double
        Dim tmpPt_front As Point3
        Dim lTrueIntersect As Boolean
        Dim tmppointonW1Line As Point3

        Dim mf As ModelFaceClass


        ' Item(NoOfModelFaces) is taken as the face AddModelFace just appended; every face below
        ' uses this pair of calls.
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "F1"

        ' F1 is a closed ring that starts and ends on the m_HeadW1Face(2) point lowered by
        ' HeadHeight.
        tmpPt_BotFaceSkewed = m_HeadW1Face(2)
        tmpPt_BotFaceSkewed.Z = tmpPt_BotFaceSkewed.Z - HeadHeight
        NewModelPoint(mf, tmpPt_BotFaceSkewed)

        ' Points top Front
        tmpPt_Top = m_p_in
        tmpPt_Top.Z = dTopHt_W2 - HeadHeight
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_Top.Z = tmpPt_Top.Z + HeadHeight
        NewModelPoint(mf, tmpPt_Top)

        ' The face-point height is restored after the lowering above, before the top corner is
        ' added.
        tmpPt_BotFaceSkewed.Z = m_HeadW1Face(2).Z

        NewModelPoint(mf, tmpPt_BotFaceSkewed)

        tmpPt_BotFaceSkewed.Z = tmpPt_BotFaceSkewed.Z - HeadHeight
        NewModelPoint(mf, tmpPt_BotFaceSkewed)

        ' The front faces F1 and F2 are reversed when m_Dir = 1 and all other faces when m_Dir =
        ' -1, so the two groups come out in opposite point order for the same m_Dir.
        If m_Dir = 1 Then Reverse_Points(mf)


        ' project the wing face method determined by wing type
        '       4 = draw perp 
        '       0 = draw with slope
        'Project the front face of the headwall and determine where it hits
        '   the construct line
        'Project the headwall back bearing and get a back wall/headwall intersect point


        'HEADWALL USING SLOPE METHOD
        tmpPt_BotFaceAlignmnt = LocatePoint(m_HeadW1Face(3), HeadWidth, m_SquareBearing)
        ' The 0.4 step takes the sign of HeadWidth, so the side-face point lies past the headwall
        ' rather than back across it. tmpSideLength is reused for the W2 side below.
        tmpSideLength = 0.4
        If HeadWidth < 0 Then tmpSideLength = -0.4
        tmpPt_SideFace = LocatePoint(tmpPt_BotFaceAlignmnt, tmpSideLength, m_SquareBearing)
        CalcDistAndAngle(m_HeadW1Face(2), m_HeadW1Face(1), tmpLength, tmpBearing)

        ' This is the fall of the culvert slope across the headwall width, and it is subtracted
        ' from the back-edge heights. For example, slope 0.02 and HeadWidth 0.3 give -0.006, so
        ' the back underside sits 0.006 above dTopHt - HeadHeight.
        tmpDepth = -m_CulvertSlope * HeadWidth

        If cd.WingwallType = 4 Then
            tmpLength = 0.4
        Else
            ' Sloped wings add the horizontal run of the wall height on the wing slope. For
            ' example, HeadHeight + tmpDepth of 0.5 and WingSlope 2 give 0.4 + 0.25 = 0.65. A
            ' WingSlope of 0 gives an infinite length, not an error.
            tmpLength = 0.4 + (HeadHeight + tmpDepth) / cd.WingSlope
        End If

        tmppointonW1Line = LocatePoint(m_HeadW1Face(1), tmpLength, tmpBearing)


        'project the construct line
        lTrueIntersect = LSLBIntersect(tmppointonW1Line, m_Construct(1), tmpPt_SideFace, m_AlignmentBearing, m_Construct(2))
        ' Construction points are kept in plan with Z = 0.
        m_Construct(2).Z = 0

        ' When lSymm comes back True, the corner found here is kept. Otherwise it is replaced by
        ' crossing the W1 bearing line with the alignment line through the back bottom point.
        ' lSymm also decides where S1 starts, whether S2 is built and whether m_HeadW1Face(1)
        ' enters TOP.
        lTrueIntersect = LSLBTrueIntersect(m_HeadW1Face(2), m_HeadW1Face(1), tmpPt_BotFaceAlignmnt, m_AlignmentBearing + m_RotateBy, m_BackHeadwallW1, lSymm)
        If lSymm Then

        Else
            lTrueIntersect = LBLBIntersect(m_HeadW1Face(1), m_W1Bearing, tmpPt_BotFaceAlignmnt, m_AlignmentBearing, m_BackHeadwallW1)

        End If

        'add side face
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "S1"

        If lSymm Then
            ' m_BackHeadwallW1 is module state whose Z is rewritten for each face that uses it, so
            ' every use sets Z first.
            m_BackHeadwallW1.Z = dTopHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)
        Else
            NewModelPoint(mf, m_HeadW1Face(1))
        End If


        NewModelPoint(mf, m_HeadW1Face(2))
        NewModelPoint(mf, m_HeadW1Face(3))

        If lSymm Then
            tmpPt_front = m_BackHeadwallW1
        Else
            tmpPt_front = m_HeadW1Face(1)
        End If


        ' This bottom-height point is kept for the S2 face.
        tmpPt_front.Z = dBotHt_W1


        NewModelPoint(mf, tmpPt_front)

        If lSymm Then
            m_BackHeadwallW1.Z = dTopHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)
        Else
            NewModelPoint(mf, m_HeadW1Face(1))

        End If

        If m_Dir = -1 Then Reverse_Points(mf)


        'projects the construct line onto the lower complimenet line
        If lSymm Then

        Else
            m_CulvertObj.AddModelFace()
            mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mf.ModelLabel = "Head_" + m_Side + "S2"
            NewModelPoint(mf, m_HeadW1Face(1))
            ' tmpPt_front still holds the S1 bottom point (m_HeadW1Face(1) at dBotHt_W1 when lSymm
            ' is False), so S2 shares that edge with S1.
            NewModelPoint(mf, tmpPt_front)

            m_BackHeadwallW1.Z = dBotHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)

            m_BackHeadwallW1.Z = dTopHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)

            'reverse head end
            NewModelPoint(mf, m_HeadW1Face(1))
            If m_Dir = -1 Then Reverse_Points(mf)

        End If

        'Project the Back face of the headwall and determine where it hits
        '   the construct line
        'Project the headwall back bearing and get a back wall/headwall intersect point

        tmpPt_BotFaceSkewed = LocatePoint(m_HeadW2Face(3), HeadWidth, m_CulvertBearing)
        tmpPt_SideFace2 = LocatePoint(tmpPt_BotFaceSkewed, tmpSideLength, m_CulvertBearing)


        ' This mirrors the W1 test: the bearing is reversed by π and m_RotateBy is subtracted
        ' rather than added. lSymm2 likewise decides S3, the start of S4 and whether
        ' m_HeadW2Face(1) enters TOP.
        lTrueIntersect = LSLBTrueIntersect(m_HeadW2Face(2), m_HeadW2Face(1), tmpPt_BotFaceSkewed, m_SkewHeadBearing + Math.PI - m_RotateBy, m_BackHeadwallW2, lSymm2)
        If lSymm2 Then

        Else

            lTrueIntersect = LBLBIntersect(m_HeadW2Face(1), m_W2Bearing, tmpPt_BotFaceSkewed, m_SkewHeadBearing, m_BackHeadwallW2)

        End If

        'B1 front
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "B1"


        ' The swing point is where the alignment line through the W1 back corner meets the
        ' skew-head line through the W2-side back bottom point. B1 ends and B2 starts there, and
        ' the TOP face opens and closes on it.
        lTrueIntersect = LBLBIntersect(m_BackHeadwallW1, m_AlignmentBearing, tmpPt_BotFaceSkewed, m_SkewHeadBearing, m_BackHeadwallSwing)


        tmpPt_front = m_BackHeadwallW1
        tmpPt_front.Z = dTopHt_W1 - HeadHeight - tmpDepth

        NewModelPoint(mf, tmpPt_front)

        tmpPt_front = m_BackHeadwallSwing
        tmpPt_front.Z = dTopHt_W2 - HeadHeight - tmpDepth
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front = m_BackHeadwallW1
        tmpPt_front.Z = dTopHt_W1
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front.Z = dTopHt_W1 - HeadHeight - tmpDepth

        NewModelPoint(mf, tmpPt_front)
        'reverse head end - typically this is B1 unless in the perp roadway case - then it is B2

        If m_Dir = -1 Then Reverse_Points(mf)

        'B2 front
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "B2"

        tmpPt_Top = m_BackHeadwallSwing
        ' B2 begins on the swing point at the same height B1 gave it.
        tmpPt_Top.Z = dTopHt_W2 - HeadHeight - tmpDepth
        NewModelPoint(mf, tmpPt_Top)


        tmpPt_front = m_BackHeadwallW2
        tmpPt_front.Z = dTopHt_W2 - HeadHeight - tmpDepth
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_front)

        tmpPt_Top.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_Top.Z = dTopHt_W2 - HeadHeight - tmpDepth
        NewModelPoint(mf, tmpPt_Top)


        'reverse head end single head end face was drawn as b1

        If m_Dir = -1 Then Reverse_Points(mf)

        'projects the construct line onto the lower complimenet line
        If lSymm2 Then

        Else
            m_CulvertObj.AddModelFace()
            mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mf.ModelLabel = "Head_" + m_Side + "S3"
            tmpPt_front = m_BackHeadwallW2
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front = m_HeadW2Face(1)
            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            m_BackHeadwallW2.Z = dTopHt_W2
            NewModelPoint(mf, m_BackHeadwallW2)

            'reverse head end
            If m_Dir = -1 Then Reverse_Points(mf)

        End If


        'LARGE SKEWED CULVERT - USUAL METHOD for culvert end

        'S4  Projects the sides - intersects with the barrel
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "S4"


        If lSymm2 Then
            tmpPt_front = m_BackHeadwallW2
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front = m_HeadW2Face(3)
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            NewModelPoint(mf, m_HeadW2Face(1))
            If m_Dir = -1 Then Reverse_Points(mf)
        Else

            ' With lSymm2 False the S3 face was just built, so tmpPt_front still holds
            ' m_HeadW2Face(1) at dTopHt_W2 from there. This face starts at that point, and
            ' reassigning tmpPt_front above would move it.
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front = m_HeadW2Face(3)


            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            NewModelPoint(mf, m_HeadW2Face(1))
            If m_Dir = -1 Then Reverse_Points(mf)
        End If

        'This face joins the top of the headwall to the top of the walls
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "F2"


        tmpPt_Top = m_p_in
        tmpPt_Top.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_Top.Z = dTopHt_W2 - HeadHeight
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_front = m_HeadW2Face(2)
        tmpPt_front.Z = dTopHt_W2 - HeadHeight
        NewModelPoint(mf, tmpPt_front)
        tmpPt_front.Z = dTopHt_W2

        NewModelPoint(mf, tmpPt_front)

        tmpPt_Top.Z = dTopHt_W2

        NewModelPoint(mf, tmpPt_Top)


        'reverse head top
        If m_Dir = 1 Then Reverse_Points(mf)

        'THIS IS USUAL METHOD FOR CULVERT END - large small skewed

        m_CulvertObj.AddModelFace()
        ' Because ct is ByRef, the caller gets back the TOP face.
        ct = Nothing
        ct = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        ct.ModelLabel = "Head_" + m_Side + "TOP"

        m_BackHeadwallSwing.Z = dTopHt_W2
        NewModelPoint(ct, m_BackHeadwallSwing)
        m_IO(6) = m_BackHeadwallSwing
        ' The m_IO heights use cd.HeadHt, not the HeadHeight argument, so they agree with the
        ' faces only when the caller passes cd.HeadHt.
        m_IO(6).Z = dTopHt_W2 - cd.HeadHt - tmpDepth

        m_BackHeadwallW2.Z = dTopHt_W2
        NewModelPoint(ct, m_BackHeadwallW2)
        m_IO(7) = m_BackHeadwallW2
        m_IO(7).Z = dTopHt_W2 - cd.HeadHt - tmpDepth

        If lSymm2 Then
        Else
            tmpPt_front = m_HeadW2Face(1)
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(ct, tmpPt_front)
        End If

        'CHEAT - change the height of this point - doesnt get updated properly above - 
        'assume if one headwall is on the wing the construct line when skewed is also along the wing
        m_IO(8) = m_HeadW2Face(1)
        m_IO(8).Z = dTopHt_W2 - HeadHeight - tmpDepth
        m_IO(8).Z = dTopHt_W2 - cd.HeadHt - tmpDepth

        'create construct line for wingwall 2
        CalcDistAndAngle(m_HeadW2Face(2), m_HeadW2Face(1), tmpLength, tmpBearing2)
        If cd.WingwallType = 4 Then
            tmpLength = 0.0
        Else
            tmpLength = (HeadHeight + tmpDepth) / cd.WingSlope
        End If

        ' With wing type 4 the length is 0, so m_IO(9) falls on m_HeadW2Face(1) in plan, the same
        ' as m_IO(8).
        m_IO(9) = LocatePoint(m_HeadW2Face(1), tmpLength, tmpBearing2)
        m_IO(9).Z = dTopHt_W2 - cd.HeadHt - tmpDepth

        'W2 is reprojected to dtophtW2 as the ww2 was missing for perp headwalls
        If cd.WingwallType = 4 Then
            tmpLength = 0.4
        Else
            tmpLength = 0.4 + (HeadHeight + tmpDepth) / cd.WingSlope
        End If
        ' This applies the same point rule as on the W1 side, now taken along the W2 face; the
        ' variable is reused.
        tmppointonW1Line = LocatePoint(m_HeadW2Face(1), tmpLength, tmpBearing2)
        ' This writes m_Construct(3) and (4), and in the skewed branch (5), from the side-face
        ' points of both ends, so it must run after tmpPt_SideFace2 is set.
        Get_Wing2_Construct_Line(tmpPt_SideFace, tmpPt_SideFace2, tmppointonW1Line)

        tmpPt_front = m_HeadW2Face(2)
        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(ct, tmpPt_front)

        'EXTEND sides to W2, W1

        tmpPt_front = m_p_in
        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(ct, tmpPt_front)

        NewModelPoint(ct, m_HeadW1Face(2))
        ' This matches S1: m_HeadW1Face(1) is a TOP corner only when lSymm is False.
        If lSymm = False Then NewModelPoint(ct, m_HeadW1Face(1))

        If cd.WingwallType = 4 Then
            tmpLength = 0.0
        Else
            tmpLength = (HeadHeight + tmpDepth) / cd.WingSlope
        End If

        ' tmpBearing still holds the W1 face bearing from the first CalcDistAndAngle; nothing in
        ' between reassigns it.
        m_IO(3) = LocatePoint(m_HeadW1Face(1), tmpLength, tmpBearing)

        m_IO(3).Z = dTopHt_W1 - cd.HeadHt - tmpDepth
        m_IO(4) = m_HeadW1Face(1)
        m_IO(4).Z = dTopHt_W1 - cd.HeadHt - tmpDepth

        m_BackHeadwallW1.Z = dTopHt_W1
        NewModelPoint(ct, m_BackHeadwallW1)
        m_IO(5) = m_BackHeadwallW1
        m_IO(5).Z = dTopHt_W1 - cd.HeadHt - tmpDepth
        ' This closes the ring on the swing point, whose Z is still dTopHt_W2 from the start of
        ' this face.
        NewModelPoint(ct, m_BackHeadwallSwing)

        If m_Dir = -1 Then Reverse_Points(ct)


    End Sub
    ''' <summary>
    ''' This is the round-pipe version of the routine above, with the same face layout. Underside
    ''' heights come from F1Height_Back, F2Height_Back and F2height_Front instead of HeadHeight and
    ''' the slope fall. The parameters are ByRef, but none apart from ct is assigned here.
    ''' </summary>
    Private Sub Get_Headwall_Coords_LargeSkewedMulti_RCP(ByRef dTopHt_W1 As Double, ByRef dTopHt_W2 As Double, ByRef dBotHt_W1 As Double, ByRef dBotHt_W2 As Double, ByRef HeadWidth As Double, ByRef HeadHeight As Double, ByRef F1Height_Front As Double, ByRef F1Height_Back As Double, ByRef F2height_Front As Double, ByRef F2Height_Back As Double, ByRef ct As ModelFaceClass)

        'this whole thing (modelFace1 part) is kind of overkill.  Some angles not needed.
        '  ensure that the code calculates distance to the intersection rather than just the hwwidth in the stream direction

        'THE new code for RCP ends based on the RCP large skewed multi code (pre-mod)

        Dim cd As CulvertDataClass
        ' This local hides the module-level cd for this method only. Get_Wing2_Construct_Line,
        ' called below, still reads the module-level cd, so that one must be set beforehand.
        cd = m_CulvertObj.CulvertData

        Dim tmpPt_Top As Point3
        Dim tmpPt_BotFaceSkewed As Point3
        Dim tmpPt_BotFaceAlignmnt As Point3
        Dim tmpPt_SideFace As Point3
        Dim tmpPt_SideFace2 As Point3

        Dim lSymm As Boolean
        Dim lSymm2 As Boolean

        Dim tmpLength, tmpBearing As Double
        Dim tmpBearing2 As Double
        Dim tmpSideLength As Double
        Dim tmpPt_front As Point3
        Dim lTrueIntersect As Boolean
        Dim tmppointonW1Line As Point3

        Dim mf As ModelFaceClass

        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "F1"

        tmpPt_BotFaceSkewed = m_HeadW1Face(2)
        tmpPt_BotFaceSkewed.Z = tmpPt_BotFaceSkewed.Z - HeadHeight
        NewModelPoint(mf, tmpPt_BotFaceSkewed)

        ' Points top Front
        tmpPt_Top = m_p_in
        tmpPt_Top.Z = dTopHt_W2 - HeadHeight
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_Top.Z = tmpPt_Top.Z + HeadHeight
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_BotFaceSkewed.Z = m_HeadW1Face(2).Z
        NewModelPoint(mf, tmpPt_BotFaceSkewed)

        tmpPt_BotFaceSkewed.Z = tmpPt_BotFaceSkewed.Z - HeadHeight
        NewModelPoint(mf, tmpPt_BotFaceSkewed)

        If m_Dir = 1 Then Reverse_Points(mf)

        ' project the wing face method determined by wing type
        '       4 = draw perp 
        '       0 = draw with slope

        'Project the front face of the headwall and determine where it hits the construct line
        'Project the headwall back bearing and get a back wall/headwall intersect point

        'HEADWALL USING SLOPE METHOD
        tmpPt_BotFaceAlignmnt = LocatePoint(m_HeadW1Face(3), HeadWidth, m_SquareBearing)
        tmpSideLength = 0.4 '(-.4 for neg width)
        If HeadWidth < 0 Then tmpSideLength = -0.4
        tmpPt_SideFace = LocatePoint(tmpPt_BotFaceAlignmnt, tmpSideLength, m_SquareBearing)
        CalcDistAndAngle(m_HeadW1Face(2), m_HeadW1Face(1), tmpLength, tmpBearing)


        If cd.WingwallType = 4 Then
            tmpLength = 0.4
        Else
            ' RCP ends use the drop from the W1 top to F1Height_Back instead. For example,
            ' dTopHt_W1 10.0, F1Height_Back 9.4 and WingSlope 1.5 give 0.4 + 0.4 = 0.8.
            tmpLength = 0.4 + (dTopHt_W1 - F1Height_Back) / cd.WingSlope

        End If

        tmppointonW1Line = LocatePoint(m_HeadW1Face(1), tmpLength, tmpBearing)


        'project the construct line
        lTrueIntersect = LSLBIntersect(tmppointonW1Line, m_Construct(1), tmpPt_SideFace, m_AlignmentBearing, m_Construct(2))
        m_Construct(2).Z = 0

        lTrueIntersect = LSLBTrueIntersect(m_HeadW1Face(2), m_HeadW1Face(1), tmpPt_BotFaceAlignmnt, m_AlignmentBearing + m_RotateBy, m_BackHeadwallW1, lSymm)
        If lSymm Then

        Else
            lTrueIntersect = LBLBIntersect(m_HeadW1Face(1), m_W1Bearing, tmpPt_BotFaceAlignmnt, m_AlignmentBearing, m_BackHeadwallW1)

        End If

        'add side face
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "S1"

        If lSymm Then
            m_BackHeadwallW1.Z = dTopHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)
        Else
            NewModelPoint(mf, m_HeadW1Face(1))
        End If

        NewModelPoint(mf, m_HeadW1Face(2))
        NewModelPoint(mf, m_HeadW1Face(3))

        If lSymm Then
            tmpPt_front = m_BackHeadwallW1
        Else
            tmpPt_front = m_HeadW1Face(1)
        End If

        tmpPt_front.Z = dBotHt_W1
        NewModelPoint(mf, tmpPt_front)

        If lSymm Then
            m_BackHeadwallW1.Z = dTopHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)
        Else
            NewModelPoint(mf, m_HeadW1Face(1))
        End If

        If m_Dir = -1 Then Reverse_Points(mf)

        'projects the construct line onto the lower complimenet line
        If lSymm Then

        Else
            m_CulvertObj.AddModelFace()
            mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mf.ModelLabel = "Head_" + m_Side + "S2"
            NewModelPoint(mf, m_HeadW1Face(1))
            NewModelPoint(mf, tmpPt_front)

            m_BackHeadwallW1.Z = dBotHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)

            m_BackHeadwallW1.Z = dTopHt_W1
            NewModelPoint(mf, m_BackHeadwallW1)

            NewModelPoint(mf, m_HeadW1Face(1))

            'reverse head end
            If m_Dir = -1 Then Reverse_Points(mf)

        End If

        tmpPt_BotFaceSkewed = LocatePoint(m_HeadW2Face(3), HeadWidth, m_CulvertBearing)
        tmpPt_SideFace2 = LocatePoint(tmpPt_BotFaceSkewed, tmpSideLength, m_CulvertBearing)

        'Project the Back face of the headwall and determine where it hits the construct line
        'Project the headwall back bearing and get a back wall/headwall intersect point

        lTrueIntersect = LSLBTrueIntersect(m_HeadW2Face(2), m_HeadW2Face(1), tmpPt_BotFaceSkewed, m_SkewHeadBearing + Math.PI - m_RotateBy, m_BackHeadwallW2, lSymm2)
        If lSymm2 Then

        Else
            lTrueIntersect = LBLBIntersect(m_HeadW2Face(1), m_W2Bearing, tmpPt_BotFaceSkewed, m_SkewHeadBearing, m_BackHeadwallW2)

        End If

        'B1 front
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "B1"


        lTrueIntersect = LBLBIntersect(m_BackHeadwallW1, m_AlignmentBearing, tmpPt_BotFaceSkewed, m_SkewHeadBearing, m_BackHeadwallSwing)


        tmpPt_front = m_BackHeadwallW1
        tmpPt_front.Z = F1Height_Back
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front = m_BackHeadwallSwing
        tmpPt_front.Z = F1Height_Back
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front = m_BackHeadwallW1
        tmpPt_front.Z = dTopHt_W1
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front.Z = F1Height_Back
        NewModelPoint(mf, tmpPt_front)

        If m_Dir = -1 Then Reverse_Points(mf)

        'B2 front
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "B2"

        tmpPt_Top = m_BackHeadwallSwing
        tmpPt_Top.Z = F2Height_Back
        NewModelPoint(mf, tmpPt_Top)


        tmpPt_front = m_BackHeadwallW2
        tmpPt_front.Z = F2Height_Back
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_front)

        tmpPt_Top.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_Top.Z = F2Height_Back
        NewModelPoint(mf, tmpPt_Top)

        'reverse head end single head end face was drawn as b1
        If m_Dir = -1 Then Reverse_Points(mf)

        'projects the construct line onto the lower complimenet line
        If lSymm2 Then

        Else
            m_CulvertObj.AddModelFace()
            mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mf.ModelLabel = "Head_" + m_Side + "S3"
            tmpPt_front = m_BackHeadwallW2
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front = m_HeadW2Face(1)
            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            m_BackHeadwallW2.Z = dTopHt_W2
            NewModelPoint(mf, m_BackHeadwallW2)

            'reverse head end
            If m_Dir = -1 Then Reverse_Points(mf)

        End If


        'LARGE SKEWED CULVERT - USUAL METHOD for culvert end

        'S4  Projects the sides - intersects with the barrel
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "S4"


        If lSymm2 Then
            tmpPt_front = m_BackHeadwallW2
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front = m_HeadW2Face(3)
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            NewModelPoint(mf, m_HeadW2Face(1))
            If m_Dir = -1 Then Reverse_Points(mf)
        Else

            ' As in the box version, tmpPt_front still holds m_HeadW2Face(1) at dTopHt_W2 from the
            ' S3 face, and this face starts there.
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dBotHt_W2
            NewModelPoint(mf, tmpPt_front)

            tmpPt_front = m_HeadW2Face(3)

            NewModelPoint(mf, tmpPt_front)

            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(mf, tmpPt_front)

            NewModelPoint(mf, m_HeadW2Face(1))
            If m_Dir = -1 Then Reverse_Points(mf)
        End If

        'This face joins the top of the headwall to the top of the walls
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Head_" + m_Side + "F2"

        tmpPt_Top = m_p_in
        tmpPt_Top.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_Top.Z = F2height_Front
        NewModelPoint(mf, tmpPt_Top)

        tmpPt_front = m_HeadW2Face(2)
        tmpPt_front.Z = F2height_Front
        NewModelPoint(mf, tmpPt_front)

        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_front)

        tmpPt_Top.Z = dTopHt_W2
        NewModelPoint(mf, tmpPt_Top)

        If m_Dir = 1 Then Reverse_Points(mf)

        'THIS IS USUAL METHOD FOR CULVERT END - large small skewed
        m_CulvertObj.AddModelFace()
        ct = Nothing
        ct = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        ct.ModelLabel = "Head_" + m_Side + "TOP"


        m_BackHeadwallSwing.Z = dTopHt_W2
        NewModelPoint(ct, m_BackHeadwallSwing)
        m_IO(6) = m_BackHeadwallSwing
        m_IO(6).Z = F2Height_Back

        m_BackHeadwallW2.Z = dTopHt_W2
        NewModelPoint(ct, m_BackHeadwallW2)
        m_IO(7) = m_BackHeadwallW2
        m_IO(7).Z = F2Height_Back

        If lSymm2 Then
        Else
            tmpPt_front = m_HeadW2Face(1)
            tmpPt_front.Z = dTopHt_W2
            NewModelPoint(ct, tmpPt_front)
        End If


        m_IO(8) = m_HeadW2Face(1)
        m_IO(8).Z = F2Height_Back


        'create construct line for wingwall 2
        CalcDistAndAngle(m_HeadW2Face(2), m_HeadW2Face(1), tmpLength, tmpBearing2)
        If cd.WingwallType = 4 Then
            tmpLength = 0.0
        Else
            tmpLength = (dTopHt_W2 - F2Height_Back) / cd.WingSlope

        End If

        m_IO(9) = LocatePoint(m_HeadW2Face(1), tmpLength, tmpBearing2)
        m_IO(9).Z = F2Height_Back

        If cd.WingwallType = 4 Then
            tmpLength = 0.4
        Else
            tmpLength = 0.4 + (dTopHt_W2 - F2Height_Back) / cd.WingSlope
        End If
        tmppointonW1Line = LocatePoint(m_HeadW2Face(1), tmpLength, tmpBearing2)
        Get_Wing2_Construct_Line(tmpPt_SideFace, tmpPt_SideFace2, tmppointonW1Line)

        tmpPt_front = m_HeadW2Face(2)
        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(ct, tmpPt_front)

        'EXTEND sides to W2, W1 

        tmpPt_front = m_p_in
        tmpPt_front.Z = dTopHt_W2
        NewModelPoint(ct, tmpPt_front)
        NewModelPoint(ct, m_HeadW1Face(2))
        If lSymm = False Then NewModelPoint(ct, m_HeadW1Face(1))

        'this extends side 1 to top

        If cd.WingwallType = 4 Then
            tmpLength = 0.0
        Else
            tmpLength = (dTopHt_W1 - F1Height_Back) / cd.WingSlope
        End If

        m_IO(3) = LocatePoint(m_HeadW1Face(1), tmpLength, tmpBearing)
        m_IO(3).Z = F1Height_Back
        m_IO(4) = m_HeadW1Face(1)
        m_IO(4).Z = F1Height_Back

        m_BackHeadwallW1.Z = dTopHt_W1
        NewModelPoint(ct, m_BackHeadwallW1)
        m_IO(5) = m_BackHeadwallW1
        m_IO(5).Z = F1Height_Back
        NewModelPoint(ct, m_BackHeadwallSwing)

        If m_Dir = -1 Then Reverse_Points(ct)

    End Sub

    ''' <summary>
    ''' Sets the wing-2 construction points m_Construct(3) to (5) in plan with Z = 0. Skews from 75
    ''' to 105 degrees use the skew-head line. Other skews hold the W2 line within an 85-degree
    ''' limit turned from the reversed alignment.
    ''' </summary>
    Private Sub Get_Wing2_Construct_Line(ByRef tmpConstruct1 As Point3, ByRef tmpConstruct2 As Point3, ByRef tmpW2Construct As Point3)
        'this is the end of the code the intersects the top with wing 2
        Trace.WriteLine("Enter Get_Wing2_construct_Line")

        Dim tmpTrueIntersect As Boolean

        Dim w2Dist, w2Bearing, chosenBearing, limitBearing As Double

        'THIS IS THE BIT THAT MATTERS
        If cd.SkewNo + 0.0005 >= 75 And cd.SkewNo - 0.0005 <= 105 Then

            'intersect point 3 with alignment for cr5 side3
            tmpTrueIntersect = LBLBIntersect(tmpConstruct1, m_AlignmentBearing, tmpConstruct2, m_SkewHeadBearing, m_Construct(3))
            m_Construct(3).Z = 0

            ' m_Construct(5) is read as it stands on entry; this branch does not recompute it.
            tmpTrueIntersect = LSLBIntersect(tmpW2Construct, m_Construct(5), m_Construct(3), m_SkewHeadBearing, m_Construct(4))
            m_Construct(4).Z = 0

        Else
            '   project the construct line for wing2 so it passes through the wall1 point
            '   on the construct line offset to the right (by rotate by)
            '   this locates the skew intersect for projection line but
            '   we are interested in the sw corner of the object only
            tmpTrueIntersect = LBLBIntersect(m_Construct(2), m_AlignmentBearing, m_HeadW2Face(2), m_CulvertBearing, m_Construct(3))
            CalcDistAndAngle(tmpW2Construct, m_Construct(5), w2Dist, w2Bearing)
            ' This is the limit bearing: the alignment bearing reversed by π, less m_RotateBy,
            ' then turned 85 degrees to the side given by m_Dir. For example, with m_Dir = 1,
            ' alignment 0.5 and m_RotateBy 0.1 give 0.5 + 3.1416 - 0.1 + 1.4835 = 5.0251 rad.
            limitBearing = m_AlignmentBearing + Math.PI - m_RotateBy + 85 * (Math.PI / 180) * m_Dir
            ' Only one 2π is added, so the sum must not be below -2π.
            If limitBearing < 0 Then limitBearing = limitBearing + Math.PI * 2
            ' When one bearing lies in the first quadrant and the other in the fourth, 2π is added
            ' to the smaller so the comparison below goes the short way round. For example, limitBearing
            ' = 10° and w2Bearing = 350° become 370° and 350°, and with m_Dir = 1 the 350° bearing is
            ' kept.
            If limitBearing < Math.PI / 2 And w2Bearing > Math.PI / 2 * 3 Then
                limitBearing = limitBearing + 2 * Math.PI
            ElseIf w2Bearing < Math.PI / 2 And limitBearing > Math.PI / 2 * 3 Then
                w2Bearing = w2Bearing + 2 * Math.PI
            End If
            Trace.WriteLine("tmp85 after manipulation=" & limitBearing * 180 / Math.PI)
            If m_Dir = 1 Then
                ' m_Dir = 1 keeps the smaller of the W2 construct bearing and the limit, and m_Dir
                ' = -1 keeps the larger. Either way, the line from m_Construct(3) turns no further
                ' than the limit.
                chosenBearing = IIf(w2Bearing < limitBearing, w2Bearing, limitBearing)  'default
            Else
                chosenBearing = IIf(w2Bearing > limitBearing, w2Bearing, limitBearing)
            End If

            Trace.WriteLine("tmpcbearing=" & chosenBearing * 180 / Math.PI)
            tmpTrueIntersect = LBLBIntersect(m_Construct(3), chosenBearing, m_Construct(1), m_AlignmentBearing, m_Construct(5))
            m_Construct(5).Z = 0
            ' In this branch points 4 and 5 coincide; only the near-square branch gives them
            ' separate positions.
            m_Construct(4) = m_Construct(5)

        End If


    End Sub


End Module
