' Lays out one side's precast RCP endwall for drawing and quantities. It derives levels from the
' invert under the head and places wing 1 off p1 along the culvert bearing. It then reverses the
' bearing to mirror wing 2 off p2 and passes these points to the face-building routines.
' Afterwards it records the cutoff volume, the headwall extension volume and anchor bar counts
' into cs totals and model values, and fills the excavation and ironout arrays. m_Side ("L" or
' otherwise) flips the perpendicular direction and the sign of distW2Width, and picks which module
' array slots receive the points.
Option Strict Off
Option Explicit On

Imports CulvertLibrary
Imports CulvertLibrary.Geometry

Partial Module ProcessVolumes
    'for drawing

    Private Sub GetRCPPrecastEndwallFaces()
        'get all of the coordinates

        If HeadwallVolumesRequired() = False Then Exit Sub
        ' Trace output only: the precast dimension set from cd is written out so a run log shows
        ' the inputs behind the derived points below.
        Trace.WriteLine("Enter GetRCPPrecastEndwallFaces")
        Trace.WriteLine("bdim=" & CStr(cd.Bdim_RCP_PRECAST))
        Trace.WriteLine("cdim=" & CStr(cd.Cdim_RCP_PRECAST))
        Trace.WriteLine("ddim=" & CStr(cd.Ddim_RCP_PRECAST))
        Trace.WriteLine("edim=" & CStr(cd.Edim_RCP_PRECAST))
        Trace.WriteLine("fdim=" & CStr(cd.Fdim_RCP_PRECAST))
        Trace.WriteLine("gdim=" & CStr(cd.Gdim_RCP_PRECAST))
        Trace.WriteLine("hdim=" & CStr(cd.Hdim_RCP_PRECAST))
        Trace.WriteLine("T1dim=" & CStr(cd.T1_dim_RCP_PRECAST))
        Trace.WriteLine("T2dim=" & CStr(cd.T2_dim_RCP_PRECAST))
        Trace.WriteLine("T3dim=" & CStr(cd.T3_dim_RCP_PRECAST))
        Trace.WriteLine("T4dim=" & CStr(cd.T4_dim_RCP_PRECAST))
        Trace.WriteLine("T5dim=" & CStr(cd.T5_dim_RCP_PRECAST))
        Trace.WriteLine("T6dim=" & CStr(cd.T6_dim_RCP_PRECAST))

        ' Wing 1 is laid out along this bearing; it is reversed by adding pi before wing 2, so
        ' both ends measure from the same m_InvertUnderHead point in opposite directions.
        Dim bearing As Double = m_AlignmentBearing + m_RotateBy
        Dim p1 As Point3 'cul alignment point 1
        ' vertAng is never changed, so every Locate3DPoint call in this routine uses the same zero
        ' vertical angle.
        Dim vertAng As Double = 0.0 'signifies orthogonal
        Dim distBtwnCellWalls As Double
        Dim p1r As Point3 'right cell wall

        Trace.WriteLine("m_dist1=" & CStr(m_Dist1))
        p1 = Locate3DPoint(m_InvertUnderHead, m_Dist1, bearing, vertAng) 'btwn cl and headwall
        ' Half of the width D left over after the cells and the gaps between them. For example,
        ' D=3.0, ExtWd=1.0, nCells=2 and CellGap=0.2 give (3.0-2.2)/2 = 0.4; with one cell the gap
        ' term is zero.
        distBtwnCellWalls = (cd.Ddim_RCP_PRECAST - (cd.ExtWd * cd.nCells + cd.CellGap * (cd.nCells - 1))) / 2.0#

        ' p1r is stepped back from p1 by that margin, toward m_InvertUnderHead; a negative margin
        ' would move it outward instead.
        p1r = Locate3DPoint(m_InvertUnderHead, m_Dist1 - distBtwnCellWalls, bearing, vertAng)

        Dim invertht As Double = m_InvertUnderHead.Z
        Trace.WriteLine("invertht=" & CStr(invertht))
        ' Levels are all offsets from the invert. For example, invert 100, G=1.5 and H=0.3 put the
        ' wing front top at 101.2 and the bottom at 99.7.
        Dim wingfronttopht As Double = invertht + (cd.Gdim_RCP_PRECAST - cd.Hdim_RCP_PRECAST)
        Trace.WriteLine("wingfronttopht=" & CStr(wingfronttopht))
        Dim wingbacktopht As Double = invertht + (cd.Edim_RCP_PRECAST - cd.Hdim_RCP_PRECAST)
        Trace.WriteLine("wingbacktopht=" & CStr(wingbacktopht))
        Dim bottomht As Double = invertht - cd.Hdim_RCP_PRECAST
        Trace.WriteLine("bottomht=" & CStr(bottomht))
        Dim HW17ht As Double = invertht - cd.T6_dim_RCP_PRECAST
        Dim TopHWextHt As Double 'invertht + cd.IntHt + cd.DeckThick
        TopHWextHt = invertht + cd.IntHt + cd.DeckThick
        ' The extension top and base levels are also stored in module fields, so they outlive this
        ' call.
        m_BackHeadwallExtTopHt = TopHWextHt
        Dim BaseTopHt As Double
        BaseTopHt = invertht - cd.DeckThick
        m_BackHeadwallExtBotHt = BaseTopHt
        'precastdim is for F cant set base invert height (for T1) to d
        Dim WingBaseTopHt As Double
        ' The wing base top sits T4 above the extension top, which is IntHt plus DeckThick above
        ' the invert.
        WingBaseTopHt = invertht + cd.IntHt + cd.DeckThick + cd.T4_dim_RCP_PRECAST
        Dim BottomHWextHt As Double
        BottomHWextHt = invertht - (cd.DeckThick + cd.T5_dim_RCP_PRECAST)
        Dim distW2Bend As Double = 0
        Dim distW2Width As Double 'width of precast headwall extension in pay
        ' The width is signed by side, so distW2Bend (width times slope) is mirrored. For example,
        ' HeadWd 0.3, T3 0.2 and slope 0.02 give +0.01 on "L" and -0.01 otherwise; it is only
        ' passed to createPrecastHWextFaces.
        If m_Side = "L" Then
            distW2Width = cd.HeadWd + cd.T3_dim_RCP_PRECAST
            distW2Bend = distW2Width * m_CulvertSlope
        Else
            distW2Width = -(cd.HeadWd + cd.T3_dim_RCP_PRECAST)
            distW2Bend = distW2Width * m_CulvertSlope
        End If
        Trace.WriteLine("BaseThick=" & CStr(cd.DeckThick))
        Trace.WriteLine("BottomHWextHt=" & CStr(BottomHWextHt))

        'Headwall dim k is for F cant set invert height t to k
        Dim kdim As Double
        ' kdim is the offset from the centreline point to the wing front line, measured along the
        ' square bearing.
        kdim = cd.Cdim_RCP_PRECAST - cd.Fdim_RCP_PRECAST
        Trace.WriteLine("kdim=" & CStr(kdim))
        Dim squarebearing As Double
        ' A quarter turn from the alignment, minus on "L" and plus otherwise, so the same positive
        ' kdim lands on opposite sides of the alignment for the two sides.
        If m_Side = "L" Then
            squarebearing = m_AlignmentBearing - Math.PI / 2
        Else
            squarebearing = m_AlignmentBearing + Math.PI / 2
        End If
        Trace.WriteLine("squarebearing=" & CStr(squarebearing))

        Dim jdim As Double
        ' jdim is half the excess of B over D; for example, B=5 and D=3 give 1.
        jdim = (cd.Bdim_RCP_PRECAST - cd.Ddim_RCP_PRECAST) / 2.0#
        Trace.WriteLine("jdim=" & CStr(jdim))

        Dim tmpapronw1 As Point3
        tmpapronw1 = Locate3DPoint(p1, kdim, squarebearing, vertAng)
        Trace.WriteLine("tmpapronw1.x=" & CStr(tmpapronw1.X))
        Trace.WriteLine("tmpapronw1.y=" & CStr(tmpapronw1.Y))
        'hs1
        Dim frontoutsidew1 As Point3 'w1 on face
        frontoutsidew1 = Locate3DPoint(tmpapronw1, jdim, bearing, vertAng)
        Trace.WriteLine("frontoutsidew1.x=" & CStr(frontoutsidew1.X))
        Trace.WriteLine("frontoutsidew1.y=" & CStr(frontoutsidew1.Y))
        'hs1
        'should be rhs1 but this perpendicular to wing arm to wing face ht

        Dim wingwdw1 As Double
        ' The helper's width is subtracted from jdim below to move from the outside front corner
        ' to the inside one.
        wingwdw1 = RCPPrecastWingSkewWidth(kdim, jdim)
        Trace.WriteLine("wingwdw1=" & CStr(wingwdw1))
        Trace.WriteLine("bearing to W1=" & CStr(bearing))
        Trace.WriteLine("squarebearing=" & CStr(squarebearing))

        Dim frontinsidew1 As Point3
        frontinsidew1 = Locate3DPoint(tmpapronw1, jdim - wingwdw1, bearing, vertAng)
        Trace.WriteLine("frontinsidew1.x=" & CStr(frontinsidew1.X))
        Trace.WriteLine("frontinsidew1.y=" & CStr(frontinsidew1.Y))
        'calc wing angle  must make sure wall ang more than 90 deg like 102 deg
        'also set legs member var
        Dim wingang As Double
        ' The wing's turn away from the square bearing. For example, jdim 1, wingwdw1 0.25 and
        ' kdim 1.5 give atan2(0.75, 1.5), about 26.57 degrees. It is zero when the wing width
        ' equals jdim.
        wingang = Math.Atan2(jdim - wingwdw1, kdim)
        Trace.WriteLine("wingang=" & CStr(wingang * 180 / Math.PI))
        Dim wing_bearing As Double
        wing_bearing = squarebearing + wingang

        Dim RB As Boolean
        Dim bl1 As Point3 'outside head w1
        ' bl1 is where the wing 1 line through its outside front corner meets the alignment line
        ' through p1.
        RB = LBLBIntersect(frontoutsidew1, wing_bearing, p1, m_AlignmentBearing, bl1)
        Dim h1 As Point3
        ' h1 sits F back from the right cell wall point, opposite the square bearing.
        h1 = Locate3DPoint(p1r, cd.Fdim_RCP_PRECAST, squarebearing + Math.PI, vertAng)
        ' The back headwall corner is the wing line meeting the alignment line through h1. It is
        ' lifted to the wing back top, and m_BackHeadwallSwing keeps a copy.
        RB = LBLBIntersect(frontoutsidew1, wing_bearing, h1, m_AlignmentBearing, m_BackHeadwallW1)
        m_BackHeadwallW1.Z = wingbacktopht
        m_BackHeadwallSwing = m_BackHeadwallW1

        ' The construction points m_Construct(1..3) are offset by this 0.4 gap; entry 3 simply
        ' repeats entry 2.
        Dim ExtWallGap_RCP_PRECAST As Double = 0.4
        Dim p5 As Point3
        p5 = Locate3DPoint(h1, ExtWallGap_RCP_PRECAST, squarebearing + Math.PI, vertAng)
        m_Construct(1) = Locate3DPoint(frontoutsidew1, ExtWallGap_RCP_PRECAST, bearing, vertAng)
        RB = LBLBIntersect(m_Construct(1), wing_bearing, p5, m_AlignmentBearing, m_Construct(2))
        m_Construct(3) = m_Construct(2)
        '6_27_07 added wingface to w1
        If m_Side = "L" Then
            ' Slot 1 or 2 of m_W1_Front and the left or right back field is chosen by side, so
            ' each side's call fills only its own entries.
            m_W1_Front(1) = frontoutsidew1
            mp_W1LeftBack = m_BackHeadwallW1
        Else
            m_W1_Front(2) = frontoutsidew1
            mp_W1RightBack = m_BackHeadwallW1
        End If

        Dim hs1 As Point3    'horz surface 1
        ' hs1 lies T2 beyond the inside front corner along the square bearing and later becomes
        ' ironout point 1.
        hs1 = Locate3DPoint(frontinsidew1, cd.T2_dim_RCP_PRECAST, squarebearing, vertAng)

        Dim pext As Point3
        Dim frontinsideext As Point3
        ' Wing 1 uses +pi/2 here and wing 2 uses -pi/2 from h2, so pext and pextw2 are offset by
        ' T1 in opposite directions.
        pext = Locate3DPoint(h1, cd.T1_dim_RCP_PRECAST, squarebearing + Math.PI / 2, vertAng)
        pext.Z = WingBaseTopHt
        frontinsideext = Locate3DPoint(pext, cd.T3_dim_RCP_PRECAST, squarebearing - Math.PI, vertAng)
        frontinsideext.Z = WingBaseTopHt
        Dim backinsideFWext As Point3
        ' backinsideFWext lands on the same plan position as h1; the outside point is a further T3
        ' back.
        backinsideFWext = Locate3DPoint(p1r, cd.Fdim_RCP_PRECAST, squarebearing + Math.PI, vertAng)
        Dim backoutsideFWext As Point3
        backoutsideFWext = Locate3DPoint(p1r, cd.Fdim_RCP_PRECAST + cd.T3_dim_RCP_PRECAST, squarebearing + Math.PI, vertAng)


        ' The extension corner is copied coordinate by coordinate into the module field.
        m_BackHeadwallExtW1.X = frontinsideext.X
        m_BackHeadwallExtW1.Y = frontinsideext.Y
        m_BackHeadwallExtW1.Z = frontinsideext.Z

        'create faces for wing1
        createPrecastWingFaces("Wing1", p1, bl1, m_BackHeadwallW1, frontinsidew1, frontoutsidew1, wingfronttopht, wingbacktopht, bottomht)

        'get all of the coordinates
        Dim p2 As Point3 'cl at abutment 2
        ' The bearing is reversed for the second end; p2 and p2r are measured from
        ' m_InvertUnderHead the other way.
        bearing += Math.PI
        Dim p2r As Point3 'left cell wall
        Trace.WriteLine("m_dist2_end=" & CStr(m_Dist2_End))
        p2 = Locate3DPoint(m_InvertUnderHead, m_Dist2_End, bearing, vertAng)
        p2r = Locate3DPoint(m_InvertUnderHead, m_Dist2_End - distBtwnCellWalls, bearing, vertAng)

        Dim tmpapronw2 As Point3
        tmpapronw2 = Locate3DPoint(p2, kdim, squarebearing, vertAng)
        Trace.WriteLine("tmpapronw2.x=" & CStr(tmpapronw2.X))
        Trace.WriteLine("tmpapronw2.y=" & CStr(tmpapronw2.Y))

        Dim frontoutsidew2 As Point3 'hs1
        frontoutsidew2 = Locate3DPoint(tmpapronw2, jdim, bearing, vertAng)
        Trace.WriteLine("frontoutsidew2.x=" & CStr(frontoutsidew2.X))
        Trace.WriteLine("frontoutsidew2.y=" & CStr(frontoutsidew2.Y))

        ' Wing 2 reuses wing 1's width, and below it reuses wingang with the sign flipped, so the
        ' two wings mirror each other.
        Dim wingwdw2 As Double = wingwdw1
        Trace.WriteLine("bearing to W2=" & CStr(bearing))

        Dim frontinsidew2 As Point3
        frontinsidew2 = Locate3DPoint(tmpapronw2, jdim - wingwdw2, bearing, vertAng)
        Trace.WriteLine("frontinsidew2.x=" & CStr(frontinsidew2.X))
        Trace.WriteLine("frontinsidew2.y=" & CStr(frontinsidew2.Y))
        'calc wing angle  use one from above
        wing_bearing = squarebearing - wingang

        Dim tr2 As Point3
        RB = LBLBIntersect(frontoutsidew2, wing_bearing, p2, m_AlignmentBearing, tr2)
        Dim h2 As Point3
        h2 = Locate3DPoint(p2r, cd.Fdim_RCP_PRECAST, squarebearing + Math.PI, vertAng)

        ' The wing 2 back corner is found as for wing 1, through h2, and lifted to the same back
        ' top level.
        RB = LBLBIntersect(frontoutsidew2, wing_bearing, h2, m_AlignmentBearing, m_BackHeadwallW2)
        m_BackHeadwallW2.Z = wingbacktopht

        m_Construct(5) = Locate3DPoint(frontoutsidew2, ExtWallGap_RCP_PRECAST, bearing, vertAng)
        ' p5 serves wing 2 too: h1 and h2 share the same offset from the alignment line, so the
        ' line through p5 is also wing 2's gap line.
        RB = LBLBIntersect(m_Construct(5), wing_bearing, p5, m_AlignmentBearing, m_Construct(4))

        Dim hs2 As Point3
        hs2 = Locate3DPoint(frontinsidew2, cd.T2_dim_RCP_PRECAST, squarebearing, vertAng)

        Dim pextw2 As Point3
        Dim frontinsideextw2 As Point3

        ' The opposite quarter turn to pext mirrors the extension corner at the wing 2 end.
        pextw2 = Locate3DPoint(h2, cd.T1_dim_RCP_PRECAST, squarebearing - Math.PI / 2, vertAng)
        pextw2.Z = WingBaseTopHt
        frontinsideextw2 = Locate3DPoint(pextw2, cd.T3_dim_RCP_PRECAST, squarebearing - Math.PI, vertAng)
        frontinsideextw2.Z = WingBaseTopHt
        Dim backinsideFWextw2 As Point3
        backinsideFWextw2 = Locate3DPoint(p2r, cd.Fdim_RCP_PRECAST, squarebearing + Math.PI, vertAng)
        Dim backoutsideFWextw2 As Point3
        backoutsideFWextw2 = Locate3DPoint(p2r, cd.Fdim_RCP_PRECAST + cd.T3_dim_RCP_PRECAST, squarebearing + Math.PI, vertAng)


        m_BackHeadwallExtW2.X = frontinsideextw2.X
        m_BackHeadwallExtW2.Y = frontinsideextw2.Y
        m_BackHeadwallExtW2.Z = frontinsideextw2.Z

        '6_27_07 added wingface
        If m_Side = "L" Then
            m_W2_Front(1) = frontoutsidew2
            mp_W2LeftBack = m_BackHeadwallW2
        Else
            m_W2_Front(2) = frontoutsidew2
            mp_W2RightBack = m_BackHeadwallW2
        End If
        'abutment wall
        createPrecastCOwallFaces(frontinsidew1, hs1, frontinsidew2, hs2, HW17ht)
        'wing extensions
        createPrecastHWextFaces(pext, frontinsideext, frontinsideextw2, pextw2, BottomHWextHt, backinsideFWext, backoutsideFWext, backinsideFWextw2, backoutsideFWextw2, BaseTopHt, TopHWextHt, distW2Bend)
        'calc cutoff
        Dim distBtwn As Double
        Dim distGrCutoff As Double
        Dim cutOffVol As Double
        Dim newbearing As Double
        ' The distance between the two inside front corners is the cutoff length. The volume is
        ' length times T1 times T6; for example, 3.0 x 0.3 x 0.5 = 0.45.
        Call CalcDistAndAngle(frontinsidew1, frontinsidew2, distBtwn, newbearing)
        distGrCutoff = distBtwn * cd.T1_dim_RCP_PRECAST * cd.T6_dim_RCP_PRECAST
        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Width", cd.T1_dim_RCP_PRECAST)
        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Depth", cd.T6_dim_RCP_PRECAST)

        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Length", distBtwn)

        '5_30_07 changed cutOffVol formula for RCP 
        cutOffVol = distGrCutoff
        Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "(U)Conc_Volume", cutOffVol)

        ' Each side's cutoff volume is added to the running cs total, as well as being written to
        ' the model.
        cs.CutOffWalls += cutOffVol
        'calc volume of front wings
        Dim lengthOfHWext As Double
        Dim PipeVolAtHW As Double
        Dim FrontWingVol As Double
        ' The extension length is the plan distance between pext and pextw2; the bearing output is
        ' overwritten and not used.
        CalcDistAndAngle(pext, pextw2, lengthOfHWext, newbearing)
        ' This is the round pipe opening through the extension wall: pi times the radius squared,
        ' per cell, times thickness T3. For example, ExtWd 1.0, two cells and T3 0.2 give about
        ' 0.314.
        PipeVolAtHW = Math.PI * cd.ExtWd / 2 * cd.ExtWd / 2 * cd.nCells * cd.T3_dim_RCP_PRECAST

        Trace.WriteLine("cd.nCells=" & CStr(cd.nCells))
        Trace.WriteLine("cd.ExtWd=" & CStr(cd.ExtWd))
        Trace.WriteLine("PipeVolAtHW=" & CStr(PipeVolAtHW))
        Trace.WriteLine("LengthOfHWext=" & CStr(lengthOfHWext))
        Trace.WriteLine("cd.T3_dim_RCP_PRECAST=" & CStr(cd.T3_dim_RCP_PRECAST))
        Trace.WriteLine("TopHWextHt - BottomHWextHt=" & CStr(WingBaseTopHt - BottomHWextHt))

        ' Gross block volume (height from extension bottom to wing base top, times T3, times
        ' length) minus the pipe openings.
        FrontWingVol = (WingBaseTopHt - BottomHWextHt) * cd.T3_dim_RCP_PRECAST * lengthOfHWext - PipeVolAtHW
        cs.PrecastEndsHWextVol += FrontWingVol
        Update_ModelValue(m_CulvertObj, "PrecastEndsHWext", m_Side, "Vol", FrontWingVol)

        'calc number of anchor bars   another 0.2 is added to bar length when calculating vol of concanchorbar
        Dim nos As Short
        ' Bars are spaced at 0.2: the extension length is counted twice and the cutoff length
        ' once. For example, 3.0 gives (15-1)x2 = 28 and 2.9 gives 15-1 = 14, totalling 42. The
        ' Double result is converted implicitly to Short, so values beyond Short range raise an
        ' OverflowException.
        nos = (Math.Ceiling(lengthOfHWext / 0.2) - 1) * 2 + Math.Ceiling(distBtwn / 0.2) - 1
        cs.PrecastEndsAnchorBarsNo += nos
        Update_ModelValue(m_CulvertObj, "PrecastEndsAnchorBars", m_Side, "No", nos)


        'create faces for wing2
        createPrecastWingFaces("Wing2", p2, tr2, m_BackHeadwallW2, frontinsidew2, frontoutsidew2, wingfronttopht, wingbacktopht, bottomht)

        'create apron faces
        createPrecastApronFaces(p1, p2, frontinsidew1, frontoutsidew1, frontinsidew2, frontoutsidew2, bottomht)

        'create headwall faces
        createPrecastHeadwallFaces(p1, bl1, p2, tr2, h1, h2, bottomht, wingbacktopht)
        ' The bottom faces under the pipe take the alignment bearing reversed on "L" and the
        ' bearing as is otherwise.
        createPrecastHeadwallFrontFaces(p1, p1r, p2, p2r, wingbacktopht)
        If m_Side = "L" Then
            createPrecastHeadwallPipeBottomFaces(h1, m_AlignmentBearing + Math.PI, invertht, bottomht)
        Else
            createPrecastHeadwallPipeBottomFaces(h1, m_AlignmentBearing, invertht, bottomht)
        End If

        ' These Z values are set after the face routines above run, so they are the ones left in
        ' m_HeadW1Face.
        m_HeadW1Face(1).Z = wingbacktopht
        m_HeadW1Face(3).Z = invertht

        ' must do it this way because p1r is excavated in precast
        Dim f1HeightFront, f1HeightBack, f2HeightFront, f2HeightBack As Double
        Get_Headwall_Coords_LargePipeFrontHoles(f1HeightFront, f1HeightBack, f2HeightFront, f2HeightBack)

        If m_Side = "L" Then
            ' Excavation drops the cell wall points by deck plus bedding thickness. "L" fills
            ' entries 1 to 3 and the other side 4 to 6, with the middle entry repeating the first.
            m_ExcavCul_Left(1) = p1r
            m_ExcavCul_Left(1).Z = p1r.Z - (cd.DeckThick + cd.BedThick)
            m_ExcavCul_Left(2) = m_ExcavCul_Left(1)
            m_ExcavCul_Left(3) = p2r
            m_ExcavCul_Left(3).Z = p2r.Z - (cd.DeckThick + cd.BedThick)
        Else
            m_ExcavCul_Right(4) = p1r
            m_ExcavCul_Right(4).Z = p1r.Z - (cd.DeckThick + cd.BedThick)
            m_ExcavCul_Right(5) = m_ExcavCul_Right(4)
            m_ExcavCul_Right(6) = p2r
            m_ExcavCul_Right(6).Z = p2r.Z - (cd.DeckThick + cd.BedThick)
        End If

        ' The six end excavation points follow the footprint from bl1 round the four wing corners
        ' to tr2.
        m_ExcavEnd(1) = bl1
        m_ExcavEnd(2) = frontoutsidew1
        m_ExcavEnd(3) = frontinsidew1
        m_ExcavEnd(4) = frontinsidew2
        m_ExcavEnd(5) = frontoutsidew2
        m_ExcavEnd(6) = tr2

        Dim ei As Short
        For ei = 1 To 6
            ' Each end excavation point is set 0.05 below the bottom level.
            m_ExcavEnd(ei).Z = bottomht - 0.05
        Next

        'ironout
        m_IO(1) = hs1 : m_IO(1).Z = invertht
        ' Eleven ironout points: the front and hs points sit at invert level, and the back
        ' headwall corners sit at HeadHt below the wing back top, with entries 5, 6 and 8
        ' repeating 4 and 7.
        m_IO(2) = frontinsidew1 : m_IO(2).Z = invertht
        m_IO(3) = frontoutsidew1 : m_IO(3).Z = invertht
        m_IO(4) = m_BackHeadwallW1 : m_IO(4).Z = wingbacktopht - cd.HeadHt
        m_IO(5) = m_IO(4)
        m_IO(6) = m_IO(4)
        m_IO(7) = m_BackHeadwallW2 : m_IO(7).Z = wingbacktopht - cd.HeadHt
        m_IO(8) = m_IO(7)
        m_IO(9) = frontoutsidew2 : m_IO(9).Z = invertht
        m_IO(10) = frontinsidew2 : m_IO(10).Z = invertht
        m_IO(11) = hs2 : m_IO(11).Z = invertht

        'rhs1_datum and rhs2_datum used in rhs calcs got for top of headwall offset
        'calc w1len (used to get bearings for rear apron rhs calcs)
        'this calc is for difference in headwall top and invert at w1  wing ht
        cs.w1len = kdim / Math.Cos(wingang)
        ' w1len, set just above, is the slanted wing length kdim/cos(wingang); for example,
        ' 1.5/cos(26.57 degrees) is about 1.677. w2len copies it because wing 2 mirrors wing 1.
        cs.w2len = cs.w1len
        'for D flares, w1len = csflaw1W

        'needed to calc rear apron lengths and pay items
        cs.RightW1Len = cs.w1len
        ' The Right lengths are set from these values whichever side is being processed.
        cs.RightW2Len = cs.w2len

        ' store the headwall type 
        Update_ModelValue_Text(m_CulvertObj, "Headwall", m_Side, "Type", "Precast")

    End Sub

End Module
