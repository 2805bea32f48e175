' Builds the 3D faces of the apron slab at one end of a small box culvert, plus an optional cutoff
' wall along the apron's outer edge, then publishes the apron's plan area, front-edge length,
' excavation outline and setting-out points through module fields. The single Sub reads box head
' corner points, the side flag m_Side, the direction m_Dir and several bearings, all held in
' module fields. Those fields must already be filled when it runs, and it runs once for each
' culvert end. Unskewed and single-cell culverts get a nine-point outline; skewed multi-cell
' culverts get an eleven-point outline whose front follows the skewed head and may be lengthened
' to clear it. Each face is appended to m_CulvertObj with a label such as Apron_<side>T or
' CutoffWall_<side>B, and m_Dir decides whether each face's vertex order is reversed.
Option Strict Off
Option Explicit On

Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Partial Module ProcessVolumes

    ''' <summary>
    ''' Computes the apron for the end named by m_Side. ApronType 2 uses the mattress thickness and
    ''' never gets a cutoff wall. ApronType 1 puts the wall top level with the apron top and takes
    ''' the wall's width out of the apron length. Any other type sets the wall below the apron
    ''' underside, within the apron length. Results go to m_ApronArea, m_Colen, m_ExcavEnd, m_IO,
    ''' m_Construct, the W1/W2 back and front fields and, in the skewed multi-cell case,
    ''' CulvertData.ApronLengthened.
    ''' </summary>
    Private Sub Get_Apron_Coords_SmallRCBC()
        Dim i As Short
        ' dTemp_z is the apron top level, dTemp its underside, dThick the slab thickness and dWt
        ' the extra drop applied to the excavation outline.
        Dim dTemp, dTemp_z, dWt, dThick, dtempb1, dtempb2, dAPronWidth As Double
        Dim Extra_length, Extra_length_s2 As Double
        ' dACT and dACB are the wall's top and bottom levels, and dACOD is how far below each
        ' apron top point the wall top sits in the skewed path. dACW is the wall width, signed
        ' opposite to the extension so that adding it shortens the apron.
        Dim dACOD, dACT, dACW, dACB As Double
        Dim bfound As Boolean
        Dim bTrueIntersect As Boolean
        Dim dHeadBearing As Double
        Dim dSquareBearing As Double
        ' Outline arrays are used from index 1. The nine-point path fills points 1 to 9 and the
        ' skewed multi-cell path fills 1 to 11; in both, the last point repeats the first to close
        ' the loop.
        Dim ApronTop(11) As Point3
        Dim ApronOrigTop() As Point3
        Dim ApronNewTop() As Point3 = Nothing
        Dim apronBase(11) As Point3
        Dim ApronOrigBase(), ApronNewBase() As Point3
        Dim tempCoWall(7), tempCoWallBase(7) As Point3
        Dim BoxHeadCorner1, BoxHeadCorner2, InnerLeg, BoxHeadCorner1_s2 As Point3
        Dim BoxApronExtW, ptIntersect As Point3
        Dim dTestlen, dBearing As Double
        Dim TempPointsArray(5) As Point3
        ' X, Y and Z scratch arrays for Polygon_Area, grown one element per point and cut back to
        ' a single element after each use.
        Dim pDim1(), pDim2(), pDim3() As Double
        With m_CulvertObj.CulvertData

            Trace.WriteLine("Enter Small_Boxes_Apron_Coordinates for m_side=" & m_Side)

            ' ApronType 0 means no apron: nothing is drawn and the module outputs keep whatever
            ' values they already had.
            If .ApronType = 0 Then
                Exit Sub
            End If

            ReDim Preserve pDim1(0), pDim2(0), pDim3(0)

            dHeadBearing = m_AlignmentBearing + ((.SkewNo - 90) * Math.PI / 180)
            ' Final head bearing: the reversed alignment bearing less m_RotateBy, plus SkewAngle
            ' signed by m_Dir, so the head direction follows the skew.
            dHeadBearing = m_AlignmentBearing + Math.PI - m_RotateBy + .SkewAngle * m_Dir
            ' dSquareBearing is perpendicular to the alignment and offsets the inner line of the
            ' skewed cutoff wall. dBearing is the reversed alignment bearing less m_RotateBy, with
            ' no skew term.
            dSquareBearing = m_AlignmentBearing + Math.PI / 2
            dBearing = m_AlignmentBearing + Math.PI - m_RotateBy
            Trace.WriteLine("m_alignmentBearing=" & m_AlignmentBearing)
            Trace.WriteLine("dHeadBearing=" & dHeadBearing)
            Trace.WriteLine("dSquareBearing=" & dSquareBearing)
            Trace.WriteLine("dBearing=" & dBearing)
            ' The left end extends in the negative direction along m_CulvertBearing and reads
            ' index 1 of the base arrays. Any other side value is handled as the right end, with a
            ' positive extension and index 2.
            If m_Side = "L" Then
                ' For a single cell, the length and wall width are divided by m_CSA: ApronLen 3
                ' with m_CSA 0.866 gives a left extension of -3 / 0.866 = -3.464. Multi-cell boxes
                ' keep the plain length here and apply the skew only in the eleven-point outline.
                If .nCells = 1 Then
                    Extra_length = -.ApronLen / m_CSA
                    dACW = .ApronCOWd / m_CSA
                Else
                    Extra_length = -.ApronLen
                    Extra_length_s2 = Extra_length
                    dACW = .ApronCOWd
                End If
                ' The apron top sits at the level of the W1 base corner; the underside is one slab
                ' thickness lower.
                dTemp_z = m_W1_Base(1).Z
                ' Mattress aprons (ApronType 2) take their thickness from ApronMattThick; all
                ' other types use ApronDth.
                If .ApronType = 2 Then
                    dTemp = dTemp_z - .ApronMattThick
                    dThick = .ApronMattThick
                Else
                    dTemp = dTemp_z - .ApronDth
                    dThick = .ApronDth
                End If
                ' For ApronType 1 the wall top equals the apron top and the wall width is taken
                ' off the apron. With two cells, ApronLen 3 and ApronCOWd 0.3, Extra_length
                ' becomes -3 + 0.3 = -2.7, and with m_CSA 0.866 Extra_length_s2 becomes -3 + 0.346
                ' = -2.654. Other types keep the full length and start the wall at the apron
                ' underside.
                If m_ApronNCoWalls > 0 Then

                    If .ApronType = 1 Then
                        dACT = dTemp_z
                        dACOD = 0
                        dACB = dACT - .ApronCODth
                        Extra_length += dACW
                        Extra_length_s2 += dACW / m_CSA
                    Else
                        dACT = dTemp_z - .ApronDth
                        dACOD = .ApronDth
                        dACB = dACT - .ApronCODth
                    End If

                End If
                ' The W1/W2 base corners at this end anchor the outline. BoxHeadCorner1_s2, the
                ' swing-apron base point, is read only by the eleven-point path.
                BoxHeadCorner1 = m_W1_Base(1)
                BoxHeadCorner2 = m_W2_Base(1)
                BoxHeadCorner1_s2 = m_Base_Swing_Apron(1)

                ' A 0.002 nudge in the extension direction, added to the length only in the skewed
                ' multi-cell path.
                dAPronWidth = -0.002

            Else
                ' Mirror of the left-end setup with the signs reversed: the extension is positive
                ' and the wall width negative, so adding dACW still shortens the apron.
                If .nCells = 1 Then
                    Extra_length = .ApronLen / m_CSA
                    dACW = -.ApronCOWd / m_CSA
                Else
                    Extra_length = .ApronLen
                    Extra_length_s2 = Extra_length
                    dACW = -.ApronCOWd
                End If
                ' Right-end levels come from index 2 of the W1 base points; the thickness and
                ' cutoff-wall rules are the same as for the left end.
                dTemp_z = m_W1_Base(2).Z
                If .ApronType = 2 Then
                    dTemp = dTemp_z - .ApronMattThick
                    dThick = .ApronMattThick
                Else
                    dTemp = dTemp_z - .ApronDth
                    dThick = .ApronDth
                End If
                If m_ApronNCoWalls > 0 Then

                    If .ApronType = 1 Then
                        dACT = dTemp_z
                        dACOD = 0
                        dACB = dACT - .ApronCODth
                        Extra_length += dACW
                        Extra_length_s2 += dACW / m_CSA
                    Else
                        dACT = dTemp_z - .ApronDth
                        dACOD = .ApronDth
                        dACB = dACT - .ApronCODth
                    End If

                End If
                BoxHeadCorner1 = m_W1_Base(2)
                BoxHeadCorner2 = m_W2_Base(2)
                BoxHeadCorner1_s2 = m_Base_Swing_Apron(2)

                dAPronWidth = 0.002
            End If

            ' For ApronType 1 the excavation outline is taken a further 0.05 below the apron
            ' underside; other types excavate to the underside itself.
            dWt = 0
            If .ApronType = 1 Then
                dWt = 0.05
            End If
            ' Unskewed boxes, and skewed boxes with one cell, take the nine-point outline. Skewed
            ' boxes with more than one cell take the eleven-point outline in the Else branch.
            If Not .Skewed Or (.nCells = 1 And .Skewed) Then ' no skew

                ' Outline order: W2 base corner, S2 head points 4 and 6, the S2 and S1 front
                ' corners pushed Extra_length along the culvert bearing, S1 head points 6 and 4,
                ' the W1 base corner, then point 1 again. Points 4 and 5 are therefore the front
                ' edge.
                ApronTop(1) = BoxHeadCorner2
                ApronTop(2) = m_pBoxHead_S2(4)
                ApronTop(3) = m_pBoxHead_S2(6)
                ApronTop(4) = LocatePoint(ApronTop(3), Extra_length, m_CulvertBearing)
                ApronTop(5) = LocatePoint(m_pBoxHead_S1(6), Extra_length, m_CulvertBearing)
                Trace.WriteLine("pApron_Top(5).x=" & ApronTop(5).X)
                Trace.WriteLine("pApron_Top(5).y=" & ApronTop(5).Y)
                ApronTop(6) = m_pBoxHead_S1(6)
                ApronTop(7) = m_pBoxHead_S1(4)
                ApronTop(8) = BoxHeadCorner1
                ApronTop(9) = ApronTop(1)

                ' Stores this end's head back corners and apron front corners in the side-specific
                ' module fields, so later code can read them per side.
                If m_Side = "L" Then
                    mp_W1LeftBack = m_pBoxHead_S1(6)
                    mp_W2LeftBack = m_pBoxHead_S2(6)
                    m_W1_Front(1) = ApronTop(5)
                    m_W2_Front(1) = ApronTop(4)
                Else
                    mp_W1RightBack = m_pBoxHead_S1(6)
                    mp_W2RightBack = m_pBoxHead_S2(6)
                    m_W1_Front(2) = ApronTop(5)
                    m_W2_Front(2) = ApronTop(4)
                End If
                ' An unskewed top is one flat face at the apron top level.
                If Not .Skewed Then
                    With m_CulvertObj
                        .AddModelFace()
                        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                            .ModelLabel = "Apron_" & m_Side & "T"
                            For i = 1 To 9
                                ApronTop(i).Z = dTemp_z
                                NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(i))
                            Next i

                            ' Top, front, S1 and F faces are reversed when m_Dir is -1; base, S2
                            ' and K faces are reversed when m_Dir is 1. As a result, the top and
                            ' base, S1 and S2, and F and K faces get opposite vertex order.
                            If m_Dir = -1 Then
                                Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                            End If

                        End With
                    End With
                Else
                    Dim ptmp As Point3
                    ' For a skewed single cell the top is split in two. ptmp is where the
                    ' culvert-bearing line from the W1 base corner meets the front edge between
                    ' points 4 and 5, and it becomes a vertex of both parts.
                    bfound = LSLBIntersect(ApronTop(4), ApronTop(5), BoxHeadCorner1, m_CulvertBearing, ptmp)
                    ptmp.Z = dTemp_z
                    For i = 1 To 9
                        ApronTop(i).Z = dTemp_z
                    Next i
                    With m_CulvertObj
                        .AddModelFace()
                        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                            ' Part 1 covers S1 head point 4, the W1 base corner, ptmp, the S1
                            ' front corner and S1 head point 6. Part 2 takes the rest of the
                            ' outline through the S2 side.
                            .ModelLabel = "Apron_" & m_Side & "1T"
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(7))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(8))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ptmp)
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(5))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(6))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(7))

                            If m_Dir = -1 Then
                                Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                            End If

                        End With

                        .AddModelFace()
                        With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                            .ModelLabel = "Apron_" & m_Side & "2T"
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(1))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(2))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(3))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(4))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ptmp)
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(8))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronTop(1))

                            If m_Dir = -1 Then
                                Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                            End If

                        End With

                    End With
                End If
                ' Copies the closed nine-point outline into 1-based X and Y arrays for the plan
                ' area; Z is also collected but is not passed to Polygon_Area.
                For i = 1 To 9
                    ReDim Preserve pDim1(i), pDim2(i), pDim3(i)
                    pDim1(i) = ApronTop(i).X
                    pDim2(i) = ApronTop(i).Y
                    pDim3(i) = ApronTop(i).Z
                Next

                ' After the area is taken, the arrays are cut back to index 0 so the next use
                ' grows them from one element again.
                m_ApronArea = Polygon_Area(pDim1, pDim2)
                ReDim Preserve pDim1(0), pDim2(0), pDim3(0)

                ' m_Colen is the straight front-edge length between the two extended corners.
                m_Colen = System.Math.Sqrt((ApronTop(5).X - ApronTop(4).X) ^ 2 + _
                                      (ApronTop(5).Y - ApronTop(4).Y) ^ 2)
                ' The excavation end line follows the S1 side, the front edge and the S2 side.
                ' Each front corner is repeated, giving six points, all placed at the underside
                ' level less dWt.
                m_ExcavEnd(1) = ApronTop(6)
                m_ExcavEnd(2) = ApronTop(5)
                m_ExcavEnd(3) = m_ExcavEnd(2)
                m_ExcavEnd(4) = ApronTop(4)
                m_ExcavEnd(5) = m_ExcavEnd(4)
                m_ExcavEnd(6) = ApronTop(3)
                For i = 1 To 6
                    m_ExcavEnd(i).Z = dTemp - dWt
                Next i
                ' m_IO holds the front corners at apron top level: entries 1 and 2 are the S1
                ' front corner, 10 and 11 the S2 front corner.
                m_IO(1) = ApronTop(5)
                m_IO(1).Z = dTemp_z
                m_IO(2) = m_IO(1)
                m_IO(10) = ApronTop(4)
                m_IO(10).Z = dTemp_z
                m_IO(11) = m_IO(10)
                ' Setting-out points. dtempb2 is the bearing from the S2 front corner to the S1
                ' front corner, so offsets along dtempb2 go past the S1 end and offsets along
                ' dtempb2 + π go past the S2 end. All are placed at Z 0.
                If Not .Skewed Then
                    ' calc m_Construct
                    CalcDistAndAngle(m_IO(11), m_IO(1), dtempb1, dtempb2)
                    ' Unskewed case: points 1 and 5 stand 0.6 beyond the front corners, and points
                    ' 2 and 4 stand 0.4 beyond m_tmpConstructS1 and m_tmpConstructS2 in the same
                    ' directions. Point 3 duplicates point 2.
                    m_Construct(1) = LocatePoint(m_IO(1), 0.6, dtempb2)
                    m_Construct(1).Z = 0
                    m_Construct(5) = LocatePoint(m_IO(10), 0.6, dtempb2 + Math.PI)
                    m_Construct(5).Z = 0

                    m_Construct(2) = LocatePoint(m_tmpConstructS1, 0.4, dtempb2)
                    m_Construct(2).Z = 0
                    m_Construct(3) = m_Construct(2)

                    m_Construct(4) = LocatePoint(m_tmpConstructS2, 0.4, dtempb2 + Math.PI)
                    m_Construct(4).Z = 0
                Else
                    Dim limitBearing As Double
                    CalcDistAndAngle(m_IO(11), m_IO(1), dtempb1, dtempb2)

                    ' Skewed single cell: point 1 uses a 0.4 offset. Point 2 is then replaced by
                    ' the intersection of the alignment line through m_tmpConstructS2 with the
                    ' culvert-bearing line through point 1.
                    m_Construct(1) = LocatePoint(m_IO(1), 0.4, dtempb2)
                    m_Construct(1).Z = 0
                    m_Construct(2) = LocatePoint(m_tmpConstructS1, 0.4, dtempb2)
                    bfound = LBLBIntersect(m_tmpConstructS2, m_AlignmentBearing, m_Construct(1), m_CulvertBearing, m_Construct(2))
                    m_Construct(3) = m_Construct(2)
                    m_Construct(4) = LocatePoint(m_tmpConstructS2, 0.4, dtempb2 + Math.PI)
                    ' limitBearing lies 85 degrees off the reversed alignment bearing, to the side
                    ' given by m_Dir. With alignment 0 and m_RotateBy 0 it is π + 85° = 265° for
                    ' m_Dir 1, and 180° - 85° = 95° for m_Dir -1.
                    limitBearing = m_AlignmentBearing + Math.PI - m_RotateBy + 85 * Math.PI / 180 * m_Dir

                    ' A single 2π wrap brings negative values no lower than -2π back into the
                    ' positive range.
                    If limitBearing < 0 Then limitBearing = limitBearing + 2 * Math.PI
                    ' Point 5 is where the line from point 4 at limitBearing crosses the front
                    ' edge between the two front corners.
                    bfound = LSLBIntersect(m_IO(1), m_IO(11), m_Construct(4), limitBearing, m_Construct(5))
                    m_Construct(5).Z = 0
                End If
                ' The base copies the nine top points at the underside level dTemp and is wound
                ' opposite to the top.
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "B"
                    For i = 1 To 9
                        apronBase(i) = ApronTop(i)
                        apronBase(i).Z = dTemp
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), apronBase(i))
                    Next i

                    If m_Dir = 1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With

                ' The front face is the vertical strip below the front edge between points 5 and
                ' 4, down to the underside.
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "F"
                    TempPointsArray(1) = ApronTop(5)
                    TempPointsArray(2) = ApronTop(4)
                    TempPointsArray(3) = apronBase(4)
                    TempPointsArray(4) = apronBase(5)
                    TempPointsArray(5) = TempPointsArray(1)
                    For i = 1 To 5
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                    Next i

                    If m_Dir = -1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                ' The S1 and S2 side faces close the slab between each head point 6 and the front
                ' corner on the same side.
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "S1"
                    TempPointsArray(1) = ApronTop(6)
                    TempPointsArray(2) = ApronTop(5)
                    TempPointsArray(3) = apronBase(5)
                    TempPointsArray(4) = apronBase(6)
                    TempPointsArray(5) = TempPointsArray(1)
                    For i = 1 To 5
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                    Next i

                    If m_Dir = -1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "S2"
                    TempPointsArray(1) = ApronTop(3)
                    TempPointsArray(2) = ApronTop(4)
                    TempPointsArray(3) = apronBase(4)
                    TempPointsArray(4) = apronBase(3)
                    TempPointsArray(5) = TempPointsArray(1)
                    For i = 1 To 5
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                    Next i
                    If m_Dir = 1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With

                ' Mattress aprons get no cutoff wall; for other types, a wall is drawn only when
                ' this end's wall flag is set.
                If .ApronType <> 2 Then
                    If (m_Side = "L" And .ApronLeftCOWallExist) Or (m_Side = "R" And .ApronRightCOWallExist) Then
                        ' ApronType 1: the wall fills the strip one wall width beyond the front
                        ' edge. Here -dACW points the same way as the extension, so the wall uses
                        ' the length removed during setup.
                        If .ApronType = 1 Then
                            tempCoWall(1) = ApronTop(5)
                            tempCoWall(2) = ApronTop(4)
                            BoxApronExtW = LocatePoint(ApronTop(5), -dACW, m_CulvertBearing)
                            ' Corners 3 and 4 are where the culvert-bearing lines through the
                            ' front corners meet the alignment-bearing line through the offset
                            ' point. The wall's far edge therefore runs along the alignment.
                            bfound = LBLBIntersect(tempCoWall(2), m_CulvertBearing, BoxApronExtW, m_AlignmentBearing, tempCoWall(3))
                            bfound = LBLBIntersect(tempCoWall(1), m_CulvertBearing, BoxApronExtW, m_AlignmentBearing, tempCoWall(4))
                            tempCoWall(5) = tempCoWall(1)
                        Else

                            ' Other types: the wall lies under the apron, from one wall width
                            ' inside the front edge (dACW points back toward the box) out to the
                            ' front edge itself.
                            BoxApronExtW = LocatePoint(ApronTop(5), dACW, m_CulvertBearing)
                            bfound = LBLBIntersect(ApronTop(5), m_CulvertBearing, BoxApronExtW, m_AlignmentBearing, tempCoWall(1))
                            bfound = LBLBIntersect(ApronTop(4), m_CulvertBearing, BoxApronExtW, m_AlignmentBearing, tempCoWall(2))
                            tempCoWall(3) = ApronTop(4)
                            tempCoWall(4) = ApronTop(5)
                            tempCoWall(5) = tempCoWall(1)
                        End If
                        With m_CulvertObj
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                ' Each wall face loop runs from 1 to 5 because point 5 repeats
                                ' point 1. The top is at dACT and the bottom at dACB, one
                                ' ApronCODth lower.
                                .ModelLabel = "CutoffWall_" & m_Side & "T"
                                For i = 1 To 5
                                    tempCoWall(i).Z = dACT
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), tempCoWall(i))
                                Next i

                                If m_Dir = -1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With

                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "B"
                                For i = 1 To 5
                                    tempCoWallBase(i) = tempCoWall(i)
                                    tempCoWallBase(i).Z = dACB
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), tempCoWallBase(i))
                                Next i
                                If m_Dir = 1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If
                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                ' F is the long face through corners 4 and 3, at the front edge or
                                ' beyond it, and K is the opposite face through corners 1 and 2.
                                ' S1 and S2 are the short ends on the S1 and S2 sides.
                                .ModelLabel = "CutoffWall_" & m_Side & "F"
                                TempPointsArray(1) = tempCoWall(4)
                                TempPointsArray(2) = tempCoWall(3)
                                TempPointsArray(3) = tempCoWallBase(3)
                                TempPointsArray(4) = tempCoWallBase(4)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i

                                If m_Dir = -1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "K"
                                TempPointsArray(1) = tempCoWall(1)
                                TempPointsArray(2) = tempCoWall(2)
                                TempPointsArray(3) = tempCoWallBase(2)
                                TempPointsArray(4) = tempCoWallBase(1)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i
                                If m_Dir = 1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "S1"
                                TempPointsArray(1) = tempCoWall(1)
                                TempPointsArray(2) = tempCoWall(4)
                                TempPointsArray(3) = tempCoWallBase(4)
                                TempPointsArray(4) = tempCoWallBase(1)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i

                                If m_Dir = -1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "S2"
                                TempPointsArray(1) = tempCoWall(2)
                                TempPointsArray(2) = tempCoWall(3)
                                TempPointsArray(3) = tempCoWallBase(3)
                                TempPointsArray(4) = tempCoWallBase(2)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i

                                If m_Dir = 1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If
                            End With

                        End With

                    End If
                End If
            Else
                'Small skewed boxes
                Trace.WriteLine("Small skewed boxes")
                printPoint("box head s1 6(outer)", m_pBoxHead_S1(6))
                printPoint("box head s2 6(outer)", m_pBoxHead_S2(6))
                ' Eleven-point outline: 1 swing-apron base point, 2 W2 base corner, 3 and 4 S2
                ' head points, 5 S2 front corner, 6 the bend in the front, 7 S1 front corner, 8
                ' and 9 S1 head points, 10 W1 base corner, 11 back to point 1.
                ApronTop(1) = BoxHeadCorner1_s2
                printPoint("APRONTop1", ApronTop(1))
                ApronTop(10) = BoxHeadCorner1
                printPoint("APRONTop10", ApronTop(10))
                ApronTop(9) = m_pBoxHead_S1(4)
                printPoint("APRONTop9", ApronTop(9))
                ' S1 head point 6 takes the level of S1 head point 4, so the S1 side of the
                ' outline is level.
                ApronTop(8) = m_pBoxHead_S1(6)
                ApronTop(8).Z = ApronTop(9).Z
                printPoint("APRONTop8", ApronTop(8))
                ' dTestlen is the full apron length less the skew-adjusted wall width, for any
                ' apron type. For the left end with ApronLen 3, ApronCOWd 0.3 and m_CSA 0.866,
                ' ApronType 1 gives -2.7 - 0.3 + 0.346 = -2.654, and other types give -3 + 0.346 =
                ' -2.654. Without cutoff walls, dTestlen stays at the extension set up earlier.
                dTestlen = Extra_length
                Trace.WriteLine("init dTestlen=" & dTestlen)
                Trace.WriteLine("init dTestlen_s2=" & Extra_length_s2)
                Trace.WriteLine("dheadBearing=" & dHeadBearing)
                If m_ApronNCoWalls > 0 Then
                    If .ApronType = 1 Then
                        dTestlen = dTestlen - dACW
                    End If
                End If
                Trace.WriteLine("adjusted for A1 dTestLen=" & dTestlen)
                If m_ApronNCoWalls > 0 Then
                    dTestlen = dTestlen + dACW / m_CSA
                End If
                Trace.WriteLine("inner line dTestlen=" & dTestlen)
                ' InnerLeg is the inside face of the S2 leg: S2 head point 3 moved one LegThick
                ' back along the head bearing. The test point lies dTestlen from InnerLeg along
                ' the culvert bearing.
                InnerLeg = LocatePoint(m_pBoxHead_S2(3), -.LegThick, dHeadBearing)
                printPoint("innerLeg", InnerLeg)
                printPoint("pBoxHeadS2(3)", m_pBoxHead_S2(3))
                BoxApronExtW = LocatePoint(InnerLeg, dTestlen, m_CulvertBearing)
                printPoint("test point from inner leg", BoxApronExtW)
                ' If LSLBTrueIntersect reports a true crossing between the S2 head edge (points 6
                ' to 3) and the line through the test point at dBearing, the given apron length is
                ' replaced by a longer one.
                bfound = LSLBTrueIntersect(m_pBoxHead_S2(6), m_pBoxHead_S2(3), BoxApronExtW, dBearing, ptIntersect, bTrueIntersect)
                Trace.WriteLine("bTruIntersect=" & bTrueIntersect)
                If bTrueIntersect Then
                    ' New length: the distance from InnerLeg, along the culvert bearing, to the
                    ' alignment line through S2 head point 6. When walls exist the skew-adjusted
                    ' wall width is added; for example, a distance of 3.2 with ApronCOWd 0.3 and
                    ' m_CSA 0.866 gives 3.546.
                    bfound = LBLBIntersect(m_pBoxHead_S2(6), m_AlignmentBearing, InnerLeg, m_CulvertBearing, BoxApronExtW)

                    dTestlen = System.Math.Sqrt((InnerLeg.X - BoxApronExtW.X) ^ 2 + (InnerLeg.Y - BoxApronExtW.Y) ^ 2)
                    Trace.WriteLine("new dTestlen to inner line=" & dTestlen)
                    If m_ApronNCoWalls > 0 Then
                        dTestlen = dTestlen + .ApronCOWd / m_CSA
                        Trace.WriteLine("dTestlen to outer line=" & dTestlen)
                    End If
                    ' The lengthening is written back to CulvertData, so it outlives this call.
                    .ApronLengthened = True
                    .ApronLengthenedTo = dTestlen
                    ' The distance has no sign, so the side sign is restored here and the
                    ' ApronType 1 wall width is taken off again. In the example, the left end
                    ' becomes -3.546 + 0.3 = -3.246.
                    If m_Side = "L" Then
                        Extra_length = -dTestlen
                        Extra_length_s2 = Extra_length
                        If m_ApronNCoWalls > 0 Then
                            If .ApronType = 1 Then
                                Extra_length += dACW
                                Extra_length_s2 += dACW / m_CSA
                            End If
                        End If
                    Else
                        Extra_length = dTestlen
                        Extra_length_s2 = Extra_length
                        If m_ApronNCoWalls > 0 Then
                            If .ApronType = 1 Then
                                Extra_length += dACW
                                Extra_length_s2 += dACW / m_CSA
                                Trace.WriteLine("new dApronlen=" & Extra_length)
                                Trace.WriteLine("new ApronLen_s2=" & Extra_length_s2)
                            End If
                        End If
                    End If
                End If

                ' Both lengths now take the 0.002 nudge and become equal; in the example, the left
                ' end becomes -3.246 - 0.002 = -3.248.
                Extra_length += dAPronWidth
                Extra_length_s2 = Extra_length
                Trace.WriteLine("Using dApronLen=" & Extra_length)
                Dim ptemp As Point3
                ' S1 front corner (point 7): start at the S1 leg's inside face (head point 3 plus
                ' LegThick along the head bearing) and go Extra_length along the culvert bearing.
                ' Point 7 is where a head-parallel line through that point meets the
                ' culvert-bearing line through S1 head point 6.
                ptemp = LocatePoint(m_pBoxHead_S1(3), .LegThick, dHeadBearing)

                BoxApronExtW = LocatePoint(ptemp, Extra_length, m_CulvertBearing)
                bfound = LBLBIntersect(m_pBoxHead_S1(6), m_CulvertBearing, BoxApronExtW, dHeadBearing, ApronTop(7))
                ApronTop(7).Z = ApronTop(8).Z
                printPoint("apronTop7", ApronTop(7))
                printPoint("ptmp1", InnerLeg)
                Trace.WriteLine("dapronlen_s2=" & Extra_length_s2)
                ' The bend (point 6) is where the head-parallel front from point 7 meets the
                ' alignment line through the point Extra_length_s2 beyond InnerLeg.
                BoxApronExtW = LocatePoint(InnerLeg, Extra_length_s2, m_CulvertBearing)
                printPoint("ptmp", BoxApronExtW)
                bfound = LBLBIntersect(ApronTop(7), dHeadBearing, BoxApronExtW, m_AlignmentBearing, ApronTop(6))
                Trace.WriteLine("bfound=" & bfound)
                ApronTop(6).Z = ApronTop(7).Z
                printPoint("apronTop6", ApronTop(6))
                ' Point 5 lies on the alignment line from the bend, where it meets the
                ' culvert-bearing line through S2 head point 6. The front is thus two segments:
                ' 7–6 parallel to the head and 6–5 along the alignment.
                bfound = LBLBIntersect(ApronTop(6), m_AlignmentBearing, m_pBoxHead_S2(6), m_CulvertBearing, ApronTop(5))
                ApronTop(5).Z = m_pBoxHead_S2(4).Z
                printPoint("apronTop5", ApronTop(5))
                ' The S2-side points 5 and 4 take the level of S2 head point 4.
                ApronTop(4) = m_pBoxHead_S2(6)
                ApronTop(4).Z = m_pBoxHead_S2(4).Z
                printPoint("apronTop4", ApronTop(4))
                ApronTop(3) = m_pBoxHead_S2(4)
                printPoint("apronTop3", ApronTop(3))
                ApronTop(2) = BoxHeadCorner2
                printPoint("apronTop2", ApronTop(2))
                ApronTop(11) = ApronTop(1)
                ReDim Preserve ApronOrigTop(0), ApronOrigTop(0)
                ' Split_Face receives the closed outline and vertices 2, 6 and 10, and fills
                ' ApronOrigTop and ApronNewTop. These are written as the two top faces, each read
                ' from index 1 to its upper bound.
                Split_Face(ApronTop, 2, 6, 10, ApronOrigTop, ApronNewTop)
                With m_CulvertObj
                    .AddModelFace()
                    With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                        .ModelLabel = "Apron_" & m_Side & "1T"
                        For i = 1 To UBound(ApronOrigTop)
                            printPoint("apron1T", ApronOrigTop(i))
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronOrigTop(i))
                        Next i

                        If m_Dir = -1 Then
                            Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                        End If

                    End With

                    .AddModelFace()
                    With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                        .ModelLabel = "Apron_" & m_Side & "2T"
                        For i = 1 To UBound(ApronNewTop)
                            NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronNewTop(i))
                        Next i

                        If m_Dir = -1 Then
                            Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                        End If

                    End With

                End With
                ' The plan area uses all eleven outline points.
                For i = 1 To 11
                    ReDim Preserve pDim1(i), pDim2(i), pDim3(i)
                    pDim1(i) = ApronTop(i).X
                    pDim2(i) = ApronTop(i).Y
                    pDim3(i) = ApronTop(i).Z
                Next

                m_ApronArea = Polygon_Area(pDim1, pDim2)
                ReDim Preserve pDim1(0), pDim2(0), pDim3(0)

                ' The front length is the sum of both segments, 7 to 6 and 6 to 5.
                m_Colen = System.Math.Sqrt((ApronTop(7).X - ApronTop(6).X) ^ 2 + (ApronTop(7).Y - ApronTop(6).Y) ^ 2) + _
                    System.Math.Sqrt((ApronTop(6).X - ApronTop(5).X) ^ 2 + (ApronTop(6).Y - ApronTop(5).Y) ^ 2)
                If m_Side = "L" Then
                    mp_W1LeftBack = m_pBoxHead_S1(6)
                    mp_W2LeftBack = m_pBoxHead_S2(6)
                    m_W1_Front(1) = ApronTop(7)
                    m_W2_Front(1) = ApronTop(5)
                Else
                    mp_W1RightBack = m_pBoxHead_S1(6)
                    mp_W2RightBack = m_pBoxHead_S2(6)
                    m_W1_Front(2) = ApronTop(7)
                    m_W2_Front(2) = ApronTop(5)
                End If

                ' m_IO now holds the S1 front corner in entries 1 and 2, the bend in 11 and the S2
                ' front corner in 10.
                m_IO(2) = ApronTop(7)
                m_IO(1) = m_IO(2)
                m_IO(10) = ApronTop(5)
                m_IO(11) = ApronTop(6)

                ' Point 1 of the setting-out line is 0.4 beyond the S1 front corner, continuing
                ' the direction from the bend to that corner.
                CalcDistAndAngle(m_IO(11), m_IO(1), dtempb1, dtempb2)
                Trace.WriteLine("bearing from io 11-1=" & dtempb2 * 180 / Math.PI)
                m_Construct(1) = LocatePoint(m_IO(1), 0.4, dtempb2)
                m_Construct(1).Z = 0

                Dim limitBearing As Double
                limitBearing = m_AlignmentBearing + Math.PI - m_RotateBy + 85 * Math.PI / 180 * m_Dir

                If limitBearing < 0 Then limitBearing = limitBearing + 2 * Math.PI
                Trace.WriteLine("m_dir" & m_Dir)
                Trace.WriteLine("alignment bearng=" & m_AlignmentBearing)
                Trace.WriteLine("m_rotateby=" & m_RotateBy)
                Trace.WriteLine("tmp85=" & limitBearing * 180 / Math.PI)

                ' When the skew number is outside 60 to 120 (with a 0.0005 tolerance), point 4
                ' takes the value already stored in point 3; otherwise point 4 keeps its current
                ' value. Point 5 then lies where the line from point 4 at limitBearing meets the
                ' alignment segment from the bend to the S2 front corner.
                If .SkewNo + 0.0005 < 60 Or .SkewNo - 0.0005 > 120 Then m_Construct(4) = m_Construct(3)
                bfound = LSLBIntersect(m_IO(11), m_IO(10), m_Construct(4), limitBearing, m_Construct(5))
                m_Construct(5).Z = 0
                ' Each base point sits one slab thickness below its own top point, because the top
                ' points carry head levels that can differ between the S1 and S2 sides.
                For i = 1 To 11
                    apronBase(i) = ApronTop(i)
                    apronBase(i).Z = apronBase(i).Z - dThick
                Next i
                ' The base outline is split with the same vertex numbers as the top, so both come
                ' out in matching halves.
                ReDim Preserve ApronOrigBase(0), ApronNewBase(0)
                Split_Face(apronBase, 2, 6, 10, ApronOrigBase, ApronNewBase)
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "1B"
                    For i = 1 To UBound(ApronOrigBase)
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronOrigBase(i))
                    Next i

                    If m_Dir = 1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "2B"
                    For i = 1 To UBound(ApronNewBase)
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), ApronNewBase(i))
                    Next i

                    If m_Dir = 1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                ' The excavation line runs along the base from S1 head point 6, around the front,
                ' to S2 head point 6, with the S1 front corner doubled. Every point is then
                ' lowered by dWt.
                m_ExcavEnd(1) = apronBase(8)
                m_ExcavEnd(2) = apronBase(7)
                m_ExcavEnd(3) = m_ExcavEnd(2)
                m_ExcavEnd(4) = apronBase(6)
                m_ExcavEnd(5) = apronBase(5)
                m_ExcavEnd(6) = apronBase(4)
                For i = 1 To 6
                    m_ExcavEnd(i).Z = m_ExcavEnd(i).Z - dWt
                Next i
                ' Side faces close S1 (points 8–7) and S2 (points 4–5). The front is drawn as two
                ' faces: F along the head-parallel segment 7–6 and C along the alignment segment
                ' 6–5.
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "S1"
                    TempPointsArray(1) = ApronTop(8)
                    TempPointsArray(2) = ApronTop(7)
                    TempPointsArray(3) = apronBase(7)
                    TempPointsArray(4) = apronBase(8)
                    TempPointsArray(5) = TempPointsArray(1)
                    For i = 1 To 5
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                    Next i

                    If m_Dir = -1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "S2"
                    TempPointsArray(1) = ApronTop(4)
                    TempPointsArray(2) = ApronTop(5)
                    TempPointsArray(3) = apronBase(5)
                    TempPointsArray(4) = apronBase(4)
                    TempPointsArray(5) = TempPointsArray(1)
                    For i = 1 To 5
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                    Next i

                    If m_Dir = 1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "F"
                    TempPointsArray(1) = ApronTop(7)
                    TempPointsArray(2) = ApronTop(6)
                    TempPointsArray(3) = apronBase(6)
                    TempPointsArray(4) = apronBase(7)
                    TempPointsArray(5) = TempPointsArray(1)
                    For i = 1 To 5
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                    Next i

                    If m_Dir = -1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                m_CulvertObj.AddModelFace()
                With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "Apron_" & m_Side & "C"
                    TempPointsArray(1) = ApronTop(6)
                    TempPointsArray(2) = ApronTop(5)
                    TempPointsArray(3) = apronBase(5)
                    TempPointsArray(4) = apronBase(6)
                    TempPointsArray(5) = TempPointsArray(1)
                    For i = 1 To 5
                        NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                    Next i

                    If m_Dir = -1 Then
                        Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                    End If

                End With
                ' Same wall rule as the nine-point path: no wall for mattress aprons, and a wall
                ' only when this end's flag is set.
                If .ApronType <> 2 Then
                    If (m_Side = "L" And .ApronLeftCOWallExist) Or (m_Side = "R" And .ApronRightCOWallExist) Then
                        ' ApronType 1: a seven-point band outside the two-part front. Corners 3
                        ' and 4 lie on the alignment line through the S2 front corner moved one
                        ' wall width along dSquareBearing. Corners 4 and 5 lie on the
                        ' head-parallel line one wall width beyond point 7. Corners 5 and 3 are
                        ' pinned to the culvert-bearing lines through points 7 and 5.
                        If .ApronType = 1 Then
                            BoxApronExtW = LocatePoint(ApronTop(7), -dACW, m_CulvertBearing)
                            ' InnerLeg is reused here as a scratch point.
                            InnerLeg = LocatePoint(ApronTop(5), -dACW, dSquareBearing)
                            tempCoWall(1) = ApronTop(6)
                            tempCoWall(2) = ApronTop(5)
                            bfound = LBLBIntersect(InnerLeg, m_AlignmentBearing, ApronTop(5), m_CulvertBearing, tempCoWall(3))
                            ' Intersection points take the Z of the neighbouring apron corner, so
                            ' the band follows the apron's levels.
                            tempCoWall(3).Z = tempCoWall(2).Z

                            bfound = LBLBIntersect(InnerLeg, m_AlignmentBearing, BoxApronExtW, dHeadBearing, tempCoWall(4))
                            tempCoWall(4).Z = tempCoWall(1).Z

                            bfound = LBLBIntersect(BoxApronExtW, dHeadBearing, ApronTop(7), m_CulvertBearing, tempCoWall(5))
                            tempCoWall(6) = ApronTop(7)
                            tempCoWall(5).Z = tempCoWall(6).Z
                            tempCoWall(7) = tempCoWall(1)

                        Else
                            ' Other types: the same band built one wall width inside the front.
                            ' Apron points 5, 6 and 7 form its outer edge, and corners 1, 2 and 6
                            ' lie on the inner offset lines.
                            BoxApronExtW = LocatePoint(ApronTop(7), dACW, m_CulvertBearing)
                            InnerLeg = LocatePoint(ApronTop(5), dACW, dSquareBearing)

                            bfound = LBLBIntersect(InnerLeg, m_AlignmentBearing, BoxApronExtW, dHeadBearing, tempCoWall(1))
                            bfound = LBLBIntersect(InnerLeg, m_AlignmentBearing, ApronTop(5), m_CulvertBearing, tempCoWall(2))
                            tempCoWall(3) = ApronTop(5)
                            tempCoWall(2).Z = tempCoWall(3).Z
                            tempCoWall(4) = ApronTop(6)
                            tempCoWall(1).Z = tempCoWall(4).Z
                            tempCoWall(5) = ApronTop(7)
                            bfound = LBLBIntersect(BoxApronExtW, dHeadBearing, ApronTop(7), m_CulvertBearing, tempCoWall(6))
                            tempCoWall(6).Z = ApronTop(7).Z
                            tempCoWall(7) = tempCoWall(1)
                        End If

                        With m_CulvertObj
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "T"
                                ' Wall top points drop by dACOD: zero for ApronType 1 and the slab
                                ' thickness otherwise, so the wall top meets either the apron top
                                ' or its underside.
                                For i = 1 To 7
                                    tempCoWall(i).Z = tempCoWall(i).Z - dACOD
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), tempCoWall(i))
                                Next i

                                If m_Dir = -1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If
                            End With


                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "B"
                                ' Each bottom point is ApronCODth below its own top point, which
                                ' keeps the wall depth constant even where top levels differ.
                                For i = 1 To 7
                                    tempCoWallBase(i) = tempCoWall(i)
                                    tempCoWallBase(i).Z = tempCoWall(i).Z - m_CulvertObj.CulvertData.ApronCODth
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), tempCoWallBase(i))
                                Next i
                                If m_Dir = 1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If
                            End With

                            ' Seven-point wall faces: S1 and S2 close the ends along the culvert
                            ' bearing. F and C follow the head-parallel and alignment segments
                            ' through points 5–4–3, and K and L follow them through points 6–1–2.
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "S1"
                                TempPointsArray(1) = tempCoWall(6)
                                TempPointsArray(2) = tempCoWall(5)
                                TempPointsArray(3) = tempCoWallBase(5)
                                TempPointsArray(4) = tempCoWallBase(6)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i


                                If m_Dir = -1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "S2"
                                TempPointsArray(1) = tempCoWall(2)
                                TempPointsArray(2) = tempCoWall(3)
                                TempPointsArray(3) = tempCoWallBase(3)
                                TempPointsArray(4) = tempCoWallBase(2)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i

                                If m_Dir = 1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "F"
                                TempPointsArray(1) = tempCoWall(5)
                                TempPointsArray(2) = tempCoWall(4)
                                TempPointsArray(3) = tempCoWallBase(4)
                                TempPointsArray(4) = tempCoWallBase(5)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i

                                If m_Dir = -1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "C"
                                TempPointsArray(1) = tempCoWall(4)
                                TempPointsArray(2) = tempCoWall(3)
                                TempPointsArray(3) = tempCoWallBase(3)
                                TempPointsArray(4) = tempCoWallBase(4)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i

                                If m_Dir = -1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "K"
                                TempPointsArray(1) = tempCoWall(6)
                                TempPointsArray(2) = tempCoWall(1)
                                TempPointsArray(3) = tempCoWallBase(1)
                                TempPointsArray(4) = tempCoWallBase(6)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i

                                If m_Dir = 1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With
                            .AddModelFace()
                            With m_CulvertObj(m_CulvertObj.NoOfModelFaces)
                                .ModelLabel = "CutoffWall_" & m_Side & "L"
                                TempPointsArray(1) = tempCoWall(1)
                                TempPointsArray(2) = tempCoWall(2)
                                TempPointsArray(3) = tempCoWallBase(2)
                                TempPointsArray(4) = tempCoWallBase(1)
                                TempPointsArray(5) = TempPointsArray(1)
                                For i = 1 To 5
                                    NewModelPoint(m_CulvertObj(m_CulvertObj.NoOfModelFaces), TempPointsArray(i))
                                Next i
                                If m_Dir = 1 Then
                                    Reverse_Points(m_CulvertObj(m_CulvertObj.NoOfModelFaces))
                                End If

                            End With

                        End With

                    End If
                End If

            End If
        End With
    End Sub

End Module
