' Builds the back face of a headwall that has large pipe holes: each hole outline is traced into a
' model face, and the wall between and beside the holes is filled with four-point gap faces.
' Get_Headwall_Coords_LargeSkewedMulti_RCP_BackPoints sets m_BackHeadwallW1, m_BackHeadwallW2 and
' m_BackHeadwallSwing, and the hole routine reads all three, so those corners have to be set
' before it runs. Module state (m_Side, m_Dir, cd, m_CulvertObj and the headwall face arrays)
' picks the hole order, the face winding and the heights. On a skewed wall the end hole is traced
' on a second face, F2, laid along the skew bearing.
Option Explicit On

Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Imports System.Math

Partial Module ProcessVolumes
    '----------------------------------------------------------------------

    Private Sub Get_Headwall_Coords_LargePipeBackHoles(ByRef BackInvertUnderHead As Point3, ByRef HeadWidth As Double, ByRef F1Height_Back As Double, ByRef F2Height_Back As Double)
        ' Returns the back-face heights through F1Height_Back and F2Height_Back, and adds faces to
        ' m_CulvertObj as it goes.
        Trace.WriteLine("Enter Get_Headwall_Coords_LargePipeBackHoles")

        ' Index 0 is never filled. Points are appended from index 1 and later used in consecutive
        ' groups of four, each group making one gap face.
        Dim prect() As Point3 'pts around back of rectangular headrecess

        Dim ist_pipe As Short
        Dim inc_pipe As Short

        Dim invt_headF1_Z As Double
        Dim tempslope As Double
        Dim pend() As Point3 'pts around the pipe hole
        Dim ist_hole As Short
        Dim holek As ModelFaceClass
        Dim pipehole As ModelFaceClass
        Dim BhwF1PtF2 As Point3 'pt of F2 nearest F1

        Dim p1_F1_piece As Short
        Dim p2_F1_piece As Short

        Dim p1F2_piece As Short
        Dim p1_F2_piece As Short
        Dim p2_F2_piece As Short

        Dim p1pipe As Short
        Dim p2pipe As Short

        Dim j As Short, i As Short
        Dim jstart As Short

        Dim Hbackinvt_headF1_Z As Double


        ' Sizing to 0 lets UBound work from the start, so the first point appended lands at index
        ' 1.
        ReDim Preserve pend(0)
        ReDim Preserve prect(0)


        invt_headF1_Z = m_HeadW1Face(1).Z
        Hbackinvt_headF1_Z = m_HeadW1Face(3).Z
        ' For precast RCP the back invert height is lowered by the apron depth.
        If cd.CulvertType = "RCP_PRECAST" Then Hbackinvt_headF1_Z -= cd.ApronDth

        ' This starting height is kept when no F1 hole is traced, as on a single-cell skewed wall.
        F1Height_Back = invt_headF1_Z - cd.HeadHt
        F2Height_Back = F1Height_Back

        ' On a skewed wall the last hole in traversal order is kept out of the F1 loop, and
        ' p1F2_piece names it for F2. For example, left side with 4 holes: m_Dir=1 gives F1 holes
        ' 1 to 3 and F2 hole 4, while m_Dir=-1 gives F1 holes 4 down to 2 and F2 hole 1.
        If m_Side = "L" Then
            If m_Dir = 1 Then
                p1pipe = 1
                p2pipe = m_CulvertObj.NoOfLeftHeadHoles
                If (cd.Skewed = True) Then p2pipe = m_CulvertObj.NoOfLeftHeadHoles - 1
                p1F2_piece = p2pipe + 1
                inc_pipe = 1
            Else
                p1pipe = m_CulvertObj.NoOfLeftHeadHoles
                p2pipe = 1
                If (cd.Skewed = True) Then p2pipe = 2
                p1F2_piece = 1
                inc_pipe = -1
            End If
        Else '  side ="R" 
            If m_Dir = 1 Then
                p1pipe = m_CulvertObj.NoOfRightHeadHoles
                p2pipe = 1
                If (cd.Skewed = True) Then p2pipe = 2
                p1F2_piece = 1
                inc_pipe = -1
            Else
                p1pipe = 1
                p2pipe = m_CulvertObj.NoOfRightHeadHoles
                If (cd.Skewed = True) Then p2pipe = m_CulvertObj.NoOfRightHeadHoles - 1
                p1F2_piece = p2pipe + 1
                inc_pipe = 1
            End If
        End If

        ' Example: slope 0.02 and HeadWidth 5 give tempslope -0.1, so with invert 100 and HeadHt 2
        ' the low point Z is 100-2+0.1 = 98.1.
        tempslope = -m_CulvertSlope * HeadWidth
        ReDim Preserve prect(UBound(prect) + 1)
        ' W1 low, then W1 at back invert height: the first two corners of the first gap quad.
        prect(UBound(prect)) = m_BackHeadwallW1
        prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope

        Trace.WriteLine("init prect z=" & prect(UBound(prect)).Z)

        ReDim Preserve prect(UBound(prect) + 1)
        prect(UBound(prect)) = m_BackHeadwallW1
        prect(UBound(prect)).Z = Hbackinvt_headF1_Z

        ' Skipped only for a single-cell skewed wall, whose hole is traced on F2 instead.
        If (cd.nCells <> 1) Or ((cd.nCells = 1) And (cd.Skewed = False)) Then

            m_CulvertObj.AddModelFace()
            holek = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            holek.ModelLabel = "HoleBack_" & m_Side & "F1"

            Trace.WriteLine("ist_pipe,iend_pipe=" & p1pipe & " " & p2pipe)

            For ist_pipe = p1pipe To p2pipe Step inc_pipe
                Trace.WriteLine("pipe=" & ist_pipe)

                If m_Side = "L" Then
                    pipehole = m_CulvertObj.LeftHeadHole(ist_pipe)
                Else
                    pipehole = m_CulvertObj.RightHeadHole(ist_pipe)
                End If

                Get_Headwall_Pipehole_Coords(m_AlignmentBearing, pipehole, BackInvertUnderHead, pend)

                ' The outline is walked in the same direction as the pipes, so the points of every
                ' hole go into the face in one consistent order.
                If inc_pipe = 1 Then
                    p1_F1_piece = 1
                    p2_F1_piece = UBound(pend)
                Else
                    p1_F1_piece = UBound(pend)
                    p2_F1_piece = 1
                End If

                Trace.WriteLine("ist_hole,iend_hole=" & p1_F1_piece & " " & p2_F1_piece)

                ' Reset for each pipe, so after the loop this holds the highest outline Z of the
                ' last pipe traced.
                F1Height_Back = -999999.0#

                For ist_hole = p1_F1_piece To p2_F1_piece Step inc_pipe

                    holek.AddModelPoint()

                    holek.Item(holek.NoofModelPoints).X = pend(ist_hole).X
                    holek.Item(holek.NoofModelPoints).Y = pend(ist_hole).Y
                    holek.Item(holek.NoofModelPoints).Z = pend(ist_hole).Z

                    F1Height_Back = IIf(F1Height_Back < pend(ist_hole).Z, pend(ist_hole).Z, F1Height_Back)

                    ' Offsets 8 and 24 are counted from the start of the walk. With 32 outline
                    ' points, inc_pipe=1 picks points 9 and 25, and inc_pipe=-1 picks 24 and 8.
                    ' The outline needs at least 25 points for either to match. The pairs are
                    ' added high-low and then low-high, so consecutive groups of four go round
                    ' each gap.
                    If ist_hole = p1_F1_piece + 8 * inc_pipe Then 'llb corner 
                        ReDim Preserve prect(UBound(prect) + 1)
                        prect(UBound(prect)) = pend(ist_hole)
                        prect(UBound(prect)).Z = Hbackinvt_headF1_Z

                        ReDim Preserve prect(UBound(prect) + 1)
                        prect(UBound(prect)) = pend(ist_hole)
                        prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope
                    End If

                    If ist_hole = p1_F1_piece + 24 * inc_pipe Then 'llb corner 
                        ReDim Preserve prect(UBound(prect) + 1)
                        prect(UBound(prect)) = pend(ist_hole)
                        prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope
                        ReDim Preserve prect(UBound(prect) + 1)
                        prect(UBound(prect)) = pend(ist_hole)
                        prect(UBound(prect)).Z = Hbackinvt_headF1_Z
                    End If
                Next

                Trace.WriteLine("f1height_back=" & F1Height_Back)

            Next

            Trace.WriteLine("f1height_back=" & F1Height_Back)

            ' Hole faces are reversed when m_Dir=1, while gap faces are reversed when m_Dir=-1,
            ' which keeps the two windings opposite.
            If m_Dir = 1 Then Call Reverse_Points(holek)

        End If

        ' The first and fourth point of each quad (indices 1, 4, 5, 8, ...) are the lower ones,
        ' and both are lifted to F1Height_Back. This runs before any F2 points exist, so only F1
        ' quads change.
        For j = 1 To UBound(prect) Step 4
            prect(j).Z = F1Height_Back
        Next
        For j = 4 To UBound(prect) Step 4
            prect(j).Z = F1Height_Back
        Next

        ' On a non-skewed wall this copy is the height given to the closing W2 point.
        F2Height_Back = F1Height_Back

        If cd.Skewed Then

            m_CulvertObj.AddModelFace()
            holek = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            holek.ModelLabel = "HoleBack_" & m_Side & "F2"

            Trace.WriteLine("f2")

            ' The F2 reference point starts at W1 for a single cell and at the swing corner
            ' otherwise.
            If cd.nCells = 1 Then
                BhwF1PtF2 = m_BackHeadwallW1
            Else
                BhwF1PtF2 = m_BackHeadwallSwing
            End If

            If m_Side = "L" Then
                pipehole = m_CulvertObj.LeftHeadHole(p1F2_piece)
            Else
                pipehole = m_CulvertObj.RightHeadHole(p1F2_piece)
            End If

            Dim newpo As Point3

            ' The F2 hole is placed from the plan midpoint between W2 and that corner, at the W2
            ' face back height, along the skew bearing.
            newpo.X = (m_BackHeadwallW2.X + BhwF1PtF2.X) / 2.0#
            newpo.Y = (m_BackHeadwallW2.Y + BhwF1PtF2.Y) / 2.0#
            newpo.Z = m_HeadW2Face(3).Z

            Call Get_Headwall_Pipehole_Coords(m_SkewHeadBearing, pipehole, newpo, pend)

            If inc_pipe = 1 Then
                p1_F2_piece = 1
                p2_F2_piece = UBound(pend)
            Else
                p1_F2_piece = UBound(pend)
                p2_F2_piece = 1
            End If

            ' The first two swing points close the last F1 quad, and the next two open the first
            ' F2 quad.
            If cd.nCells > 1 Then
                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallSwing
                prect(UBound(prect)).Z = Hbackinvt_headF1_Z

                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallSwing
                prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope

                ' Set here directly because the F1 lifting loops have already run and cannot reach
                ' this new point.
                prect(UBound(prect)).Z = F1Height_Back

                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallSwing
                prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope

                ' jstart marks the low first corner of the first F2 quad, where the F2 lifting
                ' loops begin.
                jstart = UBound(prect)
                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallSwing
                prect(UBound(prect)).Z = Hbackinvt_headF1_Z
            Else
                ' With one cell no F1 points were added, so the quad at indices 1-4 lies entirely
                ' at W1, and F2 quads start at index 5.
                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallW1
                prect(UBound(prect)).Z = Hbackinvt_headF1_Z

                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallW1
                prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope

                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallW1
                prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope

                jstart = UBound(prect)
                ReDim Preserve prect(UBound(prect) + 1)
                prect(UBound(prect)) = m_BackHeadwallW1
                prect(UBound(prect)).Z = Hbackinvt_headF1_Z
            End If

            ' A sentinel below any real Z, so the first outline point always replaces it.
            F2Height_Back = -999999.0

            For ist_hole = p1_F2_piece To p2_F2_piece Step inc_pipe

                holek.AddModelPoint()

                holek.Item(holek.NoofModelPoints).X = pend(ist_hole).X
                holek.Item(holek.NoofModelPoints).Y = pend(ist_hole).Y
                holek.Item(holek.NoofModelPoints).Z = pend(ist_hole).Z

                F2Height_Back = IIf(F2Height_Back < pend(ist_hole).Z, pend(ist_hole).Z, F2Height_Back)

                If ist_hole = p1_F2_piece + 8 * inc_pipe Then 'ure corner
                    ReDim Preserve prect(UBound(prect) + 1)
                    prect(UBound(prect)) = pend(ist_hole)
                    prect(UBound(prect)).Z = Hbackinvt_headF1_Z

                    ReDim Preserve prect(UBound(prect) + 1)
                    prect(UBound(prect)) = pend(ist_hole)
                    prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope
                End If

                If ist_hole = p1_F2_piece + 24 * inc_pipe Then 'llf corner 
                    ReDim Preserve prect(UBound(prect) + 1)
                    prect(UBound(prect)) = pend(ist_hole)
                    prect(UBound(prect)).Z = invt_headF1_Z - cd.HeadHt - tempslope

                    ReDim Preserve prect(UBound(prect) + 1)
                    prect(UBound(prect)) = pend(ist_hole)
                    prect(UBound(prect)).Z = Hbackinvt_headF1_Z
                End If

            Next
            If m_Dir = 1 Then Call Reverse_Points(holek)

            'make straight
            For j = jstart To UBound(prect) Step 4
                prect(j).Z = F2Height_Back
            Next
            ' jstart+3, +7, ... are the fourth, lower corners of the F2 quads, lifted like the
            ' first corners above.
            For j = jstart + 3 To UBound(prect) Step 4
                prect(j).Z = F2Height_Back
            Next
        End If

        ' W2 at back invert height, then at F2Height_Back, completes the last quad from the final
        ' hole to the wall end.
        ReDim Preserve prect(UBound(prect) + 1)
        prect(UBound(prect)) = m_BackHeadwallW2
        prect(UBound(prect)).Z = Hbackinvt_headF1_Z

        ReDim Preserve prect(UBound(prect) + 1)
        prect(UBound(prect)) = m_BackHeadwallW2
        prect(UBound(prect)).Z = F2Height_Back

        Trace.WriteLine("ubound(prect)=" & UBound(prect))

        For i = 1 To UBound(prect) Step 4
            'create side of 4 surrounding invert rect
            If i + 3 > UBound(prect) Then
                ' Any 1 to 3 points left over form no face and are dropped. Since this loop ends
                ' the routine, leaving the sub is the same as leaving the loop.
                Exit Sub
            End If

            m_CulvertObj.AddModelFace()

            holek = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            holek.ModelLabel = "PipeGapBack_" & m_Side & "F_" & i

            Trace.WriteLine("i=" & i)

            For j = 1 To 4
                Trace.WriteLine("p no=" & i + j - 1)
                Trace.WriteLine("prect x=" & prect(i + j - 1).X)


                NewModelPoint(holek, prect(i + j - 1))

            Next
            ' Repeating the first point closes the ring, so each gap face stores 5 points.
            holek.AddModelPoint()

            holek.Item(holek.NoofModelPoints).X = holek.Item(1).X
            holek.Item(holek.NoofModelPoints).Y = holek.Item(1).Y
            holek.Item(holek.NoofModelPoints).Z = holek.Item(1).Z

            If m_Dir = -1 Then
                Call Reverse_Points(holek)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Finds the three back headwall corners by intersecting a trial back line, HeadWidth in from
    ''' each wing face, with the wing faces. HeadWidth itself is not changed.
    ''' </summary>
    Private Sub Get_Headwall_Coords_LargeSkewedMulti_RCP_BackPoints(ByRef HeadWidth As Double)

        Dim BackW As Point3 'a trial far upstream 'back headwall' point determined by headwidth
        ' The trial point is HeadWidth from HeadW1Face(3) along the square bearing.
        BackW = LocatePoint(m_HeadW1Face(3), HeadWidth, m_SquareBearing)                 'construct  nominal back headwall
        Dim test As Boolean
        Dim updateBack As Boolean
        ' Tries the segment from HeadW1Face(2) to HeadW1Face(1) against the rotated alignment line
        ' through BackW. updateBack reports whether a hit was written.
        test = LSLBTrueIntersect(m_HeadW1Face(2), m_HeadW1Face(1), BackW, m_AlignmentBearing + m_RotateBy, m_BackHeadwallW1, updateBack)               '7 w1

        ' When the segment test gives no hit, W1 comes instead from crossing the W1 wing line with
        ' the unrotated alignment line.
        If Not updateBack Then
            test = LBLBIntersect(m_HeadW1Face(1), m_W1Bearing, BackW, m_AlignmentBearing, m_BackHeadwallW1)

        End If

        BackW = LocatePoint(m_HeadW2Face(3), HeadWidth, m_CulvertBearing)     'back headwall  point extended to v skewed alignment line
        Dim updateBack2 As Boolean
        ' The W2 bearing is the skew bearing turned by PI minus m_RotateBy, and the fallback below
        ' uses the unrotated skew bearing.
        test = LSLBTrueIntersect(m_HeadW2Face(2), m_HeadW2Face(1), BackW, m_SkewHeadBearing + PI - m_RotateBy, m_BackHeadwallW2, updateBack2)               '7 w2

        If Not updateBack2 Then
            test = LBLBIntersect(m_HeadW2Face(1), m_W2Bearing, BackW, m_SkewHeadBearing, m_BackHeadwallW2)

        End If

        ' The swing corner is where the alignment line through W1 meets the skew line through the
        ' W2 trial point. It needs the W1 corner computed above.
        test = LBLBIntersect(m_BackHeadwallW1, m_AlignmentBearing, BackW, m_SkewHeadBearing, m_BackHeadwallSwing) 'back headwall  3rd corner
    End Sub


End Module
