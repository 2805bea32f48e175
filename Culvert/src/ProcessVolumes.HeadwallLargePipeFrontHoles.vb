' Builds the breakline model faces for the pipe holes in a headwall and for the panels between
' them, then hands off to the back-face routines. The holes on the current side are walked in an
' order set by m_Side and m_Dir. Each hole outline is appended to a hole model face, and two
' top-and-bottom point pairs taken from fixed positions on each outline are collected in the mp
' array. When the culvert is skewed, one end hole is held back from the front face and placed on
' the skew face instead. For multi-cell culverts, mp is then cut into groups of four to make
' closed gap faces between neighbouring holes.
Option Strict Off
Option Explicit On
Imports Culvert.CulvertLibrary
Imports Culvert.General_Functions
Imports Culvert.Construction_Functions
Imports Culvert.Unit_Conversion

Partial Module ProcessVolumes


   ''' <summary>
   ''' F1Height_Front and F2height_Front are overwritten with the highest hole-outline Z found.
   ''' F1Height_Back and F2Height_Back are only passed on to the back-hole routines called at the
   ''' end.
   ''' </summary>
   Private Sub Get_Headwall_Coords_LargePipeFrontHoles(ByRef F1Height_Front As Double, ByRef F1Height_Back As Double, ByRef F2height_Front As Double, ByRef F2Height_Back As Double)

      '/this sub returns the end model point coords

      Dim i, j, ist_end, iend, jst_pipe, jend_pipe, ipipe_st, ipipe_end As Short

      ' F1Height and F2Height are the Z values of points 1 and 3 of m_HeadW1Face. HW_width carries
      ' a sign: positive on the left and negative on the right.
      Dim F1Height, F2Height, HW_width As Double

      Dim pipePt() As Point3
      Dim ModelFaceObj As ModelFaceClass
      Dim HoleObj As ModelFaceClass

      '/new variables
      Dim pt1 As Point3
      Dim pt_in As Point3
      ' Gap corner points. Index 0 is never filled, so the first corner lands at index 1 and the
      ' grouping of four below starts at index 3.
      Dim mp() As Point3


      ReDim Preserve pipePt(0)

      ReDim Preserve mp(0)

      F1Height = m_HeadW1Face(1).Z
      F2Height = m_HeadW1Face(3).Z
      ' Starting value that stays in place when the front face is skipped (a single skewed cell);
      ' otherwise it is replaced by the hole maximum.
      F1Height_Front = F1Height - cd.HeadHt
      F2height_Front = F1Height_Front


      ' The side and m_Dir fix the walk order: with step 1, holes run from 1 upward; with step -1,
      ' from the last hole down. When the culvert is skewed, the loop stops one hole short, and
      ' ipipe_end names the skipped hole so the skew face can use it. For example, on the left
      ' side with m_Dir 1, four holes and a skew, the front pass takes holes 1 to 3 and ipipe_end
      ' is 4.
      If (m_Side = "L") Then
         HW_width = cd.HeadWd
         '/holes 0 through 10 parallel along center line of pipe

         If (m_Dir = 1) Then
            jst_pipe = 1
            jend_pipe = m_CulvertObj.NoOfLeftHeadHoles
            If cd.Skewed = True Then
               jend_pipe = m_CulvertObj.NoOfLeftHeadHoles - 1
            End If
            ipipe_end = jend_pipe + 1
            ipipe_st = 1
         Else
            jst_pipe = m_CulvertObj.NoOfLeftHeadHoles
            jend_pipe = 1
            If cd.Skewed = True Then
               jend_pipe = 2
            End If
            ipipe_end = 1
            ipipe_st = -1
         End If


      Else
         HW_width = -cd.HeadWd
         '/holes 0 through 10 parallel along center line of pipe
         If (m_Dir = 1) Then
            jst_pipe = m_CulvertObj.NoOfRightHeadHoles
            jend_pipe = 1
            If cd.Skewed = True Then
               jend_pipe = 2
            End If
            ipipe_end = 1
            ipipe_st = -1
         Else
            jst_pipe = 1
            jend_pipe = m_CulvertObj.NoOfRightHeadHoles
            If cd.Skewed = True Then
               jend_pipe = m_CulvertObj.NoOfRightHeadHoles - 1
            End If
            ipipe_end = jend_pipe + 1
            ipipe_st = 1
         End If
      End If

      ' The front face is built for multi-cell culverts and for unskewed single cells. A skewed
      ' single cell gets only the skew face below.
      If (((cd.nCells <> 1) Or (cd.nCells = 1 And cd.Skewed <> True))) Then
         '/pipe holes on screen for front face view
         '/front face breaklines
         m_CulvertObj.AddModelFace()
         ' All hole outlines of this pass are appended to this one face, one after another in walk
         ' order.
         ModelFaceObj = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
         ModelFaceObj.ModelLabel = "Hole_" & m_Side & "F1"

         ' Trace output is diagnostic only and does not change the geometry.
         Trace.WriteLine("front ist_pipe,iend_pipe=" & jst_pipe & " " & jend_pipe)
         For j = jst_pipe To jend_pipe Step ipipe_st
            Trace.WriteLine("pipe no=" & j)
            If (m_Side = "L") Then
               HoleObj = m_CulvertObj.LeftHeadHole(j)
            Else
               HoleObj = m_CulvertObj.RightHeadHole(j)
            End If

            Get_Headwall_Pipehole_Coords(m_AlignmentBearing, HoleObj, m_InvertUnderHead, pipePt)

            ' Points within each outline are walked in the same direction as the holes, either
            ' from 1 to UBound or the reverse.
            If (ipipe_st = 1) Then
               ist_end = 1
               iend = UBound(pipePt)
            Else
               ist_end = UBound(pipePt)
               iend = 1
            End If

            Trace.WriteLine("ist_hole, iend_hole=" & ist_end & " " & iend)

            ' Reset for each hole, so after the loop this holds the highest Z of the last hole
            ' walked, not of all holes.
            F1Height_Front = -999999
            For i = ist_end To iend Step ipipe_st

               ModelFaceObj.AddModelPoint()

               ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).X = pipePt(i).X
               ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).Y = pipePt(i).Y
               ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).Z = pipePt(i).Z

               If F1Height_Front < pipePt(i).Z Then
                  Trace.WriteLine("f1height j=" & i)
               End If
               F1Height_Front = IIf(F1Height_Front < pipePt(i).Z, pipePt(i).Z, F1Height_Front)

               ' Two offsets from the walk start pick the corners. With step 1 and start 1, these
               ' are points 9 and 25; with step -1 and UBound 32, they are points 24 and 8. Each
               ' offset adds a top point (F2Height) and a bottom point (F1Height minus HeadHt), in
               ' opposite order at the two offsets. If an outline has fewer points than an offset
               ' reaches, that pair is not added.
               If (i = ist_end + 2 * 4 * ipipe_st) Then
                  ReDim Preserve mp(UBound(mp) + 1)
                  mp(UBound(mp)) = pipePt(i)
                  mp(UBound(mp)).Z = F2Height
                  ReDim Preserve mp(UBound(mp) + 1)
                  mp(UBound(mp)) = pipePt(i)
                  mp(UBound(mp)).Z = F1Height - cd.HeadHt
               End If

               If (i = ist_end + 3 * 4 * 2 * ipipe_st) Then
                  ReDim Preserve mp(UBound(mp) + 1)
                  mp(UBound(mp)) = pipePt(i)
                  Trace.WriteLine("ubound in=" & UBound(mp))
                  Trace.WriteLine("x= " & mp(UBound(mp)).X)
                  mp(UBound(mp)).Z = F1Height - cd.HeadHt
                  ReDim Preserve mp(UBound(mp) + 1)
                  mp(UBound(mp)) = pipePt(i)
                  mp(UBound(mp)).Z = F2Height
               End If

            Next i
         Next j

         ' When m_Dir is -1, the finished face is passed to Reverse_Points. The gap faces below do
         ' the opposite and are reversed when m_Dir is 1.
         If m_Dir = -1 Then
            Reverse_Points(ModelFaceObj)
         End If

      End If

      ' Without a skew face, both front heights report the same front maximum.
      F2height_Front = F1Height_Front

      ' The empty Then branch means only skewed culverts get the second hole face.
      If (cd.Skewed = False) Then
      Else
         'back face view
         m_CulvertObj.AddModelFace()
         ModelFaceObj = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
         ' /new stuff get center point for skew calcs
         ModelFaceObj.ModelLabel = "Hole_" & m_Side & "F2"

         Trace.WriteLine("f2")
         ' The skew hole is centred halfway in plan between point 3 of m_HeadW2Face and either
         ' point 3 of m_HeadW1Face (one cell) or m_p_in (several cells), at the Z of m_HeadW2Face
         ' point 3.
         If cd.nCells = 1 Then
            pt1 = m_HeadW1Face(3)
         Else
            pt1 = m_p_in
         End If


         If (m_Side = "L") Then
            HoleObj = m_CulvertObj.LeftHeadHole(ipipe_end)
         Else
            HoleObj = m_CulvertObj.RightHeadHole(ipipe_end)
         End If



         pt_in.X = (m_HeadW2Face(3).X + pt1.X) / 2
         pt_in.Y = (m_HeadW2Face(3).Y + pt1.Y) / 2
         pt_in.Z = m_HeadW2Face(3).Z


         ' Uses the skew bearing rather than the alignment bearing, applied to the hole held back
         ' from the front pass.
         Get_Headwall_Pipehole_Coords(m_SkewHeadBearing, HoleObj, pt_in, pipePt)

         If (ipipe_st = 1) Then
            ist_end = 1
            iend = UBound(pipePt)
         Else
            ist_end = UBound(pipePt)
            iend = 1
         End If

         ' Four points at one location (top, bottom, bottom, top) are pushed before the skew
         ' hole's corners. With four corners per front hole, the first two close the last front
         ' gap group and the next two open the group that leads to the skew hole.
         If (cd.nCells > 1) Then

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_p_in
            mp(UBound(mp)).Z = F2Height

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_p_in
            mp(UBound(mp)).Z = F1Height - cd.HeadHt

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_p_in
            mp(UBound(mp)).Z = F1Height - cd.HeadHt

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_p_in
            mp(UBound(mp)).Z = F2Height

         Else

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_HeadW2Face(3)
            mp(UBound(mp)).Z = F2Height

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_HeadW2Face(3)
            mp(UBound(mp)).Z = F1Height - cd.HeadHt

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_HeadW2Face(3)
            mp(UBound(mp)).Z = F1Height - cd.HeadHt

            ReDim Preserve mp(UBound(mp) + 1)
            mp(UBound(mp)) = m_HeadW2Face(3)
            mp(UBound(mp)).Z = F2Height

         End If

         ' Like F1Height_Front, this becomes the highest Z of the skew hole outline.
         F2height_Front = -999999

         For i = ist_end To iend Step ipipe_st
            ModelFaceObj.AddModelPoint()
            ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).X = pipePt(i).X
            ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).Y = pipePt(i).Y
            ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).Z = pipePt(i).Z
            F2height_Front = IIf(F2height_Front < pipePt(i).Z, pipePt(i).Z, F2height_Front)


            ' Uses the same corner offsets as the front pass, appended after the four points
            ' above.
            If (i = ist_end + 2 * 4 * ipipe_st) Then

               ReDim Preserve mp(UBound(mp) + 1)
               mp(UBound(mp)) = pipePt(i)
               mp(UBound(mp)).Z = F2Height

               ReDim Preserve mp(UBound(mp) + 1)
               mp(UBound(mp)) = pipePt(i)
               mp(UBound(mp)).Z = F1Height - cd.HeadHt
            End If

            If (i = ist_end + 3 * 4 * 2 * ipipe_st) Then

               ReDim Preserve mp(UBound(mp) + 1)
               mp(UBound(mp)) = pipePt(i)
               mp(UBound(mp)).Z = F1Height - cd.HeadHt

               ReDim Preserve mp(UBound(mp) + 1)
               mp(UBound(mp)) = pipePt(i)
               mp(UBound(mp)).Z = F2Height
            End If
         Next i

         If m_Dir = -1 Then
            Reverse_Points(ModelFaceObj)
         End If
      End If


      '/new way
      '/1.place pipeholes
      '2.place line for no of pipes +1
      '3.fill in rest of points to add model face

      '/then next to next

      If (cd.nCells <> 1) Then
         Trace.WriteLine("ubound(prect)=" & UBound(mp))
         ' Groups start at index 3 so that each one takes the second corner pair of one entry set
         ' and the first pair of the next. For example, with two front holes, mp(3) to mp(6) are
         ' hole 1's later pair followed by hole 2's first pair. The check below stops before a
         ' group would run past UBound.
         For i = 3 To UBound(mp) - 2 Step 4

            If (i + 3 > UBound(mp)) Then
               Exit For
            End If
            m_CulvertObj.AddModelFace()
            ModelFaceObj = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
            ModelFaceObj.ModelLabel = "PipeGap_" & m_Side & "F_" & i
            Trace.WriteLine("i=" & i)
            For j = 1 To 4

               Trace.WriteLine("p no=" & (i + j) - 1)
               Trace.WriteLine("prect x=" & mp((i + j) - 1).X)


               ' The group's four mp points are added in order through NewModelPoint.
               NewModelPoint(ModelFaceObj, mp((i + j) - 1))

            Next j

            ' Repeating point 1 closes the face, giving five points per gap.
            ModelFaceObj.AddModelPoint()

            ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).X = ModelFaceObj.ModelPoint(1).X
            ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).Y = ModelFaceObj.ModelPoint(1).Y
            ModelFaceObj.ModelPoint(ModelFaceObj.NoofModelPoints).Z = ModelFaceObj.ModelPoint(1).Z
            If m_Dir = 1 Then
               Reverse_Points(ModelFaceObj)
            End If


         Next i
      End If

      Dim bkpoint As Point3

      ' The back reference point lies HW_width / m_CSA along m_CulvertBearing from the invert
      ' under the headwall, with HW_width negative on the right side. Its Z is then reset to the
      ' invert level.
      bkpoint = CulvertLibrary.Geometry.LocatePoint(m_InvertUnderHead, HW_width / m_CSA, m_CulvertBearing)
      Trace.WriteLine("m_CulvertSlope=" & m_CulvertSlope)
      Trace.WriteLine("m_Side=" & m_Side)
      bkpoint.Z = m_InvertUnderHead.Z

      Trace.WriteLine("call back_coord")
      Trace.WriteLine("headwidth=" & HW_width)
      Trace.WriteLine("m_csa=" & m_CSA)
      Trace.WriteLine("headwidth/m_csa=" & HW_width / m_CSA)
      Trace.WriteLine("F1Height_Back=" & F1Height_Back)
      Trace.WriteLine("F2Height_Back=" & F2Height_Back)

      ' F1Height_Back and F2Height_Back are passed straight through by reference.
      Get_Headwall_Coords_LargePipeBackHoles(bkpoint, HW_width, F1Height_Back, F2Height_Back)

      ' Precast RCP adds a second back pass further out, with the width grown by
      ' T3_dim_RCP_PRECAST and the same side sign.
      If cd.CulvertType = "RCP_PRECAST" Then

         If (m_Side = "L") Then
            HW_width = cd.HeadWd + cd.T3_dim_RCP_PRECAST
         Else
            HW_width = -(cd.HeadWd + cd.T3_dim_RCP_PRECAST)
         End If

         bkpoint = CulvertLibrary.Geometry.LocatePoint(m_InvertUnderHead, HW_width / m_CSA, m_CulvertBearing)

         Get_Headwall_Coords_PRECAST_HWext_PipeBackHoles(bkpoint, HW_width, F1Height_Back, F2Height_Back)

      End If


   End Sub

End Module
