' Builds the apron solid for one side of a culvert as a set of closed, labelled model faces, and
' records the apron's plan area, the length of its back edge and the elevations of the excavation
' ends. The single routine reads the culvert settings in cd and the side in m_Side. It places the
' apron's front corners against the wingwalls and, when this side has a cutoff wall, offsets a
' strip inside the back edge. It then emits a top face, a bottom face and, depending on the apron
' type and the cutoff, vertical back, end and inner faces. Every face is appended to m_CulvertObj
' and filled point by point, and its first point is repeated to close it, while m_Dir decides
' which faces have their point order reversed.
#Region "Imports"

Imports CulvertLibrary
Imports CulvertLibrary.Geometry

#End Region 'Imports

Partial Module ProcessVolumes

#Region "Private Methods"

    ''' <summary>
    ''' Works in plan on wingwall points already held in module state (m_W1_*, m_W2_*, m_HeadW1Face,
    ''' m_HeadW2Face) for the current m_Side, so those must be prepared before it runs. The top face
    ''' is built first and its area stored. The face set that follows depends on cd.ApronType and on
    ''' whether this side has a cutoff wall. An apron type not named in either of the two type tests
    ''' below gets only the top face and its area.
    ''' </summary>
    Private Sub Get_Apron_Coords_LargeCulverts()
        ' ptf1 and ptf2 are the cutoff's inner corners on the W2 and W1 sides. They are set only
        ' when ApronHasCutoff is True, and every read of them sits under that same condition.
        Dim ptf1, ptf2 As Point3
        Dim hangle, Hdist As Double
        Dim ptb1y As Point3
        ' Single_Seg can become True only through LSLSTrueIntersect in the skewed, multi-cell,
        ' flared RCBC case. When it is True, Secondptx replaces m_W2_apron as the W2 front corner,
        ' and the m_W2FLengthBack point is left out of every outline.
        Dim Single_Seg As Boolean
        ' x, y and z hold the top face's points from index 1 upward for Polygon_Area; index 0 is
        ' never filled.
        Dim x(), y(), z() As Double
        Dim i, i_1, i_2 As Short
        Dim TempApronBackWingArrayW1, TempApronBackWingArrayW2 As Point3
        Dim wgTopElev_w1, wgTopElev_w2 As Double
        Dim FrontCutoff_W1Face As Boolean
        Dim FrontCutoff_W2Face As Boolean
        ' True only when this side's cutoff flag is set and the apron type is not SteppedApron2.
        ' It chooses between the cutoff geometry and the plain back edge in every later block.
        Dim ApronHasCutoff As Boolean
        Dim Secondptx As Point3
        Dim apronThick As Double
        ' face always refers to the most recently added model face, and each block below reassigns
        ' it right after AddModelFace.
        Dim face As ModelFaceClass

        ' Each array starts with the single element 0, and the loop after the top face grows it.
        ReDim Preserve x(0)
        ReDim Preserve y(0)
        ReDim Preserve z(0)

        ' With no apron the routine adds no faces and leaves m_ApronArea, m_Colen and m_ExcavEnd
        ' as they were.
        If cd.ApronType = ApronTypes.NoApron Then Exit Sub

        'Set left or right base line and left or right apron front end points
        Dim currentBaseline As Point3 = m_Swing_Apron
        ' For a culvert that is not RCBC the baseline stays m_Swing_Apron and the corner calls
        ' below are skipped, so m_W1_Apron and m_W2_apron are not recomputed here.
        Single_Seg = False
        ' For RCBC, each front corner comes from a baseline and a line leaving the head-wall
        ' corner m_HeadW1Face(3) or m_HeadW2Face(3) along the wingwall bearing, with flared
        ' bearings used for flared walls. m_W1_Apron and m_W2_apron are passed last, and every
        ' outline below starts from them. The left side uses base index 1, the other side index 2.
        If cd.CulvertType = "RCBC" Then
            If m_Side = "L" Then
                currentBaseline = m_Base_Swing_Apron(1)
                ' Only a skewed culvert with more than one cell uses the swing baseline. The same
                ' condition later inserts that baseline point as an extra vertex between the two
                ' corners. In every other case the line through both wing bases is used.
                If cd.nCells <> 1 And cd.Skewed = True Then
                    If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(1), currentBaseline, m_HeadW1Face(3), m_W1FBearing, m_W1_Apron)
                        ' This call is the only place that sets Secondptx and Single_Seg, which
                        ' the outlines read later.
                        FrontCutoff_W2Face = LSLSTrueIntersect(m_W2FLengthBack, m_W2FLengthFront, m_W2_Base(1), currentBaseline, Secondptx, Single_Seg)
                        FrontCutoff_W2Face = LSLBIntersect(m_W2_Base(1), currentBaseline, m_HeadW2Face(3), m_W2FBearing, m_W2_apron)
                    Else
                        ' These lines write trace output only and have no effect on the geometry.
                        Trace.WriteLine("m_w1_base(1).x=" & CStr(m_W1_Base(1).X))
                        Trace.WriteLine("m_HeadW1Face(3).x" & CStr(m_HeadW1Face(3).X))
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(1), currentBaseline, m_HeadW1Face(3), m_W1Bearing, m_W1_Apron)
                        FrontCutoff_W2Face = LSLBIntersect(m_W2_Base(1), currentBaseline, m_HeadW2Face(3), m_W2Bearing, m_W2_apron)
                    End If
                Else
                    If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(1), m_W2_Base(1), m_HeadW1Face(3), m_W1FBearing, m_W1_Apron)
                        FrontCutoff_W2Face = LSLBIntersect(m_W1_Base(1), m_W2_Base(1), m_HeadW2Face(3), m_W2FBearing, m_W2_apron)
                    Else
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(1), m_W2_Base(1), m_HeadW1Face(3), m_W1Bearing, m_W1_Apron)
                        FrontCutoff_W2Face = LSLBIntersect(m_W1_Base(1), m_W2_Base(1), m_HeadW2Face(3), m_W2Bearing, m_W2_apron)
                    End If
                End If
            Else
                ' This is the same selection as the left side, mirrored onto the second base and
                ' baseline entries.
                currentBaseline = m_Base_Swing_Apron(2)
                If cd.nCells <> 1 And cd.Skewed = True Then
                    If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(2), currentBaseline, m_HeadW1Face(3), m_W1FBearing, m_W1_Apron)
                        FrontCutoff_W2Face = LSLSTrueIntersect(m_W2FLengthBack, m_W2FLengthFront, m_W2_Base(2), currentBaseline, Secondptx, Single_Seg)
                        FrontCutoff_W2Face = LSLBIntersect(m_W2_Base(2), currentBaseline, m_HeadW2Face(3), m_W2FBearing, m_W2_apron)
                    Else
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(2), currentBaseline, m_HeadW1Face(3), m_W1Bearing, m_W1_Apron)
                        FrontCutoff_W2Face = LSLBIntersect(m_W2_Base(2), currentBaseline, m_HeadW2Face(3), m_W2Bearing, m_W2_apron)
                    End If
                Else
                    If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(2), m_W2_Base(2), m_HeadW1Face(3), m_W1FBearing, m_W1_Apron)
                        FrontCutoff_W2Face = LSLBIntersect(m_W1_Base(2), m_W2_Base(2), m_HeadW2Face(3), m_W2FBearing, m_W2_apron)
                    Else
                        FrontCutoff_W1Face = LSLBIntersect(m_W1_Base(2), m_W2_Base(2), m_HeadW1Face(3), m_W1Bearing, m_W1_Apron)
                        FrontCutoff_W2Face = LSLBIntersect(m_W1_Base(2), m_W2_Base(2), m_HeadW2Face(3), m_W2Bearing, m_W2_apron)
                    End If
                End If
            End If
        End If
        ' Each wing side keeps its own top elevation, taken from its head-wall corner. Every Z
        ' below is one of these two values minus a depth, so the apron may slope across from the
        ' W1 side to the W2 side.
        wgTopElev_w1 = m_HeadW1Face(3).Z
        wgTopElev_w2 = m_HeadW2Face(3).Z
        'this is just figuring out where the cut off wall should be positioned in each culvert type
        If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
            ' The back edge runs between these two single points. Flared walls use the front ends
            ' of the flared lengths; other walls use m_W1ApronFront and m_W2ApronFront.
            TempApronBackWingArrayW1 = m_W1FLengthFront
            TempApronBackWingArrayW2 = m_W2FLengthFront
        Else
            TempApronBackWingArrayW1 = m_W1ApronFront
            TempApronBackWingArrayW2 = m_W2ApronFront
        End If
        ApronHasCutoff = False
        If Not (cd.ApronType = ApronTypes.SteppedApron2) Then
            ' The cutoff flag is chosen per side, so a left and a right apron built by separate
            ' calls can differ.
            If m_Side = "L" And cd.ApronLeftCOWallExist = True Then ApronHasCutoff = True
            If m_Side = "R" And cd.ApronRightCOWallExist = True Then ApronHasCutoff = True
            If ApronHasCutoff Then
                ' The cutoff's inner edge is the back edge shifted inward by cd.ApronCOWd. ptb1y
                ' lies that distance from the W1 back point, at hangle minus a quarter turn when
                ' m_Dir is 1 and plus a quarter turn when m_Dir is -1. Each wing line, from the
                ' flared back point or the apron corner to the back point, is then cut by the line
                ' through ptb1y at bearing hangle. This gives ptf2 on the W1 side and ptf1 on the
                ' W2 side.
                CalcDistAndAngle(TempApronBackWingArrayW1, TempApronBackWingArrayW2, Hdist, hangle)
                ptb1y = LocatePoint(TempApronBackWingArrayW1, cd.ApronCOWd, hangle - Math.PI / 2 * m_Dir)
                If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                    FrontCutoff_W1Face = LSLBIntersect(m_W1FLengthBack, TempApronBackWingArrayW1, ptb1y, hangle, ptf2)
                    FrontCutoff_W2Face = LSLBIntersect(m_W2FLengthBack, TempApronBackWingArrayW2, ptb1y, hangle, ptf1)
                Else
                    FrontCutoff_W1Face = LSLBIntersect(m_W1_Apron, TempApronBackWingArrayW1, ptb1y, hangle, ptf2)
                    FrontCutoff_W2Face = LSLBIntersect(m_W2_apron, TempApronBackWingArrayW2, ptb1y, hangle, ptf1)
                End If
            End If
        End If
        'This is where you build the coordinates for the excavation top face
        m_CulvertObj.AddModelFace()

        ' AddModelFace appends, so the new face sits at index NoOfModelFaces. Points are also
        ' numbered from 1, and face(i) may be written only after the i-th AddModelPoint call.
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        face.ModelLabel = "Apron_" & m_Side & "T"
        i = 1
        face.AddModelPoint()

        face(i).X = m_W1_Apron.X
        face(i).Y = m_W1_Apron.Y
        ' Every point on the W1 side takes wgTopElev_w1, and every point on the W2 side takes
        ' wgTopElev_w2.
        face(i).Z = wgTopElev_w1


        ' This uses the same condition as the baseline choice, so the baseline point appears only
        ' when the baseline was used to find the corners.
        If cd.nCells <> 1 And cd.Skewed = True Then
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = currentBaseline.X
            face(i).Y = currentBaseline.Y
            face(i).Z = wgTopElev_w1

        End If

        i = CShort(i + 1)

        face.AddModelPoint()
        ' With a single segment the corner is Secondptx, and the flared W2 back point below is
        ' skipped.
        If Single_Seg = True Then
            face(i).X = Secondptx.X
            face(i).Y = Secondptx.Y
            face(i).Z = wgTopElev_w2
        Else
            face(i).X = m_W2_apron.X
            face(i).Y = m_W2_apron.Y
            face(i).Z = wgTopElev_w2
        End If
        If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
            If Single_Seg = False Then
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = m_W2FLengthBack.X
                face(i).Y = m_W2FLengthBack.Y
                face(i).Z = wgTopElev_w2
            End If
        End If
        ' Only a two-step apron with a cutoff stops the top face at the inner edge ptf1-ptf2,
        ' because its cutoff then gets a top face of its own. In every other case, including the
        ' other apron types with a cutoff, the top face reaches the back edge and covers the
        ' cutoff strip.
        If cd.ApronType = ApronTypes.TwoStepApron And ApronHasCutoff Then
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = ptf1.X
            face(i).Y = ptf1.Y
            face(i).Z = wgTopElev_w2
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = ptf2.X
            face(i).Y = ptf2.Y
            face(i).Z = wgTopElev_w1
        Else
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = TempApronBackWingArrayW2.X
            face(i).Y = TempApronBackWingArrayW2.Y
            face(i).Z = wgTopElev_w2
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = TempApronBackWingArrayW1.X
            face(i).Y = TempApronBackWingArrayW1.Y
            face(i).Z = wgTopElev_w1
        End If

        ' i_1 and i_2 mark the two edge vertices just written, the W2 side and then the W1 side,
        ' before the flared point and the closing point are added.
        i_1 = CShort(i - 1)
        i_2 = CShort(i)

        If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = m_W1FLengthBack.X
            face(i).Y = m_W1FLengthBack.Y
            face(i).Z = wgTopElev_w1
        End If

        ' Repeating the first point closes the ring. Every face in this routine ends this way, so
        ' a face with n corners holds n+1 points.
        i = CShort(i + 1)
        face.AddModelPoint()
        face(i).X = face(1).X
        face(i).Y = face(1).Y
        face(i).Z = face(1).Z

        ' m_Colen is the plan length of the back edge, or of the cutoff's inner edge for a
        ' two-step apron with a cutoff. For example, points (3, 4) and (0, 0) give sqrt(9 + 16) =
        ' 5.
        m_Colen = Math.Sqrt((face(i_2).X - face(i_1).X) ^ 2 + (face(i_2).Y - face(i_1).Y) ^ 2)
        Trace.WriteLine("m_colen=" & CStr(m_Colen))
        ' The index passed to Change_Order is 3 only for flared wingwalls on a culvert that is not
        ' both multi-cell and skewed, and 2 in every other case. The same rule is repeated for
        ' each full outline face below.
        i = 2
        If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
            i = 3
            If cd.nCells <> 1 And cd.Skewed = True Then i = 2
        End If
        Change_Order(face, i)

        ' Top faces are reversed when m_Dir is -1 and bottom faces when m_Dir is 1. For either
        ' direction, the top and bottom outlines therefore end up in opposite point order.
        If m_Dir = -1 Then Reverse_Points(face)

        Trace.WriteLine("mattarea coords")
        ' The ring is copied into the arrays from index 1, including the repeated closing point,
        ' so Polygon_Area receives the closed plan outline. Z is copied but not passed on.
        For i = 1 To face.NoofModelPoints
            ReDim Preserve x(i)
            ReDim Preserve y(i)
            ReDim Preserve z(i)
            x(i) = face(i).X
            y(i) = face(i).Y
            Trace.WriteLine("x=" & CStr(x(i)))
            Trace.WriteLine("y=" & CStr(y(i)))
            z(i) = face(i).Z
        Next i

        ' The area comes from the top face only, after reordering and any reversal. It therefore
        ' includes the cutoff strip in every case except the two-step apron with a cutoff.
        m_ApronArea = Polygon_Area(x, y)
        ' Shrinking the arrays back to one element discards the copied points.
        ReDim Preserve x(0)
        ReDim Preserve y(0)
        ReDim Preserve z(0)

        ' The two-step apron is a slab of uniform depth cd.ApronDth. Its bottom face repeats the
        ' top outline exactly, with each Z lowered by that depth.
        If cd.ApronType = ApronTypes.TwoStepApron Then 'two step apron
            'Define bottom face of the two-step apron
            m_CulvertObj.AddModelFace()

            face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            face.ModelLabel = "Apron_" & m_Side & "B"
            i = 1
            face.AddModelPoint()
            face(i).X = m_W1_Apron.X
            face(i).Y = m_W1_Apron.Y
            ' For example, a top of 100.0 with ApronDth 0.3 puts this point at 99.7.
            face(i).Z = wgTopElev_w1 - cd.ApronDth

            If cd.nCells <> 1 And cd.Skewed = True Then
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = currentBaseline.X
                face(i).Y = currentBaseline.Y
                face(i).Z = wgTopElev_w1 - cd.ApronDth
            End If

            i = CShort(i + 1)
            face.AddModelPoint()
            If Single_Seg = True Then
                face(i).X = Secondptx.X
                face(i).Y = Secondptx.Y
                face(i).Z = wgTopElev_w2 - cd.ApronDth
            Else
                face(i).X = m_W2_apron.X
                face(i).Y = m_W2_apron.Y
                face(i).Z = wgTopElev_w2 - cd.ApronDth
            End If
            If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                If Single_Seg = False Then
                    i = CShort(i + 1)
                    face.AddModelPoint()
                    face(i).X = m_W2FLengthBack.X
                    face(i).Y = m_W2FLengthBack.Y
                    face(i).Z = wgTopElev_w2 - cd.ApronDth
                End If
            End If
            ' This test repeats the outer type check, so inside this branch it reduces to
            ' ApronHasCutoff.
            If cd.ApronType = ApronTypes.TwoStepApron And ApronHasCutoff Then
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = ptf1.X
                face(i).Y = ptf1.Y
                face(i).Z = wgTopElev_w2 - cd.ApronDth
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = ptf2.X
                face(i).Y = ptf2.Y
                face(i).Z = wgTopElev_w1 - cd.ApronDth
            Else
                'This is for the other types of culverts, and the menus where the two step apron appears but there's no cutoff wall
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = TempApronBackWingArrayW2.X
                face(i).Y = TempApronBackWingArrayW2.Y
                face(i).Z = wgTopElev_w2 - cd.ApronDth
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = TempApronBackWingArrayW1.X
                face(i).Y = TempApronBackWingArrayW1.Y
                face(i).Z = wgTopElev_w1 - cd.ApronDth
            End If
            If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = m_W1FLengthBack.X
                face(i).Y = m_W1FLengthBack.Y
                face(i).Z = wgTopElev_w1 - cd.ApronDth
            End If
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = face(1).X
            face(i).Y = face(1).Y
            face(i).Z = face(1).Z
            i = 2
            If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                i = 3
                If cd.nCells <> 1 And cd.Skewed = True Then
                    i = 2
                End If
            End If
            Change_Order(face, i)
            ' The bottom face is reversed under the opposite m_Dir from the top face.
            If m_Dir = 1 Then Reverse_Points(face)
            'For culverts lefts and rights
            For i = 1 To 3
                ' m_ExcavEnd must hold points 1 to 6. Points 1-3 take the W1 elevation and points
                ' 4-6 the W2 elevation, set 0.05 below the slab bottom, so 100.0 - 0.3 - 0.05 =
                ' 99.65. Only Z is changed.
                m_ExcavEnd(i).Z = wgTopElev_w1 - cd.ApronDth - 0.05
            Next i
            'At the end of the culvert
            For i = 4 To 6
                m_ExcavEnd(i).Z = wgTopElev_w2 - cd.ApronDth - 0.05
            Next i
            ' The cutoff is drawn as a separate closed box of six faces in the strip between the
            ' back edge and ptf1-ptf2: top T, bottom B, back F, W2 end S1, W1 end S2 and inner
            ' edge K. It fills the strip the slab left out, from the apron top down by ApronCODth.
            If cd.ApronType = ApronTypes.TwoStepApron And ApronHasCutoff Then
                'top of cutoff wall
                m_CulvertObj.AddModelFace()

                ' T runs through the W1 back point, ptf2, ptf1 and the W2 back point, then closes.
                ' B and the vertical faces reuse these four plan points.
                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                face.ModelLabel = "CutoffWall_" & m_Side & "T"

                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW1.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1

                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf2.X
                face(face.NoofModelPoints).Y = ptf2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1

                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf1.X
                face(face.NoofModelPoints).Y = ptf1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2

                'culvert back wing walls

                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW2.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2

                face.AddModelPoint()
                face(face.NoofModelPoints).X = face(1).X
                face(face.NoofModelPoints).Y = face(1).Y
                face(face.NoofModelPoints).Z = face(1).Z

                ' The cutoff top follows the same reversal rule as the apron top.
                If m_Dir = -1 Then Reverse_Points(face)
                'bottom of cutoffwall
                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                face.ModelLabel = "CutoffWall_" & m_Side & "B"

                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW1.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW1.Y
                ' In the two-step branch the cutoff bottom is measured from the top as wgTopElev -
                ' ApronCODth. It is not added to ApronDth the way apronThick is added in the
                ' other branch.
                face(face.NoofModelPoints).Z = wgTopElev_w1 - cd.ApronCODth

                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf2.X
                face(face.NoofModelPoints).Y = ptf2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1 - cd.ApronCODth

                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf1.X
                face(face.NoofModelPoints).Y = ptf1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2 - cd.ApronCODth

                'culvert back wing walls

                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW2.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2 - cd.ApronCODth
                face.AddModelPoint()
                face(face.NoofModelPoints).X = face(1).X
                face(face.NoofModelPoints).Y = face(1).Y
                face(face.NoofModelPoints).Z = face(1).Z
                ' The cutoff bottom follows the same reversal rule as the apron bottom.
                If m_Dir = 1 Then Reverse_Points(face)
                'The second double face is bottomback that is the wall facing the structural apron base
                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' F is the vertical face along the back edge. Its points are written by fixed
                ' index 1-5 because the face starts empty.
                face.ModelLabel = "CutoffWall_" & m_Side & "F"

                face.AddModelPoint()
                face(1).X = TempApronBackWingArrayW1.X
                face(1).Y = TempApronBackWingArrayW1.Y
                face(1).Z = wgTopElev_w1
                face.AddModelPoint()
                face(2).X = TempApronBackWingArrayW1.X
                face(2).Y = TempApronBackWingArrayW1.Y
                face(2).Z = wgTopElev_w1 - cd.ApronCODth
                'culverts back wing walls
                face.AddModelPoint()
                face(3).X = TempApronBackWingArrayW2.X
                face(3).Y = TempApronBackWingArrayW2.Y
                face(3).Z = wgTopElev_w2 - cd.ApronCODth
                'culverts back wing walls
                face.AddModelPoint()
                face(4).X = TempApronBackWingArrayW2.X
                face(4).Y = TempApronBackWingArrayW2.Y
                face(4).Z = wgTopElev_w2

                face.AddModelPoint()
                face(5).X = face(1).X
                face(5).Y = face(1).Y
                face(5).Z = face(1).Z

                ' The base, the front face and S1 are reversed when m_Dir is 1. The other cutoff
                ' faces are reversed when m_Dir is -1.
                If m_Dir = 1 Then Reverse_Points(face)

                'The front side of cutoff wall
                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' S1 is the vertical end of the cutoff on the W2 side, between ptf1 and the W2
                ' back point.
                face.ModelLabel = "CutoffWall_" & m_Side & "S1"
                ' i is reset to 0 and then incremented, so the first point written is face(1).
                i = 0
                i = CShort(i + 1)
                face.AddModelPoint()

                face(i).X = ptf1.X
                face(i).Y = ptf1.Y
                face(i).Z = wgTopElev_w2

                i = CShort(i + 1)
                face.AddModelPoint()

                face(i).X = TempApronBackWingArrayW2.X
                face(i).Y = TempApronBackWingArrayW2.Y
                face(i).Z = wgTopElev_w2

                i = CShort(i + 1)
                face.AddModelPoint()

                face(i).X = TempApronBackWingArrayW2.X
                face(i).Y = TempApronBackWingArrayW2.Y
                face(i).Z = wgTopElev_w2 - cd.ApronCODth

                i = CShort(i + 1)
                face.AddModelPoint()

                face(i).X = ptf1.X
                face(i).Y = ptf1.Y
                face(i).Z = wgTopElev_w2 - cd.ApronCODth

                face.AddModelPoint()
                face(face.NoofModelPoints).X = face(1).X
                face(face.NoofModelPoints).Y = face(1).Y
                face(face.NoofModelPoints).Z = face(1).Z
                If m_Dir = 1 Then Reverse_Points(face)

                'the back of the cut off wall

                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' S2 mirrors S1 on the W1 side, between ptf2 and the W1 back point.
                face.ModelLabel = "CutoffWall_" & m_Side & "S2"
                i = 0
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = ptf2.X
                face(i).Y = ptf2.Y
                face(i).Z = wgTopElev_w1

                i = CShort(i + 1)
                face.AddModelPoint()

                face(i).X = TempApronBackWingArrayW1.X
                face(i).Y = TempApronBackWingArrayW1.Y
                face(i).Z = wgTopElev_w1

                i = CShort(i + 1)
                face.AddModelPoint()

                face(i).X = TempApronBackWingArrayW1.X
                face(i).Y = TempApronBackWingArrayW1.Y
                face(i).Z = wgTopElev_w1 - cd.ApronCODth

                i = CShort(i + 1)
                face.AddModelPoint()

                face(i).X = ptf2.X
                face(i).Y = ptf2.Y

                face(i).Z = wgTopElev_w1 - cd.ApronCODth
                face.AddModelPoint()
                face(face.NoofModelPoints).X = face(1).X
                face(face.NoofModelPoints).Y = face(1).Y
                face(face.NoofModelPoints).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)

                'the bottom of the cut off wall
                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' K is the vertical face along the inner edge ptf2-ptf1, where the cutoff meets
                ' the slab.
                face.ModelLabel = "CutoffWall_" & m_Side & "K"
                face.AddModelPoint()
                face(1).X = ptf2.X
                face(1).Y = ptf2.Y
                face(1).Z = wgTopElev_w1
                face.AddModelPoint()
                face(2).X = ptf2.X
                face(2).Y = ptf2.Y
                face(2).Z = wgTopElev_w1 - cd.ApronCODth

                face.AddModelPoint()
                face(3).X = ptf1.X
                face(3).Y = ptf1.Y
                face(3).Z = wgTopElev_w2 - cd.ApronCODth

                face.AddModelPoint()
                face(4).X = ptf1.X
                face(4).Y = ptf1.Y
                face(4).Z = wgTopElev_w2

                face.AddModelPoint()
                face(5).X = face(1).X
                face(5).Y = face(1).Y
                face(5).Z = face(1).Z

                If m_Dir = -1 Then Reverse_Points(face)
            Else 'no cutoff wall parallel to wing walls.

                ' Without a cutoff, the two-step slab is closed by its top, its bottom and this
                ' single vertical back face, ApronDth deep.
                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                face.ModelLabel = "Apron_" & m_Side & "F"
                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW2.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2

                'culvert back wing walls
                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW2.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2 - cd.ApronDth

                face.AddModelPoint()

                face(face.NoofModelPoints).X = TempApronBackWingArrayW1.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1 - cd.ApronDth

                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW1.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1
                face.AddModelPoint()
                face(face.NoofModelPoints).X = face(1).X
                face(face.NoofModelPoints).Y = face(1).Y
                face(face.NoofModelPoints).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)
            End If
        ElseIf cd.ApronType = ApronTypes.SteppedApron2 _
        Or cd.ApronType = ApronTypes.WingWallApron _
        Or cd.ApronType = ApronTypes.DefaultApron Then
            ' apronThick is the apron thickness for this branch: ApronMattThick for
            ' SteppedApron2 and ApronDth otherwise. Cutoff faces here hang below the apron bottom.
            ' With top 100, thickness 0.3 and ApronCODth 0.6, the apron bottom is 99.7 and the
            ' cutoff bottom is 99.1.
            If cd.ApronType = ApronTypes.SteppedApron2 Then
                ' For SteppedApron2, ApronHasCutoff is always False, so only WingWallApron and
                ' DefaultApron can reach the cutoff faces in this branch.
                apronThick = cd.ApronMattThick
            Else
                apronThick = cd.ApronDth
            End If
            ' F is built first. It is the vertical back face from the top down to the slab bottom,
            ' or down to the cutoff bottom when there is a cutoff, so one face covers the back of
            ' both.
            m_CulvertObj.AddModelFace()

            face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            face.ModelLabel = "Apron_" & m_Side & "F"
            face.AddModelPoint()
            face(1).X = TempApronBackWingArrayW1.X
            face(1).Y = TempApronBackWingArrayW1.Y
            face(1).Z = wgTopElev_w1

            face.AddModelPoint()
            face(2).X = TempApronBackWingArrayW2.X
            face(2).Y = TempApronBackWingArrayW2.Y
            face(2).Z = wgTopElev_w2
            If ApronHasCutoff = False Then
                face.AddModelPoint()
                face(3).X = TempApronBackWingArrayW2.X
                face(3).Y = TempApronBackWingArrayW2.Y
                face(3).Z = wgTopElev_w2 - apronThick
                face.AddModelPoint()
                face(4).X = TempApronBackWingArrayW1.X
                face(4).Y = TempApronBackWingArrayW1.Y
                face(4).Z = wgTopElev_w1 - apronThick
                face.AddModelPoint()
                face(5).X = face(1).X
                face(5).Y = face(1).Y
                face(5).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)
            Else
                ' With a cutoff, the back face drops by both depths. With top 100, thickness 0.3
                ' and ApronCODth 0.6, it reaches 99.1.
                face.AddModelPoint()
                face(3).X = TempApronBackWingArrayW2.X
                face(3).Y = TempApronBackWingArrayW2.Y
                face(3).Z = wgTopElev_w2 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(4).X = TempApronBackWingArrayW1.X
                face(4).Y = TempApronBackWingArrayW1.Y
                face(4).Z = wgTopElev_w1 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(5).X = face(1).X
                face(5).Y = face(1).Y
                face(5).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)
                ' The cutoff under the slab is closed by S1, S2, C and K. F already covers its
                ' back, and the slab bottom B, built after, covers its top. In this branch S1 is
                ' the W1 end and S2 the W2 end.
                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' S1 runs between the W1 back point and ptf2, from the slab bottom to the cutoff
                ' bottom.
                face.ModelLabel = "Apron_" & m_Side & "S1"
                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW1.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1 - apronThick
                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW1.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1 - cd.ApronCODth - apronThick

                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf2.X
                face(face.NoofModelPoints).Y = ptf2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf2.X
                face(face.NoofModelPoints).Y = ptf2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w1 - apronThick

                face.AddModelPoint()
                face(face.NoofModelPoints).X = face(1).X
                face(face.NoofModelPoints).Y = face(1).Y
                face(face.NoofModelPoints).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)

                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' S2 runs between the W2 back point and ptf1 over the same depth range.
                face.ModelLabel = "Apron_" & m_Side & "S2"
                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW2.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2 - apronThick
                face.AddModelPoint()
                face(face.NoofModelPoints).X = TempApronBackWingArrayW2.X
                face(face.NoofModelPoints).Y = TempApronBackWingArrayW2.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf1.X
                face(face.NoofModelPoints).Y = ptf1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(face.NoofModelPoints).X = ptf1.X
                face(face.NoofModelPoints).Y = ptf1.Y
                face(face.NoofModelPoints).Z = wgTopElev_w2 - apronThick
                face.AddModelPoint()
                face(face.NoofModelPoints).X = face(1).X
                face(face.NoofModelPoints).Y = face(1).Y
                face(face.NoofModelPoints).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)

                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' C is the horizontal bottom of the cutoff, over the strip between the back edge
                ' and ptf2-ptf1.
                face.ModelLabel = "Apron_" & m_Side & "C"
                face.AddModelPoint()
                face(1).X = TempApronBackWingArrayW1.X
                face(1).Y = TempApronBackWingArrayW1.Y
                face(1).Z = wgTopElev_w1 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(2).X = ptf2.X
                face(2).Y = ptf2.Y
                face(2).Z = wgTopElev_w1 - cd.ApronCODth - apronThick

                face.AddModelPoint()
                face(3).X = ptf1.X
                face(3).Y = ptf1.Y
                face(3).Z = wgTopElev_w2 - cd.ApronCODth - apronThick

                face.AddModelPoint()
                face(4).X = TempApronBackWingArrayW2.X
                face(4).Y = TempApronBackWingArrayW2.Y
                face(4).Z = wgTopElev_w2 - cd.ApronCODth - apronThick

                face.AddModelPoint()
                face(5).X = face(1).X
                face(5).Y = face(1).Y
                face(5).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)

                m_CulvertObj.AddModelFace()

                face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                ' K is the vertical inner face along ptf2-ptf1, below the slab bottom.
                face.ModelLabel = "Apron_" & m_Side & "K"
                face.AddModelPoint()
                face(1).X = ptf2.X
                face(1).Y = ptf2.Y
                face(1).Z = wgTopElev_w1 - apronThick
                face.AddModelPoint()
                face(2).X = ptf2.X
                face(2).Y = ptf2.Y
                face(2).Z = wgTopElev_w1 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(3).X = ptf1.X
                face(3).Y = ptf1.Y
                face(3).Z = wgTopElev_w2 - cd.ApronCODth - apronThick
                face.AddModelPoint()
                face(4).X = ptf1.X
                face(4).Y = ptf1.Y
                face(4).Z = wgTopElev_w2 - apronThick
                face.AddModelPoint()
                face(5).X = face(1).X
                face(5).Y = face(1).Y
                face(5).Z = face(1).Z
                If m_Dir = -1 Then Reverse_Points(face)
            End If
            ' This is the side piece which is back of apron.  The goes on both cutoff wall and parallel to the back wingwall menus
            m_CulvertObj.AddModelFace()

            face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            ' B is the slab bottom at the top minus apronThick. With a cutoff its back edge is
            ' ptf1-ptf2, so it stops where K begins, while the top face still reaches the back
            ' edge.
            face.ModelLabel = "Apron_" & m_Side & "B"
            i = 1
            face.AddModelPoint()
            face(i).X = m_W1_Apron.X
            face(i).Y = m_W1_Apron.Y
            face(i).Z = wgTopElev_w1 - apronThick

            If cd.nCells <> 1 And cd.Skewed = True Then
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = currentBaseline.X
                face(i).Y = currentBaseline.Y
                face(i).Z = wgTopElev_w1 - apronThick
            End If

            i = CShort(i + 1)
            face.AddModelPoint()
            ' This uses the same corner choice as the top face, so B follows the top outline
            ' except at its back edge.
            If Single_Seg = True Then
                face(i).X = Secondptx.X
                face(i).Y = Secondptx.Y
                face(i).Z = wgTopElev_w2 - apronThick
            Else
                face(i).X = m_W2_apron.X
                face(i).Y = m_W2_apron.Y
                face(i).Z = wgTopElev_w2 - apronThick
            End If
            If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                If Single_Seg = False Then
                    i = CShort(i + 1)
                    face.AddModelPoint()
                    face(i).X = m_W2FLengthBack.X
                    face(i).Y = m_W2FLengthBack.Y
                    face(i).Z = wgTopElev_w2 - apronThick
                End If
            End If
            ' Without a cutoff, B closes along the back edge itself, matching the bottom of face
            ' F.
            If Not ApronHasCutoff Then
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = TempApronBackWingArrayW2.X
                face(i).Y = TempApronBackWingArrayW2.Y
                face(i).Z = wgTopElev_w2 - apronThick
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = TempApronBackWingArrayW1.X
                face(i).Y = TempApronBackWingArrayW1.Y
                face(i).Z = wgTopElev_w1 - apronThick
            Else
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = ptf1.X
                face(i).Y = ptf1.Y
                face(i).Z = wgTopElev_w2 - apronThick
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = ptf2.X
                face(i).Y = ptf2.Y
                face(i).Z = wgTopElev_w1 - apronThick
            End If
            If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                i = CShort(i + 1)
                face.AddModelPoint()
                face(i).X = m_W1FLengthBack.X
                face(i).Y = m_W1FLengthBack.Y
                face(i).Z = wgTopElev_w1 - apronThick
            End If
            i = CShort(i + 1)
            face.AddModelPoint()
            face(i).X = face(1).X
            face(i).Y = face(1).Y
            face(i).Z = face(1).Z
            i = 2
            If cd.WingwallType = WingwallTypes.FlaredWingWalls Then
                i = 3
                If cd.nCells <> 1 And cd.Skewed = True Then
                    i = 2
                End If
            End If
            Change_Order(face, i)
            ' The bottom face is reversed under the opposite m_Dir from the top face, as in the
            ' two-step branch.
            If m_Dir = 1 Then Reverse_Points(face)


            ' Here the excavation ends sit exactly at the slab bottom, with no 0.05 allowance and
            ' no cutoff depth. For example, a top of 100.0 with ApronMattThick 0.25 gives 99.75.
            For i = 1 To 3
                m_ExcavEnd(i).Z = wgTopElev_w1 - apronThick
                Trace.WriteLine("m_excavend(i).z=" & CStr(m_ExcavEnd(i).Z))
            Next i
            ' Points 4-6 take the W2 side's elevation, so a sloped apron gives different depths at
            ' its two ends.
            For i = 4 To 6
                m_ExcavEnd(i).Z = wgTopElev_w2 - apronThick
                Trace.WriteLine("m_excavend(i).z=" & CStr(m_ExcavEnd(i).Z))
            Next i
        End If
    End Sub

#End Region 'Private Methods

End Module
