' Builds the footing solid for one side of a large diameter pipe culvert, the side picked by
' m_Side, and adds it to m_CulvertObj as labelled model faces. These are a top and a bottom
' outline plus one rectangular side face for each outline edge. Corner points come from
' intersecting bearing lines through the headwall face points, with the offset signs flipped for
' the left side. Along the way it writes module-level state: the apron points, excavation outline
' points, the footing width and the reinforced footing volume from the top outline area. The
' headwall faces, bearings, m_Side and m_Dir must already be set before it runs.
Option Strict Off
Option Explicit On
Imports System.Math
Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Partial Module ProcessVolumes

#Region "Get Footing Coordinates for Large Diameter Pipes"

    ''' <summary>
    ''' Works in one pass. It first computes the plan corners p00 to p09, adding p01 and p06a for
    ''' skewed multi-cell culverts. It then emits faces in a fixed order: T, B, S1 to S3, J and L or
    ''' K, S4 to S6, F1 and possibly F2. Each face is added with AddModelFace and filled through
    ''' Item(NoOfModelFaces), so a face must be complete before the next AddModelFace call.
    ''' </summary>
    Private Sub Get_Footing_Coords_LargePipes()

        ' Running 1-based point index for the face being filled; it must stay in step with
        ' AddModelPoint because points are written through .Item(i).
        Dim i As Short
        Dim foot_top_Z As Double
        Dim foot_bot_Z As Double

        ' Plan corners of the footing outline. p07 is assigned twice: first as a helper point off
        ' the W2 headwall, later as a real corner on the W1 headwall.
        Dim p00, p01, p02, p04, p05, p06, p06a, p07, p08, p09 As Point3
        Dim skewHead_pt As Point3

        ' Top-outline vertex coordinates for Polygon_Area; slot 0 comes from the ReDim below, and
        ' vertex k is stored at index k so it lines up with .Item(k).
        Dim xCoords() As Double
        Dim yCoords() As Double
        Dim Area As Double

        Dim vR As Boolean
        ' Set by LSLBTrueIntersect to tell whether the hit lies between the two headwall face
        ' points; it picks between that hit and a fallback intersection.
        Dim onSegment As Boolean

        ' ft_hd_offset is the signed footing width across the footing; ft_wall_Offset is the
        ' signed overhang past the headwall face point.
        Dim ft_hd_offset As Double
        Dim ft_wall_Offset As Double


        '----------------------      Setup Area      ------------------------

        ReDim Preserve xCoords(0)
        ReDim Preserve yCoords(0)
        Area = 0.0#

        ' The footing top is at the Z of the third W1 headwall face point, and the bottom is
        ' FootDth lower; for example Z 100.0 and FootDth 0.6 give a bottom at 99.4. Both ends of
        ' the footing use these two levels.
        foot_top_Z = m_HeadW1Face(3).Z
        foot_bot_Z = m_HeadW1Face(3).Z - cd.FootDth


        '******************         Add Footing R/W Faces         ************************



        '                  /|               /|           '
        '    ft_wall_Offset| | 9      ft_wall_Offset|         '
        ' w2_apron->       | |                    |         '
        '                 8| |          Foot_Width|         '
        '      - - - - - - *  *Skewhead_pt          |         '
        '       |          / \                  |         '
        '       |         /   \                 |         '
        ' Foot_  5       /     \                  |         '
        '  Width|      /        \__8a             |         '
        '       |     /             \            |         '
        '       | 1  *               \           |         '
        '       |     \               \          |         '
        '      - - - -\                \7a       |         '
        '            ft\--------------------------*        '
        '               \     7              4  /|         '
        '                \                    / |         '
        ' ft_hd_offset   |\                  /  | ft_hd_offset   '
        '                | \                /   |         '
        '                |  \              / 3  |         '
        '                |  6\____________/     |         '
        '                |            2a        |         '
        '                |                      |         '


        If m_Side = "L" Then
            ' Width is the headwall width plus an overhang on each side; HeadWd 1.2 and FootOH 0.3
            ' give 1.8. The left side takes a positive width and a negative wall offset and the
            ' other side the mirror signs, so one point construction serves both sides. Abs is
            ' applied when Width is recorded, so 1.8 is stored on either side.
            ft_hd_offset = cd.HeadWd + 2 * cd.FootOH
            ft_wall_Offset = -cd.FootOH
        Else
            ft_hd_offset = -(cd.HeadWd + 2 * cd.FootOH)
            ft_wall_Offset = cd.FootOH
        End If

        '------------------------
        Update_ModelValue(m_CulvertObj, "Foot", m_Side, "Width", System.Math.Abs(ft_hd_offset))
        '------------------------

        '----------------------      Establish the Skewed Head Point     ----------------------

        If cd.nCells <> 1 Then
            ' skewHead_pt is the W1 headwall point pushed out by the wall overhang; multi-cell
            ' culverts use the square bearing, single-cell ones the culvert bearing.
            skewHead_pt = LocatePoint(m_HeadW1Face(3), ft_wall_Offset, m_SquareBearing)
        Else
            'Skew is always 0 degrees so use culv bearing
            skewHead_pt = LocatePoint(m_HeadW1Face(3), ft_wall_Offset, m_CulvertBearing)
        End If


        '----------------------      Establish Upstream End of Footing       ----------------------
        If cd.nCells <> 1 Then
            ' p00, the W1 end corner, is where the wing wall line through the W1 headwall point
            ' meets the alignment line from skewHead_pt. With no wingwall the W1F bearing is used
            ' in place of the wing wall bearing.
            If cd.WingwallType <> CULVERT_TYPES.NONE Then
                vR = LBLBIntersect(m_HeadW1Face(3), m_W1Bearing, skewHead_pt, m_AlignmentBearing, p00)
            Else
                vR = LBLBIntersect(m_HeadW1Face(3), m_W1FBearing, skewHead_pt, m_AlignmentBearing, p00)
            End If
        Else
            ' Single-cell culverts run the line from skewHead_pt on the skew head bearing instead
            ' of the alignment bearing.
            If cd.WingwallType <> CULVERT_TYPES.NONE Then
                vR = LBLBIntersect(m_HeadW1Face(3), m_W1Bearing, skewHead_pt, m_SkewHeadBearing, p00)
            Else
                vR = LBLBIntersect(m_HeadW1Face(3), m_W1FBearing, skewHead_pt, m_SkewHeadBearing, p00)
            End If
        End If

        ' Stored as the W1 apron point, with its level forced to the footing top.
        m_W1_Apron = p00
        m_W1_Apron.Z = foot_top_Z


        '----------------------      Extend Ducl On Upstream End to Apron Point      ----------------------
        If m_Side = "L" Then
            ' Carries the excavation corner out along the culvert bearing until it meets the
            ' alignment line through p00. Its level is the headwall Z less deck and bed thickness.
            ' The left side fills slots 1 and 2, the right side slots 4 and 5.
            vR = LBLBIntersect(m_W1FootLeft, m_CulvertBearing, p00, m_AlignmentBearing, m_ExcavCul_Left(1))
            m_ExcavCul_Left(1).Z = m_HeadW1Face(3).Z - (cd.DeckThick + cd.BedThick)
            ' Slot 2 starts as a copy of slot 1 so it is set in every case. The skewed multi-cell
            ' branch below overwrites it with p01, so this copy must come first.
            m_ExcavCul_Left(2) = m_ExcavCul_Left(1)
        Else
            ' Mirror of the left branch, using the right footing point and slots 4 and 5.
            vR = LBLBIntersect(m_W1FootRight, m_CulvertBearing, p00, m_AlignmentBearing, m_ExcavCul_Right(4))
            m_ExcavCul_Right(4).Z = m_HeadW1Face(3).Z - (cd.DeckThick + cd.BedThick)
            m_ExcavCul_Right(5) = m_ExcavCul_Right(4)
        End If

        '----------------------      Locate the End Point of Skew Footing/Apron (p07a)     ----------------------
        p07 = LocatePoint(m_HeadW2Face(3), ft_wall_Offset, m_CulvertBearing)

        '----------------------      Estabilish Apron on Swing End           ----------------------
        If cd.nCells <> 1 And cd.Skewed Then
            ' In its first role p07 is the W2 headwall point offset by the wall overhang along the
            ' culvert bearing. The skew head line through it is reused for p01, p02, the
            ' excavation points and d_p. For skewed multi-cell culverts, p01 is a break where the
            ' alignment line from p00 meets that line, and it also becomes the swing apron point.
            vR = LBLBIntersect(p00, m_AlignmentBearing, p07, m_SkewHeadBearing, p01)
            m_Swing_Apron = p01
            If m_Side = "L" Then
                ' The second excavation point on this side moves to p01 and is set to the
                ' excavation level.
                m_ExcavCul_Left(2) = p01
                m_ExcavCul_Left(2).Z = m_HeadW1Face(3).Z - (cd.DeckThick + cd.BedThick)
            Else
                m_ExcavCul_Right(5) = p01
                m_ExcavCul_Right(5).Z = m_HeadW1Face(3).Z - (cd.DeckThick + cd.BedThick)
            End If
        End If


        '----------------------      Locate Downstream End of Footing       ----------------------
        If cd.WingwallType <> CULVERT_TYPES.NONE Then
            ' p02, the W2 end corner, is where the wing wall line (or W2F line) through the W2
            ' headwall point meets the skew head line through p07.
            vR = LBLBIntersect(m_HeadW2Face(3), m_W2Bearing, p07, m_SkewHeadBearing, p02)
        Else
            vR = LBLBIntersect(m_HeadW2Face(3), m_W2FBearing, p07, m_SkewHeadBearing, p02)
        End If

        m_W2_apron = p02
        '----------------------      Extend Ducl On Downstream End to new Apron Point      ----------------------


        If m_Side = "L" Then
            ' Same extension as at the W1 end, but cut by the skew head line through p02. It uses
            ' slot 3 on the left and slot 6 on the right, at the same excavation level.
            vR = LBLBIntersect(m_W2FootLeft, m_CulvertBearing, p02, m_SkewHeadBearing, m_ExcavCul_Left(3))
            m_ExcavCul_Left(3).Z = m_HeadW1Face(3).Z - (cd.DeckThick + cd.BedThick)
        Else
            vR = LBLBIntersect(m_W2FootRight, m_CulvertBearing, p02, m_SkewHeadBearing, m_ExcavCul_Right(6))
            m_ExcavCul_Right(6).Z = m_HeadW1Face(3).Z - (cd.DeckThick + cd.BedThick)
        End If


        '----------------------      Establish Points on Upstream End of Pipes      ----------------------

        p04 = m_HeadW2Face(3)
        ' p04 and p05 are the third and fourth W2 headwall face points; the outline follows that
        ' face between them.
        p05 = m_HeadW2Face(4)

        '----------------------    Locate CulvertBearing's intersection with downstream wall      ----------------------

        Dim d_p As Point3 = LocatePoint(p07, ft_hd_offset, m_CulvertBearing)
        ' d_p lies one footing width across from p07 along the culvert bearing. p06 is where a
        ' line through d_p meets the headwall segment from face point 3 to face point 4. The skew
        ' head bearing plus PI used here gives the same line as the skew head bearing, run the
        ' other way.
        vR = LSLBTrueIntersect(m_HeadW2Face(3), m_HeadW2Face(4), d_p, m_SkewHeadBearing + PI - m_RotateBy, p06, onSegment)
        If onSegment = False Then
            ' Fallback when the hit is off the segment: intersect the W2 wing wall line through
            ' p05 with the line through d_p. p05 keeps its headwall position, and S3 joins it to
            ' p06.
            vR = LBLBIntersect(p05, m_W2Bearing, d_p, m_SkewHeadBearing - m_RotateBy, p06)
        Else
            ' When onSegment comes back True, p05 is moved onto p06. The outline then keeps the same
            ' point count in every case, and the S3 side face has zero length.
            p05 = p06
        End If

        ' p09 and p08 are the third and fourth W1 headwall face points, treated like p04 and p05
        ' at the other end.
        p09 = m_HeadW1Face(3)
        p08 = m_HeadW1Face(4)

        Dim c_p As Point3
        If cd.nCells = 1 Then
            'Skew is always 0 degrees so use culv bearing
            c_p = LocatePoint(skewHead_pt, ft_hd_offset, m_CulvertBearing)
            ' Second role of p07: the corner on the W1 headwall one footing width across from
            ' skewHead_pt, found the same way as p06. The earlier p07 is lost here, so anything
            ' that needs it must run above. If the hit is off the segment, the W1 wing wall line
            ' through p08 is used. If it is on the segment, p08 collapses onto p07 and S4 has zero
            ' length.
            vR = LSLBTrueIntersect(m_HeadW1Face(3), m_HeadW1Face(4), c_p, m_SkewHeadBearing - m_RotateBy, p07, onSegment)
            If onSegment = False Then
                vR = LBLBIntersect(p08, m_W1Bearing, c_p, m_SkewHeadBearing - m_RotateBy, p07)
            Else
                p08 = p07
            End If
        Else
            ' Multi-cell culverts offset along the square bearing and cut with the alignment
            ' bearing instead of the skew head bearing.
            c_p = LocatePoint(skewHead_pt, ft_hd_offset, m_SquareBearing)
            vR = LSLBTrueIntersect(m_HeadW1Face(3), m_HeadW1Face(4), c_p, m_AlignmentBearing - m_RotateBy, p07, onSegment)
            If onSegment = False Then
                vR = LBLBIntersect(p08, m_W1Bearing, c_p, m_AlignmentBearing - m_RotateBy, p07)
            Else
                p08 = p07
            End If
        End If


        If cd.nCells <> 1 And cd.Skewed Then
            ' p06a is the extra corner where the alignment line through c_p meets the skew head
            ' line through d_p. It is computed only for skewed multi-cell culverts, so every use
            ' of it sits under the same condition.
            vR = LBLBIntersect(c_p, m_AlignmentBearing, d_p, m_SkewHeadBearing, p06a)
        End If

        '******************         Add Footing          ************************
        '----------------------      Add the Footing Top Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' Label is Footing_ plus the side plus T, for example Footing_LT on the left.
            .ModelLabel = "Footing_" & m_Side & "T"

            ' Top outline order is p00, p01 (skewed multi-cell only), p02, p04, p05, p06, p06a
            ' (skewed multi-cell only), p07, p08, p09, then p00 again. That gives 9 points
            ' normally and 11 for skewed multi-cell. Each vertex is also appended to the
            ' coordinate arrays.
            i = 1
            .AddModelPoint()
            .Item(i).X = p00.X
            .Item(i).Y = p00.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            ' The arrays were just grown by one, so the new vertex lands at index i.
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y

            If cd.nCells <> 1 And cd.Skewed Then
                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p01.X
                .Item(i).Y = p01.Y
                .Item(i).Z = foot_top_Z
                'New point to array z(), x()
                ReDim Preserve xCoords(UBound(xCoords) + 1)
                ReDim Preserve yCoords(UBound(yCoords) + 1)
                xCoords(UBound(xCoords)) = .Item(i).X
                yCoords(UBound(yCoords)) = .Item(i).Y
            End If


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p02.X
            .Item(i).Y = p02.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p04.X
            .Item(i).Y = p04.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p05.X
            .Item(i).Y = p05.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p06.X
            .Item(i).Y = p06.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y


            If cd.nCells <> 1 And cd.Skewed Then
                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06a.X
                .Item(i).Y = p06a.Y
                .Item(i).Z = foot_top_Z
                'New point to array z(), x()
                ReDim Preserve xCoords(UBound(xCoords) + 1)
                ReDim Preserve yCoords(UBound(yCoords) + 1)
                xCoords(UBound(xCoords)) = .Item(i).X
                yCoords(UBound(yCoords)) = .Item(i).Y
            End If


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p07.X
            .Item(i).Y = p07.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p08.X
            .Item(i).Y = p08.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p09.X
            .Item(i).Y = p09.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y


            'Duplicate for Bot Node
            i = CType(i + 1, Short)
            ' Repeating p00 closes both the face outline and the coordinate arrays explicitly.
            .AddModelPoint()
            .Item(i).X = p00.X
            .Item(i).Y = p00.Y
            .Item(i).Z = foot_top_Z
            'New point to array z(), x()
            ReDim Preserve xCoords(UBound(xCoords) + 1)
            ReDim Preserve yCoords(UBound(yCoords) + 1)
            xCoords(UBound(xCoords)) = .Item(i).X
            yCoords(UBound(yCoords)) = .Item(i).Y

            ' The footing is a vertical prism, so the plan area of the closed top outline times
            ' FootDth gives its volume; an area of 10.5 and a depth of 0.6 give 6.3.
            Area = Polygon_Area(xCoords, yCoords)

            m_FootVol_Reinforced = Area * cd.FootDth

            ' Shrink both arrays back to one slot; the bottom face adds nothing to them.
            ReDim xCoords(0)
            ReDim yCoords(0)




            ' Change_Order gets an index that depends on cell count and skew: 7 for skewed
            ' multi-cell, 5 for skewed single-cell, and 3 otherwise. Skewed single-cell culverts
            ' build the same point list as unskewed ones, so only the index differs between those
            ' two cases. The bottom face repeats this choice so both outlines stay in step.
            If cd.nCells <> 1 And cd.Skewed Then
                i = 7
                Call Change_Order(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces), i)
            ElseIf cd.nCells = 1 And cd.Skewed Then
                i = 5
                Call Change_Order(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces), i)
            Else
                '(7----6----2----3)
                '(5--4----1)
                i = 3
                Call Change_Order(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces), i)
            End If
            'This Loop is Necassary
            If m_Dir = 1 Then
                ' Top and bottom are reversed when m_Dir is 1, while S and F faces use the
                ' opposite test. A change to the direction convention has to touch both.
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With
        '----------------------      Add the Footing Bot Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' The bottom outline repeats the top vertex sequence at foot_bot_Z, so the k-th points
            ' of the two faces lie one above the other.
            .ModelLabel = "Footing_" & m_Side & "B"

            i = 1
            .AddModelPoint()
            .Item(i).X = p00.X
            .Item(i).Y = p00.Y
            .Item(i).Z = foot_bot_Z

            If cd.nCells <> 1 And cd.Skewed Then
                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p01.X
                .Item(i).Y = p01.Y
                .Item(i).Z = foot_bot_Z
            End If

            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p02.X
            .Item(i).Y = p02.Y
            .Item(i).Z = foot_bot_Z

            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p04.X
            .Item(i).Y = p04.Y
            .Item(i).Z = foot_bot_Z


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p05.X
            .Item(i).Y = p05.Y
            .Item(i).Z = foot_bot_Z


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p06.X
            .Item(i).Y = p06.Y
            .Item(i).Z = foot_bot_Z


            If cd.nCells <> 1 And cd.Skewed Then
                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06a.X
                .Item(i).Y = p06a.Y
                .Item(i).Z = foot_bot_Z
            End If


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p07.X
            .Item(i).Y = p07.Y
            .Item(i).Z = foot_bot_Z


            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p08.X
            .Item(i).Y = p08.Y
            .Item(i).Z = foot_bot_Z

            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p09.X
            .Item(i).Y = p09.Y
            .Item(i).Z = foot_bot_Z

            ' Close the bottom outline with p00, as on the top.
            i = CType(i + 1, Short)
            .AddModelPoint()
            .Item(i).X = p00.X
            .Item(i).Y = p00.Y
            .Item(i).Z = foot_bot_Z

            ' Same reorder index and reversal rule as the top face; the two must stay matched.
            If cd.nCells <> 1 And cd.Skewed Then
                i = 7
                Call Change_Order(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces), i)
            ElseIf cd.nCells = 1 And cd.Skewed Then
                i = 5
                Call Change_Order(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces), i)
            Else
                '(7----6----2----3)
                '(5--4----1)
                i = 3
                Call Change_Order(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces), i)
            End If
            'This Loop is Necassary
            If m_Dir = 1 Then
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With
        '----------------------      Add the Footing Sides       ----------------------


        'Little Rectangles which look likethe side
        '----------------------      First Side Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' S1 covers the outline edge from p02 to p04. Each S and F face lists its points as A
            ' bottom, A top, B top, B bottom, then point 1 again. Here .NoofModelPoints indexes
            ' the point just added.
            .ModelLabel = "Footing_" & m_Side & "S1"

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p02.X
            .Item(.NoofModelPoints).Y = p02.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p02.X
            .Item(.NoofModelPoints).Y = p02.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p04.X
            .Item(.NoofModelPoints).Y = p04.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p04.X
            .Item(.NoofModelPoints).Y = p04.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            ' Close the rectangle by copying point 1.
            .Item(.NoofModelPoints).X = .Item(1).X
            .Item(.NoofModelPoints).Y = .Item(1).Y
            .Item(.NoofModelPoints).Z = .Item(1).Z
            ' Faces in this bottom, top, top, bottom order are reversed when m_Dir is -1.
            If m_Dir = -1 Then
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With


        '----------------------      Second Side Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' S2 covers the edge from p04 to p05 along the W2 headwall face.
            .ModelLabel = "Footing_" & m_Side & "S2"

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p04.X
            .Item(.NoofModelPoints).Y = p04.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p04.X
            .Item(.NoofModelPoints).Y = p04.Y
            .Item(.NoofModelPoints).Z = foot_top_Z


            .AddModelPoint()
            .Item(.NoofModelPoints).X = p05.X
            .Item(.NoofModelPoints).Y = p05.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p05.X
            .Item(.NoofModelPoints).Y = p05.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = .Item(1).X
            .Item(.NoofModelPoints).Y = .Item(1).Y
            .Item(.NoofModelPoints).Z = .Item(1).Z
            If m_Dir = -1 Then
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With


        '----------------------      Third Side Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' S3 covers p05 to p06. When p05 was moved onto p06, its four corners use a single
            ' plan position and the face has no area.
            .ModelLabel = "Footing_" & m_Side & "S3"

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p05.X
            .Item(.NoofModelPoints).Y = p05.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p05.X
            .Item(.NoofModelPoints).Y = p05.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p06.X
            .Item(.NoofModelPoints).Y = p06.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p06.X
            .Item(.NoofModelPoints).Y = p06.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = .Item(1).X
            .Item(.NoofModelPoints).Y = .Item(1).Y
            .Item(.NoofModelPoints).Z = .Item(1).Z
            If m_Dir = -1 Then
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With

        '---------------------------------------------------------------
        '                  /|               /|            '
        '    ft_wall_Offset| | 9      ft_wall_Offset|          '
        ' w2_apron->       | |                    |          '
        '                 8| |          Foot_Width|          '
        '      - - - - - - *  *Skewhead_pt          |          '
        '       |          / \                 |          '
        '       |         /   \                |          '
        ' Foot_  5       /     \                 |          '
        '  Width|      /        \__8a            |          '
        '       |     /             \           |          '
        '       | 1  *               \          |          '
        '      -  + \  J               \         |          '
        '            ft\-----L--------------------* ____   '
        '               \        F         4  /|          '
        '                \       |          / |          '
        ' ft_hd_offset   |\ Apron|         /  | ft_hd_offset   '
        '                | \     |        /   |          '
        '                |  \    |       / 3  |          '
        '                |  6\ __|______/     |          '
        '                |          2a        |          '
        '                |                    |          '

        '----------------------      Add Apron R/W Face      ----------------------

        If cd.nCells <> 1 And cd.Skewed Then
            ' For skewed multi-cell culverts the edge from p06 to p07 is split at p06a into faces
            ' J and L; otherwise one face K spans it. These faces list A bottom, B bottom, B top,
            ' A top, which goes round the rectangle opposite to the S faces, so they are reversed
            ' when m_Dir is 1.
            m_CulvertObj.AddModelFace()


            With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

                ' J covers p06 to p06a.
                .ModelLabel = "Footing_" & m_Side & "J"

                ' i restarts at 0 and is incremented before each point, so the first point is
                ' Item(1).
                i = 0

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06.X
                .Item(i).Y = p06.Y
                .Item(i).Z = foot_bot_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06a.X
                .Item(i).Y = p06a.Y
                .Item(i).Z = foot_bot_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06a.X
                .Item(i).Y = p06a.Y
                .Item(i).Z = foot_top_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06.X
                .Item(i).Y = p06.Y
                .Item(i).Z = foot_top_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = .Item(1).X
                .Item(i).Y = .Item(1).Y
                .Item(i).Z = .Item(1).Z

                If m_Dir = 1 Then
                    Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
                End If

            End With


            m_CulvertObj.AddModelFace()

            With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

                ' L covers p06a to p07.
                .ModelLabel = "Footing_" & m_Side & "L"

                i = 0

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06a.X
                .Item(i).Y = p06a.Y
                .Item(i).Z = foot_bot_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p07.X
                .Item(i).Y = p07.Y
                .Item(i).Z = foot_bot_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p07.X
                .Item(i).Y = p07.Y
                .Item(i).Z = foot_top_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06a.X
                .Item(i).Y = p06a.Y
                .Item(i).Z = foot_top_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = .Item(1).X
                .Item(i).Y = .Item(1).Y
                .Item(i).Z = .Item(1).Z

                If m_Dir = 1 Then
                    Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
                End If

            End With
        Else
            m_CulvertObj.AddModelFace()

            With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

                ' K covers p06 to p07 directly when there is no p06a.
                .ModelLabel = "Footing_" & m_Side & "K"

                i = 0

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06.X
                .Item(i).Y = p06.Y
                .Item(i).Z = foot_bot_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p07.X
                .Item(i).Y = p07.Y
                .Item(i).Z = foot_bot_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p07.X
                .Item(i).Y = p07.Y
                .Item(i).Z = foot_top_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = p06.X
                .Item(i).Y = p06.Y
                .Item(i).Z = foot_top_Z

                i = CType(i + 1, Short)
                .AddModelPoint()
                .Item(i).X = .Item(1).X
                .Item(i).Y = .Item(1).Y
                .Item(i).Z = .Item(1).Z

                If m_Dir = 1 Then
                    Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
                End If

            End With
        End If
        '----------------------      Add R/W face on Downstream Side      ----------------------


        '----------------------      Fourth Side Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' S4 covers p07 to p08 along the W1 headwall face, with zero length when p08 was moved
            ' onto p07.
            .ModelLabel = "Footing_" & m_Side & "S4"

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p07.X
            .Item(.NoofModelPoints).Y = p07.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p07.X
            .Item(.NoofModelPoints).Y = p07.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p08.X
            .Item(.NoofModelPoints).Y = p08.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p08.X
            .Item(.NoofModelPoints).Y = p08.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = .Item(1).X
            .Item(.NoofModelPoints).Y = .Item(1).Y
            .Item(.NoofModelPoints).Z = .Item(1).Z
            If m_Dir = -1 Then
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With


        '----------------------      Fifth Side Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' S5 covers p08 to p09 on the W1 headwall face.
            .ModelLabel = "Footing_" & m_Side & "S5"

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p08.X
            .Item(.NoofModelPoints).Y = p08.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p08.X
            .Item(.NoofModelPoints).Y = p08.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p09.X
            .Item(.NoofModelPoints).Y = p09.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p09.X
            .Item(.NoofModelPoints).Y = p09.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = .Item(1).X
            .Item(.NoofModelPoints).Y = .Item(1).Y
            .Item(.NoofModelPoints).Z = .Item(1).Z
            If m_Dir = -1 Then
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With


        '----------------------      Sixth Side Face      ----------------------

        m_CulvertObj.AddModelFace()
        With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

            ' S6 runs from p09 back to p00 along the W1 wing wall line that p00 was cut from.
            .ModelLabel = "Footing_" & m_Side & "S6"

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p09.X
            .Item(.NoofModelPoints).Y = p09.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p09.X
            .Item(.NoofModelPoints).Y = p09.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p00.X
            .Item(.NoofModelPoints).Y = p00.Y
            .Item(.NoofModelPoints).Z = foot_top_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = p00.X
            .Item(.NoofModelPoints).Y = p00.Y
            .Item(.NoofModelPoints).Z = foot_bot_Z

            .AddModelPoint()
            .Item(.NoofModelPoints).X = .Item(1).X
            .Item(.NoofModelPoints).Y = .Item(1).Y
            .Item(.NoofModelPoints).Z = .Item(1).Z
            If m_Dir = -1 Then
                Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
            End If
        End With
        '----------------------      Check the Swing         ----------------------

        '(2a)----3----4----5----6
        '(6a)                                        1----2
        '     Swung Type Footing Added for Swing End of Footing




        '----------------------      Add End Channel Faces on Swing End of Footing      ----------------------


        'Seventh Side Face
        ''''''''''''''''''''

        '       ___7----8
        '      |    \    |
        '      1-----6   |
        '      2   3  5  |
        '      |  4 \ \  |
        '      |_____\_\_|
        '             \ \|
        '             11-10
        '            special case if (Not Skewed)

        If cd.nCells <> 1 And cd.Skewed Then

            ' F1 and F2 cover the end edges p00 to p01 and p01 to p02. With them, the side faces
            ' walk each edge of the top outline once.
            m_CulvertObj.AddModelFace()
            With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

                .ModelLabel = "Footing_" & m_Side & "F1"

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p00.X
                .Item(.NoofModelPoints).Y = p00.Y
                .Item(.NoofModelPoints).Z = foot_bot_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p00.X
                .Item(.NoofModelPoints).Y = p00.Y
                .Item(.NoofModelPoints).Z = foot_top_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p01.X
                .Item(.NoofModelPoints).Y = p01.Y
                .Item(.NoofModelPoints).Z = foot_top_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p01.X
                .Item(.NoofModelPoints).Y = p01.Y
                .Item(.NoofModelPoints).Z = foot_bot_Z


                .AddModelPoint()
                .Item(.NoofModelPoints).X = .Item(1).X
                .Item(.NoofModelPoints).Y = .Item(1).Y
                .Item(.NoofModelPoints).Z = .Item(1).Z

                If m_Dir = -1 Then
                    Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
                End If
            End With

            'Eighth Side Face
            '''''''''''''''''''

            '          8----7
            '         /|    |
            ' 1------6 |    |
            ' |   3  | 2    |
            ' |  4\  | |    |
            '_|____\_\|_____|
            'Box Shows special case if(Not Skewed)

            m_CulvertObj.AddModelFace()
            With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

                ' F2 covers p01 to p02.
                .ModelLabel = "Footing_" & m_Side & "F2"

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p01.X
                .Item(.NoofModelPoints).Y = p01.Y
                .Item(.NoofModelPoints).Z = foot_bot_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p01.X
                .Item(.NoofModelPoints).Y = p01.Y
                .Item(.NoofModelPoints).Z = foot_top_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p02.X
                .Item(.NoofModelPoints).Y = p02.Y
                .Item(.NoofModelPoints).Z = foot_top_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p02.X
                .Item(.NoofModelPoints).Y = p02.Y
                .Item(.NoofModelPoints).Z = foot_bot_Z


                .AddModelPoint()
                .Item(.NoofModelPoints).X = .Item(1).X
                .Item(.NoofModelPoints).Y = .Item(1).Y
                .Item(.NoofModelPoints).Z = .Item(1).Z

                If m_Dir = -1 Then
                    Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
                End If
            End With
        Else

            ' With no p01, a single F1 face spans p00 to p02.
            m_CulvertObj.AddModelFace()
            With m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)

                .ModelLabel = "Footing_" & m_Side & "F1"

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p00.X
                .Item(.NoofModelPoints).Y = p00.Y
                .Item(.NoofModelPoints).Z = foot_bot_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p00.X
                .Item(.NoofModelPoints).Y = p00.Y
                .Item(.NoofModelPoints).Z = foot_top_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p02.X
                .Item(.NoofModelPoints).Y = p02.Y
                .Item(.NoofModelPoints).Z = foot_top_Z

                .AddModelPoint()
                .Item(.NoofModelPoints).X = p02.X
                .Item(.NoofModelPoints).Y = p02.Y
                .Item(.NoofModelPoints).Z = foot_bot_Z


                .AddModelPoint()
                .Item(.NoofModelPoints).X = .Item(1).X
                .Item(.NoofModelPoints).Y = .Item(1).Y
                .Item(.NoofModelPoints).Z = .Item(1).Z

                ' Same reversal rule as the other faces listed bottom, top, top, bottom.
                If m_Dir = -1 Then
                    Reverse_Points(m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces))
                End If
            End With
        End If

    End Sub

#End Region


End Module
