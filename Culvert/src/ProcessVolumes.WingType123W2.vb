' Builds the W2 wing wall of a culvert end for wingwall types 1, 2 and 3 as labelled model faces
' on m_CulvertObj, and works out its volume and, when cd.ConstructionJoints is False, its Y12
' reinforcement. A back outline (Wing) is laid out from m_p_in at the headwall along the turned
' bearing b_orig. A front outline (Wingpt) repeats the same construction at a point moved w2len
' square to b_orig, so both outlines share point numbers. Each outline is added as a face, read
' back, turned by an angle set by b_orig and measured with ProcessBackfill.Polygon_Area; the
' volume is the mean of the two areas times w2len, and further faces join matching edges of the
' two outlines. Key points are left in module fields (m_HeadW2Face, m_ExcavEnd, m_IO, m_Construct,
' m_W2_Front, foot and back points) for other steps, and m_W2Ang_Use must be set before the call.
Imports CulvertLibrary

Partial Module ProcessVolumes
        ''' <summary>
        ''' w2len is the wing length between the back and front outlines: it moves the front
        ''' outline, multiplies the mean area into the volume and sets the Y12 bar count.
        ''' </summary>
        Private Sub Get_WingType1_2_3_W2(ByVal w2len As Double)
        '-------------------------------------------------------------------------
        'THIS SUB CALCULATES THE COORDINATES OF THE NEEDED POINTS REQUIRED
        'TO DRAW THE WING WALLS AND HEADWALLS FOR WINGWALL TYPES 1, 2 AND 3
        '3D FACES ARE USED TO DRAW THE SURFACES
        '-------------------------------------------------------------------------
        Dim bearing As Double                 'BEARING ANGLE USED IN POINT CALCULATIONS
        ' Kept so that every later offset inside both outlines, and the area rotation, can return
        ' to the wing's direction after bearing is changed for the cut-off and for the front
        ' outline.
        Dim b_orig As Double                  'BEARING OF THE WING WALL
        ' Passed to every Locate3DPoint call and set to zero before each, so all offsets here are
        ' level and heights change only through Z.
        Dim alt As Double                     'ALTITUDE USED IN POINT CALCULATIONS
        Dim i As Short                       'INDEX VARIABLE
        ' Late-bound Object slots holding Point3 values; the outline uses slots 1 to 8 only, and
        ' its lowercase x, y, z members are resolved at run time.
        Dim Wing(8) As Object                 'ARRAY TO CONTAIN POINTS N,S,O,W,X,Y,A,B,C
        ' Front outline with the same numbering and plan offsets as Wing; point 3 differs in
        ' height (m_HeadHtFromInvert at the back, cd.WingFrHt at the front).
        Dim Wingpt(8) As CulvertLibrary.Point3          'ARRAY TO CONTAIN WING POINTS
        ' Reused for each joining face: four corners plus a fifth copy of the first to close the
        ' loop; slot 0 is not used.
        Dim Excav(5) As CulvertLibrary.Point3           'ARRAY TO CONTAIN FACE POINTS
        Dim WBWLo As Point3             'COORDINATES OF WING WALL LOWER BACK CORNER
        Dim WingTopHead As Point3       'TOP OF WING WALL AT HEADWALL
        Dim RotPt As Point3             'POINT USED IN ROTATIONS
        Dim ModelFace As ModelFaceClass
        Dim Ht As Double                      'HEIGHT OF WING POINT ABOVE CUT-OFF WALL BOTTOM
        Dim NoWingPts As Short               'NUMBER OF WING POINTS
        ' Length of the last bottom run along b_orig: type 2 uses cd.WingCOWd alone, while type 3
        ' adds m_WBWB (m_WBWF at the front) so the run ends directly below point 1.
        Dim CODist As Double                  'DISTANCE ALONG THE CUT-OFF
        ' Scratch coordinate lists read back from each outline face; slot 0 keeps its initial
        ' value and points go in slots 1 to NoWingPts for Polygon_Area.
        Dim WBWx() As Double
        Dim WBWy() As Double
        Dim WBWz() As Double
        Dim WBWi_Area As Double
        Dim WBWa_Area As Double
        ReDim Preserve WBWx(0)
        ReDim Preserve WBWy(0)
        ReDim Preserve WBWz(0)
        WBWi_Area = 0
        WBWa_Area = 0
        'DEFINE DIRECTION OF ANGLE ROTATION
        bearing = m_AlignmentBearing + Math.PI - m_RotateBy
        ' Base bearing from the alignment, turned half a revolution and reduced by m_RotateBy;
        ' skew is added only for a single skewed cell, because this bearing is used just to place
        ' m_p_in and is rebuilt below.
        If cd.nCells = 1 And cd.Skewed = True Then bearing = bearing + cd.SkewAngle * m_Dir

        'SET WING NO CHANGE FOR W1
        If cd.CulvertType = "RCBC" And cd.nCells > 1 And cd.Skewed = True And System.Math.Abs(m_CulvertSlope) > 0.0001 Then
        Else
            ' For a multi-cell skewed RCBC whose slope magnitude exceeds 0.0001, m_p_in is left as
            ' set before the call; every other case recomputes it from m_InvertUnderHead. alt has
            ' not been assigned yet, so it holds its default of zero.
            m_p_in = Geometry.Locate3DPoint(m_InvertUnderHead, m_Dist2_In, bearing, alt)
        End If
        'DEFINE DIRECTION OF ANGLE ROTATION
        bearing = m_AlignmentBearing + Math.PI - m_RotateBy
        ' Unlike the m_p_in step, skew is added here for every culvert, so the lower back corner
        ' always follows the skewed line; m_Dir gives the sign for the side being built.
        bearing = bearing + cd.SkewAngle * m_Dir
        alt = 0

        'DETERMINE COORDINATES OF THE WING WALL TIP
        'USE m_W2Ang_Use COMPUTED IN SUB "Get_WingW2Angle"
        WBWLo = Geometry.Locate3DPoint(m_p_in, m_Dist2_End, bearing, alt)
        ' WBWLo, m_Dist2_End from m_p_in, is the corner from which both the back outline and,
        ' after the move by w2len, the front outline are built.
        m_HeadW2Face(3) = WBWLo
        If m_Side = "L" Then
            ' Foot point cd.LegThick further along the same bearing, kept per side in its own
            ' field.
            m_W2FootLeft = Geometry.Locate3DPoint(WBWLo, cd.LegThick, bearing, alt)
        Else
            m_W2FootRight = Geometry.Locate3DPoint(WBWLo, cd.LegThick, bearing, alt)
        End If
        'BEGIN SIMULATING FOLLOWING WING COMMANDS
        'DEFINE SIDES OF THE PLANE :
        Wing(4) = WBWLo
        ' Point 4 is the bottom corner of the back outline under WBWLo, dropped cd.DthBelowGrd.
        Wing(4).z = WBWLo.Z - cd.DthBelowGrd
        ' Turns from the headwall line to the wing's own direction; multiplying by m_Dir mirrors
        ' the turn for the other side.
        bearing = bearing - m_W2Ang_Use * m_Dir
        b_orig = bearing
        'BASE WALL EXTENDS BEYOND WING OF THE HEAD WALL AT THE CUT-OFF BEARING
        'DISTANCE  m_WBWB FEET
        alt = 0
        ' Point 1 lies m_WBWB along the wing from point 4 at the same depth; it is also stored as
        ' excavation end point 6 and back-face point 4.
        Wing(1) = Geometry.Locate3DPoint(Wing(4), m_WBWB, bearing, alt)
        m_ExcavEnd(6) = Wing(1)
        Wing(3) = WBWLo
        ' Point 3 is raised m_HeadHtFromInvert above WBWLo itself, not above point 4.
        Wing(3).z = Wing(3).z + m_HeadHtFromInvert
        m_HeadW2Face(2) = Wing(3)
        'TOP OF WW AT HEADWALL
        Ht = cd.WingWd + m_HeadHtFromInvert / cd.WingSlope
        bearing = b_orig
        alt = 0
        WingTopHead = Geometry.Locate3DPoint(WBWLo, Ht, bearing, alt)
        'TOP FRONT OF CUT-OFF WALL
        bearing = b_orig
        alt = 0
        ' Point 2 is one wing width, cd.WingWd, from point 3 at the same level.
        Wing(2) = Geometry.Locate3DPoint(Wing(3), cd.WingWd, bearing, alt)
        m_HeadW2Face(1) = Wing(2)
        m_HeadW2Face(4) = Wing(1)
        'SAVE THE KEY POINTS
        NoWingPts = 4
        If cd.WingwallType = 2 Or cd.WingwallType = 3 Then
            Select Case cd.WingwallType
                Case 2
                    ' Type 2 lowers point 4 by cd.WingCODth, then point 5 goes cd.WingCOWd along
                    ' the wing and point 6 rises back by the same depth, giving a downstand
                    ' cd.WingCOWd wide starting at point 4.
                    Wing(4).z = Wing(4).z - cd.WingCODth
                    CODist = cd.WingCOWd
                Case 3
                    'CUT-OFF EXTENDS WING COWD FEET
                    'FROM TIP OF HEADWALL BEARING - m_pi
                    bearing = b_orig - Math.PI
                    alt = 0
                    NoWingPts = NoWingPts + 1
                    ' Type 3 steps the other way, b_orig minus a half turn, so point 5 lies
                    ' cd.WingCOWd beyond point 4 away from point 1 and point 6 sits cd.WingCODth
                    ' below it.
                    Wing(NoWingPts) = Geometry.Locate3DPoint(Wing(4), cd.WingCOWd, bearing, alt)
                    NoWingPts = NoWingPts + 1
                    Wing(NoWingPts) = Wing(NoWingPts - 1)
                    Wing(NoWingPts).z = Wing(NoWingPts).z - cd.WingCODth
                    ' The bottom run from point 6 must cover cd.WingCOWd back to point 4 plus
                    ' m_WBWB to reach below point 1; for m_WBWB 0.6 and cd.WingCOWd 0.3 it is 0.9.
                    CODist = m_WBWB + cd.WingCOWd
            End Select
            bearing = b_orig
            alt = 0
            NoWingPts = NoWingPts + 1
            ' End of the bottom run, at the depth of the previous point: point 5 for type 2, point
            ' 7 for type 3.
            Wing(NoWingPts) = Geometry.Locate3DPoint(Wing(NoWingPts - 1), CODist, bearing, alt)
        End If

        'BOTTOM CORNER COMMON TO CUT-OFF WALL AND APRON
        If cd.WingwallType = 2 Then
            'BOTTOM CORNER COMMON TO RETURN FACE AND CURTAIN WALL
            'USE WING COWD IN FEET
            NoWingPts = NoWingPts + 1
            ' Type 2 only: returns to the original bottom level, closing the downstand.
            Wing(NoWingPts) = Wing(NoWingPts - 1)
            Wing(NoWingPts).z = Wing(NoWingPts).z + cd.WingCODth
        End If

        If m_Side = "L" Then
            ' Back-face point 4, which is Wing(1), kept per side for later steps.
            mp_W2LeftBack = m_HeadW2Face(4)
        Else
            mp_W2RightBack = m_HeadW2Face(4)
        End If

        NoWingPts = NoWingPts + 1
        ' Closing copy so the list handed to Polygon_Area and the looped faces end where they
        ' start.
        Wing(NoWingPts) = Wing(1)
        'DRAW THE BACK WALL
        m_CulvertObj.AddModelFace()
        ' The new face is fetched as the item at index NoOfModelFaces right after AddModelFace.
        ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With ModelFace
            .ModelLabel = "Wing2_" & m_Side & "B" & cd.WingwallType
            ' Type 2 lists its seven points by hand, starting and closing at point 3 instead of
            ' using the point-1 copy; m_Dir picks one of the two orders.
            If cd.WingwallType = 2 Then 'Create a separate side face 3d face solid
                If m_Dir = -1 Then
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(3).x
                    .Item(.NoofModelPoints).Y = Wing(3).y
                    .Item(.NoofModelPoints).Z = Wing(3).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(2).x
                    .Item(.NoofModelPoints).Y = Wing(2).y
                    .Item(.NoofModelPoints).Z = Wing(2).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(1).x
                    .Item(.NoofModelPoints).Y = Wing(1).y
                    .Item(.NoofModelPoints).Z = Wing(1).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(6).x
                    .Item(.NoofModelPoints).Y = Wing(6).y
                    .Item(.NoofModelPoints).Z = Wing(6).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(5).x
                    .Item(.NoofModelPoints).Y = Wing(5).y
                    .Item(.NoofModelPoints).Z = Wing(5).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(4).x
                    .Item(.NoofModelPoints).Y = Wing(4).y
                    .Item(.NoofModelPoints).Z = Wing(4).z

                    'close face
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(3).x
                    .Item(.NoofModelPoints).Y = Wing(3).y
                    .Item(.NoofModelPoints).Z = Wing(3).z
                Else
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(3).x
                    .Item(.NoofModelPoints).Y = Wing(3).y
                    .Item(.NoofModelPoints).Z = Wing(3).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(4).x
                    .Item(.NoofModelPoints).Y = Wing(4).y
                    .Item(.NoofModelPoints).Z = Wing(4).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(5).x
                    .Item(.NoofModelPoints).Y = Wing(5).y
                    .Item(.NoofModelPoints).Z = Wing(5).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(6).x
                    .Item(.NoofModelPoints).Y = Wing(6).y
                    .Item(.NoofModelPoints).Z = Wing(6).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(1).x
                    .Item(.NoofModelPoints).Y = Wing(1).y
                    .Item(.NoofModelPoints).Z = Wing(1).z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(2).x
                    .Item(.NoofModelPoints).Y = Wing(2).y
                    .Item(.NoofModelPoints).Z = Wing(2).z

                    'close face
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wing(3).x
                    .Item(.NoofModelPoints).Y = Wing(3).y
                    .Item(.NoofModelPoints).Z = Wing(3).z
                End If
            Else 'Single back face for the solid
                ' Types 1 and 3 go in list order for m_Dir = 1 and in reverse otherwise; the front
                ' outline uses the opposite orders.
                If m_Dir = 1 Then
                    For i = 1 To NoWingPts
                        'CREATE 3D POLYFACE
                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Wing(i).x
                        .Item(.NoofModelPoints).Y = Wing(i).y
                        .Item(.NoofModelPoints).Z = Wing(i).z
                    Next

                Else
                    For i = NoWingPts To 1 Step -1
                        'CREATE 3D POLYFACE
                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Wing(i).x
                        .Item(.NoofModelPoints).Y = Wing(i).y
                        .Item(.NoofModelPoints).Z = Wing(i).z
                    Next
                End If
            End If
        End With
        ' Reads the points back from the face in stored order; each branch above stores exactly
        ' NoWingPts points, so the indexes line up.
        For i = 1 To NoWingPts
            ReDim Preserve WBWx(i)
            ReDim Preserve WBWy(i)
            ReDim Preserve WBWz(i)
            WBWx(i) = ModelFace.Item(i).X
            WBWy(i) = ModelFace.Item(i).Y
            WBWz(i) = ModelFace.Item(i).Z
        Next
        ' Each plan position is turned about point 3 by an angle set by b_orig, and only the new X
        ' is kept and paired with the unchanged Z, so Polygon_Area works on an X and Z outline
        ' after the turn rather than on plan coordinates.
        For i = 1 To NoWingPts
            RotPt.X = WBWx(i)
            RotPt.Y = WBWy(i)
            RotPt = Geometry.Rotate3DPoint(-(Math.PI / 2 - b_orig), 0, Wing(3), RotPt)
            WBWx(i) = RotPt.X
        Next
        ' Back outline area, one end of the average end-area volume below.
        WBWa_Area = ProcessBackfill.Polygon_Area(WBWx, WBWz)
        ' Shrinks the lists back to slot 0 so the front outline starts from an empty set.
        ReDim Preserve WBWx(0)
        ReDim Preserve WBWy(0)
        ReDim Preserve WBWz(0)

        'ASSIGN WING2 SIDE AREA FOR NON-CONSTRUCTION JOINTS
        '-----------------------------------------------------------

        bearing = b_orig + Math.PI / 2 * m_Dir
        ' A quarter turn from the wing bearing, signed by m_Dir, is the direction in which the
        ' front outline is moved; it is also kept in m_W2Bearing.
        m_W2Bearing = bearing
        alt = 0
        ' WBWLo now becomes the lower front corner, w2len from the back corner.
        WBWLo = Geometry.Locate3DPoint(WBWLo, w2len, bearing, alt)
        Wingpt(4) = WBWLo

        ' Front point 4, dropped cd.DthBelowGrd like its back match.
        Wingpt(4).Z = Wingpt(4).Z - cd.DthBelowGrd
        m_W2ApronFront = WBWLo
        '------------------------------------------------------------------------------------
        'DRAW FRONT FACE OF WING2
        '------------------------------------------------------------------------------------

        bearing = b_orig
        alt = 0
        ' Front point 1 uses m_WBWF instead of m_WBWB, so the bottom width can differ between the
        ' two ends.
        Wingpt(1) = Geometry.Locate3DPoint(Wingpt(4), m_WBWF, bearing, alt)
        m_ExcavEnd(5) = Wingpt(1)

        m_ExcavEnd(4) = WBWLo

        Wingpt(3) = WBWLo
        ' Front point 3 stands cd.WingFrHt above the corner, so the front outline can be lower
        ' than the back one.
        Wingpt(3).Z = Wingpt(3).Z + cd.WingFrHt

        bearing = b_orig
        alt = 0
        Wingpt(2) = Geometry.Locate3DPoint(Wingpt(3), cd.WingWd, bearing, alt)

        'TOP OF WW AT CUTOFF WALL
        Ht = cd.WingWd + cd.WingFrHt / cd.WingSlope
        bearing = b_orig
        alt = 0
        ' Ht follows the same rule as at the headwall but with cd.WingFrHt: for cd.WingWd 0.3,
        ' cd.WingFrHt 1.2 and cd.WingSlope 2, Ht is 0.3 + 0.6 = 0.9 along b_orig from the front
        ' corner.
        m_IO(10) = Geometry.Locate3DPoint(WBWLo, Ht, bearing, alt)

        'TOP FRONT OF CUT-OFF WALL
        m_IO(11) = WBWLo

        'FIRST TOE OF APRON - INCREMENT
        m_Construct(5) = Geometry.Locate3DPoint(m_IO(10), 0.4, bearing, alt)
        ' bearing is still b_orig, so m_Construct(5) lies 0.4 further along the wing from
        ' m_IO(10), with its Z forced to zero here.
        m_Construct(5).Z = 0

        'DRAW WING SURFACES

        'SAVE THE KEY POINTS
        NoWingPts = 4
        ' Same cut-off construction as for the back outline, so point counts match between the
        ' outlines and the joining faces can pair them by index.
        If cd.WingwallType = 2 Or cd.WingwallType = 3 Then
            Select Case cd.WingwallType
                Case 2
                    Wingpt(4).Z = Wingpt(4).Z - cd.WingCODth
                    CODist = cd.WingCOWd
                Case 3
                    'CUT-OFF EXTENDS WING COWD FEET
                    'FROM TIP OF HEADWALL BEARING - m_pi
                    bearing = b_orig - Math.PI
                    alt = 0
                    NoWingPts = NoWingPts + 1
                    Wingpt(NoWingPts) = Geometry.Locate3DPoint(Wingpt(4), cd.WingCOWd, bearing, alt)
                    NoWingPts = NoWingPts + 1
                    Wingpt(NoWingPts) = Wingpt(NoWingPts - 1)
                    Wingpt(NoWingPts).Z = Wingpt(NoWingPts).Z - cd.WingCODth
                    ' Front version of the run length, built with m_WBWF.
                    CODist = m_WBWF + cd.WingCOWd
            End Select
            bearing = b_orig
            alt = 0
            NoWingPts = NoWingPts + 1
            Wingpt(NoWingPts) = Geometry.Locate3DPoint(Wingpt(NoWingPts - 1), CODist, bearing, alt)
        End If

        'BOTTOM CORNER COMMON TO CUT-OFF WALL AND APRON
        If cd.WingwallType = 2 Then
            'BOTTOM CORNER COMMON TO RETURN FACE AND CURTAIN WALL
            'USE WING COWD IN FEET
            NoWingPts = NoWingPts + 1
            Wingpt(NoWingPts) = Wingpt(NoWingPts - 1)
            Wingpt(NoWingPts).Z = Wingpt(NoWingPts).Z + cd.WingCODth
        End If

        NoWingPts = NoWingPts + 1
        Wingpt(NoWingPts) = Wingpt(1)

        '2/25/2012: SAVE WING POINTS IN TRACKING ARRAY
        If m_Side = "L" Then
            ' Front point 1 kept per side: slot 1 for "L", slot 2 otherwise.
            m_W2_Front(1) = Wingpt(1)
        Else
            m_W2_Front(2) = Wingpt(1)
        End If

        'BEGIN DRAWING FROM TIP OF WALL BACK TO FRONT
        m_CulvertObj.AddModelFace()
        ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With ModelFace
            .ModelLabel = "Wing2_" & m_Side & "F" & cd.WingwallType

            ' For type 2 the m_Dir test is the reverse of the back face, so for the same side the
            ' two parallel outlines are listed in opposite turning order.
            If cd.WingwallType = 2 Then 'SINGLE 3D FACE CONTAINS ALL FACE POINTS
                If m_Dir = 1 Then
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(3).X
                    .Item(.NoofModelPoints).Y = Wingpt(3).Y
                    .Item(.NoofModelPoints).Z = Wingpt(3).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(2).X
                    .Item(.NoofModelPoints).Y = Wingpt(2).Y
                    .Item(.NoofModelPoints).Z = Wingpt(2).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(1).X
                    .Item(.NoofModelPoints).Y = Wingpt(1).Y
                    .Item(.NoofModelPoints).Z = Wingpt(1).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(6).X
                    .Item(.NoofModelPoints).Y = Wingpt(6).Y
                    .Item(.NoofModelPoints).Z = Wingpt(6).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(5).X
                    .Item(.NoofModelPoints).Y = Wingpt(5).Y
                    .Item(.NoofModelPoints).Z = Wingpt(5).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(4).X
                    .Item(.NoofModelPoints).Y = Wingpt(4).Y
                    .Item(.NoofModelPoints).Z = Wingpt(4).Z

                    'close face

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(3).X
                    .Item(.NoofModelPoints).Y = Wingpt(3).Y
                    .Item(.NoofModelPoints).Z = Wingpt(3).Z
                Else
                    'CREATE 3D POLYFACE
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(3).X
                    .Item(.NoofModelPoints).Y = Wingpt(3).Y
                    .Item(.NoofModelPoints).Z = Wingpt(3).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(4).X
                    .Item(.NoofModelPoints).Y = Wingpt(4).Y
                    .Item(.NoofModelPoints).Z = Wingpt(4).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(5).X
                    .Item(.NoofModelPoints).Y = Wingpt(5).Y
                    .Item(.NoofModelPoints).Z = Wingpt(5).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(6).X
                    .Item(.NoofModelPoints).Y = Wingpt(6).Y
                    .Item(.NoofModelPoints).Z = Wingpt(6).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(1).X
                    .Item(.NoofModelPoints).Y = Wingpt(1).Y
                    .Item(.NoofModelPoints).Z = Wingpt(1).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(2).X
                    .Item(.NoofModelPoints).Y = Wingpt(2).Y
                    .Item(.NoofModelPoints).Z = Wingpt(2).Z

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Wingpt(3).X
                    .Item(.NoofModelPoints).Y = Wingpt(3).Y
                    .Item(.NoofModelPoints).Z = Wingpt(3).Z
                End If
            Else 'Single front face for the solid
                ' Likewise reversed relative to the back face: reverse list order for m_Dir = 1,
                ' list order otherwise.
                If m_Dir = 1 Then
                    For i = NoWingPts To 1 Step -1
                        'CREATE 3D POLYFACE
                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Wingpt(i).X
                        .Item(.NoofModelPoints).Y = Wingpt(i).Y
                        .Item(.NoofModelPoints).Z = Wingpt(i).Z
                    Next

                Else
                    For i = 1 To NoWingPts
                        'CREATE 3D POLYFACE
                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Wingpt(i).X
                        .Item(.NoofModelPoints).Y = Wingpt(i).Y
                        .Item(.NoofModelPoints).Z = Wingpt(i).Z
                    Next
                End If
            End If

        End With

        ' WBWx and its partners were cut to slot 0 above, so ReDim Preserve regrows them point by
        ' point for the front face.
        For i = 1 To NoWingPts
            ReDim Preserve WBWx(i)
            ReDim Preserve WBWy(i)
            ReDim Preserve WBWz(i)
            WBWx(i) = ModelFace.Item(i).X
            WBWy(i) = ModelFace.Item(i).Y
            WBWz(i) = ModelFace.Item(i).Z
        Next

        '2/29/2012: REPLACEMNT OF POLYGON AREA CALC FOR LEFT-ON WINGWALL TYPE 1 AND WW3 IN W2
        For i = 1 To NoWingPts
            RotPt.X = WBWx(i)
            RotPt.Y = WBWy(i)
            ' Turned about front point 3 rather than back point 3; with the same angle, the change
            ' of centre shifts X values but not the polygon's area.
            RotPt = Geometry.Rotate3DPoint(-(Math.PI / 2 - b_orig), 0, Wingpt(3), RotPt)
            WBWx(i) = RotPt.X
        Next

        WBWi_Area = ProcessBackfill.Polygon_Area(WBWx, WBWz)

        ' Volume is the mean of the back and front areas times w2len, stored as reinforced or
        ' unreinforced by the construction-joint flag; for areas 2.0 and 1.6 with w2len 5 it is
        ' 1.8 × 5 = 9.0.
        If cd.ConstructionJoints = False Then 'SET REINFORCEMENT VOLUME
            '----------------------------------------
            m_W2Vol_Reinforced = ((WBWa_Area + WBWi_Area) / 2 * w2len)

            Call Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "RVol", m_W2Vol_Reinforced)
            'CALCULATE DEFAULT REINFORCEMENT FOR NON CONSTRUCTION JOINT WING2 LAYER
            '----------------------------------------------------------------------------
            Dim tmp_Reo As Double
            ' m_WINGSREO is a running module total, so its earlier value is kept in order to
            ' report only this wing's share.
            tmp_Reo = m_WINGSREO
            ' Bars at spacing cd.WingY12Cen with one spacing clear at each end: for w2len 6 and
            ' spacing 0.5, Int(5 / 0.5) + 1 = 11 bars, each adding cd.WingY12Len × cd.WingY12Mass.
            m_WINGSREO = m_WINGSREO + (Int((w2len - 2 * cd.WingY12Cen) / cd.WingY12Cen) + 1) * _
                                                               cd.WingY12Len * cd.WingY12Mass

            Call Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "Y12Cen", cd.WingY12Cen)
            Call Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "NY12Bars", (Int((w2len - 2 * cd.WingY12Cen) / cd.WingY12Cen) + 1))
            Call Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "Y12Len", cd.WingY12Len)
            Call Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "Y12Mass", cd.WingY12Mass)
            ' The difference from the saved total is the mass added by this wing alone.
            Call Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "Y12Reo", m_WINGSREO - tmp_Reo)


        Else
            m_W2Vol_UnReinforced = ((WBWa_Area + WBWi_Area) / 2 * w2len)
            Call Update_ModelValue(m_CulvertObj, "Wing2", m_Side, "UVol", m_W2Vol_UnReinforced)
            Trace.WriteLine("new w2vol=" & m_W2Vol_UnReinforced)
        End If

        '__________________________________________________
        'CLEAN THE WIDTH MATRIX FOR REUSE ON SLAB 3D
        'FRONT FACE

        ReDim Preserve WBWx(0)
        ReDim Preserve WBWy(0)
        ReDim Preserve WBWz(0)

        '__________________________________________________
        'DRAW TOP WINGWALL FACE
        m_CulvertObj.AddModelFace()
        ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With ModelFace
            .ModelLabel = "Wing2_" & m_Side & "T" & cd.WingwallType
        End With
        ' Top face joins edge 2–3 of both outlines.
        Excav(1) = Wing(2)
        Excav(2) = Wingpt(2)
        Excav(3) = Wingpt(3)
        Excav(4) = Wing(3)
        Excav(5) = Excav(1)
        ' These joining faces use list order for m_Dir = 1 and reverse otherwise; the fifth point
        ' repeats the first to close the loop.
        If m_Dir = 1 Then
            For i = 1 To 5
                With ModelFace
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Excav(i).X
                    .Item(.NoofModelPoints).Y = Excav(i).Y
                    .Item(.NoofModelPoints).Z = Excav(i).Z
                End With
            Next
        Else
            For i = 5 To 1 Step -1
                With ModelFace
                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Excav(i).X
                    .Item(.NoofModelPoints).Y = Excav(i).Y
                    .Item(.NoofModelPoints).Z = Excav(i).Z
                End With
            Next
        End If

        '__________________________________________________
        'DRAW FIRST END WINGWALL FACE
        m_CulvertObj.AddModelFace()
        ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With ModelFace
            .ModelLabel = "Wing2_" & m_Side & "V1" & cd.WingwallType
        End With
        ' Face along edge 3–4 of both outlines.
        Excav(1) = Wing(3)
        Excav(2) = Wingpt(3)
        Excav(3) = Wingpt(4)
        Excav(4) = Wing(4)
        Excav(5) = Excav(1)

        If m_Dir = 1 Then
            For i = 1 To 5
                With ModelFace

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Excav(i).X
                    .Item(.NoofModelPoints).Y = Excav(i).Y
                    .Item(.NoofModelPoints).Z = Excav(i).Z
                End With
            Next
        Else
            For i = 5 To 1 Step -1
                With ModelFace

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Excav(i).X
                    .Item(.NoofModelPoints).Y = Excav(i).Y
                    .Item(.NoofModelPoints).Z = Excav(i).Z
                End With
            Next
        End If

        '__________________________________________________
        'DRAW SECOND END WINGWALL FACE
        m_CulvertObj.AddModelFace()
        ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With ModelFace
            .ModelLabel = "Wing2_" & m_Side & "S1" & cd.WingwallType
        End With
        ' Face along edge 1–2 of both outlines.
        Excav(1) = Wing(2)
        Excav(2) = Wing(1)
        Excav(3) = Wingpt(1)
        Excav(4) = Wingpt(2)
        Excav(5) = Excav(1)

        If m_Dir = 1 Then
            For i = 1 To 5
                With ModelFace

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Excav(i).X
                    .Item(.NoofModelPoints).Y = Excav(i).Y
                    .Item(.NoofModelPoints).Z = Excav(i).Z
                End With
            Next
        Else
            For i = 5 To 1 Step -1

                With ModelFace

                    .AddModelPoint()
                    .Item(.NoofModelPoints).X = Excav(i).X
                    .Item(.NoofModelPoints).Y = Excav(i).Y
                    .Item(.NoofModelPoints).Z = Excav(i).Z
                End With
            Next
        End If

        '__________________________________________________
        'DRAW CENTER CUT-OFF WINGWALL FACE
        If cd.WingwallType = 2 Or cd.WingwallType = 3 Then
            'BOTTOM FACE OF 1ST CUT-OFF
            m_CulvertObj.AddModelFace()
            ' Face along edge 4–5 of both outlines, the first cut-off run.
            ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Wing2_" & m_Side & "H1" & cd.WingwallType
            End With
            Excav(1) = Wing(4)
            Excav(2) = Wingpt(4)
            Excav(3) = Wingpt(5)
            Excav(4) = Wing(5)
            Excav(5) = Excav(1)
            ' The 4-to-5 edge runs along b_orig for type 2 but along b_orig minus a half turn for
            ' type 3, so the point order is reversed between the two types for the same m_Dir.
            If (m_Dir = 1 And cd.WingwallType = 3) Or (m_Dir = -1 And cd.WingwallType = 2) Then
                For i = 1 To 5
                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            Else
                For i = 5 To 1 Step -1

                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            End If

            'INSIDE FACE OF 1ST CUT-OFF
            '---------------------------------------------------------------------------------------------
            'CALL 3Dface FOR WING INSIDE FACE OF 1st CUT-OFF
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Wing2_" & m_Side & "V2" & cd.WingwallType
            End With
            ' Face along edge 5–6: the step down of the cut-off for type 3, the step back up for
            ' type 2.
            Excav(1) = Wing(5)
            Excav(2) = Wingpt(5)
            Excav(3) = Wingpt(6)
            Excav(4) = Wing(6)
            Excav(5) = Excav(1)

            If m_Dir = 1 Then
                For i = 1 To 5
                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            Else
                For i = 5 To 1 Step -1

                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            End If

            'BOTTOM FACE OF 2ND CUT-OFF
            'CALL 3Dface FOR WING BOTTOM FACE OF 2nd CUT-OFF
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Wing2_" & m_Side & "H2" & cd.WingwallType
            End With

            ' Face along edge 6–7; for type 2, point 7 is the closing copy of point 1, so this
            ' face runs from point 6 back to point 1.
            Excav(1) = Wing(6)
            Excav(2) = Wing(7)
            Excav(3) = Wingpt(7)
            Excav(4) = Wingpt(6)
            Excav(5) = Excav(1)

            If m_Dir = 1 Then
                For i = 1 To 5
                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            Else
                For i = 5 To 1 Step -1

                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            End If

        ElseIf cd.WingwallType = 1 Then 'USING UNBURIED WINGWALL TYPE

            'CALL 3Dface FOR WING BOTTOM FACE OF 2nd CUT-OFF
            m_CulvertObj.AddModelFace()
            ' Type 1 has no cut-off and its point 5 is the copy of point 1, so this single bottom
            ' face spans edge 4–1 of both outlines.
            ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Wing2_" & m_Side & "H2" & cd.WingwallType
            End With
            Excav(1) = Wing(4)
            Excav(2) = Wing(5)
            Excav(3) = Wingpt(5)
            Excav(4) = Wingpt(4)
            Excav(5) = Excav(1)
            If m_Dir = 1 Then
                For i = 1 To 5
                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            Else
                For i = 5 To 1 Step -1

                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            End If
        End If

        '__________________________________________________
        'DRAW BACK LOWER CORNER FACE
        If cd.WingwallType = 3 Then

            'CALL 3Dface FOR WING BACK CORNER OF THE APRON
            m_CulvertObj.AddModelFace()
            ' Type 3 only: face along edge 7–8, where point 8 is the copy of point 1, rising
            ' cd.WingCODth from the end of the bottom run to point 1.
            ModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Wing2_" & m_Side & "V3" & cd.WingwallType
            End With
            Excav(1) = Wing(7)
            Excav(2) = Wingpt(7)
            Excav(3) = Wingpt(8)
            Excav(4) = Wing(8)
            Excav(5) = Excav(1)
            If m_Dir = 1 Then
                For i = 1 To 5
                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            Else
                For i = 5 To 1 Step -1

                    With ModelFace

                        .AddModelPoint()
                        .Item(.NoofModelPoints).X = Excav(i).X
                        .Item(.NoofModelPoints).Y = Excav(i).Y
                        .Item(.NoofModelPoints).Z = Excav(i).Z
                    End With
                Next
            End If
        End If
    End Sub

End Module
