' Computes bedding, haunch, overlay, side-zone and backfill quantities for a culvert, plus the
' excavation under it and at its ends, and writes the scheduled results back into the culvert
' model. Get_NatDth samples the existing ground between the two inverts into module arrays.
' Get_BackFill_Volume first runs SetParameters, then a routine chosen by culvert type and backfill
' options, then the excavation routines. The type routine sets the excavation widths that the
' excavation routines read, so the order of calls inside Get_BackFill_Volume matters. All routines
' share module-level fields rather than passing values, so each run overwrites the previous
' culvert's state.
Option Strict Off
Option Explicit On

Imports Culvert.ProcessVolumes
Imports CulvertLibrary
Imports CulvertLibrary.Geometry
Imports System.Math
Module ProcessBackfill
    ''' <summary>
    ''' Lengths along the barrel used as the extrusion length for end areas. They are set by
    ''' Get_BackFill_Lengths, and the CSPl.P routines override the straight head and foot lengths
    ''' with their own values.
    ''' </summary>
    Dim m_dist_bet_heads As Double
    Dim m_skew_dist_bet_heads As Double
    Dim m_dist_bet_foots As Double
    Dim m_skew_dist_bet_foots As Double
    ''' <summary>
    ''' Holds Cos(0.7854), about cos 45°, since 0.7854 rad is close to π/4. It is set in
    ''' SetParameters and used to project widths onto 45° slopes.
    ''' </summary>
    Dim m_cos45 As Double
    ''' <summary>
    ''' Half of cd.ExtWd, set in SetParameters. It is the pipe radius for every circle-segment
    ''' calculation in this module.
    ''' </summary>
    Dim m_rad As Double
    ''' <summary>
    ''' Average natural ground depth above the inverts, floored at 0. It is set in SetParameters
    ''' from the depths that Get_NatDth computes.
    ''' </summary>
    Dim m_NatDth As Double
    ''' <summary>
    ''' Written by whichever type routine ran and read by the excavation routines. The straight
    ''' width drives the skew-end wedge terms, and the skew width multiplies each ground
    ''' cross-section height.
    ''' </summary>
    Dim m_Excavation_Width As Double
    Dim m_Excavation_Skew_Width As Double
    ''' <summary>
    ''' Number of ground samples held in m_Xsect_NatDth. Entries run from index 1 to this count, and
    ''' index 0 is never used.
    ''' </summary>
    Dim m_No_of_Xsect_Points As Short
    Dim m_Xsect_NatDth() As Point3
    Dim m_OverlayCover As Double
    ''' <summary>
    ''' These four are assigned only in SetParameters (cd from CulvertObj.CulvertData, cs from
    ''' CulvertObj.CulvertSchedule, cx from the cross-section argument), so every private routine
    ''' depends on SetParameters having run first.
    ''' </summary>
    Dim CulvertObj As CulvertClass
    Dim cd As CulvertDataClass
    Dim cs As CulvertScheduleClass
    Dim cx As XSectionClass

    ''' <summary>
    ''' Entry point. Wing backfill is added to cs.FBM before the type routine, and several type
    ''' routines also add to cs.FBM rather than reset it, so the value cs.FBM holds on entry carries
    ''' into the result.
    ''' </summary>
    Sub Get_BackFill_Volume(ByRef CulvertObjIn As CulvertClass, ByRef xSect As XSectionClass)
        Trace.WriteLine("Enter Get_Backfill_Volumes")

        SetParameters(CulvertObjIn, xSect)

        ' Wing backfill applies only to culverts flagged large, and it runs before the type
        ' routine.
        If cd.IsCulvertLarge Then Get_Wing_Backfill()   'get material within wings

        ' Each branch first sets the shared lengths and then calls one area routine. That routine
        ' must also set m_Excavation_Width and m_Excavation_Skew_Width, which the excavation step
        ' below reads.
        Select Case cd.CulvertType
            Case "RCP", "RCP_PRECAST"
                Get_BackFill_Lengths()
                ' BackfillType 1 selects the embankment variants and 2 the trench variants.
                ' BackfillSupport 1 or 2 then picks H2 or HS3, and any other value computes no RCP
                ' backfill.
                If cd.BackfillType = 1 Then
                    If cd.BackfillSupport = 1 Then
                        RCP_Backfill_Embankment_H2()
                    ElseIf cd.BackfillSupport = 2 Then
                        RCP_Backfill_Embankment_HS3()
                    End If
                ElseIf cd.BackfillType = 2 Then
                    ' This is a single-line If joined by continuations, so it is the trench
                    ' counterpart of the embankment choice above.
                    If cd.BackfillSupport = 1 Then _
                        RCP_Backfill_Trench_H2() _
                    Else If cd.BackfillSupport = 2 Then _
                        RCP_Backfill_Trench_HS3()
                End If
            Case "RCBC", "RCBC_PRECAST"
                Get_BackFill_Lengths()
                RCBC_Backfill()
            Case "CSPl.P"
                Get_BackFill_Lengths()
                ' For CSPl.P the option comes from CSPIPBackfillType, not BackfillType. The CSPl.P
                ' routines also recompute the head and foot lengths set just before.
                If cd.CSPIPBackfillType = 1 Then
                    CSPIP_Backfill_Embankment()
                ElseIf cd.CSPIPBackfillType = 2 Then
                    CSPIP_Backfill_Trench()
                End If
            ' Any other culvert type gets no backfill figures here, but the excavation and end
            ' steps below still run using whatever excavation widths the module fields hold.
            Case Else
        End Select
        ' The excavation routines only add to cs.CulvertExcav, so it is cleared here. When both
        ' left and right extension volumes run, they accumulate into the same total.
        cs.CulvertExcav = 0

        ' When the culvert is an extension of an existing one, only the new lengths on each side
        ' are excavated. The right side is added after the left.
        If cd.AddToCulvert Then
            If cs.ActualLength_Left > 0 Then Excavation_Left_Volumes()
            If cs.ActualLength_Right > 0 Then Excavation_right_Volumes()
        Else
            Excavation_Volumes()
        End If

        Excavation_ends()
        Trace.WriteLine("cs.fbm out=" & cs.FBM)
        'put schd values into model
        Update_ModelValue(CulvertObj, "Fill", "L", "OLM", cs.OLM)
        Update_ModelValue(CulvertObj, "Fill", "L", "FBM", cs.FBM)
        Update_ModelValue(CulvertObj, "Fill", "L", "BHM", cs.BHM)
        Update_ModelValue(CulvertObj, "Fill", "L", "BSP", cs.BSP)

        Update_ModelValue(CulvertObj, "Fill", "L", "BedThick", cd.BedThick)
        Update_ModelValue(CulvertObj, "Fill", "L", "OverlayCover", m_OverlayCover)


        Update_ModelValue_Text(CulvertObj, "Fill", "L", "BackfillType", cd.BackfillType)
        Update_ModelValue_Text(CulvertObj, "Fill", "L", "BackfillSupport", cd.BackfillSupport)

    End Sub
    ''' <summary>
    ''' Caches the culvert objects in module fields, derives the average ground depth and the
    ''' overlay cover on each shoulder, and chooses the overlay cover thickness for the culvert
    ''' type.
    ''' </summary>
    Private Sub SetParameters(ByRef CulvertObjIn As CulvertClass, ByRef XSect As XSectionClass)
        Trace.WriteLine("Enter SetParameters")

        CulvertObj = CulvertObjIn
        cd = CulvertObj.CulvertData
        cs = CulvertObj.CulvertSchedule
        cx = XSect
        ' Example: a left depth of 1.2 and a right depth of -0.4 give m_NatDth = 0.4. If both are
        ' negative, the result is clamped to 0.
        m_NatDth = (CulvertObj.LeftNatDth + CulvertObj.RightNatDth) / 2
        If m_NatDth < 0 Then m_NatDth = 0

        Dim p1 As Point3
        Dim p2 As Point3
        Dim p3 As Point3
        Dim px As Point3
        Dim ang As Double
        Dim result As Boolean

        ' The 2D points take the model Z into their Y field, so Y means elevation in this section.
        p1.X = CulvertObj.LeftHeadwall.X
        p1.Y = CulvertObj.LeftHeadwall.Z
        p2.X = CulvertObj.RightHeadwall.X
        p2.Y = CulvertObj.RightHeadwall.Z

        p3.X = cx.LeftShoulder.X
        p3.Y = cx.LeftShoulder.Z

        ' An angle of π passes a horizontal direction through each shoulder point. The overlay
        ' cover is shoulder elevation minus the crossing point's elevation, and stays 0 when
        ' LSLBIntersect returns False.
        ang = Math.PI
        CulvertObj.LeftOverlayCover = 0
        result = LSLBIntersect(p1, p2, p3, ang, px)
        If result Then CulvertObj.LeftOverlayCover = cx.LeftShoulder.Z - px.Y
        p3.X = cx.RightShoulder.X
        p3.Y = cx.RightShoulder.Z
        CulvertObj.RightOverlayCover = 0.0#
        result = LSLBIntersect(p1, p2, p3, ang, px)
        If result Then CulvertObj.RightOverlayCover = cx.RightShoulder.Z - px.Y

        ' The overlay cover depth comes from a different data field per type. For CSPl.P, style 2
        ' replaces the helical value with the nestable one. Other types leave m_OverlayCover at
        ' its previous value.
        If cd.CulvertType = "RCP" Or cd.CulvertType = "RCP_PRECAST" Then
            m_OverlayCover = cd.RCPOverlayCov
        ElseIf cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            m_OverlayCover = cd.BackfillCov
        ElseIf cd.CulvertType = "CSPl.P" Then
            m_OverlayCover = cd.CSPIPOverlayCoverHelical
            Trace.WriteLine("m_overlaycover set for helical=" & m_OverlayCover)
            If cd.CSPIPStyle = 2 Then m_OverlayCover = cd.CSPIPOverlayCoverNestable
        End If
        m_rad = cd.ExtWd / 2
        m_cos45 = Cos(0.7854)
    End Sub
    ''' <summary>
    ''' RCP on embankment, H2 support. BHM is the bed layer plus the haunch zone less the pipe below
    ''' the haunch line. OLM is the overlay block above the haunch line less side slopes, corner
    ''' trapezoids and the pipe above the haunch.
    ''' </summary>
    Private Sub RCP_Backfill_Embankment_H2()
        Trace.WriteLine("Enter RCP_Backfill_Embankment_H2")
        Dim TOTWD As Double
        Dim TOTOVWD As Double
        Dim area1 As Double
        Dim area2 As Double
        Dim ov_sector As Double
        Dim TOTSKEWWD As Double
        Dim totovSKEWWd As Double
        Dim n_surf_pt As Double
        Dim totovdth As Double
        Dim sector_area As Double


        ' For one cell TOTWD is 0, so only the skew terms contribute. For several cells, one edge
        ' cell uses the straight length and the remaining width uses the skew length.
        Get_Bedding_Widths(TOTWD, TOTSKEWWD)
        cs.BHM = TOTWD * m_dist_bet_foots * cd.BedThick
        cs.BHM = cs.BHM + (TOTSKEWWD * m_skew_dist_bet_foots * cd.BedThick)

        ' The argument is the distance from the pipe centre to the haunch line, so sector_area is
        ' the pipe segment below it. Example: rad 0.5 and HaunchDth 0.5 give depth 0, which is
        ' half the circle, about 0.393.
        Get_Sector_Area((m_rad - cd.HaunchDth), sector_area)
        If cd.nCells > 1 Then
            ' Multi-cell: the width on the straight length holds one pipe segment and the width on
            ' the skew length holds the other nCells - 1. Example with one cell, HaunchWd 0.3,
            ' ExtWd 1.0 and HaunchDth 0.5: (1.6 × 0.5 - 0.393) ≈ 0.407 per unit of skew length.
            cs.BHM = cs.BHM + ((TOTWD * cd.HaunchDth) - sector_area) * m_dist_bet_heads
            cs.BHM = cs.BHM + ((TOTSKEWWD * cd.HaunchDth) - (sector_area * (cd.nCells - 1))) * m_skew_dist_bet_heads
        Else
            cs.BHM = cs.BHM + ((TOTSKEWWD * cd.HaunchDth) - sector_area) * m_skew_dist_bet_heads
        End If

        Dim side_1 As Double
        Dim n_surf_dth As Double

        Trace.WriteLine("m_overlaycover=" & m_OverlayCover)
        ' side_1 is the half-width of the overlay block, built from the radius plus cover
        ' projected on a 45° slope and the radius above the haunch line. TOTOVDTH is the height
        ' from the haunch line to the top of the cover.
        side_1 = (m_rad + m_OverlayCover) / m_cos45
        side_1 = side_1 + m_rad - cd.HaunchDth
        TOTOVDTH = cd.ExtWd + m_OverlayCover - cd.HaunchDth
        Trace.WriteLine("side_1=" & side_1)
        If cd.nCells > 1 Then
            TOTOVWD = side_1 + cd.ExtWd / 2 + cd.CellGap / 2
            TotovSKEWWd = TOTOVWD + ((cd.ExtWd + cd.CellGap) * (cd.nCells - 2))
        Else
            TOTOVWD = 0
            TotovSKEWWd = side_1 * 2
        End If

        Dim n_dist_front As Double
        ' This is the half-chord of the pipe at the haunch line, from Pythagoras on the radius and
        ' the centre-to-haunch distance. It narrows the side strip used for area1.
        n_dist_front = Sqrt((m_rad ^ 2) - ((m_rad - cd.HaunchDth) ^ 2))
        n_surf_dth = (side_1 - n_dist_front) - cd.HaunchWd
        n_surf_pt = n_surf_dth - m_NatDth
        ' area1 is a trapezoid of height m_NatDth whose parallel sides are n_surf_dth and
        ' n_surf_dth - m_NatDth. area2 is a right isosceles triangle with legs TOTOVDTH. ov_sector
        ' is the pipe area above the haunch line.
        area1 = ((n_surf_pt + n_surf_dth) / 2) * m_NatDth
        area2 = ((TOTOVDTH * TOTOVDTH) / 2)
        ov_sector = ((Math.PI * (m_rad ^ 2)) - sector_area)
        Trace.WriteLine("totovwd=" & TOTOVWD)
        Trace.WriteLine("totovdth=" & TOTOVDTH)
        Trace.WriteLine("area1 & 2=" & area1 & " " & area2)
        Trace.WriteLine("ov_sector=" & ov_sector)
        Trace.WriteLine("m_dist_bet_heads=" & m_dist_bet_heads)
        If cd.nCells > 1 Then
            cs.OLM = ((TOTOVWD * TOTOVDTH) - area1 - area2 - ov_sector) * m_dist_bet_heads
            cs.OLM = cs.OLM + (((TotovSKEWWd * TOTOVDTH) - area1 - area2 - (ov_sector * (cd.nCells - 1))) * m_skew_dist_bet_heads)
        Else
            ' A single cell is symmetric, so both outer sides lose area1 and area2. The multi-cell
            ' form removes them only once, for the one outer side on each length.
            cs.OLM = ((TotovSKEWWd * TOTOVDTH) - (2 * (area1 + area2)) - ov_sector) * m_skew_dist_bet_heads
        End If
        Trace.WriteLine("*** cs.OLM=" & cs.OLM)

        ' The excavation width pair follows the bedding widths, with the skew width covering the
        ' full bedding width.
        m_Excavation_Width = TOTWD
        m_Excavation_Skew_Width = TOTWD + TOTSKEWWD

    End Sub
    ''' <summary>
    ''' Trench version of H2. BHM is computed as for embankment, but the overlay is a vertical-sided
    ''' block of bedding width less the pipe above the haunch line, with no slope or trapezoid
    ''' deductions.
    ''' </summary>
    Private Sub RCP_Backfill_Trench_H2()
        Dim TOTWD As Double
        Dim TOTSKEWWD As Double
        Dim totovdth As Double
        Dim sector_area As Double

        Get_Bedding_Widths(TOTWD, TOTSKEWWD)
        cs.BHM = TOTWD * m_dist_bet_foots * cd.BedThick
        cs.BHM = cs.BHM + (TOTSKEWWD * m_skew_dist_bet_foots * cd.BedThick)

        Get_Sector_Area(m_rad - cd.HaunchDth, sector_area)
        If cd.nCells > 1 Then
            cs.BHM = cs.BHM + (((TOTWD * cd.HaunchDth) - sector_area) * (m_dist_bet_heads))
            cs.BHM = cs.BHM + (((TOTSKEWWD * cd.HaunchDth) - (sector_area * (cd.nCells - 1))) * (m_skew_dist_bet_heads))
        Else
            cs.BHM = cs.BHM + (((TOTSKEWWD * cd.HaunchDth) - sector_area) * m_skew_dist_bet_heads)
        End If

        ' This height runs from the haunch line to the top of the overlay cover.
        totovdth = (cd.ExtWd + m_OverlayCover - cd.HaunchDth)
        Dim ov_sector As Double = ((Math.PI * (m_rad ^ 2)) - sector_area)
        If cd.nCells > 1 Then
            Trace.WriteLine(" totwd=" & TOTWD)
            Trace.WriteLine("totovdth=" & totovdth)
            Trace.WriteLine("ov_sector=" & ov_sector)
            Trace.WriteLine("**** m_dist_bet_heads=" & m_dist_bet_heads)
            Trace.WriteLine("**** m_skew_dist_bet_heads=" & m_skew_dist_bet_heads)
            cs.OLM = (((TOTWD * (totovdth)) - ov_sector) * m_dist_bet_heads)
            cs.OLM = cs.OLM + (((TOTSKEWWD * (totovdth)) - (ov_sector * (cd.nCells - 1))) * m_skew_dist_bet_heads)
        Else
            cs.OLM = ((TOTSKEWWD * (totovdth)) - ov_sector) * m_skew_dist_bet_heads
        End If
        m_Excavation_Width = TOTWD
        m_Excavation_Skew_Width = TOTWD + TOTSKEWWD

    End Sub
    ''' <summary>
    ''' RCP on embankment, HS3 support. Bedding and haunch match H2. A side zone above the haunch
    ''' adds to cs.FBM, and the overlay starts at the top of that side zone with 45° triangles
    ''' removed.
    ''' </summary>
    Private Sub RCP_Backfill_Embankment_HS3()
        Dim TOTWD As Double
        Dim TOTSKEWWD As Double
        Dim sector_area As Double

        Get_Bedding_Widths(TOTWD, TOTSKEWWD)
        cs.BHM = TOTWD * m_dist_bet_foots * cd.BedThick
        cs.BHM = cs.BHM + (TOTSKEWWD * m_skew_dist_bet_foots * cd.BedThick)

        Get_Sector_Area(m_rad - cd.HaunchDth, sector_area)
        If cd.nCells > 1 Then
            cs.BHM = cs.BHM + (((TOTWD * cd.HaunchDth) - sector_area) * m_dist_bet_heads)
            cs.BHM = cs.BHM + (((TOTSKEWWD * cd.HaunchDth) - (sector_area * (cd.nCells - 1))) * m_skew_dist_bet_heads)
        Else
            cs.BHM = cs.BHM + (((TOTSKEWWD * cd.HaunchDth) - sector_area) * m_skew_dist_bet_heads)
        End If

        Dim side_dth As Double
        Dim square_area As Double
        Dim side_sector As Double
        Dim side_2 As Double
        Dim totovwd As Double
        Dim totovSKEWWd As Double
        Dim totovdth As Double
        Dim area2 As Double


        ' The side zone height is 0.7 of the outside width less the haunch depth, floored at 0.
        ' Example: ExtWd 1.0 and HaunchDth 0.2 give side_dth 0.5, so the zone top lies 0.7 above
        ' the pipe bottom.
        side_dth = 0.7 * cd.ExtWd - cd.HaunchDth
        If side_dth < 0 Then side_dth = 0
        ' The argument is the distance from the centre to the side-zone top, so side_sector is the
        ' pipe cap above it. square_area is the pipe slice inside the zone (circle minus bottom
        ' segment minus top cap). With the example above the distance is 0.2.
        Get_Sector_Area(m_rad - (cd.ExtWd - side_dth - cd.HaunchDth), side_sector)
        square_area = (Math.PI * (m_rad ^ 2)) - sector_area - side_sector
        If cd.nCells > 1 Then
            ' FBM is added to rather than assigned, so the wing backfill already in cs.FBM is
            ' kept.
            cs.FBM = cs.FBM + (((TOTWD * side_dth) - square_area) * m_dist_bet_heads)
            cs.FBM = cs.FBM + (((TOTSKEWWD * side_dth) - (square_area * (cd.nCells - 1))) * m_skew_dist_bet_heads)
        Else
            Trace.WriteLine("cs.fbm start=" & cs.FBM)
            Trace.WriteLine("totskewwd=" & TOTSKEWWD)
            cs.FBM = cs.FBM + (((TOTSKEWWD * side_dth) - square_area) * m_skew_dist_bet_heads)
            Trace.WriteLine("sidezone_dth=" & side_dth)
            Trace.WriteLine("sidezone_sector=" & square_area)
            Trace.WriteLine("skew_dist_bet_heads=" & m_skew_dist_bet_heads)
            Trace.WriteLine("cs.fbm =" & cs.FBM)
        End If
        side_2 = (m_rad + cd.HaunchWd) / m_cos45

        Trace.WriteLine("enter embankment Hs3 ")
        Trace.WriteLine("m_rad=" & m_rad)
        Trace.WriteLine("cd.haunchwd=" & cd.HaunchWd)
        Trace.WriteLine("interim side1=" & side_2)
        side_2 = side_2 - (side_dth + cd.HaunchDth - m_rad)
        side_2 = m_rad + cd.HaunchWd
        Trace.WriteLine("side_1=" & side_2)

        Dim n_dist_front As Double

        n_dist_front = Sqrt((m_rad ^ 2) - ((side_dth + cd.HaunchDth - m_rad) ^ 2))
        ' The overlay width follows the same pattern as H2: half a cell plus half a gap beside the
        ' outer side for multi-cell, or twice the side width for one cell.
        If cd.nCells > 1 Then
            totovwd = side_2 + cd.ExtWd / 2 + cd.CellGap / 2
            Trace.WriteLine("totovwd=" & totovwd)
            totovSKEWWd = totovwd + ((cd.ExtWd + cd.CellGap) * (cd.nCells - 2))
            Trace.WriteLine("totovskewwd=" & totovSKEWWd)
        Else
            totovwd = 0
            totovSKEWWd = side_2 * 2
        End If

        ' Overlay height runs from the side-zone top to the top of the cover. It is the pipe width
        ' plus cover minus the side zone and the haunch.
        totovdth = cd.ExtWd + m_OverlayCover - (side_dth) - cd.HaunchDth
        Trace.WriteLine("m_overlaycover=" & m_OverlayCover)
        Trace.WriteLine("totovdth= " & totovdth)
        area2 = ((totovdth * totovdth) / 2)
        Trace.WriteLine("area2=" & area2)
        Trace.WriteLine("**** m_dist_bet_heads=" & m_dist_bet_heads)
        Trace.WriteLine("**** m_skew_dist_bet_heads=" & m_skew_dist_bet_heads)
        ' Only the pipe cap above the side zone and the 45° triangles are removed from the overlay
        ' block. A single cell removes a triangle on both sides.
        If cd.nCells > 1 Then
            cs.OLM = ((totovwd * totovdth) - area2 - side_sector) * m_dist_bet_heads
            Trace.WriteLine("cs.olm=" & cs.OLM)
            cs.OLM = cs.OLM + (((totovSKEWWd * totovdth) - area2 - (side_sector * (cd.nCells - 1))) * m_skew_dist_bet_heads)
            Trace.WriteLine("cs.olm=" & cs.OLM)
        Else
            cs.OLM = ((totovSKEWWd * totovdth) - (2 * area2) - side_sector) * m_skew_dist_bet_heads
            Trace.WriteLine("olm=" & cs.OLM)
        End If

        m_Excavation_Width = TOTWD
        m_Excavation_Skew_Width = TOTWD + TOTSKEWWD

    End Sub
    ''' <summary>
    ''' Trench version of HS3. The side zone is computed as for embankment, but the overlay is a
    ''' vertical-sided block of bedding width less only the pipe cap above the side zone.
    ''' </summary>
    Private Sub RCP_Backfill_Trench_HS3()
        Dim TOTWD As Double
        Dim TOTSKEWWD As Double
        Dim sector_area As Double

        Get_Bedding_Widths(TOTWD, TOTSKEWWD)
        cs.BHM = TOTWD * m_dist_bet_foots * cd.BedThick
        cs.BHM = cs.BHM + (TOTSKEWWD * m_skew_dist_bet_foots * cd.BedThick)

        Get_Sector_Area((m_rad - cd.HaunchDth), sector_area)
        If cd.nCells > 1 Then
            cs.BHM = cs.BHM + (((TOTWD * cd.HaunchDth) - sector_area) * m_dist_bet_heads)
            cs.BHM = cs.BHM + (((TOTSKEWWD * cd.HaunchDth) - (sector_area * (cd.nCells - 1))) * m_skew_dist_bet_heads)
        Else
            cs.BHM = cs.BHM + (((TOTSKEWWD * cd.HaunchDth) - sector_area) * m_skew_dist_bet_heads)
        End If

        Dim side_dth As Double
        Dim square_area As Double
        Dim side_sector As Double
        Dim totovdth As Double

        side_dth = 0.7 * cd.ExtWd - cd.HaunchDth
        If side_dth < 0 Then side_dth = 0
        Get_Sector_Area(m_rad - (cd.ExtWd - side_dth - cd.HaunchDth), side_sector)
        square_area = (Math.PI * (m_rad ^ 2)) - sector_area - side_sector
        If cd.nCells > 1 Then
            cs.FBM = cs.FBM + (((TOTWD * side_dth) - square_area) * m_dist_bet_heads)
            cs.FBM = cs.FBM + (((TOTSKEWWD * side_dth) - (square_area * (cd.nCells - 1))) * m_skew_dist_bet_heads)
        Else
            cs.FBM = cs.FBM + (((TOTSKEWWD * side_dth) - square_area) * m_skew_dist_bet_heads)
        End If

        ' Overlay height is the pipe width plus cover above the side-zone top.
        totovdth = cd.ExtWd + m_OverlayCover - (side_dth + cd.HaunchDth)

        If cd.nCells > 1 Then
            cs.OLM = ((TOTWD * totovdth) - side_sector) * m_dist_bet_heads
            cs.OLM = cs.OLM + (((TOTSKEWWD * totovdth) - (side_sector * (cd.nCells - 1))) * m_skew_dist_bet_heads)
        Else
            cs.OLM = ((TOTSKEWWD * totovdth) - side_sector) * m_skew_dist_bet_heads
        End If
        m_Excavation_Width = TOTWD
        m_Excavation_Skew_Width = TOTWD + TOTSKEWWD

    End Sub
    ''' <summary>
    ''' Box culverts. The end area is an outer rectangle of box plus backfill width, less the box
    ''' itself, plus a triangle for the depth above natural ground. It is extruded along the
    ''' straight and skew lengths into cs.FBM, and BHM is a flat bed under both widths.
    ''' </summary>
    Private Sub RCBC_Backfill()
        Dim TOTWD As Double
        Dim TOTOVWD As Double
        Dim TOTSKEWWD As Double
        Dim TOTOVSKEWWD As Double
        Dim totovdth As Double
        Dim totovarea As Double
        Dim totWDarea As Double
        Dim tmpslabthick As Double


        'set bedding widths
        If cd.nCells > 1 Then
            TOTWD = cd.ExtWd
            TOTOVWD = TOTWD + cd.RCBCBackfillWd
            totSKEWWD = ((cd.nCells - 1) * (cd.ExtWd + cd.CellGap)) - (cd.nSlabs * (2 * (cd.LegThick + cd.CellGap)))
            TOTOVSKEWWD = totSKEWWD + cd.RCBCBackfillWd
        Else
            TOTOVWD = 0
            TOTWD = 0
            totSKEWWD = cd.ExtWd
            TOTOVSKEWWD = totSKEWWD + (2 * cd.RCBCBackfillWd)
        End If

        tmpslabthick = 0
        ' Slab thickness counts only when there are slabs.
        If cd.nSlabs <> 0 Then tmpslabthick = cd.SlabThick

        ' Full height from the bottom of the base to the top of the overlay cover. Subtracting
        ' m_OverlayCover gives the box height, which is removed with the box width.
        totovdth = cd.BaseThick + cd.IntHt + cd.DeckThick + tmpslabthick + m_OverlayCover
        totovarea = (TOTOVSKEWWD * totovdth) - (totSKEWWD * (totovdth - m_OverlayCover))   'changed totovth to totovdth.....changed nov 13
        ' A right triangle with legs equal to the depth above natural ground. Example: totovdth 4
        ' and m_NatDth 1.5 give 6.25 / 2 = 3.125.
        totovarea = totovarea + (((totovdth - (m_NatDth)) ^ 2) / 2)
        ' The slab term removes nSlabs × SlabThick per unit of skew length from the fill.
        cs.FBM = cs.FBM + (totovarea * m_skew_dist_bet_heads) - (cd.nSlabs * tmpslabthick * m_skew_dist_bet_heads)

        totWDarea = (TOTOVWD * totovdth) - (TOTWD * (totovdth - m_OverlayCover))    'changed totovth to totovdth.....changed nov 13
        totWDarea = totWDarea + (((totovdth - (m_NatDth)) ^ 2) / 2)
        cs.FBM = cs.FBM + (totWDarea * m_dist_bet_heads)

        ' The bed uses BackfillBedDth across both outer widths, but is extruded only along the
        ' straight length.
        cs.BHM = ((TOTOVWD + TOTOVSKEWWD) * cd.BackfillBedDth) * m_dist_bet_heads

        m_Excavation_Skew_Width = TOTOVSKEWWD
        m_Excavation_Skew_Width = TOTWD + totSKEWWD + (2 * cd.RCBCBackfillWd)
        m_Excavation_Width = TOTOVWD

    End Sub
    ''' <summary>
    ''' CSPl.P on embankment. The bed under all pipes goes to BSP, and an end area of the bedding
    ''' rectangle less the pipe circles, plus side strips and triangles above natural ground, goes
    ''' to FBM along the invert length.
    ''' </summary>
    Private Sub CSPIP_Backfill_Embankment()
        Trace.WriteLine("Enter CSPIP_Backfill_Embankment")
        Dim Totwd As Double
        Dim gap As Double
        Dim totht As Double
        Dim area As Double
        Dim nat2top As Double
        Dim TOTOVWD As Double

        ' The gap between pipes depends on style, as the overlay cover does in SetParameters.
        ' Style 2 uses the nestable value.
        gap = cd.CSPIPGapHelical
        If cd.CSPIPStyle = 2 Then gap = cd.CSPIPGapNestable
        Trace.WriteLine("gap=" & gap)
        ' Total bed width is an overhang on both sides plus every pipe plus the gaps between them.
        ' Example: two pipes of 1.2 with gap 0.3 and overhang 0.3 give 3.3.
        Totwd = (2 * cd.CSPIPBedOh) + (cd.ExtWd * cd.nCells) + (gap * (cd.nCells - 1))
        Trace.WriteLine("totwd=" & Totwd)

        ' These override the lengths from Get_BackFill_Lengths. The foot length is the new barrel
        ' length, and the head length is the invert-to-invert distance less the existing length.
        m_dist_bet_foots = cs.ActualLength - cs.ActualLength_Existing
        Trace.WriteLine("m_dist_bet_foots=" & m_dist_bet_foots)
        m_dist_bet_heads = Math.Sqrt(((CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) ^ 2) + ((CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) ^ 2)) - cs.ActualLength_Existing
        Trace.WriteLine("m_dist_bet_heads=" & m_dist_bet_heads)
        Trace.WriteLine("cd.bedthick=" & cd.BedThick)
        Trace.WriteLine("cd.bedthick=" & cd.BedThick)
        cs.BSP = Totwd * cd.BedThick * m_dist_bet_foots
        Trace.WriteLine("cs.bsp=" & cs.BSP)

        ' Height from the bed top to the top of the cover, taking LegThick off the pipe width.
        totht = cd.ExtWd - cd.LegThick + m_OverlayCover
        Trace.WriteLine("m_overlaycover=" & m_OverlayCover)
        Trace.WriteLine("totht=" & totht)
        area = (Totwd * totht) - (cd.nCells * Math.PI * ((cd.ExtWd / 2) ^ 2))
        Trace.WriteLine("end areda to edge of bedding=" & area)
        nat2top = totht - m_NatDth
        If nat2top < 0 Then nat2top = 0
        Trace.WriteLine("nat2top=" & nat2top)
        ' Side strip width is the pipe width less the overhang, but never less than the overhang.
        ' Example: ExtWd 1.2 and overhang 0.3 give 0.9, while ExtWd 0.5 gives 0.3.
        TOTOVWD = cd.ExtWd - cd.CSPIPBedOh
        If TOTOVWD < cd.CSPIPBedOh Then TOTOVWD = cd.CSPIPBedOh
        Trace.WriteLine("topovwd=" & TOTOVWD)
        ' Two side strips and two right triangles of leg nat2top are added for the part above
        ' natural ground.
        area = area + (2 * (TOTOVWD * nat2top))
        Trace.WriteLine("endarea to top extent=" & area)
        area = area + (2 * ((nat2top ^ 2) / 2))
        Trace.WriteLine("endarea with triangular bits=" & area)
        cs.FBM = area * m_dist_bet_heads
        Trace.WriteLine("cs.fbm=" & cs.FBM)

        '10/08/10 correction
        area = (Totwd * totht) - (cd.nCells * Math.PI * ((cd.ExtWd / 2) ^ 2))
        ' The end area is recomputed with the cover also taken off nat2top. This second area feeds
        ' only the end terms inside the CSPIPLeftEnd block.
        nat2top = totht - m_NatDth - m_OverlayCover
        If nat2top < 0 Then nat2top = 0
        TOTOVWD = cd.ExtWd - cd.CSPIPBedOh
        If TOTOVWD < cd.CSPIPBedOh Then TOTOVWD = cd.CSPIPBedOh
        area = area + (2 * (TOTOVWD * nat2top))
        area = area + (2 * ((nat2top ^ 2) / 2))

        'do ends of pipe to extents of bedding(end area boxes)
        'do ends undercut due to bedding
        'do ends undercut due to ov_cov
        'if cspiphelical left end then add end extents depth times the area
        'if helical right end then add end extents depth times the area
        Dim extdth_left As Double
        Dim extdth_right As Double

        extdth_left = 0
        ' End depth is the distance from the invert under the headwall to the invert point on that
        ' side. It is counted only when the end flag is set.
        If cd.CSPIPLeftEnd Then extdth_left = Math.Sqrt(((CulvertObj.LeftInvertUnderHeadWall.X - CulvertObj.LeftInvertPoint.X) ^ 2) + ((CulvertObj.LeftInvertUnderHeadWall.Z - CulvertObj.LeftInvertPoint.Z) ^ 2))
        extdth_right = 0
        If cd.CSPIPRightEnd Then extdth_right = Math.Sqrt(((CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.RightInvertPoint.X) ^ 2) + ((CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.RightInvertPoint.Z) ^ 2))
        'backfill and ends
        If cd.CSPIPLeftEnd Then
            cs.FBM = cs.FBM + ((area / 2) * extdth_left)
            cs.FBM = cs.FBM + ((area / 2) * extdth_right)
            cs.FBM = 0
        End If
        ' A zero straight width removes the skew-wedge terms in the excavation routines. The whole
        ' excavation uses the bed width on the skew length.
        m_Excavation_Width = 0
        m_Excavation_Skew_Width = Totwd
    End Sub
    ''' <summary>
    ''' Trench version of the CSPl.P calculation. The bed thickness depends on bed material, and the
    ''' end depths are always measured.
    ''' </summary>
    Private Sub CSPIP_Backfill_Trench()
        Dim Totwd As Double
        Dim gap As Double
        Dim totht As Double
        Dim area As Double
        Dim nat2top As Double
        Dim TOTOVWD As Double
        Dim tmpbedthick As Double

        gap = cd.CSPIPGapHelical
        If cd.CSPIPStyle = 2 Then gap = cd.CSPIPGapNestable
        m_dist_bet_foots = cs.ActualLength - cs.ActualLength_Existing
        Totwd = (2 * cd.CSPIPBedOh) + (cd.ExtWd * cd.nCells) + (gap * (cd.nCells - 1))
        ' CSPIPBedMat 2 selects the rock bed thickness, and any other value selects the firm one.
        tmpbedthick = cd.CSPIPBedThickFirm
        If cd.CSPIPBedMat = 2 Then tmpbedthick = cd.CSPIPBedThickRock
        cs.BSP = Totwd * tmpbedthick * m_dist_bet_foots

        m_dist_bet_heads = Math.Sqrt(((CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) ^ 2) + ((CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) ^ 2)) - cs.ActualLength_Existing
        totht = cd.ExtWd - cd.LegThick + m_OverlayCover
        area = (Totwd * totht) - (cd.nCells * Math.PI * ((cd.ExtWd / 2) ^ 2))

        nat2top = totht - m_NatDth
        If nat2top < 0 Then nat2top = 0
        TOTOVWD = cd.ExtWd - cd.CSPIPBedOh
        If TOTOVWD < cd.CSPIPBedOh Then TOTOVWD = cd.CSPIPBedOh
        area = area + (2 * (TOTOVWD * nat2top))
        area = area + (2 * ((nat2top ^ 2) / 2))
        cs.FBM = area * m_dist_bet_heads

        '10/08/10 correction
        area = (Totwd * totht) - (cd.nCells * Math.PI * ((cd.ExtWd / 2) ^ 2))
        nat2top = totht - m_NatDth - m_OverlayCover
        If nat2top < 0 Then nat2top = 0
        TOTOVWD = cd.ExtWd - cd.CSPIPBedOh
        If TOTOVWD < cd.CSPIPBedOh Then TOTOVWD = cd.CSPIPBedOh
        area = area + (2 * (TOTOVWD * nat2top))
        area = area + (2 * ((nat2top ^ 2) / 2))

        Dim extdth_left As Double = Math.Sqrt(((CulvertObj.LeftInvertUnderHeadWall.X - CulvertObj.LeftInvertPoint.X) ^ 2) + ((CulvertObj.LeftInvertUnderHeadWall.Z - CulvertObj.LeftInvertPoint.Z) ^ 2))
        Dim extdth_right As Double = Math.Sqrt(((CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.RightInvertPoint.X) ^ 2) + ((CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.RightInvertPoint.Z) ^ 2))

        'backfill and ends
        If cd.CSPIPLeftEnd Then
            cs.FBM = cs.FBM + ((area / 2) * extdth_left)
            cs.FBM = cs.FBM + ((area / 2) * extdth_right)
            cs.FBM = 0
        End If
        m_Excavation_Width = 0
        m_Excavation_Skew_Width = Totwd

    End Sub
    ''' <summary>
    ''' Sets the straight and skew barrel lengths between headwalls and between footings, less the
    ''' existing length and a deduction for each end that gets a headwall.
    ''' </summary>
    Private Sub Get_BackFill_Lengths()
        Trace.WriteLine("Enter Get_Backfill_Lengths")

        Dim tmpwd As Double
        ' For large culverts the deduction per end is headwall width plus footing overhang.
        ' Otherwise it is footing width less overhang.
        If cd.IsCulvertLarge Then
            tmpwd = cd.HeadWd + cd.FootOH
        Else
            tmpwd = cd.FootWd - cd.FootOH
        End If

        Dim ENDS As Short = 2
        'adjust no. of ends for excavation if add to culvert
        If cd.AddToCulvert Then
            ' When extending, only sides with a positive new length have an end. Exactly one such
            ' side gives ENDS = 1. Both or neither keep 2.
            If (cs.ActualLength_Left > 0 And cs.ActualLength_Right <= 0) Or (cs.ActualLength_Left <= 0 And cs.ActualLength_Right > 0) Then
                ENDS = 1
            Else
                ENDS = 2
            End If
        End If


        ' Skew lengths also lose m_rad × Sin(SkewAngle) per end, with the angle in radians.
        ' Example: length 20, existing 0, HeadWd 0.3, rad 0.6 and skew 0.5 rad give 20 - 2 × (0.3
        ' + 0.288) ≈ 18.82.
        m_skew_dist_bet_heads = cs.ActualLength - cs.ActualLength_Existing - (ENDS * (cd.HeadWd + (m_rad * Sin(cd.SkewAngle))))
        m_skew_dist_bet_foots = cs.ActualLength - cs.ActualLength_Existing - (ENDS * (tmpwd + (m_rad * Sin(cd.SkewAngle))))
        ' A large single-cell culvert drops the skew term from both skew lengths.
        If cd.IsCulvertLarge Then
            If cd.nCells = 1 Then
                m_skew_dist_bet_heads = cs.ActualLength - cs.ActualLength_Existing - (ENDS * (cd.HeadWd))
                m_skew_dist_bet_foots = cs.ActualLength - cs.ActualLength_Existing - (ENDS * (tmpwd))
            End If
        End If
        Trace.WriteLine("m_skew_dist_bet_heads =" & m_skew_dist_bet_heads)
        Trace.WriteLine("m_skew_dist_bet_foots =" & m_skew_dist_bet_foots)

        m_dist_bet_heads = cs.ActualLength - cs.ActualLength_Existing - (ENDS * cd.HeadWd)
        m_dist_bet_foots = cs.ActualLength - cs.ActualLength_Existing - (ENDS * tmpwd)
        Trace.WriteLine("m_dist_bet_heads =" & m_dist_bet_heads)
        Trace.WriteLine("m_dist_bet_foots =" & m_dist_bet_foots)
        Trace.WriteLine("Leaving Get_Backfill_Lengths")
    End Sub

    ''' <summary>
    ''' Returns the bedding width on the straight length and the width on the skew length. Example:
    ''' three cells, HaunchWd 0.3, ExtWd 1.2 and CellGap 0.2 give TOTWD = 1.6 and TotSkewWd = 0.3 +
    ''' 2.8 - 0.1 = 3.0. One cell gives 0 and 1.8.
    ''' </summary>
    Private Sub Get_Bedding_Widths(ByRef TOTWD As Double, ByRef TotSkewWd As Double)
        If cd.nCells > 1 Then
            TOTWD = cd.HaunchWd + cd.ExtWd + (cd.CellGap / 2)
            TotSkewWd = cd.HaunchWd + ((cd.ExtWd + cd.CellGap) * (cd.nCells - 1)) - (cd.CellGap / 2)
        Else
            TOTWD = 0
            TotSkewWd = (2 * cd.HaunchWd) + cd.ExtWd
        End If
    End Sub
    ''' <summary>
    ''' Area of the circle segment cut off by a chord DEPTH from the centre, using r²/2 × (θ - sin
    ''' θ) with θ = 2·acos(DEPTH/r). DEPTH 0 gives half the circle and DEPTH = r gives 0. A DEPTH
    ''' outside ±m_rad makes Acos return NaN.
    ''' </summary>
    Private Sub Get_Sector_Area(ByVal DEPTH As Double, ByRef SECTOR_AREA As Double)
        Dim ang_cyl As Double
        ang_cyl = Acos(DEPTH / m_rad) * 2.0#
        SECTOR_AREA = ((m_rad ^ 2) / 2) * (ang_cyl - Sin(ang_cyl))
    End Sub
    ''' <summary>
    ''' Adds fill behind the wings at each end that gets wings. The area is the mean of the back and
    ''' front heights times each wing length, times the minimum backfill width. Each end adds to
    ''' cs.FBM.
    ''' </summary>
    Private Sub Get_Wing_Backfill()
        Trace.WriteLine("Enter Get_Wing_Backfill")
        Trace.WriteLine("fbm in=" & cs.FBM)

        Dim height_back As Double
        Dim height_front As Double
        Dim left_add As Boolean = False
        Dim right_add As Boolean = False
        ' Without extension both ends count. With extension only sides with a new length count. A
        ' CSPl.P end counts only when its end flag is False.
        If cd.AddToCulvert = False Then
            If cd.CulvertType = "CSPl.P" Then
                If cd.CSPIPLeftEnd = False Then left_add = True
                If cd.CSPIPRightEnd = False Then right_add = True
            Else
                left_add = True
                right_add = True
            End If
        Else
            If cs.ActualLength_Left > 0 Then
                If cd.CulvertType = "CSPl.P" Then
                    If cd.CSPIPLeftEnd = False Then left_add = True
                Else
                    left_add = True
                End If
            End If
            If cs.ActualLength_Right > 0 Then
                If cd.CulvertType = "CSPl.P" Then
                    If cd.CSPIPRightEnd = False Then right_add = True
                Else
                    right_add = True
                End If
            End If

        End If

        If left_add = False And right_add = False Then Exit Sub

        Dim area1 As Double
        Dim area2 As Double

        ' The back height includes the slab when slabs exist. Both heights are measured below the
        ' headwall height.
        height_back = cd.IntHt + cd.DeckThick + cd.DthBelowGrd - cd.HeadHt
        If cd.nSlabs > 0 Then height_back = height_back + cd.SlabThick
        height_front = cd.WingFrHt + cd.DthBelowGrd - cd.HeadHt
        Trace.WriteLine("back height=" & height_back)
        Trace.WriteLine("tot_front_ht=" & height_front)

        If left_add Then    '12/03/08 revised to use average wing x-sect instead of individual ones
            ' Example: back height 2.0, front 1.0 and wing length 3 give an area of 1.5 × 3 = 4.5
            ' for that wing.
            area1 = ((height_back + height_front) / 2) * cs.w1len
            area2 = ((height_back + height_front) / 2) * cs.w2len
            Trace.WriteLine("area_back_w1=" & area1)
            Trace.WriteLine("area_back_w2=" & area2)
            cs.FBM = cs.FBM + ((area1 + area2) * cd.MinWingBackfillWd)
            Trace.WriteLine("cs.fbm=" & cs.FBM)
        End If

        If right_add Then    '12/03/08 revised to use average wing x-sect instead of individual ones
            area1 = ((height_back + height_front) / 2) * cs.RightW1Len
            area2 = ((height_back + height_front) / 2) * cs.RightW2Len
            Trace.WriteLine("area_back_w1=" & area1)
            Trace.WriteLine("area_back_w2=" & area2)
            cs.FBM = cs.FBM + ((area1 + area2) * cd.MinWingBackfillWd)
            Trace.WriteLine("cs.fbm=" & cs.FBM)
        End If
    End Sub

    ''' <summary>
    ''' Finds the natural ground depth above each invert by linear interpolation on the existing
    ''' ground points. It also copies the ground points lying between the inverts into
    ''' m_Xsect_NatDth for the excavation routines. Existing points are assumed ordered by
    ''' increasing X.
    ''' </summary>
    Sub Get_NatDth(ByRef CulObj As CulvertClass, ByRef CrossXS As XSectionClass)
        Trace.WriteLine("Enter get_NatDth")
        Dim i As Short
        CulObj.LeftNatDth = 0
        CulObj.RightNatDth = 0
        m_No_of_Xsect_Points = 0
        Dim start_xsect As Short = 0
        Dim end_xsect As Short = 0

        ' Default when no ground point lies right of the invert, or the first one already does:
        ' depth from the first ground point. start_xsect becomes the first point right of the left
        ' invert.
        CulObj.LeftNatDth = CrossXS.ExistPoint(1).Z - CulObj.LeftInvertPoint.Z
        start_xsect = 1
        For i = 1 To CrossXS.NoOfExistPoints
            If CrossXS.ExistPoint(i).X > CulObj.LeftInvertPoint.X Then
                If i < 2 Then Exit For
                ' Example: points (10, 100) and (20, 102) with the invert at X 15 and Z 98 give
                ' ground 101, so the depth is 3.
                CulObj.LeftNatDth = (CrossXS.ExistPoint(i - 1).Z + (((CulObj.LeftInvertPoint.X - CrossXS.ExistPoint(i - 1).X) / (CrossXS.ExistPoint(i).X - CrossXS.ExistPoint(i - 1).X)) * (CrossXS.ExistPoint(i).Z - CrossXS.ExistPoint(i - 1).Z))) - CulObj.LeftInvertPoint.Z
                start_xsect = i
                Exit For
            End If
        Next
        ' The right side defaults to the last ground point. end_xsect becomes the last point at or
        ' left of the right invert.
        CulObj.RightNatDth = CrossXS.ExistPoint(CrossXS.NoOfExistPoints).Z - CulObj.RightInvertPoint.Z
        end_xsect = CrossXS.NoOfExistPoints
        For i = 1 To CrossXS.NoOfExistPoints
            If CrossXS.ExistPoint(i).X > CulObj.RightInvertPoint.X Then
                If i < 2 Then Exit For
                CulObj.RightNatDth = (CrossXS.ExistPoint(i - 1).Z + (((CulObj.RightInvertPoint.X - CrossXS.ExistPoint(i - 1).X) / (CrossXS.ExistPoint(i).X - CrossXS.ExistPoint(i - 1).X)) * (CrossXS.ExistPoint(i).Z - CrossXS.ExistPoint(i - 1).Z))) - CulObj.RightInvertPoint.Z
                end_xsect = i - 1
                Exit For
            End If
        Next

        m_No_of_Xsect_Points = (end_xsect - start_xsect) + 1
        Trace.WriteLine("start_xsect=" & start_xsect)
        Trace.WriteLine("end_xsect=" & end_xsect)
        ' The array is sized to count + 1 so samples sit at indices 1 to count, shifted from the
        ' existing-point numbering by start_xsect - 1.
        ReDim Preserve m_Xsect_NatDth(m_No_of_Xsect_Points)
        For i = 1 To m_No_of_Xsect_Points
            m_Xsect_NatDth(i).X = CrossXS.ExistPoint(start_xsect + i - 1).X
            m_Xsect_NatDth(i).Z = CrossXS.ExistPoint(start_xsect + i - 1).Z
            Trace.WriteLine("m_xsect_natdth.z=" & m_Xsect_NatDth(i).Z)
            Trace.WriteLine("m_xsect_natdth.x=" & m_Xsect_NatDth(i).X)
        Next

    End Sub

    ''' <summary>
    ''' Excavation for the whole culvert by average end areas. A line below the bed runs between the
    ''' headwalls, and at each ground sample the height of ground above that line times the skew
    ''' width gives a section. Sections are averaged over the distance between them, with wedges
    ''' added at skewed ends.
    ''' </summary>
    Private Sub Excavation_Volumes()
        If Not IsNumeric(cd.Chainage) Then Exit Sub
        Dim i As Short
        Dim totwd As Double
        Dim span As Double
        Dim oppseg As Double
        Dim adjseg As Double
        Dim xsected_area As Double
        Dim prev_xsectarea As Double
        Dim costheta As Double
        Dim sintheta As Double
        Dim temp_right_point As Point3
        Dim temp_left_point As Point3
        Dim natsurf_pt As Point3
        Dim temp_intersect_point As Point3
        Dim ang As Double
        Dim dist As Double
        Dim nat_surf_ht As Double
        Dim temp_natsurf_pt As Double

        ' costheta and sintheta are the direction of the invert line. Its length must be non-zero
        ' or the division gives NaN or infinity.
        totwd = Sqrt(((CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) ^ 2) + ((CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) ^ 2))
        costheta = (CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) / totwd
        sintheta = (CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) / totwd
        ' Both end points are moved perpendicular below the invert by bed plus base or leg
        ' thickness, and inward along the barrel by the headwall width over cos(skew). Only the
        ' exact type "RCBC" uses BaseThick; every other type, including "RCBC_PRECAST", uses
        ' LegThick.
        If cd.CulvertType = "RCBC" Then
            temp_left_point.X = CulvertObj.LeftInvertUnderHeadWall.X + (sintheta * (cd.BedThick + cd.BaseThick)) + (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            temp_left_point.Y = CulvertObj.LeftInvertUnderHeadWall.Z - (costheta * (cd.BedThick + cd.BaseThick)) + (sintheta * cd.HeadWd)
            temp_right_point.X = CulvertObj.RightInvertUnderHeadWall.X - (sintheta * (cd.BedThick + cd.BaseThick)) - (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            temp_right_point.Y = CulvertObj.RightInvertUnderHeadWall.Z - (costheta * (cd.BedThick + cd.BaseThick)) + (sintheta * cd.HeadWd)
        Else
            temp_left_point.X = CulvertObj.LeftInvertUnderHeadWall.X + (sintheta * (cd.BedThick + cd.LegThick)) + (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            temp_left_point.Y = CulvertObj.LeftInvertUnderHeadWall.Z - (costheta * (cd.BedThick + cd.LegThick)) + (sintheta * cd.HeadWd)
            temp_right_point.X = CulvertObj.RightInvertUnderHeadWall.X - (sintheta * (cd.BedThick + cd.LegThick)) - (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            temp_right_point.Y = CulvertObj.RightInvertUnderHeadWall.Z - (costheta * (cd.BedThick + cd.LegThick)) + (sintheta * cd.HeadWd)
        End If

        Dim temp_point As Point3
        Call CalcDistAndAngle(temp_left_point, temp_right_point, dist, ang)
        ' Turning the bearing by a quarter turn gives the direction used to drop each ground
        ' sample onto the bottom line.
        ang = ang - (Math.PI / 2)

        prev_xsectarea = 0
        If cd.CulvertType = "RCBC" Then
            span = cd.BaseThick + cd.BedThick
        Else
            span = cd.LegThick + cd.BedThick
        End If

        ' The first section is taken at the left end point only when the left ground depth is
        ' positive.
        If CulvertObj.LeftNatDth > 0 Then prev_xsectarea = (CulvertObj.LeftNatDth + span) * m_Excavation_Skew_Width
        natsurf_pt.X = temp_left_point.X
        natsurf_pt.Y = temp_left_point.Y
        ' A skewed end adds a triangular wedge: section height times the straight width over
        ' cos(skew), times sin(skew), halved. At zero skew it is 0.
        If CulvertObj.LeftNatDth > 0 Then cs.CulvertExcav = cs.CulvertExcav + (((CulvertObj.LeftNatDth + span) * m_Excavation_Width) / Cos(cd.SkewAngle)) * Sin(cd.SkewAngle) / 2
        For i = 1 To m_No_of_Xsect_Points
            ' Only ground samples strictly between the two end points contribute. Samples at or
            ' outside the ends are skipped.
            If m_Xsect_NatDth(i).X > temp_left_point.X And m_Xsect_NatDth(i).X < temp_right_point.X Then
                temp_point.X = m_Xsect_NatDth(i).X
                temp_point.Y = m_Xsect_NatDth(i).Z
                Call LSLBIntersect(temp_left_point, temp_right_point, temp_point, ang, temp_intersect_point)
                oppseg = Sqrt(((temp_intersect_point.X - natsurf_pt.X) ^ 2) + ((temp_intersect_point.Y - natsurf_pt.Y) ^ 2))
                ' Height is the ground elevation less the lower of the ground and the intersection
                ' elevation, so ground below the line gives 0 rather than a negative section.
                temp_natsurf_pt = IIf(temp_intersect_point.Y > temp_point.Y, temp_point.Y, temp_intersect_point.Y)
                nat_surf_ht = temp_point.Y - temp_natsurf_pt

                adjseg = nat_surf_ht / costheta
                xsected_area = m_Excavation_Skew_Width * adjseg

                ' Average end area: example sections 6 and 4 that are 5 apart add (6 + 4) × 5 / 2
                ' = 25.
                cs.CulvertExcav = cs.CulvertExcav + (((prev_xsectarea + xsected_area) * oppseg) / 2)
                natsurf_pt.X = temp_intersect_point.X
                natsurf_pt.Y = temp_intersect_point.Y
                prev_xsectarea = xsected_area
            End If
        Next
        xsected_area = 0
        ' The closing section at the right end is zero unless the right ground depth is positive.
        ' The right wedge follows the same rule as the left.
        If CulvertObj.RightNatDth > 0 Then xsected_area = (CulvertObj.RightNatDth + span) * m_Excavation_Skew_Width
        oppseg = Sqrt(((temp_right_point.X - natsurf_pt.X) ^ 2) + ((temp_right_point.Y - natsurf_pt.Y) ^ 2))
        cs.CulvertExcav = cs.CulvertExcav + (((prev_xsectarea + xsected_area) * oppseg) / 2)
        If CulvertObj.RightNatDth > 0 Then cs.CulvertExcav = cs.CulvertExcav + (((CulvertObj.RightNatDth + span) * m_Excavation_Width) / Cos(cd.SkewAngle) * Sin(cd.SkewAngle)) / 2
        Trace.WriteLine("culvertexcav=" & cs.CulvertExcav)
    End Sub

    ''' <summary>
    ''' Excavation at each end that gets wings. A quadrilateral is built from the wing front and
    ''' back points, each pushed out by 0.3 along the line from its partner, and its plan area times
    ''' ground depth plus apron depth gives the volume.
    ''' </summary>
    Private Sub Excavation_ends()
        Dim m_polyshape(4) As Point3
        Dim area As Double
        Dim bearing As Double
        Dim distance As Double
        Dim m_x(4) As Double
        Dim m_y(4) As Double
        Dim tmpaprondth As Double

        If Not IsNumeric(cd.Chainage) Then Exit Sub

        ' Apron depth is ApronDth by default, the mattress thickness for type 2, and 0.15 for type
        ' 0.
        tmpaprondth = cd.ApronDth
        If cd.ApronType = 2 Then tmpaprondth = cd.ApronMattThick
        If cd.ApronType = 0 Then tmpaprondth = 0.15
        Trace.WriteLine("tmpaprondth=" & tmpaprondth)
        ' The same end selection as Get_Wing_Backfill applies. The left end assigns cs.EndsExcav
        ' and the right end adds to it, so the left must come first.
        If cd.AddToCulvert = False Or (cd.AddToCulvert = True And cs.ActualLength_Left > 0) Then
            If (cd.CulvertType = "CSPl.P" And cd.CSPIPLeftEnd = False) Or cd.CulvertType = "RCP" Or cd.CulvertType = "RCBC" Or cd.CulvertType = "RCP_PRECAST" Or cd.CulvertType = "RCBC_PRECAST" Then
                Call CalcDistAndAngle(m_W2_Front(1), m_W1_Front(1), distance, bearing)
                m_polyshape(1) = LocatePoint(m_W1_Front(1), 0.3, bearing)
                Call CalcDistAndAngle(mp_W2LeftBack, mp_W1LeftBack, distance, bearing)
                m_polyshape(2) = LocatePoint(mp_W1LeftBack, 0.3, bearing)
                Call CalcDistAndAngle(mp_W1LeftBack, mp_W2LeftBack, distance, bearing)
                m_polyshape(3) = LocatePoint(mp_W2LeftBack, 0.3, bearing)
                Call CalcDistAndAngle(m_W1_Front(1), m_W2_Front(1), distance, bearing)
                m_polyshape(4) = LocatePoint(m_W2_Front(1), 0.3, bearing)
                ' Polygon_Area reads indices 1 to 4, so index 0 of these arrays stays unused.
                m_x(1) = m_polyshape(1).X
                m_y(1) = m_polyshape(1).Y
                m_x(2) = m_polyshape(2).X
                m_y(2) = m_polyshape(2).Y
                m_x(3) = m_polyshape(3).X
                m_y(3) = m_polyshape(3).Y
                m_x(4) = m_polyshape(4).X
                m_y(4) = m_polyshape(4).Y
                area = Polygon_Area(m_x, m_y)
                If (CulvertObj.LeftNatDth + tmpaprondth) > 0 Then cs.EndsExcav = area * (CulvertObj.LeftNatDth + tmpaprondth)
            End If
        End If
        If cd.AddToCulvert = False Or (cd.AddToCulvert = True And cs.ActualLength_Right > 0) Then
            If (cd.CulvertType = "CSPl.P" And cd.CSPIPRightEnd = False) Or cd.CulvertType = "RCP" Or cd.CulvertType = "RCBC" Or cd.CulvertType = "RCP_PRECAST" Or cd.CulvertType = "RCBC_PRECAST" Then
                Call CalcDistAndAngle(m_W2_Front(2), m_W1_Front(2), distance, bearing)
                m_polyshape(1) = LocatePoint(m_W1_Front(2), 0.3, bearing)
                Call CalcDistAndAngle(mp_W2RightBack, mp_W1RightBack, distance, bearing)
                m_polyshape(2) = LocatePoint(mp_W1RightBack, 0.3, bearing)
                Call CalcDistAndAngle(mp_W1RightBack, mp_W2RightBack, distance, bearing)
                m_polyshape(3) = LocatePoint(mp_W2RightBack, 0.3, bearing)
                Call CalcDistAndAngle(m_W1_Front(2), m_W2_Front(2), distance, bearing)
                m_polyshape(4) = LocatePoint(m_W2_Front(2), 0.3, bearing)
                m_x(1) = m_polyshape(1).X
                m_y(1) = m_polyshape(1).Y
                m_x(2) = m_polyshape(2).X
                m_y(2) = m_polyshape(2).Y
                m_x(3) = m_polyshape(3).X
                m_y(3) = m_polyshape(3).Y
                m_x(4) = m_polyshape(4).X
                m_y(4) = m_polyshape(4).Y
                area = Polygon_Area(m_x, m_y)
                If (CulvertObj.RightNatDth + tmpaprondth) > 0 Then cs.EndsExcav = cs.EndsExcav + (area * (CulvertObj.RightNatDth + tmpaprondth))
            End If
        End If
        Trace.WriteLine("cs.endsexcav=" & cs.EndsExcav)
    End Sub

    ''' <summary>
    ''' Area of a polygon from 1-based coordinate arrays by summing trapezoids between consecutive
    ''' vertices, closing from the last back to the first. It shifts the caller's arrays to put
    ''' vertex 1 at the origin. Example: the unit square (0,0), (1,0), (1,1), (0,1) sums to 1.
    ''' </summary>
    Function Polygon_Area(ByRef x() As Double, ByRef Y() As Double) As Double
        Dim diff_x As Double
        Dim diff_y As Double
        Dim prevX As Double
        Dim prevY As Double
        Dim i As Short
        Dim triangle_area As Double
        Dim Total_triangle_area As Double
        Dim upper_number As Short
        ' Only the common length of the two arrays is used, and index 0 is ignored.
        upper_number = IIf(UBound(x) < UBound(Y), UBound(x), UBound(Y))

        diff_x = x(1)
        diff_y = Y(1)
        For i = 1 To upper_number
            x(i) = x(i) - diff_x
            Y(i) = Y(i) - diff_y
        Next i
        prevX = x(upper_number)
        prevY = Y(upper_number)
        Total_triangle_area = 0
        diff_y = 0
        triangle_area = 0
        For i = 1 To upper_number
            ' diff_y holds an X difference here. Each step adds the mean of the two Y values times
            ' the X step, and Abs removes the dependence on vertex order.
            diff_y = prevX - x(i)
            triangle_area = ((prevY + Y(i)) / 2) * diff_y
            Total_triangle_area = Total_triangle_area + triangle_area
            prevX = x(i)
            prevY = Y(i)
        Next i
        Polygon_Area = Abs(Total_triangle_area)
    End Function
    ''' <summary>
    ''' Excavation for the new left extension only. It uses the same section method as
    ''' Excavation_Volumes, but runs from the left headwall to the left existing end, both dropped
    ''' below the bed by span.
    ''' </summary>
    Private Sub Excavation_Left_Volumes()
        Trace.WriteLine("Enter excav_left_volume")
        If Not IsNumeric(cd.Chainage) Then Exit Sub
        Dim i As Short
        Dim totwd As Double
        Dim span As Double
        Dim oppseg As Double
        Dim xsected_area As Double
        Dim prev_xsectarea As Double
        Dim costheta As Double
        Dim sintheta As Double
        Dim temp_right_point As Point3
        Dim temp_left_point As Point3
        Dim natsurf_pt As Point3
        Dim temp_intersect_point As Point3
        Dim ang As Double
        Dim dist As Double
        Dim nat_surf_ht As Double
        Dim left_nat_at_exist_edge As Double
        Dim temp_natsurf_pt As Double

        totwd = Math.Sqrt(((CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) ^ 2) + ((CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) ^ 2))
        costheta = (CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) / totwd
        sintheta = (CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) / totwd
        If cd.CulvertType = "RCBC" Then
            span = cd.BaseThick + cd.BedThick
            temp_left_point.X = CulvertObj.LeftInvertUnderHeadWall.X + (sintheta * span) + (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            Trace.WriteLine("temp_left_point.x=" & temp_left_point.X)
            temp_left_point.Y = CulvertObj.LeftInvertUnderHeadWall.Z - (costheta * span) + (sintheta * cd.HeadWd)

            ' The existing end is moved only perpendicular to the invert line, with no headwall
            ' offset.
            temp_right_point.X = cd.LeftExistingEnd.X - (sintheta * span)
            temp_right_point.Y = cd.LeftExistingEnd.Z - (costheta * span)
        Else
            span = cd.LegThick + cd.BedThick
            temp_left_point.X = CulvertObj.LeftInvertUnderHeadWall.X + (sintheta * span) + (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            temp_left_point.Y = CulvertObj.LeftInvertUnderHeadWall.Z - (costheta * span) + (sintheta * cd.HeadWd)
            temp_right_point.X = cd.LeftExistingEnd.X - (sintheta * span)
            temp_right_point.Y = cd.LeftExistingEnd.Z - (costheta * span)
        End If

        ' The default depth at the existing end is a linear interpolation between the left and
        ' right ground depths by X position.
        left_nat_at_exist_edge = CulvertObj.LeftNatDth + (((temp_right_point.X - CulvertObj.LeftInvertUnderHeadWall.X) / (CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X)) * (CulvertObj.RightNatDth - CulvertObj.LeftNatDth))
        Dim temp_point As Point3
        Call CalcDistAndAngle(temp_left_point, temp_right_point, dist, ang)
        ang = ang - (Math.PI / 2)
        prev_xsectarea = 0
        If CulvertObj.LeftNatDth > 0 Then prev_xsectarea = (CulvertObj.LeftNatDth + span) * m_Excavation_Skew_Width
        natsurf_pt.X = temp_left_point.X
        natsurf_pt.Y = temp_left_point.Y
        If CulvertObj.LeftNatDth > 0 Then
            cs.CulvertExcav = cs.CulvertExcav + (((CulvertObj.LeftNatDth + span) * m_Excavation_Width) / Cos(cd.SkewAngle)) * Sin(cd.SkewAngle) / 2
            Trace.WriteLine("init cs.culvertexcav=" & cs.CulvertExcav)
        End If
        For i = 1 To m_No_of_Xsect_Points
            ' Samples are assumed ordered by X, so the loop stops at the first one past the
            ' existing end.
            If m_Xsect_NatDth(i).X > temp_right_point.X Then
                ' At the first ground point beyond the existing end, when a ground point precedes
                ' it, the ground is interpolated at that end and span is added for the depth below
                ' the invert.
                If i > 1 Then left_nat_at_exist_edge = span + (m_Xsect_NatDth(i - 1).Z + (((temp_right_point.X - m_Xsect_NatDth(i - 1).X) / (m_Xsect_NatDth(i).X - m_Xsect_NatDth(i - 1).X)) * (m_Xsect_NatDth(i).Z - m_Xsect_NatDth(i - 1).Z))) - temp_right_point.Y
                Exit For
            Else
                Trace.WriteLine("m_xsect_natdth(i).x" & m_Xsect_NatDth(i).X)
                ' Samples left of the left end point are skipped. Unlike Excavation_Volumes, the
                ' section height here is already divided by costheta.
                If m_Xsect_NatDth(i).X > temp_left_point.X Then
                    temp_point.X = m_Xsect_NatDth(i).X
                    temp_point.Y = m_Xsect_NatDth(i).Z
                    Call LSLBIntersect(temp_left_point, temp_right_point, temp_point, ang, temp_intersect_point)
                    oppseg = Sqrt(((temp_intersect_point.X - natsurf_pt.X) ^ 2) + ((temp_intersect_point.Y - natsurf_pt.Y) ^ 2))
                    Trace.WriteLine("test point=" & i)
                    Trace.WriteLine("length_bet_xsects=" & oppseg)
                    temp_natsurf_pt = IIf(temp_intersect_point.Y > temp_point.Y, temp_point.Y, temp_intersect_point.Y)
                    nat_surf_ht = (temp_point.Y - temp_natsurf_pt) / costheta
                    Trace.WriteLine("xsect_height=" & nat_surf_ht)

                    xsected_area = m_Excavation_Skew_Width * nat_surf_ht
                    left_nat_at_exist_edge = nat_surf_ht + (((temp_right_point.X - m_Xsect_NatDth(i).X) / (CulvertObj.RightInvertUnderHeadWall.X - m_Xsect_NatDth(i).X)) * (CulvertObj.RightInvertUnderHeadWall.Z - m_Xsect_NatDth(i).Z))
                    cs.CulvertExcav = cs.CulvertExcav + (((prev_xsectarea + xsected_area) * oppseg) / 2)
                    Trace.WriteLine("interim excav = " & cs.CulvertExcav)
                    natsurf_pt.X = temp_intersect_point.X
                    natsurf_pt.Y = temp_intersect_point.Y
                    prev_xsectarea = xsected_area
                End If
            End If
        Next
        ' The closing section uses the depth at the existing end plus span when that depth is
        ' positive.
        xsected_area = 0
        If left_nat_at_exist_edge > 0 Then xsected_area = (left_nat_at_exist_edge + span) * m_Excavation_Skew_Width
        oppseg = Math.Sqrt(((temp_right_point.X - natsurf_pt.X) ^ 2) + ((temp_right_point.Y - natsurf_pt.Y) ^ 2))
        cs.CulvertExcav = cs.CulvertExcav + (((prev_xsectarea + xsected_area) * oppseg) / 2)
        Trace.WriteLine("cs.culvertexcav=" & cs.CulvertExcav)
    End Sub
    ''' <summary>
    ''' Excavation for the new right extension. It runs from the right existing end to the right
    ''' headwall and adds the right skew wedge but no left wedge.
    ''' </summary>
    Private Sub Excavation_right_Volumes()
        Trace.WriteLine("Enter excav_right_volume")
        If Not IsNumeric(cd.Chainage) Then Exit Sub
        Dim i As Short
        Dim totwd As Double
        Dim span As Double
        Dim oppseg As Double
        Dim xsected_area As Double
        Dim prev_xsectarea As Double
        Dim costheta As Double
        Dim sintheta As Double
        Dim temp_right_point As Point3
        Dim temp_left_point As Point3
        Dim natsurf_pt As Point3
        Dim temp_intersect_point As Point3
        Dim ang As Double
        Dim dist As Double
        Dim nat_surf_ht As Double
        Dim left_nat_at_exist_edge As Double
        Dim temp_natsurf_pt As Double

        totwd = Math.Sqrt(((CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) ^ 2) + ((CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) ^ 2))
        costheta = (CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X) / totwd
        sintheta = (CulvertObj.RightInvertUnderHeadWall.Z - CulvertObj.LeftInvertUnderHeadWall.Z) / totwd
        If cd.CulvertType = "RCBC" Then
            span = cd.BaseThick + cd.BedThick
            temp_left_point.X = cd.RightExistingEnd.X + (sintheta * span)
            Trace.WriteLine("temp_left_point.x=" & temp_left_point.X)
            temp_left_point.Y = cd.RightExistingEnd.Z - (costheta * span)

            temp_right_point.X = CulvertObj.RightInvertUnderHeadWall.X - (sintheta * span) - (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            temp_right_point.Y = CulvertObj.RightInvertUnderHeadWall.Z - (costheta * span) + (sintheta * cd.HeadWd)
        Else
            span = cd.LegThick + cd.BedThick
            temp_left_point.X = cd.RightExistingEnd.X + (sintheta * span)
            temp_left_point.Y = cd.RightExistingEnd.Z - (costheta * span)
            temp_right_point.X = CulvertObj.RightInvertUnderHeadWall.X - (sintheta * span) - (costheta * cd.HeadWd / Cos(cd.SkewAngle))
            temp_right_point.Y = CulvertObj.RightInvertUnderHeadWall.Z - (costheta * span) + (sintheta * cd.HeadWd)
        End If

        ' The depth at the existing end is interpolated by X between the two end depths and,
        ' unlike the left routine, always seeds the first section here without a positivity check.
        left_nat_at_exist_edge = CulvertObj.LeftNatDth + (((temp_left_point.X - CulvertObj.LeftInvertUnderHeadWall.X) / (CulvertObj.RightInvertUnderHeadWall.X - CulvertObj.LeftInvertUnderHeadWall.X)) * (CulvertObj.RightNatDth - CulvertObj.LeftNatDth))
        Dim temp_point As Point3
        Call CalcDistAndAngle(temp_left_point, temp_right_point, dist, ang)
        ang = ang - (Math.PI / 2)
        prev_xsectarea = m_Excavation_Skew_Width * (left_nat_at_exist_edge + span)
        Trace.WriteLine("default prev_xsectarea=" & prev_xsectarea)
        natsurf_pt.X = temp_left_point.X
        natsurf_pt.Y = temp_left_point.Y

        Dim flag As Boolean = False
        Dim temp_point1 As Point3
        Dim temp_point2 As Point3
        Dim backbed_area As Double
        Dim back_height As Double
        For i = 1 To m_No_of_Xsect_Points
            Trace.WriteLine("m_xsect_natdth(i).x=" & m_Xsect_NatDth(i).X)
            Trace.WriteLine("test point" & i)
            ' Samples are assumed ordered by X, so the loop stops at the first one past the right
            ' headwall end point.
            If m_Xsect_NatDth(i).X > temp_right_point.X Then
                Exit For
            Else
                If m_Xsect_NatDth(i).X > temp_left_point.X Then
                    temp_point.X = m_Xsect_NatDth(i).X
                    temp_point.Y = m_Xsect_NatDth(i).Z
                    Trace.WriteLine("nat surf at this point=" & temp_point.X & " " & temp_point.Y)
                    Call LSLBIntersect(temp_left_point, temp_right_point, temp_point, ang, temp_intersect_point)
                    Trace.WriteLine("point on bottom of bed = " & temp_intersect_point.X & " " & temp_intersect_point.Y)
                    oppseg = Math.Sqrt(((temp_intersect_point.X - natsurf_pt.X) ^ 2) + ((temp_intersect_point.Y - natsurf_pt.Y) ^ 2))
                    Trace.WriteLine("length_bet_xsects=" & oppseg)
                    temp_natsurf_pt = IIf(temp_intersect_point.Y > temp_point.Y, temp_point.Y, temp_intersect_point.Y)
                    nat_surf_ht = (temp_point.Y - temp_natsurf_pt) / costheta
                    Trace.WriteLine("xsect_height=" & nat_surf_ht)

                    xsected_area = m_Excavation_Skew_Width * nat_surf_ht
                    Trace.WriteLine("xsectarea=" & xsected_area)
                    ' At the first sample inside the interval, when an earlier sample exists, the
                    ' starting section is replaced by a linear interpolation between the section
                    ' at that earlier sample and the current one. Example: sections 2 and 4 at X
                    ' 10 and 12 with the start at X 11 give 3.
                    If flag = False Then
                        flag = True
                        If i > 1 Then
                            temp_point1.X = m_Xsect_NatDth(i - 1).X
                            temp_point1.Y = m_Xsect_NatDth(i - 1).Z
                            Call LSLBIntersect(temp_left_point, temp_right_point, temp_point1, ang, temp_point2)
                            Trace.WriteLine("point on bottom of back bed = " & temp_point2.X & " " & temp_point2.Y)
                            temp_natsurf_pt = IIf(temp_point2.Y > temp_point1.Y, temp_point1.Y, temp_point2.Y)
                            back_height = (temp_point1.Y - temp_natsurf_pt) / costheta
                            Trace.WriteLine("xsect_height=" & back_height)
                            backbed_area = m_Excavation_Skew_Width * back_height
                            prev_xsectarea = backbed_area + (((temp_left_point.X - temp_point2.X) / (temp_intersect_point.X - temp_point2.X)) * (xsected_area - backbed_area))
                        End If
                    End If
                    Trace.WriteLine("first i=" & i)
                    Trace.WriteLine("prev_area=" & prev_xsectarea)
                    Trace.WriteLine("xsect_area=" & xsected_area)
                    Trace.WriteLine("first prev area=" & prev_xsectarea)
                    cs.CulvertExcav = cs.CulvertExcav + (((prev_xsectarea + xsected_area) * oppseg) / 2)
                    Trace.WriteLine("interim excav=" & cs.CulvertExcav)
                    natsurf_pt.X = temp_intersect_point.X
                    natsurf_pt.Y = temp_intersect_point.Y
                    prev_xsectarea = xsected_area
                End If
            End If
        Next
        xsected_area = 0
        ' The closing section is zero unless the right ground depth is positive, as in
        ' Excavation_Volumes.
        If CulvertObj.RightNatDth > 0 Then
            xsected_area = (CulvertObj.RightNatDth + span) * m_Excavation_Skew_Width
            Trace.WriteLine("xsectarea=" & xsected_area)
            Trace.WriteLine("prev_xsectarea=" & prev_xsectarea)
        End If
        oppseg = Math.Sqrt(((temp_right_point.X - natsurf_pt.X) ^ 2) + ((temp_right_point.Y - natsurf_pt.Y) ^ 2))
        Trace.WriteLine("last length between xsects=" & oppseg)
        cs.CulvertExcav = cs.CulvertExcav + (((prev_xsectarea + xsected_area) * oppseg) / 2)
        Trace.WriteLine("cs.culvertexcav after right=" & cs.CulvertExcav)
        ' A skewed right end adds the same triangular wedge as in Excavation_Volumes. It is 0 when
        ' the straight excavation width is 0, as the CSPl.P routines set it.
        If CulvertObj.RightNatDth > 0 Then
            cs.CulvertExcav = cs.CulvertExcav + (((CulvertObj.RightNatDth + span) * m_Excavation_Width) / Cos(cd.SkewAngle) * Sin(cd.SkewAngle)) / 2
        End If
    End Sub
End Module
