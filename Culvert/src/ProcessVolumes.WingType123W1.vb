' Builds the first wingwall of a culvert end for wingwall types 1, 2 and 3. It computes a
' cross-section polygon at the head end (the p_temp points) and a matching one w1len further along
' the wing (the p_front_temp points). Each polygon is measured for area, and the average of the
' two times w1len gives the wing volume. That volume is stored as reinforced or unreinforced, with
' bar counts when reinforced. The two end faces and the joining top, inner, outer and base faces
' are added to m_CulvertObj. Several shared points (feet, head face, excavation ends, front
' points, inside-face line) are also written to module fields for use elsewhere.
Option Strict Off
Option Explicit On
Imports CulvertLibrary

Partial Module ProcessVolumes

    Private Sub Get_WingType1_2_3_W1(ByVal w1len As Double)

        Dim wingBearing As Double
        Dim alt As Double
        Dim savedBearing As Double

        ' Slots 1 to 8 are used; index 0 stays empty. Type 1 fills up to 5, type 2 up to 7 and
        ' type 3 up to 8, including a last slot that repeats point 1 to close the polygon.
        Dim p_temp(8) As Point3
        Dim p_front_temp(8) As Point3
        ' Holds the four corners of one joining face plus a fifth entry that repeats the first
        ' corner, so each face is written as a closed loop.
        Dim p_front_temp2(5) As Point3
        Dim p_start As Point3
        Dim k As Short
        Dim i As Short
        Dim width As Double
        Dim batterWidth As Double
        Dim w1FrontArea As Double
        Dim w1ArearAvg As Double
        Dim pt As Point3
        Dim p_batter As Point3

        ' Px, Py and Pz are grown one slot at a time while the section points are read back from a
        ' face. Index 0 is never filled by the loops and stays at zero.
        Dim Px(0) As Double
        Dim Py(0) As Double
        Dim Pz(0) As Double

        Dim mFace As ModelFaceClass

        w1FrontArea = 0.0#
        w1ArearAvg = 0.0#


        ' Starting bearing is the alignment bearing plus the rotation. The skew is then folded in
        ' at one of two stages, depending on the cell count.
        wingBearing = m_AlignmentBearing + m_RotateBy

        Trace.WriteLine("alignbear=" & wingBearing)

        ' For a skewed single cell, the skew is added before p_start is placed, so the start point
        ' is offset along the skewed bearing. Every other case places it along the unskewed
        ' bearing.
        If cd.nCells = 1 And cd.Skewed Then wingBearing = wingBearing + cd.SkewAngle * m_Dir

        alt = 0.0#

        ' A skewed multi-cell RCBC on a sloping culvert takes its start point from m_W1_StartPt.
        ' In that case the wing foot fields are not updated here.
        If (cd.CulvertType = "RCBC") And cd.nCells > 1 And cd.Skewed And Math.Abs(m_CulvertSlope) > 0.0001 Then
            p_start = m_W1_StartPt
            Trace.WriteLine("new p_start=" & p_start.X)
            Trace.WriteLine("new p_start=" & p_start.Y)
            Trace.WriteLine("new p_start=" & p_start.Z)
        Else

            ' Otherwise the start point sits m_Dist1 from the invert under the headwall, at zero
            ' altitude change.
            p_start = Locate3DPoint(m_InvertUnderHead, m_Dist1, wingBearing, alt)

            Trace.WriteLine("old p_start=" & p_start.X)
            Trace.WriteLine("old p_start=" & p_start.Y)
            Trace.WriteLine("old p_start=" & p_start.Z)

            ' Only this branch sets the foot, LegThick beyond p_start. Any side other than "L"
            ' writes the right-hand foot.
            If m_Side = "L" Then
                m_W1FootLeft = Locate3DPoint(p_start, cd.LegThick, wingBearing, alt)
            Else
                m_W1FootRight = Locate3DPoint(p_start, cd.LegThick, wingBearing, alt)
            End If
        End If
        p_temp(4) = p_start

        ' Point 4 is the inner bottom corner of the head section, DthBelowGrd below p_start.
        p_temp(4).Z = p_start.Z - cd.DthBelowGrd

        ' Both branches end at the same total: base bearing plus (SkewAngle + m_W1Ang_use) times
        ' m_Dir. The single-cell skewed case already added SkewAngle above, so only the wing angle
        ' is added here.
        If cd.nCells = 1 And cd.Skewed Then
            wingBearing = wingBearing + m_W1Ang_use * m_Dir
        Else
            wingBearing = wingBearing + (cd.SkewAngle + m_W1Ang_use) * m_Dir
        End If

        'bearing of wing at head

        savedBearing = wingBearing

        'point 1 where wing 1 meets box end

        p_temp(1) = Locate3DPoint(p_temp(4), m_WBWB, wingBearing, alt)

        ' Point 3 is the inner top corner, m_HeadHtFromInvert above p_start. Point 2 is then
        ' WingWd out from it along the wing bearing.
        p_temp(3) = p_start

        p_temp(3).Z = p_temp(3).Z + m_HeadHtFromInvert

        Trace.WriteLine("bearing=" & wingBearing)
        Trace.WriteLine("m_wbwb=" & m_WBWB)

        'TOP POINT
        p_temp(2) = Locate3DPoint(p_temp(3), cd.WingWd, wingBearing, alt)

        ' k is the index of the last filled section point. The four base corners are in place, so
        ' any extra points for types 2 and 3 start at 5.
        k = 4

        ' Types 2 and 3 add a nib below the base. Type 1 skips straight to closing the polygon at
        ' point 5.
        If cd.WingwallType = 2 Or cd.WingwallType = 3 Then

            Select Case cd.WingwallType

                Case 2

                    ' Point 1 was already placed from the unlowered point 4, so lowering point 4
                    ' now leaves point 1 at the normal base level. Moving this step above the
                    ' point 1 calculation would drop point 1 too.
                    p_temp(4).Z = p_temp(4).Z - cd.WingCODth

                    width = cd.WingCOWd

                Case 3

                    ' Half a turn, so the type 3 extension runs away from point 1. savedBearing keeps
                    ' the wing bearing for the restore below.
                    wingBearing = savedBearing - Math.PI

                    ' Type 3 worked example: with WingCOWd 0.3 and m_WBWB 1.2, point 5 is 0.3
                    ' behind point 4. Point 6 is WingCODth below point 5. Point 7 then runs 1.5
                    ' forward and lands directly below point 1.
                    k = k + 1

                    p_temp(k) = Locate3DPoint(p_temp(4), cd.WingCOWd, wingBearing, alt)

                    k = k + 1

                    p_temp(k) = p_temp(k - 1)

                    p_temp(k).Z = p_temp(k).Z - cd.WingCODth

                    width = m_WBWB + cd.WingCOWd

            End Select

            ' Restores the wing bearing, so the last nib point for either type is laid along the
            ' wing and not back toward the head.
            wingBearing = savedBearing

            k = k + 1

            ' For type 2, this point is WingCOWd out from the lowered point 4. For type 3, it is
            ' the far bottom corner under point 1.
            p_temp(k) = Locate3DPoint(p_temp(k - 1), width, wingBearing, alt)

        End If

        ' Type 2 raises the last point back up by WingCODth, to the base level of point 1, so the
        ' step closes cleanly.
        If cd.WingwallType = 2 Then
            k = k + 1

            p_temp(k) = p_temp(k - 1)

            p_temp(k).Z = p_temp(k).Z + cd.WingCODth
        End If


        ' The closing slot repeats point 1. This makes k 5, 7 or 8 for types 1, 2 and 3, which is
        ' also the number of points each head face receives.
        k = k + 1

        p_temp(k) = p_temp(1)


        ' Head face corners, in order: outer top, inner top, p_start at invert level and outer
        ' bottom.
        m_HeadW1Face(1) = p_temp(2)

        m_HeadW1Face(2) = p_temp(3)

        m_HeadW1Face(3) = p_start

        m_HeadW1Face(4) = p_temp(1)

        If m_Side = "L" Then
            mp_W1LeftBack = m_HeadW1Face(4)
        Else
            mp_W1RightBack = m_HeadW1Face(4)
        End If

        ' The outer bottom corner of the head section is the first of three excavation corners.
        ' The other two are set from the front section.
        m_ExcavEnd(1) = p_temp(1)

        batterWidth = cd.WingWd + m_HeadHtFromInvert / cd.WingSlope

        alt = 0.0#

        p_batter = Locate3DPoint(p_start, batterWidth, savedBearing, alt)


        ' Adds the head-end section face and labels it by side, "B" and wingwall type. mFace then
        ' refers to the newly added last face.
        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mFace.ModelLabel = "Wing1_" & m_Side & "B" & cd.WingwallType


        ' Type 2 writes its seven points explicitly, starting and ending at point 3. The unused
        ' closing slot 7 is replaced by repeating point 3, so the face still has k = 7 points.
        If cd.WingwallType = 2 Then

            'new order of left and right wing 1 wing footing

            If m_Dir = -1 Then
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(3).Z

                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(4).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(4).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(4).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(5).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(5).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(5).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(6).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(6).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(6).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(1).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(1).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(1).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(2).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(2).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(2).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(3).Z
            Else

                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(3).Z

                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(2).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(2).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(2).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(1).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(1).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(1).Z


                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(6).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(6).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(6).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(5).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(5).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(5).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(4).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(4).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(4).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_temp(3).Z
            End If
        Else
            ' Types 1 and 3 copy slots 1..k, which already begin and end at point 1. The direction
            ' of travel flips with m_Dir.
            If m_Dir = 1 Then
                For i = k To 1 Step -1
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_temp(i).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_temp(i).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_temp(i).Z
                Next
            Else
                For i = 1 To k
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_temp(i).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_temp(i).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_temp(i).Z
                Next
            End If

        End If


        ' Reads the section back from the face just built, in stored order. For type 2 this begins
        ' at point 3 and not point 1; the loop runs to k because the face holds exactly k points.
        For i = 1 To k

            ReDim Preserve Px(i)
            ReDim Preserve Py(i)
            ReDim Preserve Pz(i)

            Px(i) = mFace.Item(i).X
            Py(i) = mFace.Item(i).Y
            Pz(i) = mFace.Item(i).Z

        Next

        Trace.WriteLine("save_bearing=" & savedBearing)

        ' Each point is rotated about point 3 by an angle built from savedBearing. Only the new X
        ' is kept and Z is left untouched, so the area is taken in an X–Z plane and not from plan
        ' coordinates.
        For i = 1 To k

            pt.X = Px(i)

            Trace.WriteLine("old x=" & Px(i))

            pt.Y = Py(i)

            Trace.WriteLine("old back y=" & Py(i))

            pt = Rotate3DPoint(-(0.5 * Math.PI - savedBearing), 0.0#, p_temp(3), pt)

            Px(i) = pt.X

            Trace.WriteLine("new x=" & Px(i))
            Trace.WriteLine("new back y=" & pt.Y)


        Next

        ' Head-end section area, used below as one of the two end areas.
        w1ArearAvg = Polygon_Area(Px, Pz)

        ' Clears the arrays so the front section is measured without leftover head points.
        ReDim Px(0)
        ReDim Py(0)
        ReDim Pz(0)

        ' The wing runs a quarter turn from the section bearing, on the side set by m_Dir. That
        ' bearing is kept in m_W1Bearing.
        wingBearing = savedBearing - 0.5 * Math.PI * m_Dir
        m_W1Bearing = wingBearing
        alt = 0.0#

        ' Front start point is w1len along the wing from the head start point. Its bottom corner
        ' is placed DthBelowGrd below, as at the head.
        p_start = Locate3DPoint(p_start, w1len, wingBearing, alt)
        p_front_temp(4) = p_start
        p_front_temp(4).Z = p_front_temp(4).Z - cd.DthBelowGrd
        m_W1ApronFront = p_start

        wingBearing = savedBearing
        alt = 0.0#

        ' Front outer bottom corner uses m_WBWF in place of m_WBWB, so the base width can differ
        ' between the two ends.
        p_front_temp(1) = Locate3DPoint(p_front_temp(4), m_WBWF, wingBearing, alt)

        ' Completes the excavation outline with the front outer bottom corner and the front start
        ' point.
        m_ExcavEnd(2) = p_front_temp(1)
        m_ExcavEnd(3) = p_start

        p_front_temp(3) = p_start
        ' The front inner top uses WingFrHt in place of the head height, so the wing's top can
        ' slope between the two ends.
        p_front_temp(3).Z = p_front_temp(3).Z + cd.WingFrHt


        'TOP POINT
        wingBearing = savedBearing
        alt = 0.0#

        p_front_temp(2) = Locate3DPoint(p_front_temp(3), cd.WingWd, wingBearing, alt)



        ' Worked example: WingWd 0.3, WingFrHt 1.0 and WingSlope 2 give a batter width of 0.3 +
        ' 0.5 = 0.8 for the inside-face line.
        batterWidth = cd.WingWd + cd.WingFrHt / cd.WingSlope

        'INSIDE FACE

        wingBearing = savedBearing
        alt = 0.0#

        ' m_IO holds the inside-face line from the front start point out to the batter width,
        ' along the section bearing.
        m_IO(1) = p_start

        m_IO(2) = Locate3DPoint(p_start, batterWidth, wingBearing, alt)

        'TOP POINT construction line
        m_Construct(1) = Locate3DPoint(m_IO(2), 0.4, wingBearing, alt)

        ' The construction point lies 0.4 beyond m_IO(2) and is set to zero elevation.
        m_Construct(1).Z = 0.0#

        ' Restarts the point count for the front section. Point numbering matches the head section
        ' so that equal indices pair up in the joining faces.
        k = 4

        ' Same nib construction as at the head, but type 3 spans m_WBWF + WingCOWd so that point 7
        ' lands under the front point 1.
        If cd.WingwallType = 2 Or cd.WingwallType = 3 Then

            Select Case cd.WingwallType

                Case 2

                    p_front_temp(4).Z = p_front_temp(4).Z - cd.WingCODth

                    width = cd.WingCOWd

                Case 3
                    wingBearing = savedBearing - Math.PI

                    alt = 0.0#

                    k = k + 1

                    p_front_temp(k) = Locate3DPoint(p_front_temp(4), cd.WingCOWd, wingBearing, alt)

                    k = k + 1

                    p_front_temp(k) = p_front_temp(k - 1)

                    p_front_temp(k).Z = p_front_temp(k).Z - cd.WingCODth

                    width = m_WBWF + cd.WingCOWd

            End Select

            wingBearing = savedBearing
            alt = 0.0#

            k = k + 1

            p_front_temp(k) = Locate3DPoint(p_front_temp(k - 1), width, wingBearing, alt)

        End If

        If cd.WingwallType = 2 Then
            k = k + 1

            p_front_temp(k) = p_front_temp(k - 1)

            p_front_temp(k).Z = p_front_temp(k).Z + cd.WingCODth
        End If


        k = k + 1

        ' Closing slot repeats front point 1, leaving k with the same value as for the head
        ' section.
        p_front_temp(k) = p_front_temp(1)

        ' Front outer bottom corner is stored in slot 1 for the left side and slot 2 for any other
        ' side.
        If m_Side = "L" Then
            m_W1_Front(1) = p_front_temp(1)
        Else
            m_W1_Front(2) = p_front_temp(1)
        End If

        ' Adds the front-end section face, labelled with "F".
        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mFace.ModelLabel = "Wing1_" & m_Side & "F" & cd.WingwallType

        ' For the same m_Dir, the front face's point order mirrors the head face's order. Type 2
        ' again starts and ends at point 3.
        If cd.WingwallType = 2 Then

            If m_Dir = 1 Then
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(3).Z


                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(4).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(4).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(4).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(5).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(5).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(5).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(6).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(6).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(6).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(1).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(1).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(1).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(2).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(2).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(2).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(3).Z
            Else
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(3).Z

                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(2).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(2).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(2).Z

                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(1).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(1).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(1).Z

                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(6).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(6).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(6).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(5).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(5).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(5).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(4).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(4).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(4).Z
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp(3).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(3).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(3).Z
            End If

        Else
            ' Other types copy slots 1..k, in the direction opposite to the head face for the same
            ' m_Dir.
            If m_Dir = 1 Then
                For i = 1 To k
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp(i).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(i).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(i).Z
                Next
            Else
                For i = k To 1 Step -1
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp(i).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp(i).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp(i).Z
                Next
            End If


        End If


        ' Front points are read back in stored order, as for the head section.
        For i = 1 To k

            ReDim Preserve Px(i)
            ReDim Preserve Py(i)
            ReDim Preserve Pz(i)

            Px(i) = mFace.Item(i).X
            Py(i) = mFace.Item(i).Y
            Pz(i) = mFace.Item(i).Z

        Next


        For i = 1 To k

            pt.X = Px(i)
            Trace.WriteLine("old front x=" & Px(i))

            pt.Y = Py(i)

            Trace.WriteLine("old front y=" & Py(i))

            ' Same rotation as at the head, but pivoting on the front inner top corner.
            pt = Rotate3DPoint(-(0.5 * Math.PI - savedBearing), 0.0#, p_front_temp(3), pt)

            Px(i) = pt.X

            Trace.WriteLine("front x=" & Px(i))
            Trace.WriteLine("front y=" & pt.Y)

        Next

        w1FrontArea = Polygon_Area(Px, Pz)

        ' Volume is the mean of the two end areas times w1len. Worked example: areas 1.8 and 1.2
        ' with w1len 4 give 1.5 × 4 = 6.0. With construction joints the volume is booked as
        ' unreinforced and no bar figures are written.
        If Not cd.ConstructionJoints Then

            m_W1Vol_Reinforced = (w1ArearAvg + w1FrontArea) / 2.0# * w1len

            Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "RVol", m_W1Vol_Reinforced)

            'Wing1 reinforcement

            m_WINGSREO = (Int((w1len - 2 * cd.WingY12Cen) / cd.WingY12Cen) + 1) * cd.WingY12Len * cd.WingY12Mass

            Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "Y12Cen", cd.WingY12Cen)
            ' Bar count is Int((w1len − 2·spacing) / spacing) + 1. With w1len 4 and spacing 0.2
            ' that is about 18 + 1 = 19 bars. When w1len is less than twice the spacing, Int
            ' rounds the negative quotient down, for example to −1, giving 0 bars.
            Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "NY12Bars", Int((w1len - 2 * cd.WingY12Cen) / cd.WingY12Cen) + 1)
            Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "Y12Len", cd.WingY12Len)
            Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "Y12Mass", cd.WingY12Mass)
            ' Reinforcement mass is the bar count times bar length times WingY12Mass.
            Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "Y12Reo", m_WINGSREO)

        Else

            ' Same average end-area formula as the reinforced branch, stored under "UVol".
            m_W1Vol_UnReinforced = (w1ArearAvg + w1FrontArea) / 2.0# * w1len

            Update_ModelValue(m_CulvertObj, "Wing1", m_Side, "UVol", m_W1Vol_UnReinforced)

            Trace.WriteLine("new w1vol_unreinforced=" & m_W1Vol_UnReinforced)


        End If

        ' Clears the working arrays once both areas have been used.
        ReDim Px(0)
        ReDim Py(0)
        ReDim Pz(0)


        ' Top face joins the outer and inner top corners of the head to the inner and outer top
        ' corners of the front.
        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mFace.ModelLabel = "Wing1_" & m_Side & "T" & cd.WingwallType

        'TOP
        p_front_temp2(1) = p_temp(2)
        p_front_temp2(2) = p_temp(3)
        p_front_temp2(3) = p_front_temp(3)
        p_front_temp2(4) = p_front_temp(2)
        p_front_temp2(5) = p_front_temp2(1)


        If m_Dir = 1 Then
            For k = 1 To 5

                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
            Next
        Else
            For k = 5 To 1 Step -1
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
            Next
        End If

        ' Inner face runs down from the top to the bottom inner corner at each end. For type 2
        ' that corner is the lowered point 4.
        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mFace.ModelLabel = "Wing1_" & m_Side & "V1" & cd.WingwallType

        p_front_temp2(1) = p_temp(3)
        p_front_temp2(2) = p_temp(4)
        p_front_temp2(3) = p_front_temp(4)
        p_front_temp2(4) = p_front_temp(3)
        p_front_temp2(5) = p_front_temp2(1)


        If m_Dir = 1 Then
            For k = 1 To 5
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
            Next
        Else
            For k = 5 To 1 Step -1
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
            Next
        End If

        ' Outer side face joins outer top and outer bottom at the head to outer bottom and outer
        ' top at the front. Its winding is opposite to the top and inner faces for the same m_Dir.
        m_CulvertObj.AddModelFace()
        mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
        mFace.ModelLabel = "Wing1_" & m_Side & "S1" & cd.WingwallType

        'SIDE POINTS
        p_front_temp2(1) = p_temp(2)
        p_front_temp2(2) = p_temp(1)
        p_front_temp2(3) = p_front_temp(1)
        p_front_temp2(4) = p_front_temp(2)
        p_front_temp2(5) = p_front_temp2(1)

        If m_Dir = 1 Then
            For k = 5 To 1 Step -1
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
            Next
        Else
            For k = 1 To 5
                mFace.AddModelPoint()
                mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
            Next
        End If

        ' Types 2 and 3 get three nib faces linking equal point indices at both ends. Points 4–5
        ' form H1, 5–6 form V2 and 6–7 form H2.
        If cd.WingwallType = 2 Or cd.WingwallType = 3 Then

            m_CulvertObj.AddModelFace()
            mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mFace.ModelLabel = "Wing1_" & m_Side & "H1" & cd.WingwallType

            p_front_temp2(1) = p_temp(4)
            p_front_temp2(2) = p_temp(5)
            p_front_temp2(3) = p_front_temp(5)
            p_front_temp2(4) = p_front_temp(4)
            p_front_temp2(5) = p_front_temp2(1)

            ' The 4→5 edge runs with the wing bearing for type 2 and against it for type 3. The
            ' winding therefore depends on both the type and m_Dir.
            If (m_Dir = 1 And cd.WingwallType = 3) Or (m_Dir = -1 And cd.WingwallType = 2) Then
                For k = 1 To 5
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            Else
                For k = 5 To 1 Step -1
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            End If

            m_CulvertObj.AddModelFace()
            mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mFace.ModelLabel = "Wing1_" & m_Side & "V2" & cd.WingwallType

            p_front_temp2(1) = p_temp(5)
            p_front_temp2(2) = p_temp(6)
            p_front_temp2(3) = p_front_temp(6)
            p_front_temp2(4) = p_front_temp(5)
            p_front_temp2(5) = p_front_temp2(1)

            If m_Dir = 1 Then
                For k = 1 To 5
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            Else
                For k = 5 To 1 Step -1
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            End If

            ' For type 2, point 7 is the closing copy of point 1, so this face reaches the outer
            ' bottom corner. For type 3, point 7 is the bottom corner below point 1.
            m_CulvertObj.AddModelFace()
            mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mFace.ModelLabel = "Wing1_" & m_Side & "H2" & cd.WingwallType

            p_front_temp2(1) = p_temp(6)
            p_front_temp2(2) = p_front_temp(6)
            p_front_temp2(3) = p_front_temp(7)
            p_front_temp2(4) = p_temp(7)
            p_front_temp2(5) = p_front_temp2(1)

            If m_Dir = 1 Then
                For k = 1 To 5
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            Else
                For k = 5 To 1 Step -1
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            End If

        ElseIf cd.WingwallType = 1 Then

            ' For type 1, point 5 is the closing copy of point 1, so this single face spans the
            ' whole base from inner to outer bottom corner.
            m_CulvertObj.AddModelFace()
            mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mFace.ModelLabel = "Wing1_" & m_Side & "H2" & cd.WingwallType


            p_front_temp2(1) = p_temp(4)
            p_front_temp2(2) = p_temp(5)
            p_front_temp2(3) = p_front_temp(5)
            p_front_temp2(4) = p_front_temp(4)
            p_front_temp2(5) = p_front_temp2(1)

            If m_Dir = 1 Then
                For k = 5 To 1 Step -1
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            Else
                For k = 1 To 5
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            End If

        End If

        ' Only type 3 has the final rise from point 7 up to point 8, which repeats point 1. It
        ' gets one more vertical face.
        If cd.WingwallType = 3 Then

            m_CulvertObj.AddModelFace()
            mFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            mFace.ModelLabel = "Wing1_" & m_Side & "V3" & cd.WingwallType

            p_front_temp2(1) = p_temp(7)
            p_front_temp2(2) = p_temp(8)
            p_front_temp2(3) = p_front_temp(8)
            p_front_temp2(4) = p_front_temp(7)
            p_front_temp2(5) = p_front_temp2(1)

            If m_Dir = 1 Then
                For k = 1 To 5
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            Else
                For k = 5 To 1 Step -1
                    mFace.AddModelPoint()
                    mFace.Item(mFace.NoofModelPoints).X = p_front_temp2(k).X
                    mFace.Item(mFace.NoofModelPoints).Y = p_front_temp2(k).Y
                    mFace.Item(mFace.NoofModelPoints).Z = p_front_temp2(k).Z
                Next
            End If

        End If

    End Sub

End Module
