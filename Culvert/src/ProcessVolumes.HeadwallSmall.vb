Option Strict Off
Option Explicit On

Imports System.Math
Imports Autodesk.AutoCAD.Interop
Imports CulvertLibrary

Partial Module ProcessVolumes
#Region "Variables"

#End Region

#Region "Type:Small"
    Private Sub Get_Headwall_Coords_SmallSquare(ByRef pHead_S1 As Point3, ByRef pHead_S2 As Point3, ByRef pHead_S1Back As Point3, ByRef pHead_S2Back As Point3, ByRef ct As ModelFaceClass, ByRef IO_Height As Double)
        Dim HeadHt, InvertDiff As Double
        Dim pTemp As Point3
        Dim lHSDir As Short
        Dim pFace As ModelFaceClass

        HeadHt = cd.HeadHt
        ' With slabs the wall depth also takes in the slab thickness plus 0.01.
        If cd.nSlabs > 0 Then
            HeadHt = HeadHt + 0.01 + cd.SlabThick
        End If

        'Front Inside Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "B2"

            NewModelPoint(pFace, pHead_S1Back)
            NewModelPoint(pFace, pHead_S2Back)

            lHSDir = -1
            If m_Side = "L" Then lHSDir = 1
            ' Invert change across the wall thickness, signed by side. Example: slope 0.02 and
            ' HeadWd 0.3 on the left give -0.006, so the back bottom sits 0.006 above Z - HeadHt.
            InvertDiff = -m_CulvertSlope * cd.HeadWd * lHSDir

            pTemp = pHead_S2Back
            pTemp.Z = pTemp.Z - HeadHt - InvertDiff
            ' Returns the back-face bottom elevation at the S2 end through the ByRef argument.
            IO_Height = pTemp.Z
            NewModelPoint(pFace, pTemp)

            pTemp = pHead_S1Back
            pTemp.Z = pTemp.Z - HeadHt - InvertDiff
            NewModelPoint(pFace, pTemp)

            ' Repeating the first point closes the ring. Every face here ends on its start point.
            NewModelPoint(pFace, pHead_S1Back)

            ' The back face reverses for m_Dir = 1 while the front and top reverse for -1, so
            ' opposite faces keep opposite point order. Both tests must change together.
            If m_Dir = 1 Then Reverse_Points(pFace) 'reverse the face

        End With

        'Front Outter Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "F2"

            NewModelPoint(pFace, pHead_S1)
            NewModelPoint(pFace, pHead_S2)

            pTemp = pHead_S2
            pTemp.Z = pTemp.Z - HeadHt
            NewModelPoint(pFace, pTemp)

            pTemp = pHead_S1
            pTemp.Z = pTemp.Z - HeadHt
            NewModelPoint(pFace, pTemp)

            NewModelPoint(pFace, pHead_S1)

            If m_Dir = -1 Then Reverse_Points(pFace) 'reverse the face

        End With

        'Top Face
        '
        m_CulvertObj.AddModelFace()
        ' ct is ByRef, and the caller reads this top face's points for the wall plan area.
        ct = Nothing
        ct = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With ct
            .ModelLabel = "Head_" & m_Side & "TOP"
            NewModelPoint(ct, pHead_S1)
            NewModelPoint(ct, pHead_S1Back)
            NewModelPoint(ct, pHead_S2Back)
            NewModelPoint(ct, pHead_S2)
            NewModelPoint(ct, pHead_S1)

            If m_Dir = -1 Then Reverse_Points(ct)  'reverse the face
        End With

    End Sub

    ''' <summary>
    ''' Builds a skewed wall with a kink. F1 and F2 on the front meet at pInside, and B1 and B2 on
    ''' the back meet at pInsideBack, which is worked out here and returned through the ByRef
    ''' argument.
    ''' </summary>
    Private Sub Get_Headwall_Coords_SmallSkewed(ByRef dHeadWidth As Double, ByRef dHeadBearing As Double, ByRef pHead_S1 As Point3, ByRef pHead_S2 As Point3, ByRef pInside As Point3, ByRef pHead_S1Back As Point3, ByRef pHead_S2Back As Point3, ByRef pInsideBack As Point3, ByRef ct As ModelFaceClass, ByRef IO_HeightS1 As Double, ByRef IO_HeightS2 As Double)
        Dim HeadHt, InvertDiff As Double
        Dim lHSDir As Short
        Dim pTemp1, pTemp2, pTemp3, pHeadS1, pHeadS2 As Point3
        Dim found As Boolean
        Dim pFace As ModelFaceClass

        With m_CulvertObj.CulvertData
            HeadHt = .HeadHt
            If .nSlabs > 0 Then
                HeadHt = HeadHt + 0.01 + .SlabThick
            End If
        End With

        'Back Inside Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "F1"

            pHeadS1 = pHead_S1
            pHeadS1.Z = pHeadS1.Z - HeadHt
            NewModelPoint(pFace, pHeadS1)

            pHeadS2 = pInside
            pHeadS2.Z = pHeadS2.Z - HeadHt
            NewModelPoint(pFace, pHeadS2)

            NewModelPoint(pFace, pInside)
            NewModelPoint(pFace, pHead_S1)
            NewModelPoint(pFace, pHeadS1)

            If m_Dir = 1 Then Reverse_Points(pFace) 'reverse the face

        End With

        'Back Outer Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "B1"

            ' pInsideBack is where the line from pHead_S1Back along the alignment meets the line
            ' from pHead_S2Back along dHeadBearing. Only its Z is set afterwards.
            found = Geometry.LBLBIntersect(pHead_S1Back, m_AlignmentBearing, pHead_S2Back, dHeadBearing, pInsideBack)
            pInsideBack.Z = pHead_S2Back.Z

            Trace.WriteLine("found=" & found)
            lHSDir = -1
            If m_Side = "L" Then lHSDir = 1
            InvertDiff = -m_CulvertSlope * m_CulvertObj.CulvertData.HeadWd * lHSDir

            pTemp1 = pHead_S1Back
            pTemp1.Z = pTemp1.Z - HeadHt - InvertDiff
            IO_HeightS1 = pTemp1.Z
            NewModelPoint(pFace, pTemp1)

            pTemp2 = pInsideBack
            pTemp2.Z = pTemp2.Z - HeadHt - InvertDiff
            IO_HeightS2 = pTemp2.Z
            NewModelPoint(pFace, pTemp2)

            NewModelPoint(pFace, pInsideBack)
            NewModelPoint(pFace, pHead_S1Back)

            NewModelPoint(pFace, pTemp1)

            If m_Dir = -1 Then Reverse_Points(pFace) 'reverse the face

        End With

        'Back Outer Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "B2"

            ' pTemp2 still holds the B1 bottom corner at the kink, so B1 and B2 share that edge.
            ' It is reassigned for F2 only after this face.
            NewModelPoint(pFace, pTemp2)

            pTemp3 = pHead_S2Back
            pTemp3.Z = pTemp3.Z - HeadHt - InvertDiff
            NewModelPoint(pFace, pTemp3)

            NewModelPoint(pFace, pHead_S2Back)
            NewModelPoint(pFace, pInsideBack)
            NewModelPoint(pFace, pTemp2)

            If m_Dir = -1 Then Reverse_Points(pFace) 'reverse the face
        End With

        'Front Outer Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "F2"

            ' pInside and pHeadS2 from F1 are reused so that F1 and F2 share the kink edge.
            NewModelPoint(pFace, pInside)
            NewModelPoint(pFace, pHeadS2)

            pTemp2 = pHead_S2
            pTemp2.Z = pTemp2.Z - HeadHt
            NewModelPoint(pFace, pTemp2)

            NewModelPoint(pFace, pHead_S2)
            NewModelPoint(pFace, pInside)

            If m_Dir = 1 Then Reverse_Points(pFace) 'reverse the face
        End With

        '
        'Add the Top Face of the Headwall
        m_CulvertObj.AddModelFace()
        ct = Nothing
        ct = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With ct
            .ModelLabel = "Head_" & m_Side & "TOP"

            NewModelPoint(ct, pInsideBack)
            NewModelPoint(ct, pHead_S2Back)
            NewModelPoint(ct, pHead_S2)
            NewModelPoint(ct, pInside)
            NewModelPoint(ct, pHead_S1)
            NewModelPoint(ct, pHead_S1Back)
            NewModelPoint(ct, pInsideBack)

            If m_Dir = -1 Then Reverse_Points(ct) 'reverse the face
        End With

    End Sub

    ''' <summary>
    ''' Builds the small pipe wall: the S1 and S2 end sections on each side of the invert, then the
    ''' main wall with its holes. It sets m_HeadVol_UnReinforced from the summed top-face plan
    ''' areas.
    ''' </summary>
    Private Sub Get_Headwall_Coords_SmallPipes()
        Dim HeadHt, InvertDiff As Double
        Dim bolFoundB1 As Boolean
        Dim IO_HeightS1F, IO_HeightS1B, IO_HeightS2F, IO_HeightS2B As Double
        Dim IO_Height As Double
        Dim pB1Intersect, pTemp1, pTemp2, pTemp3 As Point3
        Dim D1, dA, dB, dC As Double
        Dim nColumns As Double
        Dim nTemp As Double
        Dim pTable(5) As Point3
        Dim lHSDir As Short
        Dim tmpX(), tmpY() As Double
        Dim ucolIO_Hole As ModelFaceClass
        Dim pIO_Face As ModelFaceClass = Nothing

        'Set the hole center
        '
        Dim lColumnX As Double
        Dim lColumnY As Double
        Dim tmpBrg, tmpBrg2 As Double
        Dim tmpBearing As Double
        Dim nColHt As Double
        Dim D2 As Double 'The distance from the invert under the headwall to the center of the second cell
        Dim nFaces As Double
        Dim dIOArea As Double
        Dim dColVol, vol As Double
        Dim dF1HeightFront, dF1HeightBack, dF2HeightFront, dF2HeightBack As Double

        Trace.WriteLine("Enter Small_Pipes_Headwall_Coordinates")

        ' The arrays are cut back to one element, and the loops below append from index 1.
        ReDim Preserve tmpX(0), tmpY(0)

        If cd.nCells = 1 Then
            'D1 is the distance from the invert under the  first hole to the center of the first pipe.
            m_Dist1 = cd.ExtWd / 2.0# / m_CSA
            ' With one cell, S2 is set out from the invert point itself.
            m_Dist2_In = 0
            m_Dist2_End = cd.ExtWd / 2.0# / m_CSA
        Else
            '    '~ If the culvert has more than one barrel then it could be a skewed culvert.
            '    '~ If the culvert is skewed then the invert lenght will be greater.
            nTemp = (cd.nCells * cd.ExtWd + (cd.nCells - 1) * cd.CellGap) / m_CSA
            m_Dist1 = nTemp / 2.0#  '~ This get the distance at half the invert length
            m_Dist2_In = nTemp / 2.0# - cd.ExtWd / m_CSA '~ The projection needs to extend to the invert
            m_Dist2_End = cd.ExtWd '~ This will give back the true distance of the cell centers
        End If
        '=======================================================================
        If m_Side = "L" Then
            ' Any side other than "L" is built as the right side, with dC and the 0.4 column
            ' offset negated.
            dC = cd.HeadWd 'The distance from the corner of the box to the outside corner of the 'T' extension on a headwall
            lColumnX = 0.4
        Else
            dC = -cd.HeadWd
            lColumnX = -0.4
        End If
        '==
        tmpBrg = m_AlignmentBearing + (cd.SkewNo - 90.0#) * Math.PI / 180.0#
        tmpBrg2 = m_AlignmentBearing + Math.PI / 2.0#
        '== Set location for Column
        tmpBearing = m_AlignmentBearing + m_RotateBy
        lColumnY = 0.0
        '==
        '== Set the Invert Elevation
        '
        'Find the first inside corner for each headwall
        '
        m_pHead_S1(3) = Geometry.Locate3DPoint(m_InvertUnderHead, m_Dist1, tmpBearing, lColumnY)
        If Not cd.Skewed Then
            ' Example: ADim 2.0 and ExtWd 1.2 give D1 = 1.4.
            D1 = cd.ADim - cd.ExtWd / 2.0#
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "ADim", cd.ADim)
        Else
            D1 = cd.FDim - (cd.ExtWd / 2.0#) / m_CSA
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "FDim", cd.FDim)
        End If
        'Find the leading Inside corner of the 'T'
        m_pHead_S1(4) = Geometry.Locate3DPoint(m_pHead_S1(3), D1, tmpBearing, lColumnY)
        '=================================
        'Locate columns on top of headwall
        '
        m_pHead_S1(5) = m_pHead_S1(4)
        m_pHead_S1(5).Z = m_pHead_S1(5).Z + (cd.IntHt + cd.DeckThick + cd.HeadHt)

        m_pHead_S1(1) = m_pHead_S1(5)
        m_pHead_S1(2) = m_pHead_S1(3)
        m_pHead_S1(2).Z = m_pHead_S1(1).Z

        'Top Face
        '
        m_CulvertObj.AddModelFace()
        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        pIO_Face.ModelLabel = "Head_" & m_Side & "HS1F"
        For i As Short = 1 To 5
            NewModelPoint(pIO_Face, m_pHead_S1(i))
        Next
        If m_Dir = -1 Then Reverse_Points(pIO_Face) 'reverse the face
        '
        'back face
        m_pHead_S1Back(1) = Geometry.LocatePoint(m_pHead_S1(1), dC, tmpBrg2)
        ' Copying Z keeps the back corner level with the front one.
        m_pHead_S1Back(1).Z = m_pHead_S1(1).Z 'Last Change made 12/15/2011
        'find the location for the construction line
        m_tmpConstructS1 = Geometry.LocatePoint(m_pHead_S1Back(1), lColumnX, tmpBrg2)

        'Find the back face outside corner at the invert
        m_pHead_S1Back(2) = Geometry.LocatePoint(m_pHead_S1(2), (dC) / m_CSA, m_CulvertBearing)
        m_pHead_S1Back(2).Z = m_pHead_S1(2).Z

        m_pHead_S1Back(3) = Geometry.LocatePoint(m_pHead_S1(3), dC / m_CSA, m_CulvertBearing)
        m_pHead_S1Back(3).Z = m_pHead_S1(3).Z

        m_pHead_S1Back(4) = Geometry.LocatePoint(m_pHead_S1(4), dC, tmpBrg2)
        m_pHead_S1Back(4).Z = m_pHead_S1(4).Z
        '
        m_pHead_S1Back(5) = m_pHead_S1Back(1)
        '
        'Back Inside Face
        '
        m_CulvertObj.AddModelFace()
        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        pIO_Face.ModelLabel = "Head_" & m_Side & "HS1BK"

        For i As Short = 1 To 5
            NewModelPoint(pIO_Face, m_pHead_S1Back(i))
        Next
        If m_Dir = 1 Then Reverse_Points(pIO_Face) 'reverse the face

        'End Face
        '
        m_CulvertObj.AddModelFace()
        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        pIO_Face.ModelLabel = "Head_" & m_Side & "HS1E"

        pTable(1) = m_pHead_S1(1)
        pTable(2) = m_pHead_S1(4)
        pTable(3) = m_pHead_S1Back(4)
        pTable(4) = m_pHead_S1Back(1)
        pTable(5) = pTable(1)

        For i As Short = 1 To 5
            NewModelPoint(pIO_Face, pTable(i))
        Next
        If m_Dir = -1 Then Reverse_Points(pIO_Face) 'reverse the face
        '
        'Top Face
        '
        m_CulvertObj.AddModelFace()

        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        pIO_Face.ModelLabel = "Head_" & m_Side & "HS1TOP"
        pTable(1) = m_pHead_S1(2)
        pTable(2) = m_pHead_S1(1)
        pTable(3) = m_pHead_S1Back(1)
        pTable(4) = m_pHead_S1Back(2)
        pTable(5) = pTable(1)

        For i As Short = 1 To 5
            NewModelPoint(pIO_Face, pTable(i))
            ReDim Preserve tmpX(UBound(tmpX) + 1), tmpY(UBound(tmpY) + 1)
            tmpX(UBound(tmpX)) = pTable(i).X
            tmpY(UBound(tmpY)) = pTable(i).Y
        Next

        If m_Dir = -1 Then Reverse_Points(pIO_Face) 'reverse the face

        ' dIOArea sums the plan areas of the S1 top, the S2 top and the wall top, in that order.
        dIOArea = ProcessBackfill.Polygon_Area(tmpX, tmpY)
        '
        'Calculate the position of the inside corner at the invert
        tmpBearing = m_AlignmentBearing + Math.PI - m_RotateBy
        lColumnY = 0.0#
        pTemp1 = Geometry.Locate3DPoint(m_InvertUnderHead, m_Dist2_In, tmpBearing, lColumnY)
        'If More than 1 Cell and Skew Adjust the Bearing to the centers
        If cd.nCells > 1 Then
            tmpBearing = m_AlignmentBearing + Math.PI - m_RotateBy
            ' With several cells the bearing turns by the skew angle toward the cell centres, with
            ' the side given by m_Dir.
            tmpBearing = tmpBearing + cd.SkewAngle * m_Dir
        End If
        m_pHead_S2(3) = Geometry.Locate3DPoint(pTemp1, m_Dist2_End, tmpBearing, lColumnY)
        '' Set the distance for column 3
        '
        If cd.nCells = 1 And cd.Skewed Then
            D1 = cd.FDim - (cd.ExtWd / 2.0#) / m_CSA
        Else
            D1 = cd.ADim - cd.ExtWd / 2.0#
            ' ADim is recorded here only for skewed walls. In the unskewed case it was already
            ' recorded for S1.
            If cd.Skewed Then Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "ADim", cd.ADim)
        End If

        m_pHead_S2(4) = Geometry.Locate3DPoint(m_pHead_S2(3), D1, tmpBearing, lColumnY)
        '=================================
        'Locate columns on top of headwall
        '
        m_pHead_S2(5) = m_pHead_S2(4)
        m_pHead_S2(5).Z = m_pHead_S2(5).Z + (cd.IntHt + cd.DeckThick + cd.HeadHt)

        m_pHead_S2(1) = m_pHead_S2(5)
        m_pHead_S2(2) = m_pHead_S2(3)
        m_pHead_S2(2).Z = m_pHead_S2(1).Z

        'Top Face
        '
        m_CulvertObj.AddModelFace()
        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        pIO_Face.ModelLabel = "Head_" & m_Side & "HS2F"

        For i As Short = 1 To 5
            NewModelPoint(pIO_Face, m_pHead_S2(i))
        Next

        If m_Dir = 1 Then Reverse_Points(pIO_Face) 'reverse the face

        'Back face
        '
        If cd.Skewed And cd.nCells > 1 Then
            D1 = dC
            tmpBearing = m_CulvertBearing
        Else
            D1 = (dC) / m_CSA
            tmpBearing = tmpBrg2
        End If

        m_pHead_S2Back(1) = Geometry.LocatePoint(m_pHead_S2(1), dC, tmpBearing)
        m_pHead_S2Back(1).Z = m_pHead_S2(1).Z

        'find the location for the construction line
        m_tmpConstructS2 = Geometry.LocatePoint(m_pHead_S2Back(1), lColumnX, tmpBearing)

        m_pHead_S2Back(2) = Geometry.LocatePoint(m_pHead_S2(2), D1, m_CulvertBearing)
        m_pHead_S2Back(2).Z = m_pHead_S2(2).Z

        m_pHead_S2Back(3) = Geometry.LocatePoint(m_pHead_S2(3), D1, m_CulvertBearing)
        m_pHead_S2Back(3).Z = m_pHead_S2(3).Z

        m_pHead_S2Back(4) = Geometry.LocatePoint(m_pHead_S2(4), dC, tmpBearing)
        m_pHead_S2Back(4).Z = m_pHead_S2(4).Z

        m_pHead_S2Back(5) = m_pHead_S2Back(1)
        '
        'Back Inside Face

        m_CulvertObj.AddModelFace()

        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        pIO_Face.ModelLabel = "Head_" & m_Side & "HS2BK"

        For i As Short = 1 To 5
            NewModelPoint(pIO_Face, m_pHead_S2Back(i))
        Next

        If m_Dir = -1 Then Reverse_Points(pIO_Face) 'reverse the face

        '
        'End Face
        '
        m_CulvertObj.AddModelFace()
        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        pIO_Face.ModelLabel = "Head_" & m_Side & "HS2E"

        pTable(1) = m_pHead_S2(1)
        pTable(2) = m_pHead_S2Back(1)
        pTable(3) = m_pHead_S2Back(4)
        pTable(4) = m_pHead_S2(4)
        pTable(5) = pTable(1)

        For i As Short = 1 To 5
            NewModelPoint(pIO_Face, pTable(i))
        Next
        If m_Dir = -1 Then Reverse_Points(pIO_Face) 'reverse the face

        ''Top Face

        m_CulvertObj.AddModelFace()

        pIO_Face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        pIO_Face.ModelLabel = "Head_" & m_Side & "HS2TOP"
        pTable(1) = m_pHead_S2(2)
        pTable(2) = m_pHead_S2Back(2)
        pTable(3) = m_pHead_S2Back(1)
        pTable(4) = m_pHead_S2(1)
        pTable(5) = pTable(1)

        'Modifed 6/7/13===========================
        'There was a new inner point added sometimes so reset this part so both faces have the same poins
        ReDim Preserve tmpX(0), tmpY(0)
        'End MOdify

        For i As Short = 1 To 5
            ' The arrays were reset just above, so this polygon holds only the S2 top points.
            ' Without the reset the S1 points would still be in the arrays and would be counted in
            ' this area too.
            NewModelPoint(pIO_Face, pTable(i))

            ReDim Preserve tmpX(UBound(tmpX) + 1), tmpY(UBound(tmpY) + 1)
            tmpX(UBound(tmpX)) = pTable(i).X
            tmpY(UBound(tmpY)) = pTable(i).Y
        Next

        If m_Dir = -1 Then Reverse_Points(pIO_Face) 'reverse the face

        dIOArea = dIOArea + ProcessBackfill.Polygon_Area(tmpX, tmpY)
        '

        'Get Intersect point for above construction line and base line.
        pTemp1.Z = m_pHead_S1(2).Z
        ' The back line from S1 along the alignment meets the back line from S2 along tmpBrg. This
        ' point is the kink of the skewed back face.
        bolFoundB1 = Geometry.LBLBIntersect(m_pHead_S1Back(2), m_AlignmentBearing, m_pHead_S2Back(2), tmpBrg, pB1Intersect)
        pB1Intersect.Z = m_pHead_S2Back(2).Z
        '
        'Add the Face WITH THE IO holes
        Get_Headwall_Coords_SmallPipesFrontHoles(pTemp1, pB1Intersect, IO_HeightS1F, IO_HeightS1B, IO_HeightS2F, IO_HeightS2B)

        'Construct the rest of the SMALL CULVERT HEADWALL
        '
        If cd.nCells = 1 Or Not cd.Skewed Then
            ' pIO_Face receives the wall top face through ct, replacing the S2 top face it held.
            Get_Headwall_Coords_SmallSquare(m_pHead_S1(2), m_pHead_S2(2), m_pHead_S1Back(2), m_pHead_S2Back(2), pIO_Face, IO_Height)
            ' Pipe void through the wall is circle area over m_CSA, per cell, times wall
            ' thickness. Example: ExtWd 1.2, m_CSA 1, 2 cells and HeadWd 0.3 give pi * 0.36 * 2 *
            ' 0.3 = 0.68.
            dColVol = (Math.PI * (cd.ExtWd / 2.0#) ^ 2 / m_CSA * cd.nCells * cd.HeadWd)

            'Clean Out Volumes
            'Current Volume is plan area * height

            'Get_Headwall_Coords_SmallSquare  Doesn't have Y center Points
            m_IO(3) = m_pHead_S1(4) 'this level should actually be the inside surface of the front face
            '3-when elbow is added.
            'note cleanout should be skewed only not box culvert.
            m_IO(4) = m_pHead_S1Back(1) 'this level should be the back face of the headwall
            m_IO(4).Z = IO_HeightS1B
            ' In this branch points 4, 5 and 6 coincide. The skewed branch puts 6 at the back kink
            ' instead.
            m_IO(5) = m_IO(4)
            m_IO(6) = m_IO(5)
            m_IO(7) = m_pHead_S2Back(1) 'this level should be the back face of the headwall
            m_IO(7).Z = IO_HeightS2B

            m_IO(8) = m_IO(7)
            m_IO(9) = m_pHead_S2(4) 'This level should be the inside surface of the front face
        Else  'Skewed for multi-cell
            Get_Headwall_Coords_SmallSkewed_RCP(dC, tmpBrg, m_pHead_S1(2), m_pHead_S2(2), pTemp1, m_pHead_S1Back(2), m_pHead_S2Back(2), pB1Intersect, IO_HeightS1F, IO_HeightS1B, IO_HeightS2F, IO_HeightS2B, pIO_Face)
            ' Here the first cell's circle is not divided by m_CSA; only the remaining nCells - 1
            ' cells are.
            dColVol = (Math.PI * (cd.ExtWd / 2.0#) ^ 2 * cd.HeadWd + Math.PI * (cd.ExtWd / 2.0#) ^ 2 / m_CSA * (cd.nCells - 1) * cd.HeadWd)

            'Get_Headwall_Coords_SmallSkewed_RCP Doesn't have Y center Points
            m_IO(3) = m_pHead_S1(4) 'this level should actually be the inside surface of the front face
            '3-when elbow is added.
            'note cleanout should be skewed only not box culvert.
            m_IO(4) = m_pHead_S1Back(1) 'this level should be the back face of the headwall
            m_IO(4).Z = IO_HeightS1B        'adjust height of invert IN but on back side

            m_IO(5) = m_IO(4)
            m_IO(6) = pB1Intersect
            m_IO(6).Z = IO_HeightS2B
            m_IO(7) = m_pHead_S2Back(1)
            m_IO(7).Z = IO_HeightS2B

            m_IO(8) = m_IO(7)
            m_IO(9) = m_pHead_S2(4) 'This level should be the inside surface of the front face

            ' m_Construct(3) lies where the S1 construction line, run along the alignment, meets
            ' the culvert-bearing line through m_pHead_S2(2).
            bolFoundB1 = Geometry.LBLBIntersect(m_tmpConstructS1, m_AlignmentBearing, m_pHead_S2(2), m_CulvertBearing, m_Construct(3))

            'Get the distance and angle between m_pHead_S2Back(1) and m_pHead_S2Back(2) - This the angle of the Back trace
            Call Geometry.CalcDistAndAngle(m_pHead_S2Back(2), m_pHead_S2Back(1), tmpBearing, tmpBrg)
            ' This offset is 0.4 along the back-trace bearing for either side.
            m_Construct(4) = Geometry.LocatePoint(m_tmpConstructS2, 0.4, tmpBrg)

        End If

        ' pIO_Face now holds the wall top face handed back through ct by the call above, so its
        ' plan area is added third.
        ReDim Preserve tmpX(0), tmpY(0)
        For i As Short = 1 To pIO_Face.NoofModelPoints  'pIO_face points go around in a clockwise orientation when looking from the top
            ReDim Preserve tmpX(UBound(tmpX) + 1), tmpY(UBound(tmpY) + 1)
            tmpX(UBound(tmpX)) = pIO_Face(i).X
            tmpY(UBound(tmpY)) = pIO_Face(i).Y
        Next

        dIOArea = dIOArea + ProcessBackfill.Polygon_Area(tmpX, tmpY)
        ' ==============================================================================
        ' End General Backdill Volume
        If m_Side = "L" Then

            'Calculate the height between the invert and the top of the vault. The height between the invert and the bottom on the headwall is always the same
            m_HeadVol_UnReinforced = dIOArea * m_HeadHtFromInvert - dColVol

        End If
        If m_Side = "R" Then

            'Calculate the height between the invert and the top of the vault. The height between the invert and the bottom on the headwall is always the same
            m_HeadVol_UnReinforced = dIOArea * m_HeadHtFromInvert - dColVol

        End If

    End Sub
    ''' <summary>
    ''' Same face set as the skewed wall above. F1 drops by cd.HeadHt with no slab allowance, while
    ''' the bottoms of B1, B2 and F2 come from the supplied heights.
    ''' </summary>
    Private Sub Get_Headwall_Coords_SmallSkewed_RCP(ByRef dHeadWidth As Double, ByRef dHeadBearing As Double, ByRef pHead_S1 As Point3, ByRef pHead_S2 As Point3, ByRef pInside As Point3, ByRef pHead_S1Back As Point3, ByRef pHead_S2Back As Point3, ByRef pInsideBack As Point3, ByRef dF1Height_Front As Double, ByRef dF1Height_Back As Double, ByRef dF2Height_Front As Double, ByRef dF2Height_Back As Double, ByRef ct As ModelFaceClass)
        Dim pTemp1, pTemp2, pTemp3 As Point3
        Dim found As Boolean
        Dim pBack As Point3
        Dim pFace As ModelFaceClass
        'Back Inside Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "F1"

            pTemp2 = pHead_S1
            pTemp2.Z = pTemp2.Z - cd.HeadHt
            NewModelPoint(pFace, pTemp2)

            pTemp3 = pInside
            pTemp3.Z = pTemp3.Z - cd.HeadHt
            NewModelPoint(pFace, pTemp3)

            NewModelPoint(pFace, pInside)
            NewModelPoint(pFace, pHead_S1)
            NewModelPoint(pFace, pTemp2)

            If m_Dir = 1 Then Reverse_Points(pFace) 'reverse the face

        End With

        'Back Outer Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "B1"

            ' This overwrites the caller's pInsideBack with the back kink found from the same two
            ' lines.
            found = Geometry.LBLBIntersect(pHead_S1Back, m_AlignmentBearing, pHead_S2Back, dHeadBearing, pInsideBack)
            pInsideBack.Z = pHead_S2Back.Z

            pBack = pHead_S1Back
            pBack.Z = dF1Height_Back
            NewModelPoint(pFace, pBack)

            pTemp1 = pInsideBack
            pTemp1.Z = dF1Height_Back
            NewModelPoint(pFace, pTemp1)

            NewModelPoint(pFace, pInsideBack)
            NewModelPoint(pFace, pHead_S1Back)

            NewModelPoint(pFace, pBack)

            If m_Dir = -1 Then Reverse_Points(pFace) 'reverse the face
        End With

        'Back Outer Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "B2"

            ' pTemp1 keeps the kink position from B1 and only its height changes, so B1 and B2
            ' share that edge.
            pTemp1.Z = dF2Height_Back
            NewModelPoint(pFace, pTemp1)

            pTemp2 = pHead_S2Back
            pTemp2.Z = dF2Height_Back
            NewModelPoint(pFace, pTemp2)

            NewModelPoint(pFace, pHead_S2Back)
            NewModelPoint(pFace, pInsideBack)
            NewModelPoint(pFace, pTemp1)

            If m_Dir = -1 Then Reverse_Points(pFace) 'reverse the face
        End With

        'Front Outer Face
        '
        m_CulvertObj.AddModelFace()
        pFace = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With pFace
            .ModelLabel = "Head_" & m_Side & "F2"

            NewModelPoint(pFace, pInside)

            ' pTemp3 is the F1 bottom at pInside, moved to the F2 front height.
            pTemp3.Z = dF2Height_Front
            NewModelPoint(pFace, pTemp3)

            pTemp2 = pHead_S2
            pTemp2.Z = dF2Height_Front
            NewModelPoint(pFace, pTemp2)

            NewModelPoint(pFace, pHead_S2)
            NewModelPoint(pFace, pInside)

            If m_Dir = 1 Then Reverse_Points(pFace) 'reverse the face
        End With

        'Top Face
        '
        m_CulvertObj.AddModelFace()
        ct = Nothing
        ct = m_CulvertObj(m_CulvertObj.NoOfModelFaces)

        With ct
            .ModelLabel = "Head_" & m_Side & "TOP"
            NewModelPoint(ct, pInsideBack)
            NewModelPoint(ct, pHead_S2Back)
            NewModelPoint(ct, pHead_S2)
            NewModelPoint(ct, pInside)
            NewModelPoint(ct, pHead_S1)
            NewModelPoint(ct, pHead_S1Back)
            NewModelPoint(ct, pInsideBack)
            If m_Dir = -1 Then Reverse_Points(ct) 'reverse the face ccw
        End With

    End Sub

#End Region

End Module
