Option Strict Off
Option Explicit On

Imports CulvertLibrary
Partial Module ProcessVolumes
#Region "Module Level Variables"
#End Region
#Region "Headwall Procedures"


    Private Sub Get_Headwall_Volume_LargeRCBC(ByRef ct As ModelFaceClass, ByRef W1_Head_Back As Point3, ByRef w2_head_back As Point3)
        '............................................................................
        'This procedure calculates the headwall volumes for the large rc box culverts
        'It will not work for pipes, arches or elliptical
        '............................................................................
        Trace.WriteLine("ENDTER Get_Headwall_Volume_LargeRCBC")
        Dim x1 As Double ' left slablinks x co-ord
        Dim x2 As Double ' right slablinks x co-ord
        Dim xHead() As Double       'headwall x values polygon list
        Dim yHead() As Double       'headwall y values polygon list
        Dim i As Short              'general counter

        ReDim Preserve xHead(0)
        ReDim Preserve yHead(0)
        'first calculate all the headwall components which include main headwall reinforced, ligatures, dowels
        'step 1 get area of main poly
        For i = 1 To ct.NoofModelPoints
            ReDim Preserve xHead(UBound(xHead) + 1)
            ReDim Preserve yHead(UBound(yHead) + 1)
            xHead(UBound(xHead)) = ct.Model(i).X
            yHead(UBound(yHead)) = ct.Model(i).Y
        Next i
        ' Gross volume is the model footprint area times the headwall height from invert. Index 0
        ' of both arrays is left at its default.
        m_HeadVol_Reinforced = ProcessBackfill.Polygon_Area(xHead, yHead) * m_HeadHtFromInvert
        ReDim Preserve xHead(0)
        ReDim Preserve yHead(0)
        '  now add the hole to the head vol 
        '   p1 is p1
        '  then tank backface out to headwall    Backface WILL LOCATE THE BACK OF HEAD BACK CORNER
        '  then Locate head point 2 at : m_HeadW2Face(2)           stay with m_headw1face(2) by adding in p_in
        '   then locate p_in
        '   then w1face(2)
        'now add the auto corners pentagon to box if not a wingwall culvert
        'p1, tankbackface, w2face(2), p_in, w1face(2)
        ReDim Preserve xHead(UBound(xHead) + 1)
        ReDim Preserve yHead(UBound(yHead) + 1)
        xHead(UBound(xHead)) = W1_Head_Back.X
        yHead(UBound(yHead)) = W1_Head_Back.Y
        ReDim Preserve xHead(UBound(xHead) + 1)
        ReDim Preserve yHead(UBound(yHead) + 1)
        xHead(UBound(xHead)) = m_BackHeadwallSwing.X
        yHead(UBound(yHead)) = m_BackHeadwallSwing.Y
        ReDim Preserve xHead(UBound(xHead) + 1)
        ReDim Preserve yHead(UBound(yHead) + 1)
        xHead(UBound(xHead)) = w2_head_back.X
        yHead(UBound(yHead)) = w2_head_back.Y
        ReDim Preserve xHead(UBound(xHead) + 1)
        ReDim Preserve yHead(UBound(yHead) + 1)
        xHead(UBound(xHead)) = m_HeadW2Face(2).X
        yHead(UBound(yHead)) = m_HeadW2Face(2).Y
        ReDim Preserve xHead(UBound(xHead) + 1)
        ReDim Preserve yHead(UBound(yHead) + 1)
        xHead(UBound(xHead)) = m_p_in.X
        yHead(UBound(yHead)) = m_p_in.Y
        ReDim Preserve xHead(UBound(xHead) + 1)
        ReDim Preserve yHead(UBound(yHead) + 1)
        xHead(UBound(xHead)) = m_HeadW1Face(2).X
        yHead(UBound(yHead)) = m_HeadW1Face(2).Y
        ReDim Preserve xHead(UBound(xHead) + 1)
        ReDim Preserve yHead(UBound(yHead) + 1)
        ' Repeats the first vertex so the pentagon is closed before its area is taken.
        xHead(UBound(xHead)) = xHead(1)
        yHead(UBound(yHead)) = yHead(1)
        Dim HeadThick As Double
        Dim dHeadVol As Double
        HeadThick = cd.IntHt + cd.DeckThick
        dHeadVol = ProcessBackfill.Polygon_Area(xHead, yHead) * HeadThick
        ' Subtracts the box opening (pentagon area times internal height plus deck) and the slab
        ' links. Each slab is 0.01 thicker than SlabThick here, and the slab total is divided by
        ' m_CSA.
        m_HeadVol_Reinforced = m_HeadVol_Reinforced - dHeadVol - cd.SlabWd * (cd.SlabThick + 0.01) * cd.HeadWd * cd.nSlabs / m_CSA
        Trace.WriteLine("Reinforced conc excluding boxes and slablinks=" & m_HeadVol_Reinforced)
        'Now If culvert includes construction joints divide into reinf and unreinf
        If cd.ConstructionJoints And cd.WingwallType <> e_AutoCornersWingwalls.ConcreteCurvedWingwalls Then
            ' With construction joints, only the wall above the box opening height
            ' (m_HeadHtFromInvert less HeadThick) stays reinforced. The slab link volume is
            ' subtracted from it as well.
            dHeadVol = ProcessBackfill.Polygon_Area(xHead, yHead) * (m_HeadHtFromInvert - HeadThick) _
            - cd.SlabWd * (cd.SlabThick + 0.01) * cd.HeadWd * cd.nSlabs / m_CSA
            Trace.WriteLine("dHeadVol=" & dHeadVol)
            Trace.WriteLine("old headvol_unreinforced=" & m_HeadVol_UnReinforced)
            m_HeadVol_UnReinforced = m_HeadVol_UnReinforced + m_HeadVol_Reinforced - dHeadVol
            ' This must run after the line above, which still needs the gross reinforced volume.
            ' The net effect leaves m_HeadVol_Reinforced equal to dHeadVol, and the rest moves to
            ' the unreinforced total.
            m_HeadVol_Reinforced = m_HeadVol_Reinforced - (m_HeadVol_Reinforced - dHeadVol)
        Else
        End If
        Trace.WriteLine("new m_headvol_reinforced=" & m_HeadVol_Reinforced)
        Trace.WriteLine("new headvol_unreinforced=" & m_HeadVol_UnReinforced)
        'NOW calculate the Headwall Rod and Ligature redo

        Dim tot_box_wd As Double
        ' Total box width is the two legs m_HeadW1Face(2) to m_p_in to m_HeadW2Face(2), so a
        ' skewed or kinked face is measured along its length.
        tot_box_wd = Math.Sqrt((m_HeadW1Face(2).X - m_p_in.X) ^ 2 + (m_HeadW1Face(2).Y - m_p_in.Y) ^ 2) + _
                    Math.Sqrt((m_p_in.X - m_HeadW2Face(2).X) ^ 2 + (m_p_in.Y - m_HeadW2Face(2).Y) ^ 2)
        Trace.WriteLine("new tot_box_wd=" & tot_box_wd) 'Rod quantity is to allow 4 rows of rods per metre of wall width 
        ' There are four rods, each 0.3 longer than the box width, e.g. a width of 2.7 gives 4 x
        ' 3.0 = 12 times RodMass.
        m_HEADREO = m_HEADREO + (tot_box_wd + 0.3) * 4 * cd.RodMass  'for wall
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "NRods", 4)
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "RodLength", tot_box_wd + 0.3)
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "RodDia", cd.RodDia)
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "RodMass", cd.RodMass)
        'first ligtures
        x1 = 2 * (cd.HeadWd - 2 * cd.ReoData.LigsCov + cd.HeadHt - 0.075 - cd.ReoData.LigsCov) + 7.5 * Math.PI * cd.LigsDia - 12 * cd.LigsDia 'rodlong excludes reo in slablinks


        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigLengthNorm", x1)
        'NOW to get the ligature lengths in the crown
        If cd.nSlabs > 0 Then
            ' Crown ligatures are taller by the slab thickness plus 0.01.
            x2 = 2 * (cd.HeadWd - 2 * cd.ReoData.LigsCov + cd.HeadHt + 0.01 + cd.SlabThick - 0.075 - cd.ReoData.LigsCov) + 7.5 * Math.PI * cd.LigsDia - 12 * cd.LigsDia 'rodlong excludes reo in slablinks
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigLengthCrown", x2)
            'based on ONE ROW of rods per ligature
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigNCrowns", Fix((tot_box_wd - cd.nSlabs * cd.SlabWd) / cd.LigsCen + 1))
            m_HEADREO = m_HEADREO + (Fix((tot_box_wd - cd.nSlabs * cd.SlabWd) / cd.LigsCen + 1)) _
            * x2 * cd.LigsMass
            ' Normal-length ligatures cover only the slab width, and crown ligatures cover the
            ' rest.
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigNo", Fix((cd.nSlabs * cd.SlabWd) / cd.LigsCen) + 1)
            m_HEADREO = m_HEADREO + ((Fix((cd.nSlabs * cd.SlabWd) / cd.LigsCen) + 1) * x1 * cd.LigsMass)
        Else
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigNo", Fix(tot_box_wd / cd.LigsCen + 1))
            m_HEADREO = m_HEADREO + (Fix(tot_box_wd / cd.LigsCen + 1) * x1 * cd.LigsMass)
        End If
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigDia", cd.LigsDia)
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigCen", cd.LigsCen)
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "LigMass", cd.LigsMass)

        'dowels not including those near slablinhks
        Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "DowelLengthNorm", cd.DowSlabLen)
        If cd.nSlabs = 0 Then
            ' For example, a width of 3.0 at 0.2 gives Fix(14) - 1 = 13 dowels.
            m_HEADREO = m_HEADREO + (Fix((tot_box_wd - cd.LigsCen) / cd.LigsCen) - 1) * cd.DowSlabLen * cd.RodMass
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "DowelNo", Fix((tot_box_wd - cd.LigsCen) / cd.LigsCen) - 1)
        Else
            ' Dowels outside the slabs use DowLen, while those over the slabs use DowSlabLen.
            m_HEADREO = m_HEADREO + (Fix((tot_box_wd - cd.SlabWd * cd.nSlabs) / cd.LigsCen) - 1) * cd.DowLen * cd.RodMass
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "DowelLengthCrown", cd.DowLen)
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "DowelNCrown", Fix((tot_box_wd - cd.SlabWd * cd.nSlabs) / cd.LigsCen) - 1)
            m_HEADREO = m_HEADREO + (Fix((cd.SlabWd * cd.nSlabs) / cd.LigsCen) - 1) * cd.DowSlabLen * cd.RodMass
            Update_ModelValue(m_CulvertObj, "Headwall", m_Side, "DowelNo", Fix((cd.SlabWd * cd.nSlabs) / cd.LigsCen) - 1)
        End If
    End Sub


    Private Sub Get_Headwall_Pipehole_Coords(ByVal HeadBear As Double, ByRef ch As ModelFaceClass, _
    ByRef CurrInvertUnderHead As Point3, ByRef pHeadout() As Point3) 'pheadear is bearing angle from vertex which is pcul(1)
        '............................................................................
        'This procedure is used to calculate the outline of the pipe
        '   currinvert = new location for the currinvert under headwall
        '     ch = model facemodelclass
        '............................................................................
        Trace.WriteLine("enter New pipe coords under headwall")
        Trace.WriteLine("Headbear=" & HeadBear)
        Dim pThead1() As Point3 'contains co-ord which are the result of rotating by culvertforpipeholecalc stick 1 into the x axis
        Dim pThead2() As Point3 'contains co-ord which are the result of rotating by culvertforpipeholecalc stick 1 into the x axis
        Dim i As Short, j As Short
        ReDim Preserve pThead1(ch.NoofModelPoints)
        For i = 1 To ch.NoofModelPoints
            pThead1(i).X = ch.Model(i).X
            pThead1(i).Y = ch.Model(i).Y
            pThead1(i).Z = ch.Model(i).Z
            ' pThead1(1) is the pivot for every point, so the whole outline turns about the first
            ' model point.
            pThead1(i) = Geometry.Rotate3DPoint(-m_CulvertAngle, 0, pThead1(1), pThead1(i))
        Next i
        Dim pHeadPoint As Point3
        Dim p1 As Point3, p2 As Point3
        Dim intersectresult As Boolean           'result of compare
        intersectresult = Geometry.LBLBIntersect(pThead1(1), m_CulvertBearing, CurrInvertUnderHead, HeadBear, pHeadPoint)
        Trace.WriteLine("pheadpoint.x=" & pHeadPoint.X)
        Trace.WriteLine("pheadpoint.y=" & pHeadPoint.Y)
        Trace.WriteLine("currinvertunderhead.x=" & CurrInvertUnderHead.X)
        Trace.WriteLine("currinvertunderhead.y=" & CurrInvertUnderHead.Y)
        ' p1 and p2 lie ExtWd either side of pHeadPoint along the headwall bearing, giving a
        ' segment 2 * ExtWd long.
        p1 = Geometry.LocatePoint(pHeadPoint, cd.ExtWd, HeadBear)
        p2 = Geometry.LocatePoint(pHeadPoint, cd.ExtWd, HeadBear + Math.PI)
        Trace.WriteLine("old p1.x=" & p1.X)
        Trace.WriteLine("old p1.y=" & p1.Y)
        Trace.WriteLine("old p2.x=" & p2.X)
        Trace.WriteLine("old p2.y=" & p2.Y)
        p1 = Geometry.Rotate3DPoint(-m_CulvertAngle, 0, pThead1(1), p1)
        p2 = Geometry.Rotate3DPoint(-m_CulvertAngle, 0, pThead1(1), p2)
        Trace.WriteLine(" p1.x=" & p1.X)
        Trace.WriteLine(" p1.y=" & p1.Y)
        Trace.WriteLine(" p2.x=" & p2.X)
        Trace.WriteLine(" p2.y=" & p2.Y)
        ReDim Preserve pThead2(UBound(pThead1))
        ReDim Preserve pHeadout(0)
        ' pHeadout is sized to match pThead1, and index 0 is left unused like the other arrays
        ' here.
        ReDim Preserve pHeadout(UBound(pThead1))
        For j = 1 To UBound(pThead1)
            ' Projects each rotated point at bearing pi/2 onto the segment p1-p2, which is the
            ' pipe line under the headwall.
            intersectresult = Geometry.LSLBIntersect(p1, p2, pThead1(j), Math.PI / 2, pThead2(j))
            Trace.WriteLine("pcul(i).x & phead(i).x=" & pThead1(j).X & " " & pThead2(j).X)
            ' Z follows the culvert grade over the X shift, e.g. a shift of 2.0 at slope 0.01
            ' raises Z by 0.02.
            pThead2(j).Z = pThead1(j).Z _
                         + (pThead2(j).X - pThead1(j).X) * m_CulvertSlope
            Trace.WriteLine("z value calcs=")
            Trace.WriteLine("pcul(i).z=" & pThead1(j).Z)
            Trace.WriteLine("x diff=" & pThead2(j).X - pThead1(j).X)
            Trace.WriteLine("m_culvertslope=" & m_CulvertSlope)
            Trace.WriteLine("z diff=" & (pThead2(j).X - pThead1(j).X) * m_CulvertSlope)
            ' Rotates back by +m_CulvertAngle about the same pivot, returning the point to the
            ' frame of ch.
            pHeadout(j) = Geometry.Rotate3DPoint(m_CulvertAngle, 0, pThead1(1), pThead2(j))
            Trace.WriteLine("pHeadOut(i).z=" & pHeadout(j).Z)
        Next j
        'to rectify for x with confcrv joints we need to close back to the italic line
        If cd.CulvertType <> "RCBC" Then
            ReDim Preserve pHeadout(UBound(pHeadout) + 1)
            pHeadout(UBound(pHeadout)) = pHeadout(1)
        End If
    End Sub
#End Region

End Module
