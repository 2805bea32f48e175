Imports System.io
Imports System.Windows.Forms
Imports CulvertLibrary

Partial Module ProcessVolumes

    ''' <summary>
    ''' Traces the front of each small pipe hole into face Hole_&lt;side&gt;F1. On a skewed
    ''' multi-cell wall it traces the last hole into Hole_&lt;side&gt;F2. It adds wall faces between
    ''' the holes, then builds the back. The height arguments return the crown level of the last
    ''' hole traced on each face.
    ''' </summary>
    Private Sub Get_Headwall_Coords_SmallPipesFrontHoles(ByRef pInside As Point3, ByRef pInsideBack As Point3, _
    ByRef dF1Height_Front As Double, ByRef dF1Height_Back As Double, ByRef dF2Height_Front As Double, ByRef dF2Height_Back As Double)
        'DOES THE HEADWALL FOR NO 3 SMALL PIPES IN THE BARREL


        Dim i, k, l, n1, n2, dir As Int16
        Dim HeadBottom, HeadTop As Double
        'ModelFaceClass
        Dim objModelFace As ModelFaceClass
        Dim objHole As HoleClass
        'Point3s for model
        Dim pHolesAll(0) As Point3
        Dim pOffset As Point3
        'headwidth is variable for left or right side
        Dim HeadWidth As Double
        Dim pIHPipeHole(0) As Point3
        Dim HeadBevelAdj As Double


        'get the top and bottom of head walls
        HeadBottom = m_pHead_S1(2).Z
        ' Both sides take their levels from the Head_S1 points.
        HeadTop = m_pHead_S1(3).Z

        'set the headwall height -- bottom of head less head height
        dF1Height_Front = HeadBottom - cd.HeadHt
        dF2Height_Front = dF1Height_Front

        'set the first and last pipe on the left or the right
        If m_Side = "L" Then
            HeadWidth = cd.HeadWd
            If m_Dir = 1 Then
                n1 = 1
                n2 = m_CulvertObj.NoOfLeftHeadHoles
                ' On a skewed multi-cell wall, the last hole in traversal order leaves face 1 and
                ' goes to face 2 as hole k. With 3 left holes and m_Dir = 1, face 1 traces holes 1
                ' and 2 and face 2 traces hole 3. With m_Dir = -1 it traces 3 and 2, and k is 1.
                If cd.nCells > 1 And cd.Skewed = True Then n2 = m_CulvertObj.NoOfLeftHeadHoles - 1
                k = n2 + 1
                dir = 1
            Else
                n1 = m_CulvertObj.NoOfLeftHeadHoles
                n2 = 1
                If cd.nCells > 1 And cd.Skewed = True Then n2 = 2
                k = 1
                dir = -1
            End If
        Else
            ' The right side uses a negative width, so the back invert is offset the other way
            ' along m_CulvertBearing.
            HeadWidth = -cd.HeadWd
            If m_Dir = 1 Then
                n1 = m_CulvertObj.NoOfRightHeadHoles
                n2 = 1
                If cd.nCells > 1 And cd.Skewed = True Then n2 = 2
                k = 1
                dir = -1
            Else
                n1 = 1
                n2 = m_CulvertObj.NoOfRightHeadHoles
                If cd.nCells > 1 And cd.Skewed = True Then n2 = m_CulvertObj.NoOfRightHeadHoles - 1
                k = n2 + 1
                dir = 1
            End If
        End If

        'loop through the pipes to get the points for the model

        'Point 1 of Face 1 - at the bottom of the head wall at the pipe invert (down stream location)
        'at the inside of the head wall
        'FACE1 1st Face
        m_CulvertObj.AddModelFace()  'Head first
        ' The face just added is the last one. Faces are indexed from 1.
        objModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        objModelFace.ModelLabel = "Hole_" & m_Side & "F1"

        'find first point for this face
        Dim pInvert As Point3
        ' The range can be empty. With one hole on a skewed multi-cell wall, n1 = 1 and n2 = 0, so
        ' face 1 gets no points.
        For i = n1 To n2 Step dir
            If m_Side = "L" Then
                objHole = m_CulvertObj.LeftHeadHole(i)
            Else
                objHole = m_CulvertObj.RightHeadHole(i)
            End If

            'point location for this pipe hole
            Get_Headwall_Pipehole_Coords(m_AlignmentBearing, objHole, m_InvertUnderHead, pIHPipeHole)

            ' With dir = -1 each hole is traced from its last point to its first, matching the
            ' reversed hole order.
            Dim i1, i2 As Int16
            If dir = 1 Then
                i1 = 1
                i2 = UBound(pIHPipeHole)
            Else
                i1 = UBound(pIHPipeHole)
                i2 = 1
            End If

            'set the front head wall height to the highest point of the pipehole
            dF1Height_Front = -999999

            For l = i1 To i2 Step dir
                objModelFace.AddModelPoint()
                objModelFace(objModelFace.NoofModelPoints).X = pIHPipeHole(l).X
                objModelFace(objModelFace.NoofModelPoints).Y = pIHPipeHole(l).Y
                objModelFace(objModelFace.NoofModelPoints).Z = pIHPipeHole(l).Z
                ' This is reset for every hole, so after the loop it holds the highest Z of the
                ' last hole traced. It keeps HeadBottom - HeadHt only when no hole is traced.
                dF1Height_Front = IIf(dF1Height_Front < pIHPipeHole(l).Z, pIHPipeHole(l).Z, dF1Height_Front)

                'NOTE these points are used for drawing the Head wall 1st outline and tracking locations
                'record the points of the crown and at the head
                ' add the first points of the sloping part of the pipe hole
                ' add the second points of the sloping part of the pipe hole
                If l = i1 + (8 * dir) Then
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    ' The pair at point 8 goes top then bottom, and the pair at point 24 goes
                    ' bottom then top. Taken four at a time, a gap is bottom, top, top, bottom,
                    ' which makes a ring rather than a crossed quad.
                    pHolesAll(UBound(pHolesAll)).Z = HeadTop
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    pHolesAll(UBound(pHolesAll)).Z = HeadBottom - cd.HeadHt
                End If
                ' add the first points of the sloping part of the pipe hole
                ' add the second points of the sloping part of the pipe hole
                If l = i1 + (24 * dir) Then
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    pHolesAll(UBound(pHolesAll)).Z = HeadBottom - cd.HeadHt
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    pHolesAll(UBound(pHolesAll)).Z = HeadTop
                End If
            Next
        Next
        'do we need to reverse the points?
        If m_Dir = -1 Then Call Reverse_Points(objModelFace)

        dF2Height_Front = dF1Height_Front

        'FACE 2
        'if a single cell or a skew is not present then do not draw a second face.
        If cd.nCells = 1 Or cd.Skewed = False Then

        Else
            ' Built only for multi-cell skewed walls, using hole k, which face 1 left out.
            m_CulvertObj.AddModelFace()  'Head first
            objModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            objModelFace.ModelLabel = "Hole_" & m_Side & "F2"
            If m_Side = "L" Then
                objHole = m_CulvertObj.LeftHeadHole(k)
            Else
                objHole = m_CulvertObj.RightHeadHole(k)
            End If

            'ADD A POINT 1 which is half of point 1 from hole 1 and half way towards point 4
            'this is calculated in head_s2 and put into pointoffset
            pOffset.X = (m_pHead_S2(3).X + pInside.X) / 2
            pOffset.Y = (m_pHead_S2(3).Y + pInside.Y) / 2
            pOffset.Z = m_pHead_S2(3).Z

            'point location for this pipe hole
            Get_Headwall_Pipehole_Coords(m_SkewHeadBearing, objHole, pOffset, pIHPipeHole)

            Dim i1, i2 As Int16
            If dir = 1 Then
                i1 = 1
                i2 = UBound(pIHPipeHole)
            Else
                i1 = UBound(pIHPipeHole)
                i2 = 1
            End If

            'Add the first gap point - we already know what point 1 should be.
            ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
            ' Four points sit at pInside: top, bottom, bottom, top. The first pair closes the gap
            ' after the last face-1 hole, and the second opens the gap before hole k.
            pHolesAll(UBound(pHolesAll)) = pInside
            pHolesAll(UBound(pHolesAll)).Z = HeadTop
            ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
            pHolesAll(UBound(pHolesAll)) = pInside
            pHolesAll(UBound(pHolesAll)).Z = HeadBottom - cd.HeadHt

            ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
            pHolesAll(UBound(pHolesAll)) = pInside
            pHolesAll(UBound(pHolesAll)).Z = HeadBottom - cd.HeadHt
            ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
            pHolesAll(UBound(pHolesAll)) = pInside
            pHolesAll(UBound(pHolesAll)).Z = HeadTop


            'set the front head wall height to the highest point of the pipehole
            dF2Height_Front = -999999
            For l = i1 To i2 Step dir
                objModelFace.AddModelPoint()
                objModelFace(objModelFace.NoofModelPoints).X = pIHPipeHole(l).X
                objModelFace(objModelFace.NoofModelPoints).Y = pIHPipeHole(l).Y
                objModelFace(objModelFace.NoofModelPoints).Z = pIHPipeHole(l).Z
                dF2Height_Front = IIf(dF2Height_Front < pIHPipeHole(l).Z, pIHPipeHole(l).Z, dF2Height_Front)
                'NOTE these points are used for drawing the Head wall 1st outline and tracking locations
                'record the points of the crown and at the head
                ' add the first points of the sloping part of the pipe hole
                ' add the second points of the sloping part of the pipe hole
                If l = i1 + (8 * dir) Then
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    pHolesAll(UBound(pHolesAll)).Z = HeadTop
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    pHolesAll(UBound(pHolesAll)).Z = HeadBottom - cd.HeadHt
                End If
                ' add the first points of the sloping part of the pipe hole
                ' add the second points of the sloping part of the pipe hole
                If l = i1 + (24 * dir) Then
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    pHolesAll(UBound(pHolesAll)).Z = HeadBottom - cd.HeadHt
                    ReDim Preserve pHolesAll(UBound(pHolesAll) + 1)
                    pHolesAll(UBound(pHolesAll)) = pIHPipeHole(l)
                    pHolesAll(UBound(pHolesAll)).Z = HeadTop
                End If
            Next
            'do we need to reverse the points?
            If m_Dir = -1 Then Call Reverse_Points(objModelFace)
        End If

        'FOR THE GAP BETWEEN POINT 13 AND 1 ON FACE1
        For i = 3 To UBound(pHolesAll) - 2 Step 4
            ' Gap points come in pairs, each pair holding a top and a bottom at one plan position.
            ' Starting at 3 pairs the closing pair of one hole with the opening pair of the next.
            ' The opening pair of the first hole has no wall before it on the front, so indices 1
            ' and 2 are skipped. The guard stops before a quad that would run past the array.
            If i + 3 > UBound(pHolesAll) Then Exit For
            m_CulvertObj.AddModelFace()  'Head first
            objModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            objModelFace.ModelLabel = "PipeGap_" & m_Side & "F_" & CStr(i)
            For l = 1 To 4
                NewModelPoint(objModelFace, pHolesAll(i + l - 1))
            Next
            'add the last point to make it a closed shape
            objModelFace.AddModelPoint()
            ' The closing point repeats the first point.
            objModelFace(objModelFace.NoofModelPoints).X = objModelFace(1).X
            objModelFace(objModelFace.NoofModelPoints).Y = objModelFace(1).Y
            objModelFace(objModelFace.NoofModelPoints).Z = objModelFace(1).Z
            'if this is one of the pipe holes then reverse the top and bottom of each pipe so that it is clockwise (same as the big holes)
            If m_Dir = 1 Then Call Reverse_Points(objModelFace)
        Next

        'now do the back of the head
        pInvert = Geometry.LocatePoint(m_InvertUnderHead, HeadWidth / m_CSA, m_CulvertBearing)
        pInvert.Z = m_InvertUnderHead.Z
        Trace.WriteLine("call back_coord")
        Trace.WriteLine("headwidth=" & HeadWidth)
        Trace.WriteLine("m_csa=" & m_CSA)
        Trace.WriteLine("headwidth/m_csa=" & HeadWidth / m_CSA)
        Get_Headwall_Coords_SmallPipesBackHoles(pInvert, pInsideBack, HeadWidth, dF1Height_Back, dF2Height_Back)

    End Sub

    ''' <summary>
    ''' Builds the back-face holes and the wall gaps, including those out to the Head_S1Back and
    ''' Head_S2Back edges. The height arguments return the crown level used for the gap bottoms.
    ''' </summary>
    Private Sub Get_Headwall_Coords_SmallPipesBackHoles(ByRef BackInvertUnderHead As Point3, ByRef pInsideBack As Point3, _
    ByRef HeadWidth As Double, ByRef dF1Height_Back As Double, ByRef dF2Height_Back As Double)
        ' does the headwall for no. 3 small pipes in the barrel culverts

        Trace.WriteLine("Enter get_small_pipes_headholes_back_coord")
        Dim i, k, l, n1, n2, dir As Int16
        Dim HeadBottom, HeadTop As Double

        Dim objHole As HoleClass
        Dim new_bearing As Double
        'Point3s for model
        Dim pPipeGap(0) As Point3
        'working point3
        Dim pOffset As Point3

        'working point3s
        Dim pIHPipeHole(0) As Point3

        'get the top and bottom of head walls
        HeadBottom = m_pHead_S1(2).Z
        HeadTop = m_pHead_S1(3).Z

        'set the headwall height -- bottom of head less head height
        dF1Height_Back = HeadBottom - cd.HeadHt
        dF2Height_Back = dF1Height_Back

        'head first

        'set the first and last pipe on the left or the right
        If m_Side = "L" Then
            ' This must stay the same as the front's hole selection, so the back holes and hole k
            ' line up with the front.
            If m_Dir = 1 Then
                n1 = 1
                n2 = m_CulvertObj.NoOfLeftHeadHoles
                If cd.nCells > 1 And cd.Skewed = True Then n2 = m_CulvertObj.NoOfLeftHeadHoles - 1
                k = n2 + 1
                dir = 1
            Else
                n1 = m_CulvertObj.NoOfLeftHeadHoles
                n2 = 1
                If cd.nCells > 1 And cd.Skewed = True Then n2 = 2
                k = 1
                dir = -1
            End If
        Else
            If m_Dir = 1 Then
                n1 = m_CulvertObj.NoOfRightHeadHoles
                n2 = 1
                If cd.nCells > 1 And cd.Skewed = True Then n2 = 2
                k = 1
                dir = -1
            Else
                n1 = 1
                n2 = m_CulvertObj.NoOfRightHeadHoles
                If cd.nCells > 1 And cd.Skewed = True Then n2 = m_CulvertObj.NoOfRightHeadHoles - 1
                k = n2 + 1
                dir = 1
            End If
        End If


        'need to let pipes slope at the back head
        new_bearing = m_AlignmentBearing + (Math.PI / 2) + (((cd.SkewNo - 90) * Math.PI) / 180)

        'record the gaps
        ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
        ' The back gaps start at the Head_S1Back edge, so the first quad covers the wall before
        ' the first hole. The bottom point's Z is replaced later by the crown height.
        pPipeGap(UBound(pPipeGap)) = m_pHead_S1Back(2)
        ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
        pPipeGap(UBound(pPipeGap)) = m_pHead_S1Back(2)
        pPipeGap(UBound(pPipeGap)).Z = HeadTop

        'loop through the pipes to get the points for the model

        'Point 1 of Face 1 - at the bottom of the head wall at the pipe invert (down stream location)
        'at the inside of the head wall
        m_CulvertObj.AddModelFace()  'Head first
        Dim objModelFace As ModelFaceClass
        objModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        ' Front hole faces are reversed when m_Dir = -1 and back faces when m_Dir = 1, so the two
        ' faces wind in opposite senses.
        objModelFace.ModelLabel = "HoleBack_" & m_Side & "F1"


        Dim newHP As Point3
        For i = n1 To n2 Step dir
            If m_Side = "L" Then
                objHole = m_CulvertObj.LeftHeadHole(i)
            Else
                objHole = m_CulvertObj.RightHeadHole(i)
            End If

            'point location for this pipe hole
            Get_Headwall_Pipehole_Coords(m_AlignmentBearing, objHole, BackInvertUnderHead, pIHPipeHole)

            Dim i1, i2 As Int16
            If dir = 1 Then
                i1 = 1
                i2 = UBound(pIHPipeHole)
            Else
                i1 = UBound(pIHPipeHole)
                i2 = 1
            End If

            'set the back head wall height to the highest point of the pipehole
            dF1Height_Back = -999999
            For l = i1 To i2 Step dir
                objModelFace.AddModelPoint()
                objModelFace(objModelFace.NoofModelPoints).X = pIHPipeHole(l).X
                objModelFace(objModelFace.NoofModelPoints).Y = pIHPipeHole(l).Y
                objModelFace(objModelFace.NoofModelPoints).Z = pIHPipeHole(l).Z
                dF1Height_Back = IIf(dF1Height_Back < pIHPipeHole(l).Z, pIHPipeHole(l).Z, dF1Height_Back)


                'record the points of the crown and at the head
                If l = i1 + (8 * dir) Then
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                    pPipeGap(UBound(pPipeGap)).Z = HeadTop
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                End If
                If l = i1 + (24 * dir) Then
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                    pPipeGap(UBound(pPipeGap)).Z = HeadTop
                End If
            Next
        Next
        ' back of head so reverse
        If m_Dir = 1 Then Call Reverse_Points(objModelFace)
        ' Back gap quads run bottom, top, top, bottom, so the first and fourth points of each quad
        ' are lowered. Both loops run after all face-1 holes, so every bottom takes the last
        ' hole's crown height.
        For i = 1 To UBound(pPipeGap) Step 4
            pPipeGap(i).Z = dF1Height_Back
        Next
        For i = 4 To UBound(pPipeGap) Step 4
            pPipeGap(i).Z = dF1Height_Back
        Next

        dF2Height_Back = dF1Height_Back

        If cd.nCells = 1 Or cd.Skewed = False Then

        Else

            m_CulvertObj.AddModelFace()
            objModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            objModelFace.ModelLabel = "HoleBack_" & m_Side & "F2"
            If m_Side = "L" Then
                objHole = m_CulvertObj.LeftHeadHole(k)
            Else
                objHole = m_CulvertObj.RightHeadHole(k)
            End If

            'ADD A POINT 1 which is half of point 1 from hole 1 and half way towards point 4
            'this is calculated in head_s2 and put into pointoffset


            pOffset.X = (m_pHead_S2Back(2).X + pInsideBack.X) / 2
            pOffset.Y = (m_pHead_S2Back(2).Y + pInsideBack.Y) / 2
            pOffset.Z = m_pHead_S2(3).Z

            'point location for this pipe hole
            Get_Headwall_Pipehole_Coords(m_SkewHeadBearing, objHole, pOffset, pIHPipeHole)

            Dim i1, i2 As Int16
            If dir = 1 Then
                i1 = 1
                i2 = UBound(pIHPipeHole)
            Else
                i1 = UBound(pIHPipeHole)
                i2 = 1
            End If
            Trace.WriteLine("pinsideback=" & pInsideBack.X & " " & pInsideBack.Y)
            'push the head back first add the head first gap 
            'We already know the location of the first two points
            ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
            pPipeGap(UBound(pPipeGap)) = pInsideBack
            pPipeGap(UBound(pPipeGap)).Z = HeadTop

            ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
            pPipeGap(UBound(pPipeGap)) = pInsideBack
            ' Closes the gap after the last face-1 hole at the face-1 crown height.
            pPipeGap(UBound(pPipeGap)).Z = dF1Height_Back


            'if it is a dog leg then the back of head first pipehole last point (point 4 in diagram)
            'is within the culvert  - therefore it is slightly different

            'we already know the first two positions
            ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
            pPipeGap(UBound(pPipeGap)) = pInsideBack
            ' kp1 marks the first quad after face 1. From here on, bottoms take the face-2 crown
            ' height, while the pair before it keeps the face-1 height.
            Dim kp1 As Int16 = UBound(pPipeGap)
            ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
            pPipeGap(UBound(pPipeGap)) = pInsideBack
            pPipeGap(UBound(pPipeGap)).Z = HeadTop

            'set the back head wall height to the highest point of the pipehole
            dF2Height_Back = -999999
            For l = i1 To i2 Step dir
                objModelFace.AddModelPoint()
                objModelFace(objModelFace.NoofModelPoints).X = pIHPipeHole(l).X
                objModelFace(objModelFace.NoofModelPoints).Y = pIHPipeHole(l).Y
                objModelFace(objModelFace.NoofModelPoints).Z = pIHPipeHole(l).Z
                dF2Height_Back = IIf(dF2Height_Back < pIHPipeHole(l).Z, pIHPipeHole(l).Z, dF2Height_Back)


                'record the points of the crown and at the head
                If l = i1 + (8 * dir) Then
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                    pPipeGap(UBound(pPipeGap)).Z = HeadTop
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                End If
                If l = i1 + (24 * dir) Then
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                    ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
                    pPipeGap(UBound(pPipeGap)) = pIHPipeHole(l)
                    pPipeGap(UBound(pPipeGap)).Z = HeadTop
                End If
            Next
            'if it is a dog leg then the back of head second pipehole last point (point 4 in diagram)
            'is within the culvert - therefore it is slightly different

            If m_Dir = 1 Then Call Reverse_Points(objModelFace)
            ' This uses the same bottom, top, top, bottom pattern as the face-1 loops, applied
            ' only from kp1 on.
            For i = kp1 To UBound(pPipeGap) Step 4
                pPipeGap(i).Z = dF2Height_Back
            Next
            For i = kp1 + 3 To UBound(pPipeGap) Step 4
                pPipeGap(i).Z = dF2Height_Back
            Next
        End If

        'NOW DO THE GAPS BETWEEN PIPES

        'finish off the gap
        ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
        ' The closing pair at Head_S2Back point 2 ends the last gap. Its bottom takes
        ' dF2Height_Back, which equals dF1Height_Back when there is no face 2.
        pPipeGap(UBound(pPipeGap)) = m_pHead_S2Back(2)
        pPipeGap(UBound(pPipeGap)).Z = HeadTop
        ReDim Preserve pPipeGap(UBound(pPipeGap) + 1)
        pPipeGap(UBound(pPipeGap)) = m_pHead_S2Back(2)
        pPipeGap(UBound(pPipeGap)).Z = dF2Height_Back
        For i = 1 To UBound(pPipeGap) Step 4
            ' Fewer than four points remain, so no whole quad is left. This is the last loop, so
            ' leaving the sub only ends it.
            If i + 3 > UBound(pPipeGap) Then Exit Sub
            m_CulvertObj.AddModelFace()  'Head first
            objModelFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
            objModelFace.ModelLabel = "PipeGapBack_" & m_Side & "F_" & CStr(i)
            For l = 1 To 4
                NewModelPoint(objModelFace, pPipeGap(i + l - 1))
            Next
            'add the last point to make it a closed shape
            objModelFace.AddModelPoint()
            objModelFace(objModelFace.NoofModelPoints).X = objModelFace(1).X
            objModelFace(objModelFace.NoofModelPoints).Y = objModelFace(1).Y
            objModelFace(objModelFace.NoofModelPoints).Z = objModelFace(1).Z
            'gap points are stored anticlockwise so reverse for a clockwise closed shape
            If m_Dir = -1 Then Call Reverse_Points(objModelFace)
        Next
    End Sub
End Module
