' Builds the solid model of one end apron for small-pipe culverts, with its optional cutoff wall,
' as closed five- or six-point faces appended to m_CulvertObj, and derives plan quantities from
' the same points. Get_Apron_Coords_SmallPipes handles one end per call, chosen by m_Side and
' oriented by m_Dir. It reads corner points (m_W1_Apron, m_W2_apron, m_Swing_Apron,
' m_tmpConstructS1/S2) and bearings from module state, so these must be set before each call. It
' writes shared results that later steps read: m_ApronArea, m_Colen, m_ExcavEnd, m_IO, m_Construct
' and this side's m_W1_Front/m_W2_Front slot, and on skewed multi-cell culverts cd.ApronLengthened
' and cd.ApronLengthenedTo. Get_Bevelled_CSPIP_Apron_Volumes works out apron quantities from
' design values alone and builds no faces. getBase builds base coordinates, adds existing-culvert
' coordinates when cd.AddToCulvert is set, and computes base volumes for box culvert types.
Option Explicit On

Imports CulvertLibrary.Geometry
Imports Culvert.CulvertDataClass
Imports GARDANIA.Win
Imports CulvertLibrary
Imports System.Math

#Region " Processing of Volumes "
Partial Module ProcessVolumes

#Region "Aprons"
    ''' <summary>
    ''' Lengths carry the side in their sign: the left end uses negative distances along the culvert
    ''' bearing and the right end positive ones. Every face is closed by repeating its first point.
    ''' Its vertex order is reversed according to m_Dir, so that top and bottom, and each pair of
    ''' opposing sides, always wind opposite ways.
    ''' </summary>
    Private Sub Get_Apron_Coords_SmallPipes()
        Dim Slope As Double, i As Int16
        Dim dface As Double, dInvert As Double, dOpp As Double, dDist As Double
        Dim BackApronTop(6) As Point3, BackApronBot(6) As Point3
        Dim FrontApronTop(7) As Point3, FrontApronBot(7) As Point3
        Dim arraysize As Short, TPx() As Double, TPy() As Double, TPz() As Double
        Dim dApronLen As Double, dCOWLen As Double
        Dim dInvertApron As Double, dInvertCOW As Double
        Dim limitBearing As Double, CutoffBearing As Double, FrontBearing As Double, AroundCorner As Double
        Dim LastPtsApronTopFace(5) As Point3
        Dim bSides As Boolean, bIntersects As Boolean
        Dim dApronDepth As Double, CutoffWall As Point3, dTx As Double
        Dim dCutoffDist As Double, SkewRad As Double
        Dim WingBearing As Double, dCorner As Double, LastPtsCOWallBot(5) As Point3
        Dim LSIntersect As Point3, dLastPtsApron As Double
        Dim LastPtsCOWallTop(5) As Point3
        Dim ModelFace As ModelFaceClass
        Trace.WriteLine("Enter Small_Pipes_Apron_Coordinates")
        Trace.WriteLine("init ApronLengthened=" & cd.ApronLengthened)
        ' With no apron nothing is built, and all shared outputs keep whatever values they held
        ' before the call.
        If cd.ApronType = ApronTypes.None Then Exit Sub

        ' TPx/TPy/TPz start as one-element arrays. The area loops grow them from index 1, leaving
        ' index 0 at zero, and they are cut back to index 0 after each area call.
        ReDim Preserve TPx(0)
        ReDim Preserve TPy(0)
        ReDim Preserve TPz(0)
        ' Mattress aprons take their own thickness. All other types use ApronDth as the slab depth
        ' below the invert.
        If cd.ApronType = ApronTypes.Mattress Then
            dApronDepth = cd.ApronMattThick
        Else
            dApronDepth = cd.ApronDth
        End If


        ' Left end: lengths point back along the culvert bearing, so they are negated. Example:
        ' ApronLen 3.0 and FootOH 0.5 give dApronLen -2.5, and dTx is -0.002.
        If m_Side = "L" Then
            dApronLen = -(cd.ApronLen - cd.FootOH)
            dTx = -0.002
            Trace.WriteLine("initial dApronLen=" & dApronLen)
            dInvertApron = m_W1_Apron.Z
            dLastPtsApron = dInvertApron - dApronDepth
            ' For a Normal apron the wall top is level with the apron invert, and the wall width
            ' is taken out of the slab: ApronCOWd 0.3 turns -2.5 into -2.2. Other types hang the
            ' wall below the slab, with its top at invert minus apron depth, and keep the full
            ' slab length. dOpp is the wall's bottom level in both cases.
            If m_ApronNCoWalls > 0 Then
                dCOWLen = cd.ApronCOWd
                If cd.ApronType = ApronTypes.Normal Then
                    dInvertCOW = dInvertApron
                    dOpp = dInvertCOW - cd.ApronCODth
                    dApronLen += dCOWLen
                Else
                    dInvertCOW = dInvertApron - dApronDepth
                    dOpp = dInvertCOW - cd.ApronCODth
                End If
            End If
        Else

            ' The right end mirrors the left with positive lengths. dCOWLen is negative here, so
            ' adding it still shortens a Normal slab, e.g. 2.5 + (-0.3) = 2.2.
            dApronLen = (cd.ApronLen - cd.FootOH)
            dTx = 0.002
            dInvertApron = m_W1_Apron.Z
            dLastPtsApron = dInvertApron - dApronDepth

            If m_ApronNCoWalls > 0 Then
                dCOWLen = -cd.ApronCOWd
                If cd.ApronType = ApronTypes.Normal Then
                    dInvertCOW = dInvertApron
                    dOpp = dInvertCOW - cd.ApronCODth
                    dApronLen += dCOWLen
                Else
                    dInvertCOW = dInvertApron - dApronDepth
                    dOpp = dInvertCOW - cd.ApronCODth
                End If
            End If
        End If

        dface = 0


        ' Normal aprons set the excavation floor 0.05 below the slab underside. Other types
        ' excavate exactly to the underside.
        If cd.ApronType = ApronTypes.Normal Then dface = 0.05
        SkewRad = m_AlignmentBearing + ((cd.SkewNo - 90) * PI / 180)
        ' FrontBearing is square to the alignment, and all cutoff-wall offsets are measured along
        ' it. AroundCorner is used only in the skewed multi-cell test that may lengthen the apron.
        FrontBearing = m_AlignmentBearing + (PI / 2)
        AroundCorner = m_AlignmentBearing + PI - m_RotateBy
        dCorner = 0

        'DEFINES THE TOP FACE
        If Not cd.Skewed Or (cd.nCells = 1 And cd.Skewed) Then
            ' Used when the culvert is not skewed, or is skewed with one cell. Corners 1 and 4 are
            ' the inner corners at W2 and W1. Corners 2 and 3 are those corners moved
            ' dApronLen/m_CSA along the culvert bearing (2.2 with m_CSA 1), so 2-3 is the outer
            ' edge. Corner 5 repeats 1 to close the ring.
            BackApronTop(1) = m_W2_apron
            Trace.WriteLine("apron top pt1 x=" & BackApronTop(1).X)
            BackApronTop(2) = LocatePoint(BackApronTop(1), dApronLen / m_CSA, m_CulvertBearing)
            Trace.WriteLine("m_csa" & m_CSA)
            Trace.WriteLine("dApronLen" & dApronLen)
            Trace.WriteLine("m_culvertbearing" & m_CulvertBearing)
            Trace.WriteLine("top apron pt2 x=" & BackApronTop(2).X)

            BackApronTop(4) = m_W1_Apron
            BackApronTop(3) = LocatePoint(BackApronTop(4), dApronLen / m_CSA, m_CulvertBearing)
            BackApronTop(5) = BackApronTop(1)

            'assign tmp coord to projection of m_w1_front to apron coordinates on side chosen
            If m_Side = "L" Then
                ' The back points keep this side's inner corners. The outer corners go to slot 1
                ' of m_W1_Front/m_W2_Front for the left end or slot 2 for the right, so results
                ' for both ends can be held together.
                mp_W1LeftBack = m_W1_Apron
                mp_W2LeftBack = m_W2_apron

                m_W1_Front(1) = BackApronTop(3)
                m_W2_Front(1) = BackApronTop(2)
            Else
                mp_W1RightBack = m_W1_Apron
                mp_W2RightBack = m_W2_apron

                m_W1_Front(2) = BackApronTop(3)
                m_W2_Front(2) = BackApronTop(2)
            End If

            ' Each face is appended with AddModelFace and then fetched as the last item, index
            ' NoOfModelFaces, before its label and points are set.
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "T"
                ' Z is written onto the shared corner array before each point is added. Later
                ' copies into the bottom, front and side faces therefore start from the invert
                ' level.
                For i = 1 To 5
                    BackApronTop(i).Z = dInvertApron
                    NewModelPoint(ModelFace, BackApronTop(i))
                Next
                ' Reversal acts on the finished face. The top reverses on m_Dir = -1 and the
                ' bottom on m_Dir = 1, so the two always wind opposite ways.
                If m_Dir = -1 Then
                    Reverse_Points(ModelFace)
                End If
                For i = 1 To 5
                    ReDim Preserve TPx(i)
                    ReDim Preserve TPy(i)
                    ReDim Preserve TPz(i)
                    TPx(i) = BackApronTop(i).X
                    TPy(i) = BackApronTop(i).Y
                    TPz(i) = BackApronTop(i).Z
                Next i

                ' Plan area of the closed ring. Only X and Y are passed to Polygon_Area; the Z
                ' array plays no part.
                m_ApronArea = Polygon_Area(TPx, TPy)

                ReDim Preserve TPx(0)
                ReDim Preserve TPy(0)
                ReDim Preserve TPz(0)
            End With
            ' m_Colen is the plan length of the outer edge 2-3, the edge the cutoff wall is laid
            ' against.
            m_Colen = Sqrt((BackApronTop(3).X - BackApronTop(2).X) ^ 2 + (BackApronTop(3).Y - BackApronTop(2).Y) ^ 2)

            ' The excavation outline runs inner W1, outer W1, outer W2, inner W2, listing each
            ' outer corner twice. All six points sit at the excavation floor level.
            m_ExcavEnd(1) = BackApronTop(4)
            m_ExcavEnd(2) = BackApronTop(3)
            m_ExcavEnd(3) = m_ExcavEnd(2)
            m_ExcavEnd(4) = BackApronTop(2)
            m_ExcavEnd(5) = m_ExcavEnd(4)
            m_ExcavEnd(6) = BackApronTop(1)
            For i = 1 To 6
                m_ExcavEnd(i).Z = dLastPtsApron - dface
            Next i


            'FRONT APRON DEPTH
            m_IO(1) = BackApronTop(3)
            ' m_IO(1)/(2) hold the outer W1-side corner and m_IO(10)/(11) the outer W2-side
            ' corner, both at invert level.
            m_IO(1).Z = dInvertApron
            m_IO(2) = m_IO(1)
            m_IO(10) = BackApronTop(2)
            m_IO(10).Z = dInvertApron
            m_IO(11) = m_IO(10)
            If Not cd.Skewed Then

                ' Slope is the angle CalcDistAndAngle yields for the m_IO(11)-to-m_IO(1) pair,
                ' which runs along the outer edge. Construction points are set off along that
                ' angle and its reverse, all at Z = 0.
                CalcDistAndAngle(m_IO(11), m_IO(1), dDist, Slope)
                ' Unskewed: m_Construct(1) lies 0.6 beyond the W1 outer corner, and m_Construct(5)
                ' lies 0.6 beyond the W2 outer corner the other way. Points 2 and 3 share one
                ' point 0.4 from m_tmpConstructS1, and point 4 lies 0.4 from m_tmpConstructS2 in
                ' reverse.
                m_Construct(1) = LocatePoint(m_IO(1), 0.6, Slope)
                m_Construct(1).Z = 0

                m_Construct(5) = LocatePoint(m_IO(10), 0.6, Slope + PI)
                m_Construct(5).Z = 0

                m_Construct(2) = LocatePoint(m_tmpConstructS1, 0.4, Slope)
                m_Construct(2).Z = 0
                m_Construct(3) = m_Construct(2)


                m_Construct(4) = LocatePoint(m_tmpConstructS2, 0.4, Slope + PI)
                m_Construct(4).Z = 0


            Else

                CalcDistAndAngle(m_IO(11), m_IO(1), dDist, Slope)
                ' Single skewed cell: the offsets shrink to 0.4, and m_Construct(5) comes from an
                ' intersection instead of a fixed offset.
                m_Construct(1) = LocatePoint(m_IO(1), 0.4, Slope)
                m_Construct(1).Z = 0
                m_Construct(2) = LocatePoint(m_tmpConstructS1, 0.4, Slope)
                m_Construct(3) = m_Construct(2)


                m_Construct(4) = LocatePoint(m_tmpConstructS2, 0.4, Slope + PI)
                ' limitBearing turns 85 degrees from the reversed alignment bearing toward the side
                ' given by m_Dir, and gets one full turn added when negative. m_Construct(5) is where
                ' that ray from m_Construct(4) meets the front edge.
                limitBearing = m_AlignmentBearing + PI - m_RotateBy + (85 * PI / 180 * m_Dir)
                If limitBearing < 0 Then limitBearing += 2 * PI
                bSides = LSLBIntersect(m_IO(1), m_IO(11), m_Construct(4), limitBearing, m_Construct(5))
                m_Construct(5).Z = 0

            End If

            'CREATES THE BOTTOM FACE
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "B"
                ' The bottom face is the top ring copied down to the slab underside,
                ' dLastPtsApron.
                For i = 1 To 5
                    BackApronBot(i) = BackApronTop(i)
                    BackApronBot(i).Z = dLastPtsApron
                    NewModelPoint(ModelFace, BackApronBot(i))

                Next
                If m_Dir = 1 Then
                    Reverse_Points(ModelFace)
                End If
            End With

            'creates the front face
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "F"

                ' The front face joins the outer edge on top (3 then 2) to the same edge on the
                ' bottom, closing back at 3.
                LastPtsApronTopFace(1) = BackApronTop(3)
                LastPtsApronTopFace(2) = BackApronTop(2)
                LastPtsApronTopFace(3) = BackApronBot(2)
                LastPtsApronTopFace(4) = BackApronBot(3)
                LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                For i = 1 To 5
                    NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                Next
                If m_Dir = -1 Then
                    Reverse_Points(ModelFace)
                End If
            End With

            'creates the side1 face
            With m_CulvertObj
                .AddModelFace()
                ModelFace = .Item(.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "Apron_" & m_Side & "S1"
                    ' S1 closes the W1 side (corners 4-3) and S2 the W2 side (corners 1-2), each
                    ' from top to bottom.
                    LastPtsApronTopFace(1) = BackApronTop(4)
                    LastPtsApronTopFace(2) = BackApronTop(3)
                    LastPtsApronTopFace(3) = BackApronBot(3)
                    LastPtsApronTopFace(4) = BackApronBot(4)
                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = -1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates the Side 2 face
                .AddModelFace()
                ModelFace = .Item(.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "Apron_" & m_Side & "S2"
                    LastPtsApronTopFace(1) = BackApronTop(1)
                    LastPtsApronTopFace(2) = BackApronTop(2)
                    LastPtsApronTopFace(3) = BackApronBot(2)
                    LastPtsApronTopFace(4) = BackApronBot(1)


                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = 1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With
            End With

            ' Mattress aprons never get a cutoff wall. The jump lands at the end of the Sub and
            ' skips all wall geometry.
            If cd.ApronType = ApronTypes.Mattress Then GoTo 101
            ' And binds tighter than Or, so this reads (left end and left wall exists) or (right
            ' end and right wall exists).
            If m_Side = "L" And cd.ApronLeftCOWallExist _
            Or m_Side = "R" And cd.ApronRightCOWallExist Then
                'creates the cutoffwall
                If cd.ApronType = ApronTypes.Normal Then
                    ' Normal: corners 1 and 2 are the apron's outer edge. A line through
                    ' CutoffWall, set -dCOWLen along FrontBearing, is cut by culvert-bearing lines
                    ' through corners 2 and 1 to give corners 3 and 4.
                    FrontApronTop(1) = BackApronTop(3)
                    FrontApronTop(2) = BackApronTop(2)


                    CutoffWall = LocatePoint(BackApronTop(3), -dCOWLen, FrontBearing)

                    bSides = LBLBIntersect(FrontApronTop(2), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(3))
                    bSides = LBLBIntersect(FrontApronTop(1), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(4))

                    FrontApronTop(5) = FrontApronTop(1)
                Else
                    ' Other types offset by +dCOWLen, so the wall lies on the opposite side of the
                    ' outer edge from the Normal case. Corners 1 and 2 sit on the offset line and
                    ' corners 3 and 4 on the apron's outer edge.
                    CutoffWall = LocatePoint(BackApronTop(3), dCOWLen, FrontBearing)

                    bSides = LBLBIntersect(BackApronTop(3), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(1))
                    bSides = LBLBIntersect(BackApronTop(2), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(2))
                    FrontApronTop(3) = BackApronTop(2)
                    FrontApronTop(4) = BackApronTop(3)

                    FrontApronTop(5) = FrontApronTop(1)
                End If
                'creates the top face

                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "T"
                    For i = 1 To 5
                        ' The wall top uses dInvertCOW and the bottom uses dOpp, so the wall is
                        ' ApronCODth high in both cases.
                        FrontApronTop(i).Z = dInvertCOW
                        NewModelPoint(ModelFace, FrontApronTop(i))
                    Next
                    If m_Dir = -1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates the bottom face

                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "B"
                    For i = 1 To 5
                        FrontApronBot(i) = FrontApronTop(i)
                        FrontApronBot(i).Z = dOpp

                        NewModelPoint(ModelFace, FrontApronBot(i))
                    Next
                    If m_Dir = 1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With
                'creates the front face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "F"
                    ' The corner order differs by type, so F (edge 4-3) and K (edge 1-2) swap
                    ' between the offset edge and the apron's outer edge. S1 and S2 close the ends
                    ' 1-4 and 2-3.
                    LastPtsApronTopFace(1) = FrontApronTop(4)
                    LastPtsApronTopFace(2) = FrontApronTop(3)
                    LastPtsApronTopFace(3) = FrontApronBot(3)
                    LastPtsApronTopFace(4) = FrontApronBot(4)


                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = -1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates side 1 face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "K"

                    LastPtsApronTopFace(1) = FrontApronTop(1)
                    LastPtsApronTopFace(2) = FrontApronTop(2)
                    LastPtsApronTopFace(3) = FrontApronBot(2)
                    LastPtsApronTopFace(4) = FrontApronBot(1)
                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)

                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = 1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates side 2 face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "S1"

                    LastPtsApronTopFace(1) = FrontApronTop(1)
                    LastPtsApronTopFace(2) = FrontApronTop(4)
                    LastPtsApronTopFace(3) = FrontApronBot(4)
                    LastPtsApronTopFace(4) = FrontApronBot(1)
                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)

                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = -1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates second side face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "S2"
                    LastPtsApronTopFace(1) = FrontApronTop(2)
                    LastPtsApronTopFace(2) = FrontApronTop(3)
                    LastPtsApronTopFace(3) = FrontApronBot(3)
                    LastPtsApronTopFace(4) = FrontApronBot(2)
                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = 1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With
            End If
            'Else (if cd.skewed)
        Else


            ' Skewed multi-cell: the top is a six-point ring running from m_Swing_Apron to W2,
            ' then outer corners 3 and 4, then W1, and back to the swing point. dCutoffDist sets
            ' where the trial far line sits for the lengthening test.
            BackApronTop(1) = m_Swing_Apron
            BackApronTop(5) = m_W1_Apron
            BackApronTop(2) = m_W2_apron
            dCutoffDist = dApronLen
            Trace.WriteLine("Init Apron Length=" & dApronLen)
            If m_ApronNCoWalls > 0 Then
                If Not cd.ApronType = ApronTypes.Normal Then
                    dCutoffDist += dCOWLen 'outer line
                    Trace.WriteLine("inner line=" & dCutoffDist)
                End If
            End If

            ' CutoffWall is a trial point off W1 along FrontBearing. If a ray from it along
            ' AroundCorner truly crosses the segment from m_Swing_Apron to m_W2_apron, the apron
            ' length is replaced.
            CutoffWall = LocatePoint(m_W1_Apron, dCutoffDist, FrontBearing)

            ' The branch is decided by bIntersects, not by the returned value.
            bSides = LSLBTrueIntersect(m_Swing_Apron, m_W2_apron, CutoffWall, AroundCorner, LSIntersect, bIntersects)
            Trace.WriteLine("TrueIntersect=" & CStr(bIntersects))
            If bIntersects Then
                ' CutoffWall becomes the meeting point of the alignment-bearing line through W2
                ' and the FrontBearing line through W1, and dApronLen becomes its plan distance
                ' from W1. ApronLengthenedTo adds FootOH back, e.g. 3.1 + 0.5 = 3.6. When walls
                ' exist it also adds ApronCOWd, for either apron type, giving 3.9 with 0.3.
                bSides = LBLBIntersect(m_W2_apron, m_AlignmentBearing, m_W1_Apron, FrontBearing, CutoffWall)

                dApronLen = Sqrt((CutoffWall.X - m_W1_Apron.X) ^ 2 + (CutoffWall.Y - m_W1_Apron.Y) ^ 2)
                cd.ApronLengthened = True
                cd.ApronLengthenedTo = dApronLen + cd.FootOH



                ' The measured distance is positive, so the left sign is restored here. Non-Normal
                ' types then lengthen the slab by the wall width, e.g. -3.1 becomes -3.4 on the
                ' left or 3.1 becomes 3.4 on the right.
                If m_Side = "L" Then dApronLen = -dApronLen

                Trace.WriteLine("Set apronlengthened")
                If m_ApronNCoWalls > 0 Then
                    If Not cd.ApronType = ApronTypes.Normal Then
                        dApronLen -= dCOWLen
                        cd.ApronLengthenedTo += cd.ApronCOWd
                    Else : cd.ApronLengthenedTo += cd.ApronCOWd
                    End If
                End If
            End If


            Trace.WriteLine("Using Apron Length=" & dApronLen)
            ' dTx shares dApronLen's sign, so it pushes the outer edge 0.002 further out on either
            ' side. Only this skewed branch applies it.
            dApronLen += dTx

            ' Corner 4 is W1 moved along the culvert bearing. Corner 3 is where the
            ' alignment-bearing line through corner 4 meets the culvert-bearing line through W2,
            ' so the outer edge runs parallel to the alignment.
            BackApronTop(4) = LocatePoint(BackApronTop(5), dApronLen / m_CSA, m_CulvertBearing)
            bSides = LBLBIntersect(BackApronTop(4), m_AlignmentBearing, m_W2_apron, m_CulvertBearing, BackApronTop(3))
            BackApronTop(6) = BackApronTop(1)


            'BACK APRON DEPTH
            'DEFINES THE TOP FACE

            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "T"
                ' Z goes onto all six corners here, before they are copied into m_IO below. That
                ' is why m_IO needs no separate level in this branch.
                For i = 1 To 6
                    BackApronTop(i).Z = dInvertApron
                    NewModelPoint(ModelFace, BackApronTop(i))
                Next
                If m_Dir = -1 Then
                    Reverse_Points(ModelFace)
                End If
            End With
            'assign tmp coord to projection of m_w1_front to apron coordinates on side chosen
            If m_Side = "L" Then
                ' Same per-side bookkeeping as in the unskewed case, with corners 4 and 3 now the
                ' outer ones.
                mp_W1LeftBack = m_W1_Apron
                mp_W2LeftBack = m_W2_apron

                m_W1_Front(1) = BackApronTop(4)
                m_W2_Front(1) = BackApronTop(3)
            Else
                mp_W1RightBack = m_W1_Apron
                mp_W2RightBack = m_W2_apron

                m_W1_Front(2) = BackApronTop(4)
                m_W2_Front(2) = BackApronTop(3)
            End If


            ' The excavation outline uses W1 (corner 5), outer corner 4, outer corner 3 and W2
            ' (corner 2), with the outer points doubled. The swing corner is not part of it.
            m_ExcavEnd(1) = BackApronTop(5)
            m_ExcavEnd(2) = BackApronTop(4)
            m_ExcavEnd(3) = m_ExcavEnd(2)
            m_ExcavEnd(4) = BackApronTop(3)
            m_ExcavEnd(5) = m_ExcavEnd(4)
            m_ExcavEnd(6) = BackApronTop(2)
            For i = 1 To 6
                m_ExcavEnd(i).Z = dLastPtsApron - dface
            Next i


            ' All six corners, including the swing corner, go into the plan area.
            For i = 1 To 6
                ReDim Preserve TPx(i)
                ReDim Preserve TPy(i)
                ReDim Preserve TPz(i)
                TPx(i) = BackApronTop(i).X
                TPy(i) = BackApronTop(i).Y
                TPz(i) = BackApronTop(i).Z
            Next i

            m_ApronArea = Polygon_Area(TPx, TPy)

            ReDim Preserve TPx(0)
            ReDim Preserve TPy(0)
            ReDim Preserve TPz(0)
            ' m_Colen is the plan length of the outer edge 4-3.
            m_Colen = Sqrt((BackApronTop(4).X - BackApronTop(3).X) ^ 2 + (BackApronTop(4).Y - BackApronTop(3).Y) ^ 2)
            'FRONT APRON DEPTH
            m_IO(1) = BackApronTop(4)
            m_IO(2) = m_IO(1)
            m_IO(10) = BackApronTop(3)
            m_IO(11) = m_IO(10)
            CalcDistAndAngle(m_IO(11), m_IO(1), dDist, Slope)
            ' Only 0.4 offsets are used here, as in the single skewed cell case, and limitBearing
            ' follows the same rule as there.
            m_Construct(1) = LocatePoint(m_IO(1), 0.4, Slope)
            m_Construct(1).Z = 0



            m_Construct(2) = LocatePoint(m_tmpConstructS1, 0.4, Slope)
            m_Construct(2).Z = 0

            limitBearing = m_AlignmentBearing + PI - m_RotateBy + (85 * PI / 180 * m_Dir)
            If limitBearing < 0 Then limitBearing += 2 * PI

            bSides = LSLBIntersect(m_IO(1), m_IO(10), m_Construct(4), limitBearing, m_Construct(5))
            m_Construct(5).Z = 0
            'DEFINES THE BOTTOM FACE
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "B"
                ' The bottom ring is the six top corners dropped to the slab underside.
                For i = 1 To 6
                    BackApronBot(i) = BackApronTop(i)
                    BackApronBot(i).Z = dLastPtsApron
                    NewModelPoint(ModelFace, BackApronBot(i))
                Next
                If m_Dir = 1 Then
                    Reverse_Points(ModelFace)
                End If
            End With


            'creates the side1 face
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "S1"

                ' S1 closes the W1 side (5-4), S2 the W2 side (2-3), and F the outer edge (4-3).
                LastPtsApronTopFace(1) = BackApronTop(5)
                LastPtsApronTopFace(2) = BackApronTop(4)
                LastPtsApronTopFace(3) = BackApronBot(4)
                LastPtsApronTopFace(4) = BackApronBot(5)
                LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                For i = 1 To 5
                    NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                Next
                If m_Dir = -1 Then
                    Reverse_Points(ModelFace)
                End If
            End With
            'creates the side 2 face
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "S2"
                LastPtsApronTopFace(1) = BackApronTop(2)
                LastPtsApronTopFace(2) = BackApronTop(3)
                LastPtsApronTopFace(3) = BackApronBot(3)
                LastPtsApronTopFace(4) = BackApronBot(2)
                LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                For i = 1 To 5
                    NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                Next
                If m_Dir = 1 Then
                    Reverse_Points(ModelFace)
                End If
            End With


            'creates the front face
            m_CulvertObj.AddModelFace()
            ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            With ModelFace
                .ModelLabel = "Apron_" & m_Side & "F"
                LastPtsApronTopFace(1) = BackApronTop(4)
                LastPtsApronTopFace(2) = BackApronTop(3)
                LastPtsApronTopFace(3) = BackApronBot(3)
                LastPtsApronTopFace(4) = BackApronBot(4)


                LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                For i = 1 To 5
                    NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                Next
                If m_Dir = -1 Then
                    Reverse_Points(ModelFace)
                End If
            End With
            'creates the cutoffwall
            If cd.ApronType = ApronTypes.Mattress Then GoTo 101
            ' Same per-side wall test as in the unskewed case, with And taken before Or.
            If m_Side = "L" And cd.ApronLeftCOWallExist _
            Or m_Side = "R" And cd.ApronRightCOWallExist Then
                'creates the cutoffwall
                If cd.ApronType = ApronTypes.Normal Then
                    ' As in the unskewed case, with corners 4 and 3 as the apron's outer edge. For
                    ' Normal walls the offset is taken from corner 4.
                    FrontApronTop(1) = BackApronTop(4)
                    FrontApronTop(2) = BackApronTop(3)

                    CutoffWall = LocatePoint(FrontApronTop(1), -dCOWLen, FrontBearing)

                    bSides = LBLBIntersect(FrontApronTop(2), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(3))
                    bSides = LBLBIntersect(FrontApronTop(1), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(4))

                    FrontApronTop(5) = FrontApronTop(1)
                Else
                    CutoffWall = LocatePoint(BackApronTop(4), dCOWLen, FrontBearing)

                    bSides = LBLBIntersect(BackApronTop(4), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(1))
                    bSides = LBLBIntersect(BackApronTop(3), m_CulvertBearing, CutoffWall, m_AlignmentBearing, FrontApronTop(2))

                    FrontApronTop(3) = BackApronTop(3)
                    FrontApronTop(4) = BackApronTop(4)
                    FrontApronTop(5) = FrontApronTop(1)
                End If


                'creates the top face

                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "T"
                    For i = 1 To 5
                        FrontApronTop(i).Z = dInvertCOW
                        NewModelPoint(ModelFace, FrontApronTop(i))
                    Next
                    If m_Dir = -1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates the bottom face

                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "B"
                    For i = 1 To 5
                        FrontApronBot(i) = FrontApronTop(i)
                        FrontApronBot(i).Z = dOpp

                        NewModelPoint(ModelFace, FrontApronBot(i))
                    Next
                    If m_Dir = 1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With
                'creates the front face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "F"
                    LastPtsApronTopFace(1) = FrontApronTop(4)
                    LastPtsApronTopFace(2) = FrontApronTop(3)
                    LastPtsApronTopFace(3) = FrontApronBot(3)
                    LastPtsApronTopFace(4) = FrontApronBot(4)


                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = -1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates side 1 face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "K"

                    LastPtsApronTopFace(1) = FrontApronTop(1)
                    LastPtsApronTopFace(2) = FrontApronTop(2)
                    LastPtsApronTopFace(3) = FrontApronBot(2)
                    LastPtsApronTopFace(4) = FrontApronBot(1)
                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)

                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = 1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates side 2 face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "S1"

                    LastPtsApronTopFace(1) = FrontApronTop(1)
                    LastPtsApronTopFace(2) = FrontApronTop(4)
                    LastPtsApronTopFace(3) = FrontApronBot(4)
                    LastPtsApronTopFace(4) = FrontApronBot(1)
                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)

                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = -1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With

                'creates second side face
                m_CulvertObj.AddModelFace()
                ModelFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
                With ModelFace
                    .ModelLabel = "CutoffWall_" & m_Side & "S2"
                    LastPtsApronTopFace(1) = FrontApronTop(2)
                    LastPtsApronTopFace(2) = FrontApronTop(3)
                    LastPtsApronTopFace(3) = FrontApronBot(3)
                    LastPtsApronTopFace(4) = FrontApronBot(2)
                    LastPtsApronTopFace(5) = LastPtsApronTopFace(1)
                    For i = 1 To 5
                        NewModelPoint(ModelFace, LastPtsApronTopFace(i))
                    Next
                    If m_Dir = 1 Then
                        Reverse_Points(ModelFace)
                    End If
                End With
            End If
        End If
