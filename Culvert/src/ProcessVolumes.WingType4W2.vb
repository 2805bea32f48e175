Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Imports System.Reflection
Imports System.Diagnostics
Imports System.Resources
Imports System.Math


Partial Module ProcessVolumes
    '
    '
    Private Sub getWingType4_W2(ByVal w2len As Double, ByVal T_LENGTH As Double, ByVal F_Length As Double)
        ' depends on the sign of dir
        '
        ' replaces the Case 4 geometry to take case of all rotations and wing flares
        ' Note this subroutine computes most of the wing2 geometry and defines the face of points
        ' as p1 to pn for the wing2 excavation, wing2 reinforced, and wing2 cutline objects
        '
        Dim W1() As Point3 = New Point3(5) {}
        Dim W2(8) As Point3
        Dim W3() As Point3 = New Point3(7) {}
        Dim ii As Short
        Dim backArea As Double = 0
        Dim frontArea As Double = 0
        '
        ' left side - the defult direction is upstream
        ' right side - the default direction is downstream
        '
        ' -------------BACK OF WING2 -----------------------
        '
        'End of barrel coordinates
        '
        Dim alb As Double = m_AlignmentBearing + Math.PI - m_RotateBy
        ' Only a single skewed cell adds the skew to this first bearing. For a sloped, skewed,
        ' multi-cell RCBC the block below is skipped and m_p_in keeps the value it had before this
        ' call.
        If cd.nCells = 1 And cd.Skewed Then alb = alb + cd.SkewAngle * m_Dir
        '
        Dim vertAng As Double = 0
        '
        If cd.CulvertType = "RCBC" And cd.nCells > 1 And cd.Skewed And System.Math.Abs(m_CulvertSlope) > 0.0001 Then
        Else
        'must use code below for slope of invert - works for skewed RCBC without slope
        m_p_in = Locate3DPoint(m_InvertUnderHead, m_Dist2_In, alb, vertAng)
        End If
        
        ' The bearing is rebuilt here, and the skew is added for every cell count, so the points
        ' from W2(3) onward follow the skewed headwall line.
        alb = m_AlignmentBearing + Math.PI - m_RotateBy
        alb = alb + cd.SkewAngle * m_Dir
        vertAng = 0
        'get left foot point - p3 is the projection of p4 on the barrel invert
        W2(3) = Locate3DPoint(m_p_in, m_Dist2_End, alb, vertAng)
        If m_Side = "L" Then
            ' The foot point lies LegThick beyond W2(3) along the skewed barrel bearing.
            m_W2FootLeft = Locate3DPoint(W2(3), cd.LegThick, alb, vertAng)
        Else
            m_W2FootRight = Locate3DPoint(W2(3), cd.LegThick, alb, vertAng)
        End If
        '
        '
        'then p2 projects to the roadway
        W2(2) = W2(3)
        W2(2).Z = W2(2).Z + m_HeadHtFromInvert
        '
        'Rotate the face of the wing2 parallel to the alignment bearing by m_Wingflare angle degrees
        ' wingflare angle = +opening , -closing
        ' angle between the alignment and the intersection on the headwall face
        alb = alb - m_W2Ang_Use * m_Dir
        '
        'Store the face angle relative to the alignment bearing
        Dim firstbearing As Double = alb
        'p1 projects to the roadway from the intersection of the wing and the headwall
        vertAng = 0
        W2(1) = Locate3DPoint(W2(2), T_LENGTH, alb, vertAng)
        ' extend the face of the wing2 to get the length of the wing2 footing
        alb = alb - PI
        m_W2FBearing = alb
        vertAng = 0
        W2(4) = Locate3DPoint(W2(3), F_Length, alb, vertAng)
        W2(5) = W2(4)
        ' W2(4) to W2(5) is the same drop as W2(6) below W2(1), so both footing corners sit
        ' T_LENGTH below invert level.
        W2(5).Z = W2(5).Z - T_LENGTH
        W2(6) = W2(1)
        ' W2(1) is head height above W2(3), so this brings W2(6) to T_LENGTH below W2(3). For
        ' example, with W2(3).Z = 100, head height 2 and T_LENGTH 0.3, W2(1).Z = 102 and W2(6).Z =
        ' 99.7.
        W2(6).Z = W2(6).Z - m_HeadHtFromInvert - T_LENGTH
        W2(7) = W2(1)
        '
        ' set up the wing face points for W2
        m_HeadW2Face(4) = W2(6)
        m_HeadW2Face(1) = W2(1)
        m_HeadW2Face(2) = W2(2)
        m_HeadW2Face(3) = W2(3)
        If m_Side = "L" Then
            mp_W2LeftBack = m_HeadW2Face(4)
        Else
            mp_W2RightBack = m_HeadW2Face(4)
        End If
        '
        '-----------------------------------------------------------------
        ' store values for footing definitions
        m_W2FLengthBack = W2(4)   ' define middle back point on footing
        ' E point
        m_ExcavEnd(6) = W2(6)
        '-----------------------------------------------------------------
        '
        ' set up the excavation object for wing2
        ' -------------------------------------------
        m_CulvertObj.AddModelFace()
        ' The face just added is the last one, and indexing is 1-based by count.
        Dim mf As ModelFaceClass = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "B4"
        '
        For ii = 6 To 1 Step -1
            NewModelPoint(mf, W2(ii))
        Next
        ' add first point again to close the loop
        mf.AddModelPoint()
        ' The loop added W2(6) first, so repeating it here closes the outline.
        mf.Item(mf.NoofModelPoints).X = W2(6).X
        mf.Item(mf.NoofModelPoints).Y = W2(6).Y
        mf.Item(mf.NoofModelPoints).Z = W2(6).Z
        ' The back face is reversed when m_Dir is 1, while every later face is reversed when m_Dir
        ' is -1. This gives the back outline the opposite winding to the front.
        If (m_Dir = 1) Then Reverse_Points(mf)
        '
        ' find area
        backArea = areaOfVerticalFace(W2, firstbearing, W2(2))
        Trace.WriteLine("backarea=" & backArea)
        '
        ' -------------FRONT OF WING2 -----------------------
        '
        'use the alignment bearing
        alb = alb - PI / 2 * m_Dir
        m_W2Bearing = alb
        'n6 is the inside front face of the wing2
        vertAng = 0
        ' The front outline repeats the back outline's construction, shifted w2len along
        ' m_W2Bearing from W2(3).
        W3(3) = Locate3DPoint(W2(3), w2len, alb, vertAng)
        ' define the back face of the wing2 using the computed thickness
        W3(2) = W3(3)
        ' The front uses its own height and footing width (WingFrHt, WingFrWd) instead of head
        ' height and F_Length, so the wall can taper.
        W3(2).Z = W3(2).Z + cd.WingFrHt
        ' measure the wing thickness
        alb = firstbearing
        vertAng = 0
        W3(1) = Locate3DPoint(W3(2), T_LENGTH, alb, vertAng)
        alb = alb - PI
        vertAng = 0
        W3(4) = Locate3DPoint(W3(3), cd.WingFrWd, alb, vertAng)
        W3(5) = W3(4)
        W3(5).Z = W3(5).Z - T_LENGTH
        W3(6) = W3(1)
        W3(6).Z = W3(6).Z - cd.WingFrHt - T_LENGTH
        W3(7) = W3(1)
        '
        ' ---------------------------------------------------------------
        ' store values for the footing definitions
        m_W2ApronFront = W3(3)    'G point
        m_W2FLengthFront = W3(4)  'H point
        If m_Side = "L" Then
            m_W2_Front(1) = W3(6)
        Else
            m_W2_Front(2) = W3(6)
        End If
        m_ExcavEnd(4) = W3(5)
        m_ExcavEnd(5) = W3(6)
        m_IO(10) = W3(6)
        ' Raising by T_LENGTH puts this point back at the level of W3(3), directly below W3(1).
        m_IO(10).Z = m_IO(10).Z + T_LENGTH
        m_IO(11) = W3(4)
        '---------------------------------------------------------------
        ' compute the Construction line before adding the wing flare offset
        m_Construct(5) = Locate3DPoint(W3(1), 0.4, firstbearing, vertAng)
        ' Z is forced to 0 so the construction line lies in plan.
        m_Construct(5).Z = 0
        '
        ' set up the excavation object for wing2
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "F4"
        '
        For ii = 6 To 1 Step -1
            NewModelPoint(mf, W3(ii))
        Next
        ' add first point again to close the loop
        mf.AddModelPoint()
        mf.Item(mf.NoofModelPoints).X = W3(6).X
        mf.Item(mf.NoofModelPoints).Y = W3(6).Y
        mf.Item(mf.NoofModelPoints).Z = W3(6).Z
        If (m_Dir = -1) Then Reverse_Points(mf)
        '
        ' find area
        frontArea = areaOfVerticalFace(W3, firstbearing, W3(2))
        '
        ' compute the average area between wing front and wing back to compute reinforced volume
        m_W2Vol_Reinforced = (backArea + frontArea) / 2.0 * w2len
        Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "RVol", m_W2Vol_Reinforced)
        '
        ' set up the cut line object for wing2
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "T4"
        ' set up the Wingline objects
        W1(1) = W2(1)
        W1(2) = W3(1)
        W1(3) = W3(2)
        W1(4) = W2(2)
        W1(5) = W2(1)
        '
        For ii = 1 To 5
            NewModelPoint(mf, W1(ii))
        Next
        '
        If (m_Dir = -1) Then Reverse_Points(mf)
        '
        'Set up the Vertical 1-4 face (V14) from p2-p3-p4-p5
        '
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "V14"
        ' set up the Wingline objects
        W1(1) = W2(2)
        W1(2) = W3(2)
        W1(3) = W3(3)
        W1(4) = W2(3)
        W1(5) = W2(2)
        '
        For ii = 1 To 5
            NewModelPoint(mf, W1(ii))
        Next
        '
        If (m_Dir = -1) Then Reverse_Points(mf)
        '
        'Set up the Horizontal 1-4 face (H14) from p3-p4-p5-p6
        '
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "H14"
        ' set up the Wingline objects
        W1(1) = W2(3)
        W1(2) = W3(3)
        W1(3) = W3(4)
        W1(4) = W2(4)
        W1(5) = W2(3)
        '
        For ii = 1 To 5
            NewModelPoint(mf, W1(ii))
        Next
        '
        If (m_Dir = -1) Then Reverse_Points(mf)
        '
        'Set up the Vertical 2-4 face (V24) from p4-p5-p6-p7
        '
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "V24"
        ' set up the Wingline objects
        W1(1) = W2(4)
        W1(2) = W3(4)
        W1(3) = W3(5)
        W1(4) = W2(5)
        W1(5) = W2(4)
        '
        For ii = 1 To 5
            NewModelPoint(mf, W1(ii))
        Next
        '
        If (m_Dir = -1) Then Reverse_Points(mf)
        '
        'Set up the Horizontal 2-4 face (H24) from p7-p8-p6-p5
        '
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "H24"
        ' set up the Wingline objects
        W1(1) = W2(6)
        W1(2) = W3(6)
        W1(3) = W3(5)
        W1(4) = W2(5)
        W1(5) = W2(6)
        '
        For ii = 1 To 5
            NewModelPoint(mf, W1(ii))
        Next
        '
        If (m_Dir = -1) Then Reverse_Points(mf)
        '
        'Set up the Vertical 3-4 face (V34) from p1-p4-p5-p2
        '
        m_CulvertObj.AddModelFace()
        mf = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        mf.ModelLabel = "Wing2_" & m_Side & "V34"
        ' set up the Wingline objects
        W1(1) = W2(1)
        W1(2) = W2(6)
        W1(3) = W3(6)
        W1(4) = W3(1)
        W1(5) = W2(1)
        '
        For ii = 1 To 5
            NewModelPoint(mf, W1(ii))
        Next
        '
        If (m_Dir = -1) Then Reverse_Points(mf)
        '
        If cd.nCells = 1 Then
            ' For one cell, m_p_in is left at the wing1 face point for later use. With more cells
            ' it keeps the point computed at the start of this routine.
            m_p_in = m_HeadW1Face(3)
        End If
        Return
    End Sub
End Module
