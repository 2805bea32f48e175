' Builds the 3D headwall model of a small box culvert for one side (m_Side) as two end blocks, S1
' and S2, joined by a top slab, and then works out the headwall concrete volume and reinforcement.
' Each block is a seven-point closed front profile, an offset back copy, and end, top and bottom
' faces; every face is added to m_CulvertObj and wound according to m_Dir. Block volumes come from
' plan polygon areas times heights. The top slab comes from Get_Headwall_Coords_SmallSquare or
' Get_Headwall_Coords_SmallSkewed, chosen by cell count and skew. Results are left in module
' fields (m_pBoxHead_* arrays, m_IO, m_Construct, m_HeadVol_Reinforced, m_HEADREO) and in model
' values written through Update_ModelValue.
Option Strict Off
Option Explicit On

Imports CulvertLibrary
Imports CulvertLibrary.Geometry

Partial Module ProcessVolumes
#Region "Headwall Coordinates"
''' <summary>
''' Reads cd and module fields such as m_InvertUnderHead, m_AlignmentBearing, m_RotateBy, m_CSA,
''' m_VertAng, m_HeadHtFromInvert and m_BaseThick, so these must be set before the call. It appends
''' ten faces itself, plus whatever the helpers add.
''' </summary>
Private Sub Get_Headwall_Coords_SmallRCBC()
    Dim tCover As Double
    Dim Success As Boolean
    Dim dTmp As Double
    Dim tmpDist As Double
    Dim dBearing As Double
    Dim tmpTan As Double
    Dim tmpPt As Point3
    Dim dLength As Double, dLength1 As Double
    Dim tmpPts(5) As Point3
    Dim i As Short, nstart As Short, nEnd As Short, nAddBy As Short
    Dim oEndBearing As Double, oCWBearing_Side As Double, oBearing_Inv As Double
    Dim tmpVert As Double
    Dim XX() As Double
    Dim YY() As Double
    Dim ZZ() As Double
    Dim tmpArea As Double
    Dim dS1Vol As Double, dS2Vol As Double
    ' dHeadwallLength is an Object, so with Option Strict Off its later arithmetic is late-bound
    ' at run time.
    Dim dHeadwallLength As Object
    Dim dHeadTopZ As Double, dHeadTopZ1 As Double, dHeadTopZ2 As Double
    Dim oHeadcoord As Point3
    '***** used to be a Constant called mcHEADCOVER
    Const dHeadCover As Double = 0.01
    Dim oHeadFace As ModelFaceClass
    Dim oHeadFace2 As ModelFaceClass
    Dim tmpHeadLength As Double
    '*****Headwall
    oHeadFace = Nothing
    oHeadFace2 = Nothing
    Trace.WriteLine("Enter Small_Box_Headwall_Coordinates")
    ' XX/YY start with a single index-0 slot that is never written. Each time the arrays are reset
    ' to (0), polygon vertices are appended from index 1 onward.
    ReDim Preserve XX(0)
    ReDim Preserve YY(0)
    ReDim Preserve ZZ(0)
    dS1Vol = 0
    dS2Vol = 0
    tmpArea = 0
    ' tCover is the height that multiplies the top-slab plan area at the end. With slabs it grows
    ' by dHeadCover plus SlabThick, e.g. HeadHt 0.3 and SlabThick 0.1 give 0.41.
    tCover = cd.HeadHt
    If cd.nSlabs > 0 Then
        tCover = tCover + dHeadCover + cd.SlabThick
    End If
    ' Full block height from the base underside to the headwall top, used as the prism height for
    ' the S1 and S2 top areas.
    tmpHeadLength = m_HeadHtFromInvert + m_BaseThick


    ' m_Dist1 locates the S1 inner base corner from the invert point under the head. m_Dist2_In is
    ' the S2 start offset, and m_Dist2_End is the further step from that start to the S2 inner
    ' corner.
    If cd.nCells = 1 Then
        m_Dist1 = cd.ExtWd / 2 / m_CSA
        m_Dist2_In = 0
        m_Dist2_End = cd.ExtWd / 2 / m_CSA
    Else
        Trace.WriteLine("cd.cellgap=" & cd.CellGap)
        ' Example: 3 cells, ExtWd 1.2, CellGap 0.1 and m_CSA 1 give tmpDist 3.8, so m_Dist1 = 1.9,
        ' m_Dist2_In = 0.7 and m_Dist2_End = 1.2. In this branch m_Dist2_End is not scaled by
        ' m_CSA.
        tmpDist = (cd.nCells * cd.ExtWd + (cd.nCells - 1) * (cd.CellGap)) / m_CSA
        If cd.nSlabs > 0 Then
            ' Each slab reduces the width by 2 x (LegThick + CellGap), scaled by 1/m_CSA.
            tmpDist = tmpDist - (cd.nSlabs * 2 * (cd.LegThick + cd.CellGap)) / m_CSA
        End If
        m_Dist1 = tmpDist / 2
        Trace.WriteLine("m_dist1=" & m_Dist1)
        m_Dist2_In = tmpDist / 2 - (cd.ExtWd / m_CSA)
        m_Dist2_End = cd.ExtWd

    End If

    ' dLength is the back-face offset and dLength1 a further 0.4 used for construction points.
    ' Both are negated on the right so LocatePoint moves to the other side.
    If m_Side = "L" Then
        dLength = cd.HeadWd
        dLength1 = 0.4
        ' nstart, nEnd and nAddBy set the head-hole range and step passed to
        ' Get_Headwall_Coords_RCBCLegGaps. For example, with four left holes and m_Dir = 1 the
        ' range is 1 to 3 step 1 when skewed, and 1 to 4 when unskewed.
        If m_Dir = 1 Then
            nstart = 1
            nEnd = m_CulvertObj.NoOfLeftHeadHoles - 1
            If Not cd.Skewed Then
                nEnd = nEnd + 1
            End If
            nAddBy = 1
        Else
            nstart = m_CulvertObj.NoOfLeftHeadHoles
            nEnd = 2
            nAddBy = -1
        End If
    Else
        dLength = -cd.HeadWd
        dLength1 = -0.4
        ' On the right, holes run downward when m_Dir = 1 (to 2, or to 1 if unskewed) and upward
        ' otherwise.
        If m_Dir = 1 Then
            nstart = m_CulvertObj.NoOfRightHeadHoles
            nEnd = 2
            If Not cd.Skewed Then
                nEnd = 1
            End If
            nAddBy = -1
        Else
            nstart = 1
            nEnd = m_CulvertObj.NoOfRightHeadHoles - 1
            nAddBy = 1
        End If
    End If
    ' oEndBearing turns the alignment by the skew number's departure from 90 degrees, e.g. SkewNo
    ' 75 gives -15 degrees, about -0.262 radians. oCWBearing_Side is square to the alignment.
    oEndBearing = m_AlignmentBearing + (cd.SkewNo - 90.0#) * Math.PI / 180.0#
    oCWBearing_Side = m_AlignmentBearing + Math.PI / 2
    oBearing_Inv = m_AlignmentBearing + m_RotateBy
    Trace.WriteLine("AlignBear=" & oBearing_Inv)
    dTmp = 0
    'which face DH value agrees
    'dist1 = dist along the invert
    'dist2 = offset to the face
    If cd.nCells > 1 And cd.Skewed And Math.Abs(m_CulvertSlope) > 0.0001 Then
        m_pBoxHead_S1(3) = m_W1_StartPt
        Trace.WriteLine("pBoxHead(3)=" & m_pBoxHead_S1(3).X)
        Trace.WriteLine("pBoxHead(3)=" & m_pBoxHead_S1(3).Y)
        Trace.WriteLine("pBoxHead(3)=" & m_pBoxHead_S1(3).Z)
        If m_Side = "L" Then
            ' On the left, the culvert bearing is reversed and the vertical angle negated, so
            ' Get_3dPoint steps the opposite way.
            dBearing = m_CulvertBearing + Math.PI
            tmpVert = -m_VertAng
        Else
            dBearing = m_CulvertBearing
            tmpVert = m_VertAng
        End If
        'it has to be calculated as the line should be 90 degrees to the culvert
        Call Get_3dPoint(m_pBoxHead_S1(3), cd.BaseOH, oEndBearing + m_RotateBy, cd.BaseOH / m_CSA, dBearing, tmpVert, 1, m_pBoxHead_S1(4))

        Trace.WriteLine("pBoxHead(4)=" & m_pBoxHead_S1(4).X)
        Trace.WriteLine("pBoxHead(4)=" & m_pBoxHead_S1(4).Y)
        Trace.WriteLine("pBoxHead(4)=" & m_pBoxHead_S1(4).Z)
    Else
        m_pBoxHead_S1(3) = Locate3DPoint(m_InvertUnderHead, m_Dist1, oBearing_Inv, dTmp)
        m_pBoxHead_S1(4) = Locate3DPoint(m_pBoxHead_S1(3), cd.BaseOH / m_CSA, oBearing_Inv, dTmp)
    End If
    Trace.WriteLine("old pBoxHead(4)=" & m_pBoxHead_S1(4).X)
    Trace.WriteLine("old pBoxHead(4)=" & m_pBoxHead_S1(4).Y)
    Trace.WriteLine("old pBoxHead(4)=" & m_pBoxHead_S1(4).Z)
    ' Points 1-7 outline the S1 block front: 3 inner invert corner, 4 end of base overhang, 5
    ' under the base, 6 outer bottom, 7 and 1 outer top, 2 inner top.
    m_pBoxHead_S1(5) = m_pBoxHead_S1(4)
    ' Base thickness is divided by cos(m_VertAng) to give the vertical drop through a sloped slab,
    ' e.g. 0.2 at 0.05 rad gives about 0.20025.
    m_pBoxHead_S1(5).Z = m_pBoxHead_S1(5).Z - (m_BaseThick / Math.Cos(m_VertAng))
    ' The run from the overhang to the outer face is the block dimension less overhang and leg.
    ' Skewed culverts use XDim, with the deductions scaled by 1/m_CSA.
    If Not cd.Skewed Then
        tmpDist = cd.QDim - (cd.BaseOH + cd.LegThick)
    Else
        tmpDist = cd.XDim - (cd.BaseOH + cd.LegThick) / m_CSA

    End If
    m_pBoxHead_S1(6) = Locate3DPoint(m_pBoxHead_S1(5), tmpDist, oBearing_Inv, dTmp)
    m_pBoxHead_S1(2) = m_pBoxHead_S1(3)
    m_pBoxHead_S1(2).Z = m_pBoxHead_S1(3).Z + m_HeadHtFromInvert
    m_pBoxHead_S1(7) = m_pBoxHead_S1(6)
    m_pBoxHead_S1(7).Z = m_pBoxHead_S1(2).Z
    m_pBoxHead_S1(1) = m_pBoxHead_S1(7)
    '*****Front Face
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS1F"
    For i = 1 To 7
        Call NewModelPoint(oHeadFace, m_pBoxHead_S1(i))
    Next
    ' Front and back faces wind in opposite senses, and both senses swap when m_Dir changes.
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    '*****S1Back Face
    m_pBoxHead_S1back(1) = LocatePoint(m_pBoxHead_S1(1), dLength, oCWBearing_Side)
    m_pBoxHead_S1back(1).Z = m_pBoxHead_S1(1).Z
    ' m_tmpConstructS1 lies a further 0.4 beyond back point 1 and seeds m_Construct(2) in the
    ' skewed branch.
    m_tmpConstructS1 = LocatePoint(m_pBoxHead_S1back(1), dLength1, oCWBearing_Side)

    m_pBoxHead_S1back(2) = LocatePoint(m_pBoxHead_S1(2), dLength / m_CSA, m_CulvertBearing)
    m_pBoxHead_S1back(2).Z = m_pBoxHead_S1(2).Z
    m_pBoxHead_S1back(3) = LocatePoint(m_pBoxHead_S1(3), dLength / m_CSA, m_CulvertBearing)
    m_pBoxHead_S1back(3).Z = m_pBoxHead_S1(3).Z + dLength / m_CSA * Math.Tan(m_VertAng)
    m_pBoxHead_S1back(4) = LocatePoint(m_pBoxHead_S1(4), dLength / m_CSA, m_CulvertBearing)
    m_pBoxHead_S1back(4).Z = m_pBoxHead_S1(4).Z + dLength / m_CSA * Math.Tan(m_VertAng)
    m_pBoxHead_S1back(5) = LocatePoint(m_pBoxHead_S1(5), dLength / m_CSA, m_CulvertBearing)
    m_pBoxHead_S1back(5).Z = m_pBoxHead_S1(5).Z
    m_pBoxHead_S1back(6) = LocatePoint(m_pBoxHead_S1(6), dLength, oCWBearing_Side)
    m_pBoxHead_S1back(6).Z = m_pBoxHead_S1(6).Z
    m_pBoxHead_S1back(7) = m_pBoxHead_S1back(1)
    '****S1BACK Face
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS1BK"
    For i = 1 To 7
        Call NewModelPoint(oHeadFace, m_pBoxHead_S1back(i))
    Next i
    If m_Dir = 1 Then
        Call Reverse_Points(oHeadFace)
    End If
    '****ENDFACE
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS1E"
    ' The end face joins the outer top and bottom of the front and back profiles, closed back to
    ' its start.
    tmpPts(1) = m_pBoxHead_S1(1)
    tmpPts(2) = m_pBoxHead_S1(6)
    tmpPts(3) = m_pBoxHead_S1back(6)
    tmpPts(4) = m_pBoxHead_S1back(1)
    tmpPts(5) = tmpPts(1)

    For i = 1 To 5
        Call NewModelPoint(oHeadFace, tmpPts(i))
    Next i
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    '***** find the 3.5" slab Part "HSTOP" area less the subtractions
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS1TOP"
    tmpPts(1) = m_pBoxHead_S1(2)
    tmpPts(2) = m_pBoxHead_S1(1)
    tmpPts(3) = m_pBoxHead_S1back(1)
    tmpPts(4) = m_pBoxHead_S1back(2)
    tmpPts(5) = tmpPts(1)
    ' As each top vertex is added to the face, its plan X and Y are appended for the area
    ' calculation.
    For i = 1 To 5
        Call NewModelPoint(oHeadFace, tmpPts(i))
        ReDim Preserve XX(UBound(XX) + 1)
        ReDim Preserve YY(UBound(YY) + 1)
        XX(UBound(XX)) = tmpPts(i).X
        YY(UBound(YY)) = tmpPts(i).Y
    Next
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    ' S1 volume is the top plan area times full block height, less the overhang notch plan area
    ' times base thickness. For example, 0.5 x 1.2 = 0.6, minus 0.1 x 0.2, leaves 0.58.
    tmpArea = Polygon_Area(XX, YY) * tmpHeadLength
    '**** subtract the cell notch
    tmpPts(1) = m_pBoxHead_S1(3)
    tmpPts(2) = m_pBoxHead_S1(4)
    tmpPts(3) = m_pBoxHead_S1back(4)
    tmpPts(4) = m_pBoxHead_S1back(3)
    tmpPts(5) = tmpPts(1)
    '*****************************
    ReDim Preserve XX(0)
    ReDim Preserve YY(0)
    For i = 1 To 5
        ReDim Preserve XX(UBound(XX) + 1)
        ReDim Preserve YY(UBound(YY) + 1)
        XX(UBound(XX)) = tmpPts(i).X
        YY(UBound(YY)) = tmpPts(i).Y
    Next
    tmpArea = tmpArea - Polygon_Area(XX, YY) * m_BaseThick
    '*****************************
    Trace.WriteLine("dS1Vol=" & tmpArea)
    dS1Vol = tmpArea
    '***** find the 3.5" slab Part "HSBOTTOM" area less the subtractions "HSBOTTOM"
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS1BOTTOM"

    tmpPts(1) = m_pBoxHead_S1(5)
    tmpPts(2) = m_pBoxHead_S1(6)
    tmpPts(3) = m_pBoxHead_S1back(6)
    tmpPts(4) = m_pBoxHead_S1back(5)
    tmpPts(5) = tmpPts(1)
    For i = 1 To 5
        Call NewModelPoint(oHeadFace, tmpPts(i))
    Next
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    '*******END of S1 
    oBearing_Inv = m_AlignmentBearing + Math.PI - m_RotateBy
    dTmp = 0
    '*****S2 coordinates
    If cd.nCells > 1 And cd.Skewed And Math.Abs(m_CulvertSlope) > 0.0001 Then
        tmpPt = m_p_in
        Trace.WriteLine("m_p_in=" & m_p_in.X)
        Trace.WriteLine("m_p_in=" & m_p_in.Y)
        Trace.WriteLine("m_p_in=" & m_p_in.Z)
    Else
        tmpPt = Locate3DPoint(m_InvertUnderHead, m_Dist2_In, oBearing_Inv, dTmp)
    End If

    ' With several cells, the S2 bearing is turned further by the skew angle in the sense given by
    ' m_Dir.
    If cd.nCells > 1 Then
        oBearing_Inv = m_AlignmentBearing + Math.PI - m_RotateBy
        oBearing_Inv = oBearing_Inv + cd.SkewAngle * m_Dir
    End If
    m_pBoxHead_S2(3) = Locate3DPoint(tmpPt, m_Dist2_End, oBearing_Inv, dTmp)
    ' Here the overhang and outer run are scaled by m_CSA only for a single skewed cell, unlike
    ' the S1 test.
    If cd.nCells = 1 And cd.Skewed Then
        tmpDist = cd.BaseOH / m_CSA
    Else
        tmpDist = cd.BaseOH
    End If
    m_pBoxHead_S2(4) = Locate3DPoint(m_pBoxHead_S2(3), tmpDist, oBearing_Inv, dTmp)
    m_pBoxHead_S2(5) = m_pBoxHead_S2(4)
    m_pBoxHead_S2(5).Z = m_pBoxHead_S2(5).Z - (m_BaseThick / Math.Cos(m_VertAng))
    If cd.nCells = 1 And cd.Skewed Then
        tmpDist = cd.XDim - (cd.BaseOH + cd.LegThick) / m_CSA
    Else
        tmpDist = cd.QDim - (cd.BaseOH + cd.LegThick)
    End If
    m_pBoxHead_S2(6) = Locate3DPoint(m_pBoxHead_S2(5), tmpDist, oBearing_Inv, dTmp)
    m_pBoxHead_S2(7) = m_pBoxHead_S2(6)
    ' Point 6 is at the base underside, so adding head height and base thickness brings points 7
    ' and 1 to the headwall top. Point 2 takes that same level above point 3.
    m_pBoxHead_S2(7).Z = m_pBoxHead_S2(7).Z + m_HeadHtFromInvert + m_BaseThick
    m_pBoxHead_S2(1) = m_pBoxHead_S2(7)
    m_pBoxHead_S2(2) = m_pBoxHead_S2(3)
    m_pBoxHead_S2(2).Z = m_pBoxHead_S2(1).Z
    '*****S2 Front Face
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces)
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS2F"
    For i = 1 To 7
        Call NewModelPoint(oHeadFace, m_pBoxHead_S2(i))
    Next i
    If m_Dir = 1 Then
        Call Reverse_Points(oHeadFace)
    End If
    'S2Back calcs
    If cd.Skewed And cd.nCells > 1 Then
        dTmp = dLength
        dBearing = m_CulvertBearing
    Else
        dTmp = dLength / m_CSA
        dBearing = oCWBearing_Side
    End If
    m_pBoxHead_S2back(1) = LocatePoint(m_pBoxHead_S2(1), dLength, dBearing)
    m_pBoxHead_S2back(1).Z = m_pBoxHead_S2(1).Z

    ' m_tmpConstructS2 sits 0.4 beyond S2 back point 1 in the same direction and seeds
    ' m_Construct(4).
    m_tmpConstructS2 = LocatePoint(m_pBoxHead_S2back(1), dLength1, dBearing)
    m_pBoxHead_S2back(2) = LocatePoint(m_pBoxHead_S2(2), dTmp, m_CulvertBearing)
    m_pBoxHead_S2back(2).Z = m_pBoxHead_S2(2).Z
    m_pBoxHead_S2back(3) = LocatePoint(m_pBoxHead_S2(3), dTmp, m_CulvertBearing)
    m_pBoxHead_S2back(3).Z = m_pBoxHead_S2(3).Z
    m_pBoxHead_S2back(4) = LocatePoint(m_pBoxHead_S2(4), dTmp, m_CulvertBearing)
    m_pBoxHead_S2back(4).Z = m_pBoxHead_S2(4).Z
    m_pBoxHead_S2back(5) = LocatePoint(m_pBoxHead_S2(5), dTmp, m_CulvertBearing)
    m_pBoxHead_S2back(5).Z = m_pBoxHead_S2(5).Z
    m_pBoxHead_S2back(6) = LocatePoint(m_pBoxHead_S2(6), dLength, dBearing)
    m_pBoxHead_S2back(6).Z = m_pBoxHead_S2(6).Z
    m_pBoxHead_S2back(7) = m_pBoxHead_S2back(1)
    '*****S2Back Face
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS2BK"
    For i = 1 To 7
        Call NewModelPoint(oHeadFace, m_pBoxHead_S2back(i))
    Next i
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    '****ENDFACE
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS2E"
    tmpPts(1) = m_pBoxHead_S2(1)
    tmpPts(2) = m_pBoxHead_S2back(1)
    tmpPts(3) = m_pBoxHead_S2back(6)
    tmpPts(4) = m_pBoxHead_S2(6)
    tmpPts(5) = tmpPts(1)
    For i = 1 To 5
        Call NewModelPoint(oHeadFace, tmpPts(i))
    Next i
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    '*****add S2 TOP
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS2TOP"
    tmpPts(1) = m_pBoxHead_S2(2)
    tmpPts(2) = m_pBoxHead_S2back(2)
    tmpPts(3) = m_pBoxHead_S2back(1)
    tmpPts(4) = m_pBoxHead_S2(1)
    tmpPts(5) = tmpPts(1)
    ReDim Preserve XX(0)
    ReDim Preserve YY(0)
    For i = 1 To 5
        Call NewModelPoint(oHeadFace, tmpPts(i))
        ReDim Preserve XX(UBound(XX) + 1)
        ReDim Preserve YY(UBound(YY) + 1)
        XX(UBound(XX)) = tmpPts(i).X
        YY(UBound(YY)) = tmpPts(i).Y
    Next
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    ' S2 volume follows the same top-prism-less-notch rule as S1.
    tmpArea = Polygon_Area(XX, YY) * tmpHeadLength
    tmpPts(1) = m_pBoxHead_S2(3)
    tmpPts(2) = m_pBoxHead_S2(4)
    tmpPts(3) = m_pBoxHead_S2back(4)
    tmpPts(4) = m_pBoxHead_S2back(3)
    tmpPts(5) = tmpPts(1)
    '*****************************
    ReDim Preserve XX(0)
    ReDim Preserve YY(0)
    For i = 1 To 5
        ReDim Preserve XX(UBound(XX) + 1)
        ReDim Preserve YY(UBound(YY) + 1)
        XX(UBound(XX)) = tmpPts(i).X
        YY(UBound(YY)) = tmpPts(i).Y
    Next
    tmpArea = tmpArea - Polygon_Area(XX, YY) * m_BaseThick
    '*****************************
    Trace.WriteLine("dS2Vol=" & tmpArea)
    dS2Vol = tmpArea
    'S2 Bottom
    m_CulvertObj.AddModelFace()
    oHeadFace = m_CulvertObj.Item(m_CulvertObj.NoOfModelFaces) 'define face
    oHeadFace.ModelLabel = "Head_" & m_Side & "HS2BOTTOM"
    tmpPts(1) = m_pBoxHead_S2(5)
    tmpPts(2) = m_pBoxHead_S2back(5)
    tmpPts(3) = m_pBoxHead_S2back(6)
    tmpPts(4) = m_pBoxHead_S2(6)
    tmpPts(5) = tmpPts(1)
    For i = 1 To 5
        Call NewModelPoint(oHeadFace, tmpPts(i))
    Next
    If m_Dir = -1 Then
        Call Reverse_Points(oHeadFace)
    End If
    ' Single-cell or unskewed culverts get a straight top slab between the blocks. Skewed
    ' multi-cell ones get a bent slab through a corner point returned in oHeadcoord.
    If cd.nCells = 1 Or Not cd.Skewed Then
        Get_Headwall_Coords_SmallSquare(m_pBoxHead_S1(2), m_pBoxHead_S2(2), m_pBoxHead_S1back(2), m_pBoxHead_S2back(2), oHeadFace2, dHeadTopZ)
        ' Plan distance between the S1 and S2 outer top points, which drives the rebar length
        ' below.
        dHeadwallLength = Math.Sqrt((Math.Pow(m_pBoxHead_S1(1).X - m_pBoxHead_S2(1).X, 2) + (Math.Pow(m_pBoxHead_S1(1).Y - m_pBoxHead_S2(1).Y, 2))))
        '*****This calculates the Sloping Floor of the In later
        If cd.nCells > 1 Then
            Call Get_Headwall_Coords_RCBCLegGaps(nstart, nEnd, nAddBy)
        End If
        ' m_IO(3) to m_IO(9) trace the outer outline: S1 outer bottom at overhang level, up to the
        ' back top at slab-top level, across to S2 and down. In the straight case points 4-6
        ' coincide because there is no corner.
        m_IO(3) = m_pBoxHead_S1(6)
        m_IO(3).Z = m_pBoxHead_S1(4).Z
        m_IO(4) = m_pBoxHead_S1back(1)
        m_IO(4).Z = dHeadTopZ
        m_IO(5) = m_IO(4)
        m_IO(6) = m_IO(5)
        m_IO(7) = m_pBoxHead_S2back(1)
        m_IO(7).Z = dHeadTopZ
        m_IO(8) = m_IO(7)
        m_IO(9) = m_pBoxHead_S2(6)
        m_IO(9).Z = m_pBoxHead_S2(4).Z
    Else
        ' The corner point takes the S2 inner top level before the skewed helper uses it.
        tmpPt.Z = m_pBoxHead_S2(2).Z
        Call Get_Headwall_Coords_SmallSkewed(dLength, oEndBearing, m_pBoxHead_S1(2), m_pBoxHead_S2(2), tmpPt, m_pBoxHead_S1back(2), m_pBoxHead_S2back(2), oHeadcoord, oHeadFace2, dHeadTopZ1, dHeadTopZ2)
        '*****Add the width of the first barrel and the length downfrom that to the next and then add the length on the second side
        'to find the distance
        dHeadwallLength = Math.Sqrt((Math.Pow(m_pBoxHead_S1(1).X - tmpPt.X, 2) + (Math.Pow(m_pBoxHead_S1(1).Y - tmpPt.Y, 2)))) + Math.Sqrt((Math.Pow(tmpPt.X - m_pBoxHead_S2(1).X, 2) + (Math.Pow(tmpPt.Y - m_pBoxHead_S2(1).Y, 2))))
        ' The headwall length above sums the two plan legs through the corner, e.g. 2.0 + 1.5 =
        ' 3.5. The leg-gap range here runs one step past nEnd.
        Call Get_Headwall_Coords_RCBCLegGaps(nstart, nEnd + nAddBy, nAddBy)
        m_IO(3) = m_pBoxHead_S1(6)
        m_IO(3).Z = m_pBoxHead_S1(4).Z
        m_IO(4) = m_pBoxHead_S1back(1)
        m_IO(4).Z = dHeadTopZ1
        m_IO(5) = m_IO(4)
        m_IO(6) = oHeadcoord
        m_IO(6).Z = dHeadTopZ2
        m_IO(7) = m_pBoxHead_S2back(1)
        m_IO(7).Z = dHeadTopZ2
        m_IO(8) = m_IO(7)
        m_IO(9) = m_pBoxHead_S2(6)
        m_IO(9).Z = m_pBoxHead_S2(4).Z
        ' dBearing still holds m_CulvertBearing from the S2 back step, so m_Construct(2) lies 0.4
        ' further along the culvert bearing.
        m_Construct(2) = LocatePoint(m_tmpConstructS1, 0.4, dBearing)

        ' m_Construct(3) is where a line along the alignment through m_Construct(2) meets a line
        ' along the culvert bearing through the S2 inner top point.
        Success = LBLBIntersect(m_Construct(2), m_AlignmentBearing, m_pBoxHead_S2(2), m_CulvertBearing, m_Construct(3))
        ' dBearing becomes the plan bearing from S2 back point 2 to back point 1, and
        ' m_Construct(4) is placed 0.4 beyond m_tmpConstructS2 along it.
        Call CalcDistAndAngle(m_pBoxHead_S2back(2), m_pBoxHead_S2back(1), tmpTan, dBearing)
        m_Construct(4) = LocatePoint(m_tmpConstructS2, 0.4, dBearing)


    End If

    ' The top-slab plan area comes from the vertices of the face returned by the chosen helper.
    ' The total volume adds that area times tCover to the S1 and S2 volumes, then removes each
    ' slab recess of SlabWd x (SlabThick + 0.01) x HeadWd / m_CSA, e.g. 1 x 0.11 x 0.3 = 0.033 per
    ' slab.
    ReDim Preserve XX(0)
    ReDim Preserve YY(0)
    For i = 1 To oHeadFace2.NoofModelPoints
        ReDim Preserve XX(UBound(XX) + 1)
        ReDim Preserve YY(UBound(YY) + 1)
        XX(UBound(XX)) = oHeadFace2(i).X
        YY(UBound(YY)) = oHeadFace2(i).Y
    Next
    'FIND the MASS
    m_HeadVol_Reinforced = dS1Vol + dS2Vol + (Polygon_Area(XX, YY) * tCover) - ((cd.SlabWd * (cd.SlabThick + 0.01) * cd.HeadWd * cd.nSlabs / m_CSA))
    '**** MODEL VALUES
    Trace.WriteLine("headmass=" & m_HeadVol_Reinforced - dS1Vol - dS2Vol)
    Trace.WriteLine("new m_headvol_reinforced=" & m_HeadVol_Reinforced)
    Trace.WriteLine("new dHeadwallLength=" & dHeadwallLength)
    '******REBAR
    Call Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "NRods", 2)
    Call Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "RodLength", dHeadwallLength - 2 * cd.ReoCover)
    m_HEADREO = (dHeadwallLength - (2 * cd.ReoCover)) * 2 * cd.RodMass
    Call Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "NUBars", cd.nCells - 1)
    Call Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "UBarLength", 0.55)
    m_HEADREO = m_HEADREO + (cd.nCells - 1) * 0.55 * cd.RodMass
    Call Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "UBarMass", cd.RodMass)
    Trace.WriteLine("new m_headreo=" & m_HEADREO)

End Sub
#End Region

End Module