101:
    End Sub
    ''' <summary>
    ''' Quantities come from design values only. The width is nCells × (ExtWd + CellGap + 1) /
    ''' m_CSA, e.g. 2 × (1.2 + 0.3 + 1) / 1 = 5.0. The area is that width times CSPIPApronLen.
    ''' </summary>
    Private Sub Get_Bevelled_CSPIP_Apron_Volumes()
        Dim apronWidth As Double

        apronWidth = ((cd.nCells * (cd.ExtWd + cd.CellGap + 1)) / m_CSA)
        m_ApronArea = apronWidth * cd.CSPIPApronLen
        ' The wall run is the width plus twice (ApronLen − ApronCOWd)/m_CSA, e.g. 5.0 + 2 × 2.7 =
        ' 10.4. Wall volume is that run times ApronCOWd times ApronCODth.
        m_Colen = apronWidth + (2 * ((cd.ApronLen - cd.ApronCOWd) / m_CSA))

        m_CutOffWalls = m_Colen * cd.ApronCOWd * cd.ApronCODth
        ' Concrete is plan area times slab depth ApronDth, e.g. area 10 and depth 0.2 give 2.0.
        m_ApronConc = m_ApronArea * cd.ApronDth
        m_ApronReo = m_ApronArea + (apronWidth - (2 * cd.ApronMeshCov)) * (cd.ApronCODth - cd.ApronMeshCov)
    End Sub

#End Region

#Region "Base"

    ''' <summary>
    ''' Base coordinates are built whatever the culvert type. Existing-culvert coordinates follow
    ''' only when cd.AddToCulvert is set, and volumes only for the types tested below.
    ''' </summary>
    Private Sub getBase()

        Trace.WriteLine("Enter getBase")
        If cd.CulvertType = "RCBC_PRECAST" Then
            Get_Base_Coords()
        Else : Get_Base_Coords()
        End If

        If cd.AddToCulvert Then getBaseCoordsExisting()
        ' And is evaluated before Or: volumes are computed for any RCBC, and for RCBC_PRECAST only
        ' when BaseType is False.
        If cd.CulvertType = "RCBC" Or
        cd.CulvertType = "RCBC_PRECAST" And Not cd.BaseType Then
            GetBaseVolumes()
        End If

    End Sub

#End Region


End Module
#End Region 'Processing of Volumes 
