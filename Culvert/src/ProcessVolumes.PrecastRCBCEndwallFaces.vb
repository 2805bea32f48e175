Imports CulvertLibrary
Imports CulvertLibrary.Geometry

Partial Module ProcessVolumes
#Region "RCBC"

    '------------------------------------------------------------------------------------------------------------------

    '------------------------------------------------------------------------------------------------------------------
    Private Sub GetRCBCPrecastEndwallFaces()
        Dim tmp_apronL As Double
        Dim tmp_bdim As Double
        Dim tmp_jdim As Double

        Dim BearingToWing As Double
        Dim tmpapronw1 As Point3
        Dim wingF1 As Point3

        Dim tmpapronw2 As Point3
        Dim wingF2 As Point3
        Dim BearingToHW As Double
        Dim backheadw1 As Point3
        Dim backheadw2 As Point3
        Dim wingbacktopht As Double
        Dim wingfronttopht As Double
        Dim bottomht As Double

        Dim headVertAng As Double
        Dim invert_drop As Double
        Dim apronAngle As Double
        Dim vertAng As Double
        Dim hasIntersect As Boolean

        Dim p(4) As Point3

        invert_drop = 0.4
        Dim temp_cover_dist As Double
        Dim tempBackHeadwallArray(9) As Point3

        Dim temppt1 As Point3
        Dim temppt3 As Point3
        Dim temppt4 As Point3

        Dim tmploc As Point3

        Dim tempInvertHt As Double
        Dim aheadbearing As Double


        vertAng = 0
        Dim temp_bearing As Double


        ' Leaves before any point, face or quantity is produced, so none of the module fields
        ' below change when headwall volumes are not required.
        If HeadwallVolumesRequired() = False Then Exit Sub

        Trace.WriteLine("Enter GetRCBCPrecastEndwallFaces")
        Trace.WriteLine("bdim=" & cd.BDim_RCBC_PRECAST)
        Trace.WriteLine("cdim=" & cd.CDim_RCBC_PRECAST)
        Trace.WriteLine("edim=" & cd.EDim_RCBC_PRECAST)
        Trace.WriteLine("fdim=" & cd.FDim_RCBC_PRECAST)
        Trace.WriteLine("gdim=" & cd.GDim_RCBC_PRECAST)
        Trace.WriteLine("HDdim=" & cd.HDim_RCBC_PRECAST)
        Trace.WriteLine("T1dim=" & cd.T1_dim_RCBC_PRECAST)
        Trace.WriteLine("T2dim=" & cd.T2_dim_RCBC_PRECAST)
        Trace.WriteLine("T3dim=" & cd.T3_dim_RCBC_PRECAST)
        Trace.WriteLine("T4dim=" & cd.T4_dim_RCBC_PRECAST)
        Trace.WriteLine("T5dim=" & cd.T5_dim_RCBC_PRECAST)
        Trace.WriteLine("T6dim=" & cd.T6_dim_RCBC_PRECAST)

        ' Headwall line bearing; wing 1 is laid along it and wing 2 along the same line turned by
        ' pi further down.
        BearingToHW = m_AlignmentBearing + m_RotateBy

        headVertAng = 0
        Trace.WriteLine("m_dist1=" & m_Dist1)

        ' backheadw1 sits m_Dist1 from the invert point along the headwall line;
        ' tempBackHeadwallArray(9) sits on the same line, KDim closer to the invert point.
        backheadw1 = Locate3DPoint(m_InvertUnderHead, m_Dist1, BearingToHW, headVertAng)
        tempBackHeadwallArray(9) = Locate3DPoint(m_InvertUnderHead, m_Dist1 - cd.KDim_RCBC_PRECAST, BearingToHW, headVertAng)

        tempInvertHt = m_InvertUnderHead.Z
        Trace.WriteLine("invertht=" & tempInvertHt)

        ' Levels are taken from the invert, with HDim as the drop to the bottom; e.g. invert 10.0,
        ' G 1.5, E 2.0, H 0.3 gives front top 11.2, back top 11.7 and bottom 9.7.
        wingfronttopht = tempInvertHt + (cd.GDim_RCBC_PRECAST - cd.HDim_RCBC_PRECAST)
        Trace.WriteLine("wingfronttopht=" & wingfronttopht)
        wingbacktopht = tempInvertHt + (cd.EDim_RCBC_PRECAST - cd.HDim_RCBC_PRECAST)
        Trace.WriteLine("wingbacktopht=" & wingbacktopht)
        bottomht = tempInvertHt - cd.HDim_RCBC_PRECAST

        Trace.WriteLine("bottomht=" & bottomht)

        ' Headwall extension levels: the top is invert plus internal height plus deck; the
        ' backstop adds T4 above that; the extension bottom is T5 below the base underside; the
        ' back level is T6 below the invert.
        Dim TopHWextHt As Double = tempInvertHt + cd.IntHt + cd.DeckThick
        Dim BackstopTopHt As Double = tempInvertHt + cd.IntHt + cd.DeckThick + cd.T4_dim_RCBC_PRECAST
        Dim BottomHWextHt As Double = tempInvertHt - (cd.BaseThick + cd.T5_dim_RCBC_PRECAST)
        Dim BackstopBottomHt As Double = tempInvertHt - cd.BaseThick
        Dim BackHWextHt As Double = tempInvertHt - cd.T6_dim_RCBC_PRECAST


        Dim tempSw As Double
        ' The cover distance is signed by side: positive on "L", negative otherwise, scaled by the
        ' culvert slope; e.g. HeadWd 0.3, T3 0.2, slope 0.02 gives ±0.01. Only
        ' createPrecastHWextFaces uses it.
        If m_Side = "L" Then
            tempSw = cd.HeadWd + cd.T3_dim_RCBC_PRECAST
            temp_cover_dist = tempSw * m_CulvertSlope
        Else
            tempSw = -(cd.HeadWd + cd.T3_dim_RCBC_PRECAST)
            temp_cover_dist = tempSw * m_CulvertSlope
        End If


        Trace.WriteLine("BaseThick=" & cd.BaseThick)
        Trace.WriteLine("BottomHWextHt=" & BottomHWextHt)
        tmp_apronL = cd.CDim_RCBC_PRECAST - cd.FDim_RCBC_PRECAST
        Trace.WriteLine("aprondim=" & tmp_apronL)

        'Now calculate apron angle
        If m_Side = "L" Then
            ' A quarter turn from the alignment, subtracted on "L" and added otherwise, so the two
            ' ends lay their aprons in opposite directions.
            apronAngle = m_AlignmentBearing - Math.PI / 2
        Else
            apronAngle = m_AlignmentBearing + Math.PI / 2
        End If
        Trace.WriteLine("squarebearing=" & apronAngle)

        ' Overall width across all cells; e.g. B 2.0, two cells, ExtWd 1.5, CellGap 0.1 gives 3.6,
        ' and with m_Dist1 1.2 the jdim offset is 3.6/2 - 1.2 = 0.6.
        tmp_bdim = cd.BDim_RCBC_PRECAST + ((cd.nCells - 1) * (cd.ExtWd + cd.CellGap))
        tmp_jdim = tmp_bdim / 2 - m_Dist1
        Trace.WriteLine("jdim=" & tmp_jdim)

        'Walls calc for laid W1
        tmpapronw1 = Locate3DPoint(backheadw1, tmp_apronL, apronAngle, vertAng)
        Trace.WriteLine("tmpapronw1.x=" & tmpapronw1.X)
        Trace.WriteLine("tmpapronw1.y=" & tmpapronw1.Y)
        ' Outside front corner of wing 1: from backheadw1 go the apron length outward, then jdim
        ' along the headwall line.
        wingF1 = Locate3DPoint(tmpapronw1, tmp_jdim, BearingToHW, vertAng)
        Trace.WriteLine("frontoutsidew1.x=" & wingF1.X)
        Trace.WriteLine("frontoutsidew1.y=" & wingF1.Y)
        'This gives the wing width at Section 1-1
        Dim tempWingWdw1 As Double = RCPPrecastWingSkewWidth(tmp_apronL, tmp_jdim)
        Trace.WriteLine("wingwdw1=" & tempWingWdw1)

        Trace.WriteLine("bearing to W1=" & BearingToHW)
        Trace.WriteLine("squarebearing=" & apronAngle)
        ' Inside front corner of wing 1 lies one wing width back from the outside corner along the
        ' same line; later steps use it for the cutoff wall, apron and excavation.
        p(2) = Locate3DPoint(tmpapronw1, tmp_jdim - tempWingWdw1, BearingToHW, vertAng)
        Trace.WriteLine("frontinsidew1.x=" & p(2).X)
        Trace.WriteLine("frontinsidew1.y=" & p(2).Y)
        ' Flare angle of the wing from its sideways offset over the apron length; e.g. jdim 0.6,
        ' wing width 0.35, apron 2.0 gives atan2(0.25, 2.0) ≈ 0.124 rad ≈ 7.1°.
        aheadbearing = Math.Atan2(tmp_jdim - tempWingWdw1, tmp_apronL)
        Trace.WriteLine("wingang=" & aheadbearing * 180 / Math.PI)


        'collect back wall points for all walls
        'get the bearing from the back of the headwall to the corner of the apron
        BearingToWing = apronAngle + aheadbearing

        'Now locate the point where this bearing intersects with the back of the headwall
        hasIntersect = LBLBIntersect(wingF1, BearingToWing, backheadw1, m_AlignmentBearing, temppt1)
        ' temppt1 is where the wing's outer line from wingF1 meets the headwall line through
        ' backheadw1. The back of the headwall is the line through tempBackHeadwallArray(1), set
        ' FDim behind point (9) against the apron direction.
        tempBackHeadwallArray(1) = Locate3DPoint(tempBackHeadwallArray(9), cd.FDim_RCBC_PRECAST, apronAngle + Math.PI, vertAng)
        ' m_BackHeadwallW1 is where the wing's outer line meets the back of the headwall;
        ' LBLBIntersect writes the point through its last argument.
        hasIntersect = LBLBIntersect(wingF1, BearingToWing, tempBackHeadwallArray(1), m_AlignmentBearing, m_BackHeadwallW1)
        ' Lifted to the back top level; m_BackHeadwallSwing receives the same point.
        m_BackHeadwallW1.Z = wingbacktopht
        m_BackHeadwallSwing = m_BackHeadwallW1
        ' Construction points shifted by invert_drop (0.4): tmploc sits behind the back line, and
        ' m_Construct(2) is where the wing line through m_Construct(1) meets the line through
        ' tmploc; slot 3 repeats slot 2.
        tmploc = Locate3DPoint(tempBackHeadwallArray(1), invert_drop, apronAngle + Math.PI, vertAng)
        m_Construct(1) = Locate3DPoint(wingF1, invert_drop, BearingToHW, vertAng)
        hasIntersect = LBLBIntersect(m_Construct(1), BearingToWing, tmploc, m_AlignmentBearing, m_Construct(2))
        m_Construct(3) = m_Construct(2)

        'collect all front wall points
        If m_Side = "L" Then
            ' Front and back points go to index 1 on "L" and index 2 otherwise.
            m_W1_Front(1) = wingF1
            mp_W1LeftBack = m_BackHeadwallW1
        Else
            m_W1_Front(2) = wingF1
            mp_W1RightBack = m_BackHeadwallW1
        End If

        ' T2 is T2 dim outward from the inside front corner and marks the far side of the cutoff
        ' wall.
        Dim T2 As Point3 = Locate3DPoint(p(2), cd.T2_dim_RCBC_PRECAST, apronAngle, vertAng)
        '''''''''''''''''''''''''''''
        Dim T1 As Point3
        ' T1 is offset sideways by T1 dim from the back of the headwall; T3 then steps back by T3
        ' dim. Both sit at backstop top level. apronAngle - pi points the same way as apronAngle +
        ' pi.
        T1 = Locate3DPoint(tempBackHeadwallArray(1), cd.T1_dim_RCBC_PRECAST, apronAngle + Math.PI / 2, vertAng)
        T1.Z = BackstopTopHt
        Dim T3 As Point3
        T3 = Locate3DPoint(T1, cd.T3_dim_RCBC_PRECAST, apronAngle - Math.PI, vertAng)
        T3.Z = BackstopTopHt
        Dim tempB1F1C2 As Point3
        ' tempB1F1C2 is built the same way as tempBackHeadwallArray(1); C1 lies a further T3 dim
        ' back.
        tempB1F1C2 = Locate3DPoint(tempBackHeadwallArray(9), cd.FDim_RCBC_PRECAST, apronAngle + Math.PI, vertAng)
        Dim tempB1F1C1 As Point3
        tempB1F1C1 = Locate3DPoint(tempBackHeadwallArray(9), cd.FDim_RCBC_PRECAST + cd.T3_dim_RCBC_PRECAST, apronAngle + Math.PI, vertAng)

        ' Wing 1 faces are built here because BearingToHW and BearingToWing are changed for wing 2
        ' below.
        createPrecastWingFaces("Wing1", backheadw1, temppt1, m_BackHeadwallW1, p(2), wingF1, wingfronttopht, wingbacktopht, bottomht)

        'Nowe calculate for laid W2
        'Set new Bearing for Culvert Gap and Headwall thickness
        BearingToHW = BearingToHW + Math.PI

        Trace.WriteLine("m_dist2_end=" & m_Dist2_End)

        ' Wing 2 mirrors wing 1 on the far side of the invert point, at m_Dist2_End along the
        ' reversed headwall bearing.
        backheadw2 = Locate3DPoint(m_InvertUnderHead, m_Dist2_End, BearingToHW, headVertAng)

        tempBackHeadwallArray(8) = Locate3DPoint(m_InvertUnderHead, m_Dist2_End - cd.KDim_RCBC_PRECAST, BearingToHW, headVertAng)

        tmpapronw2 = Locate3DPoint(backheadw2, tmp_apronL, apronAngle, vertAng)
        Trace.WriteLine("tmpapronw2.x=" & tmpapronw2.X)
        Trace.WriteLine("tmpapronw2.y=" & tmpapronw2.Y)

        'Walls calc for laid W2
        wingF2 = Locate3DPoint(tmpapronw2, tmp_jdim, BearingToHW, vertAng)
        Trace.WriteLine("frontoutsidew2.x=" & wingF2.X)
        Trace.WriteLine("frontoutsidew2.y=" & wingF2.Y)


        ' Wing 2 reuses wing 1's width, so both wings share the same flare angle; only its sign
        ' flips for the wing bearing.
        Dim tempWingWdw2 As Double = tempWingWdw1

        Trace.WriteLine("bearing to W2=" & BearingToHW)

        temppt3 = Locate3DPoint(tmpapronw2, tmp_jdim - tempWingWdw2, BearingToHW, vertAng)

        Trace.WriteLine("frontinsidew2.x=" & temppt3.X)
        Trace.WriteLine("frontinsidew2.y=" & temppt3.Y)
        'find the headwall face for the laid W2

        'Calculate the bearing to the wing wall
        BearingToWing = apronAngle - aheadbearing


        ' temppt4 plays the role that temppt1 plays for wing 1, using the mirrored wing bearing.
        hasIntersect = LBLBIntersect(wingF2, BearingToWing, backheadw2, m_AlignmentBearing, temppt4)
        tempBackHeadwallArray(0) = Locate3DPoint(tempBackHeadwallArray(8), cd.FDim_RCBC_PRECAST, apronAngle + Math.PI, vertAng)


        hasIntersect = LBLBIntersect(wingF2, BearingToWing, tempBackHeadwallArray(0), m_AlignmentBearing, m_BackHeadwallW2)
        m_BackHeadwallW2.Z = wingbacktopht

        m_Construct(5) = Locate3DPoint(wingF2, invert_drop, BearingToHW, vertAng)
        hasIntersect = LBLBIntersect(m_Construct(5), BearingToWing, tmploc, m_AlignmentBearing, m_Construct(4))

        'collect all front wall points
        If m_Side = "L" Then
            m_W2_Front(1) = wingF2
            mp_W2LeftBack = m_BackHeadwallW2
        Else
            m_W2_Front(2) = wingF2
            mp_W2RightBack = m_BackHeadwallW2
        End If

        Dim temp_Len As Double
        Dim temp_volume As Double
        Dim temp_Length As Double

        Dim T2A As Point3
        T2A = Locate3DPoint(temppt3, cd.T2_dim_RCBC_PRECAST, apronAngle, vertAng)

        Dim T1A As Point3
        ' T1A is offset by the opposite quarter turn from T1, so the T1–T1A span gives the
        ' headwall extension length.
        T1A = Locate3DPoint(tempBackHeadwallArray(0), cd.T1_dim_RCBC_PRECAST, apronAngle - Math.PI / 2, vertAng)
        T1A.Z = BackstopTopHt
        Dim T3A As Point3
        T3A = Locate3DPoint(T1A, cd.T3_dim_RCBC_PRECAST, apronAngle - Math.PI, vertAng)
        T3A.Z = BackstopTopHt

        Dim tempB1F2C2 As Point3
        tempB1F2C2 = Locate3DPoint(tempBackHeadwallArray(8), cd.FDim_RCBC_PRECAST, apronAngle + Math.PI, vertAng)
        Dim tempB1F2C1 As Point3
        tempB1F2C1 = Locate3DPoint(tempBackHeadwallArray(8), cd.FDim_RCBC_PRECAST + cd.T3_dim_RCBC_PRECAST, apronAngle + Math.PI, vertAng)

        ' Cutoff wall faces run between the two inside front corners and their T2 offsets, down to
        ' BackHWextHt; headwall extension faces use the T1/T3 points and the two pairs of back
        ' offsets.
        createPrecastCOwallFaces(p(2), T2, temppt3, T2A, BackHWextHt)
        createPrecastHWextFaces(T1, T3, T3A, T1A, BottomHWextHt, tempB1F1C2, tempB1F1C1, tempB1F2C2, tempB1F2C1, BackstopBottomHt, TopHWextHt, temp_cover_dist)

        'cutoff wall
        CalcDistAndAngle(p(2), temppt3, temp_Len, temp_bearing)
        ' Cutoff volume is length times T1 width times T6 depth; e.g. 3.0 × 0.2 × 0.5 = 0.3,
        ' recorded for this side and added to the running total.
        temp_volume = temp_Len * cd.T1_dim_RCBC_PRECAST * cd.T6_dim_RCBC_PRECAST
        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Width", cd.T1_dim_RCBC_PRECAST)
        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Depth", cd.T6_dim_RCBC_PRECAST)
        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Length", temp_Len)
        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "(U)Conc_Volume", temp_volume)
        cs.CutOffWalls = cs.CutOffWalls + temp_volume

        'headwall extension
        CalcDistAndAngle(T1, T1A, temp_Length, temp_bearing)
        ' Box culvert section inside the extension thickness is deducted; e.g. (0.2 + 1.2 + 0.2) ×
        ' ExtWd 1.5 × 2 cells × T3 0.2 = 0.96.
        Dim PipeVolAtHW As Double = (cd.BaseThick + cd.IntHt + cd.DeckThick) * cd.ExtWd * cd.nCells * cd.T3_dim_RCBC_PRECAST
        Trace.WriteLine("cd.nCells=" & cd.nCells)
        Trace.WriteLine("cd.BaseThick=" & cd.BaseThick)
        Trace.WriteLine("cd.IntHt=" & cd.IntHt)
        Trace.WriteLine("cd.DeckThick=" & cd.DeckThick)
        Trace.WriteLine("PipeVolAtHW=" & PipeVolAtHW)
        Trace.WriteLine("LengthOfHWext=" & temp_Length)
        Trace.WriteLine("cd.T3_dim_RCBC_PRECAST=" & cd.T3_dim_RCBC_PRECAST)
        Trace.WriteLine("TopHWextHt - BottomHWextHt=" & (BackstopTopHt - BottomHWextHt))
        ' The height difference is IntHt + DeckThick + T4 + BaseThick + T5; e.g. 2.0 × T3 0.2 ×
        ' length 4.0 = 1.6, less 0.96, gives 0.64.
        Dim HWextVolume As Double = (BackstopTopHt - BottomHWextHt) * cd.T3_dim_RCBC_PRECAST * temp_Length - PipeVolAtHW
        cs.PrecastEndsHWextVol = cs.PrecastEndsHWextVol + HWextVolume
        Update_ModelValue(m_CulvertObj, "PrecastEndsHWext", m_Side, "Vol", HWextVolume)

        'anchor bars
        Dim AnchorBarsNo As Short = CShort((Math.Ceiling(temp_Length / 0.2) - 1) * 2 + Math.Ceiling(temp_Len / 0.2) - 1)
        cs.PrecastEndsAnchorBarsNo = cs.PrecastEndsAnchorBarsNo + AnchorBarsNo
        Update_ModelValue(m_CulvertObj, "PrecastEndsAnchorBars", m_Side, "No", CDbl(AnchorBarsNo))

        ' Remaining faces are built from the points collected above; the headwall face builders
        ' also read m_BackHeadwallW1/W2, which are already set at this point.
        createPrecastWingFaces("Wing2", backheadw2, temppt4, m_BackHeadwallW2, temppt3, wingF2, wingfronttopht, wingbacktopht, bottomht)
        createPrecastApronFaces(backheadw1, backheadw2, p(2), wingF1, temppt3, wingF2, bottomht)
        createPrecastHeadwallFaces(backheadw1, temppt1, backheadw2, temppt4, tempBackHeadwallArray(1), tempBackHeadwallArray(0), bottomht, wingbacktopht)

        createPrecastHeadwallFrontFaces(backheadw1, tempBackHeadwallArray(9), backheadw2, tempBackHeadwallArray(8), wingbacktopht)
        createPrecastHeadwallBackFaces(tempBackHeadwallArray(1), tempBackHeadwallArray(0), wingbacktopht, bottomht)
        If m_Side = "L" Then
            ' The internal bottom face closes onto the base points for this side: index 1 on "L",
            ' index 2 otherwise.
            createPrecastHeadwallBottomInternalFace(tempBackHeadwallArray(9), tempBackHeadwallArray(8), m_W1_Base(1), m_W2_Base(1))
        Else
            createPrecastHeadwallBottomInternalFace(tempBackHeadwallArray(9), tempBackHeadwallArray(8), m_W1_Base(2), m_W2_Base(2))
        End If

        ' Points 1 and 3 of m_HeadW1Face are set to back top level and invert level respectively.
        m_HeadW1Face(1).Z = wingbacktopht
        m_HeadW1Face(3).Z = tempInvertHt
        ' Leg gaps apply only to multi-cell boxes; cell indices are passed ascending on "L" and
        ' descending with step -1 otherwise.
        If cd.nCells > 1 Then
            If m_Side = "L" Then
                Get_Headwall_Coords_RCBCLegGaps(1, cd.nCells, 1)
            Else
                Get_Headwall_Coords_RCBCLegGaps(cd.nCells, 1, -1)
            End If
        End If

        createExcavationOutlines(tempBackHeadwallArray(9), tempBackHeadwallArray(8), temppt1, temppt4, wingF1, wingF2, p(2), temppt3, T2, T2A, tempInvertHt, bottomht, wingbacktopht)


        ' Wing length is the slant length over the apron at the flare angle; e.g. apron 2.0 at
        ' 0.124 rad gives about 2.015. All four wing lengths take this value.
        cs.w1len = tmp_apronL / Math.Cos(aheadbearing)
        cs.w2len = cs.w1len
        cs.RightW1Len = cs.w1len
        cs.RightW2Len = cs.w2len


        If m_Side = "L" Then

            ' Back-of-headwall points at invert level become this side's base corners, which
            ' createPrecastBaseFaces reads.
            m_BaseLeftW1 = tempBackHeadwallArray(1)
            m_BaseLeftW1.Z = tempInvertHt

            m_BaseLeftW2 = tempBackHeadwallArray(0)
            m_BaseLeftW2.Z = tempInvertHt

        Else

            m_BaseRightW1 = tempBackHeadwallArray(1)
            m_BaseRightW1.Z = tempInvertHt

            m_BaseRightW2 = tempBackHeadwallArray(0)
            m_BaseRightW2.Z = tempInvertHt


        End If
        Update_ModelValue_Text(m_CulvertObj, "Headwall", m_Side, "Type", "Precast")

    End Sub

    ''' <summary>
    ''' Builds the base slab as a closed solid from the four corners stored by both side runs: top
    ''' and bottom faces, two long sides and two end faces, with each lower point BaseThick below
    ''' the stored corner.
    ''' </summary>
    Private Sub createPrecastBaseFaces()
        Dim I As Short
        Dim p1(7) As Point3
        Dim face As ModelFaceClass
        Trace.WriteLine("Enter createPrecastBaseFaces")

        Trace.WriteLine("RHS m_BaseRightW1=")

        Trace.WriteLine("m_BaseRightW1.X=" & m_BaseRightW1.X)
        Trace.WriteLine("m_BaseRightW1.Y=" & m_BaseRightW1.Y)
        Trace.WriteLine("m_BaseRightW2.X=" & m_BaseRightW2.X)
        Trace.WriteLine("m_BaseRightW2.Y=" & m_BaseRightW2.Y)

        ' The top ring joins the left W1, right W2, right W1 and left W2 corners, with some points
        ' repeated before it closes on the first.
        p1(1) = m_BaseLeftW1
        p1(2) = m_BaseRightW2
        p1(3) = m_BaseRightW1
        p1(4) = m_BaseRightW1
        p1(5) = m_BaseLeftW2
        p1(6) = m_BaseLeftW1
        p1(7) = p1(1)
        'top of base
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Base_Top"
            For I = 1 To 7
                NewModelPoint(face, p1(I))
            Next
        End With

        'bottom of base
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Base_Bottom"
            For I = 1 To 7
                ' Points are lowered in place while being added; the array is rebuilt from the
                ' module fields before the side faces, so the lowered values do not carry over.
                p1(I).Z = p1(I).Z - cd.BaseThick
                NewModelPoint(face, p1(I))
            Next
        End With

        ' Side S1 is vertical between left W1 and right W2, running top, bottom, bottom, top.
        p1(1) = m_BaseLeftW1
        p1(2) = m_BaseLeftW1
        p1(2).Z = m_BaseLeftW1.Z - cd.BaseThick
        p1(3) = m_BaseRightW2
        p1(3).Z = m_BaseRightW2.Z - cd.BaseThick
        p1(4) = m_BaseRightW2
        p1(5) = p1(1)
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Base_S1"
            For I = 1 To 5
                NewModelPoint(face, p1(I))
            Next
        End With

        ' Side S2 is vertical between left W2 and right W1.
        p1(1) = m_BaseLeftW2
        p1(2) = m_BaseRightW1
        p1(3) = m_BaseRightW1
        p1(3).Z = m_BaseRightW1.Z - cd.BaseThick
        p1(4) = m_BaseLeftW2
        p1(4).Z = m_BaseLeftW2.Z - cd.BaseThick
        p1(5) = p1(1)
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Base_S2"
            For I = 1 To 5
                NewModelPoint(face, p1(I))
            Next
        End With


        ' Left end face, vertical between left W1 and left W2.
        p1(1) = m_BaseLeftW1
        p1(1).Z = m_BaseLeftW1.Z - cd.BaseThick
        p1(2) = m_BaseLeftW1
        p1(3) = m_BaseLeftW2
        p1(4) = m_BaseLeftW2
        p1(4).Z = m_BaseLeftW2.Z - cd.BaseThick
        p1(5) = p1(1)
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Base_LF1"
            For I = 1 To 5
                NewModelPoint(face, p1(I))
            Next
        End With

        ' Right end face, vertical between right W1 and right W2.
        p1(1) = m_BaseRightW1
        p1(1).Z = m_BaseRightW1.Z - cd.BaseThick
        p1(2) = m_BaseRightW1
        p1(3) = m_BaseRightW2
        p1(4) = m_BaseRightW2
        p1(4).Z = m_BaseRightW2.Z - cd.BaseThick
        p1(5) = p1(1)
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Base_RF1"
            For I = 1 To 5
                NewModelPoint(face, p1(I))
            Next
        End With
    End Sub


    ''' <summary>
    ''' Adds one closed four-point face labelled by side. Both side branches order the points the
    ''' same way; for any side other than "L" or "R" the points stay at their defaults.
    ''' </summary>
    Private Sub createPrecastHeadwallBottomInternalFace(ByRef PipeW1 As Point3, ByRef PipeW2 As Point3, _
                                                        ByRef tmpBackHeadW1 As Point3, ByRef tmpBackHeadW2 As Point3)
        Trace.WriteLine("Enter createPrecastHeadwallBottomInternalFacen - JKT")
        'the bottom inside face of the headwall
        Dim r As Short
        Dim mp(5) As Point3
        Dim face As ModelFaceClass
        If m_Side = "L" Then
            mp(1) = PipeW1
            mp(2) = tmpBackHeadW1
            mp(3) = tmpBackHeadW2
            mp(4) = PipeW2
            mp(5) = mp(1)
            Trace.WriteLine("L")
        End If
        If m_Side = "R" Then
            mp(1) = PipeW1
            mp(2) = tmpBackHeadW1
            mp(3) = tmpBackHeadW2
            mp(4) = PipeW2
            mp(5) = mp(1)
            Trace.WriteLine("R")
        End If

        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Head_" & m_Side & "B2"
            For r = 1 To 5
                NewModelPoint(face, mp(r))
            Next
        End With

    End Sub
    ''' <summary>
    ''' Adds three headwall faces for the current side: a front face across the inside back points,
    ''' a top face across the outside and back points, and a back face between m_BackHeadwallW1 and
    ''' m_BackHeadwallW2. The last two read those module fields, so the caller must set them first.
    ''' The front and back faces are HeadHt deep below wingBackTopHt.
    ''' </summary>
    Private Sub createPrecastHeadwallFaces(ByRef backInsideW1 As Point3, ByRef backOutsideW1 As Point3, _
                                           ByRef backInsideW2 As Point3, ByRef backOutsideW2 As Point3, _
                                           ByRef backPipeW1 As Point3, ByRef backPipeW2 As Point3, _
                                           ByVal bottomHt As Double, ByVal wingBackTopHt As Double)
        Trace.WriteLine("Enter createPrecastHeadwallFaces")

        Dim r As Short
        Dim ml(5) As Point3
        Dim face As ModelFaceClass
        ml(1) = backInsideW1

        ' The front face F1 runs from HeadHt below the top up to the top and across to wing 2.
        ml(1).Z = wingBackTopHt - cd.HeadHt
        ml(2) = backInsideW1
        ml(2).Z = wingBackTopHt
        ml(3) = backInsideW2
        ml(3).Z = wingBackTopHt
        ml(4) = backInsideW2
        ml(4).Z = wingBackTopHt - cd.HeadHt
        ml(5) = ml(1)
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Head_" & m_Side & "F1"
            For r = 1 To 5
                NewModelPoint(face, ml(r))
            Next
        End With


        '2.top face of the headwall 
        ml(1) = backOutsideW1
        ml(1).Z = wingBackTopHt
        ml(2) = m_BackHeadwallW1
        ml(2).Z = wingBackTopHt
        ml(3) = m_BackHeadwallW2
        ml(3).Z = wingBackTopHt
        ml(4) = backOutsideW2
        ml(4).Z = wingBackTopHt
        ml(5) = ml(1)
        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Head_" & m_Side & "TOP"
            For r = 1 To 5
                NewModelPoint(face, ml(r))
            Next
        End With

        'I'm going to miss out the face from the back inside points to the barrel
        '4. headwall back face 
        ml(1) = m_BackHeadwallW1
        ml(1).Z = wingBackTopHt
        ml(2) = m_BackHeadwallW1
        ml(2).Z = wingBackTopHt - cd.HeadHt
        ml(3) = m_BackHeadwallW2
        ml(3).Z = wingBackTopHt - cd.HeadHt
        ml(4) = m_BackHeadwallW2
        ml(4).Z = wingBackTopHt
        ml(5) = ml(1)

        m_CulvertObj.AddModelFace()
        face = m_CulvertObj(m_CulvertObj.NoOfModelFaces)
        With face
            .ModelLabel = "Head_" & m_Side & "B1"

            For r = 1 To 5
                NewModelPoint(face, ml(r))
            Next
        End With

    End Sub
#End Region

End Module
