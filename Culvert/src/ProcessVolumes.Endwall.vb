' Works out the concrete, reinforcement and apron quantities at one culvert end and adds them to
' the running totals in cs. It also appends that end's excavation outlines to the culvert model as
' labelled faces. The end is chosen by m_Side, either "L" or "R", and m_Dir, m_CulvertAngle, cd,
' cs, m_CulvertObj and the m_ point arrays are shared across these routines. ProcessCulvertEndwall
' drives the volume pass: it sets the wing angles and wing lengths before the headwall, footing
' and apron routines run, then adds their m_ results to cs. The excavation routines turn the
' m_ExcavEnd, m_IO, m_Construct and m_ExcavCul point arrays into closed model faces.
Option Strict Off
Option Explicit On

Imports CulvertLibrary
Imports CulvertLibrary.modMathematics
Imports CulvertLibrary.clsGeometry
Imports System.Math
Imports System.Diagnostics.Trace
Imports System.Diagnostics

Partial Module ProcessVolumes

    ''' <summary>
    ''' Set once an end footprint for the excavation is added; nothing reads it back yet.
    ''' </summary>
    Private ExcavationFootPrintRequired As Boolean

    ''' <summary>
    ''' RCP and CSPl.P footing thicknesses: CulvertDataClass.BedThick already gives the bedding
    ''' for the chosen bed material, so nothing is left to fetch before it is read.
    ''' </summary>
    Private Sub GetFooterThickness()
    End Sub

    ''' <summary>
    ''' Places the invert under the headwall in plan by stepping a local X offset along the culvert
    ''' direction. X becomes MasterPoint.X + Cos(angle)*d and Y becomes MasterPoint.Y +
    ''' Sin(angle)*d, where d is the invert X plus the headwall X displacement. For example, with
    ''' angle 0 and d = 2 + 0.5, X = MasterPoint.X + 2.5 and Y stays the same. Z drops the invert
    ''' level by the headwall Z displacement.
    ''' </summary>
    Private Sub SetInvertPoint(ByRef MasterPoint As Point3)
        'modify variables t represent unique inverts for both wing walls
        Trace.WriteLine("Enter SetInvertPoint")


        If m_Side = "L" Then


            ' A skewed, single-cell, large culvert takes its offset from the plain invert point
            ' rather than from the invert under the headwall.
            If cd.Skewed And cd.nCells = 1 And cd.IsCulvertLarge Then
                m_InvertUnderHead.X = MasterPoint.X + Cos(m_CulvertAngle) * (m_CulvertObj.LeftInvertPoint.X + m_CulvertObj.LeftHeadwallXDisplacement)
                m_InvertUnderHead.Y = MasterPoint.Y + Sin(m_CulvertAngle) * (m_CulvertObj.LeftInvertPoint.X + m_CulvertObj.LeftHeadwallXDisplacement)
                m_InvertUnderHead.Z = m_CulvertObj.LeftInvertPoint.Z - m_CulvertObj.LeftHeadwallZDisplacement
            Else
                m_InvertUnderHead.X = MasterPoint.X + Cos(m_CulvertAngle) * (m_CulvertObj.LeftInvertUnderHeadWall.X + m_CulvertObj.LeftHeadwallXDisplacement)
                m_InvertUnderHead.Y = MasterPoint.Y + Sin(m_CulvertAngle) * (m_CulvertObj.LeftInvertUnderHeadWall.X + m_CulvertObj.LeftHeadwallXDisplacement)
                m_InvertUnderHead.Z = m_CulvertObj.LeftInvertUnderHeadWall.Z - m_CulvertObj.LeftHeadwallZDisplacement
            End If


            m_RotateBy = 0
            If m_Dir = -1 Then m_RotateBy = PI
            m_BatterSlope = cd.LeftBatterSlope
        Else

            If cd.Skewed And cd.nCells = 1 And cd.IsCulvertLarge Then
                m_InvertUnderHead.X = MasterPoint.X + Cos(m_CulvertAngle) * (m_CulvertObj.RightInvertPoint.X + m_CulvertObj.RightHeadwallXDisplacement)
                m_InvertUnderHead.Y = MasterPoint.Y + Sin(m_CulvertAngle) * (m_CulvertObj.RightInvertPoint.X + m_CulvertObj.RightHeadwallXDisplacement)
                m_InvertUnderHead.Z = m_CulvertObj.RightInvertPoint.Z - m_CulvertObj.RightHeadwallZDisplacement

            Else
                m_InvertUnderHead.X = MasterPoint.X + Cos(m_CulvertAngle) * (m_CulvertObj.RightInvertUnderHeadWall.X + m_CulvertObj.RightHeadwallXDisplacement)
                m_InvertUnderHead.Y = MasterPoint.Y + Sin(m_CulvertAngle) * (m_CulvertObj.RightInvertUnderHeadWall.X + m_CulvertObj.RightHeadwallXDisplacement)
                m_InvertUnderHead.Z = m_CulvertObj.RightInvertUnderHeadWall.Z - m_CulvertObj.RightHeadwallZDisplacement
            End If


            m_RotateBy = PI
            If m_Dir = -1 Then m_RotateBy = 0
            m_BatterSlope = cd.RightBatterSlope
        End If
        Trace.WriteLine("m_invertunderhead.x=" & CStr(m_InvertUnderHead.X))
        Trace.WriteLine("m_invertunderhead.y=" & CStr(m_InvertUnderHead.Y))
        Trace.WriteLine("m_invertunderhead.z=" & CStr(m_InvertUnderHead.Z))
        Trace.WriteLine("m_RotateBy=" & CStr(m_RotateBy))

    End Sub

    ''' <summary>
    ''' Loads m_W1Ang_use and m_W2Ang_Use for the current side. A side's own angles are used only
    ''' when that side's wingwall flag is True; otherwise both sides share W1Ang and W2Ang.
    ''' </summary>
    Private Sub SetWingAngles()


        If m_Side = "L" Then
            If cd.LeftWingwallUse = True Then
                m_W1Ang_use = cd.W1AngLeft
                m_W2Ang_Use = cd.W2AngLeft
            Else
                m_W1Ang_use = cd.W1Ang
                m_W2Ang_Use = cd.W2Ang
            End If
        Else

            If cd.RightWingwallUse = True Then
                m_W1Ang_use = cd.W1AngRight
                m_W2Ang_Use = cd.W2AngRight
            Else
                m_W1Ang_use = cd.W1Ang
                m_W2Ang_Use = cd.W2Ang
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the aggressive-environment flag to the base model value as "YES" or "NO" text, always
    ''' under side "L". It then runs getbase and adds the base reinforcement masses to the reo
    ''' total.
    ''' </summary>
    Private Sub GetBaseVolume()
        Trace.WriteLine("Enter GetBaseVolume")
        'find base volume
        If cd.AggresEnv Then Update_ModelValue_Text(m_CulvertObj, "Base", "L", "AggEnv", "YES") Else Update_ModelValue_Text(m_CulvertObj, "Base", "L", "AggEnv", "NO")


        Call getbase()

        cs.ReoMass = cs.ReoMass + m_BaseReo + cs.BaseMainReoMass + cs.BaseSecReoMass

    End Sub

    Private Sub ProcessCulvertEndwall()
        Trace.WriteLine("Enter ProcessCulvertEndwall")
        Dim W1Length As Double
        Dim W2length As Double

        ' Bevelled ends skip the headwall, wing and apron routines. Of the bevelled ends, only
        ' CSPl.P produces volumes, through its own headwall and apron routines.
        If CulvertEndIsBevelled() = False Then
            'Call it big a long time ago.  Its probably a concrete piped apron
            'They do not required headwall/wingwall orientation volumes
            If HeadwallVolumesRequired() Then

                ' Wing starts are recalculated only for a skewed RCBC with more than one cell
                ' whose slope exceeds 0.0001 in absolute value. A slope of 0.00005, for example,
                ' leaves the standard wing starts in place.
                If cd.CulvertType = "RCBC" And cd.nCells > 1 And cd.Skewed = True And Abs(m_CulvertSlope) > 0.0001 Then Call GetWingStartsForSlopedSkewedRCBC()
                'these are revised wing starts specifically for skewed RCBC on a road sag with multiple cells
                If cd.IsCulvertLarge Then
                    ' Must run before Get_Wings so that the wing angles for the current side are
                    ' already set.
                    SetWingAngles()

                    Call Get_Wings(W1Length, W2length)

                    ' The wing lengths after Get_Wings are stored in both cs and cd. The left end
                    ' uses w1len and w2len, while the right end uses the Right fields, so the two
                    ' ends do not overwrite each other.
                    If m_Side = "L" Then
                        cs.w1len = W1Length
                        cd.W1LengthLeft = W1Length
                        cs.w2len = W2length
                        cd.W2LengthLeft = W2length
                    Else
                        cs.RightW1Len = W1Length
                        cd.W1LengthRight = W1Length
                        cs.RightW2Len = W2length
                        cd.W2LengthRight = W2length

                    End If
                End If

                Call Get_Headwall()
                ' Only RCP and CSPl.P culverts get a footing; other culvert types add whatever
                ' footing volume the m_ fields already hold.
                If cd.CulvertType = "RCP" Or cd.CulvertType = "CSPl.P" Then Call Get_Footing()

                ' The count is reset to 0 before each end so that a cut-off wall on the other side
                ' cannot carry over. It becomes 1 only when the current side's apron cut-off wall
                ' exists.
                m_ApronNCoWalls = 0
                If m_Side = "L" And cd.ApronLeftCOWallExist = True Then m_ApronNCoWalls = 1
                If m_Side = "R" And cd.ApronRightCOWallExist = True Then m_ApronNCoWalls = 1

                Call Get_Apron()
            End If


        Else 'there is a bevelled end here
            If cd.CulvertType = "CSPl.P" Then
                Get_Bevelled_CSPIP_Headwall_Volumes()
                Get_Bevelled_CSPIP_Apron_Volumes()
            End If
        End If
        ' Reinforced and unreinforced concrete are totalled separately. Each call adds this end's
        ' values, so one call per side sums both ends into cs.
        cs.EndConc_UnReinforced = cs.EndConc_UnReinforced + m_FootVol_UnReinforced + m_HeadVol_UnReinforced + m_W1Vol_UnReinforced + m_W2Vol_UnReinforced
        cs.EndConc_Reinforced = cs.EndConc_Reinforced + m_FootVol_Reinforced + m_HeadVol_Reinforced + m_W1Vol_Reinforced + m_W2Vol_Reinforced
        cs.ReoMass = cs.ReoMass + m_WINGSREO + m_HEADREO

        cs.ApronArea = cs.ApronArea + m_ApronArea
        cs.ApronConc = cs.ApronConc + m_ApronConc
        cs.ApronReo = cs.ApronReo + m_ApronReo
        cs.CutOffWalls = cs.CutOffWalls + m_CutOffWalls


    End Sub
    Private Sub SetExcavationEndFootprint()
        Trace.WriteLine("Enter SetExcavationEndFootprint")
        ' Uses the same conditions as the headwall pass, so an end footprint is added only when
        ' headwall volumes are computed.
        If Not CulvertEndIsBevelled() Then
            If HeadwallVolumesRequired() Then
                ExcavationFootPrintRequired = True 'so drawcontour will create proper run boundaries
                Trace.WriteLine("update excavation end footprint")
                m_CulvertObj.AddModelFace()
                ' The outer With object is fixed on the face just added. Each later AddModelFace
                ' call re-reads NoOfModelFaces, so every inner block writes to its own new face.
                With m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "ExcavEnd_" & m_Side


                    For i As Short = 1 To 6
                        NewModelPoint(m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces), m_ExcavEnd(i))
                    Next

                    'IO footprint follows invert till wing-depth is reached
                    m_CulvertObj.AddModelFace()
                    With m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
                        .ModelLabel = "IO_" & m_Side
                        For i As Short = 1 To 11
                            NewModelPoint(m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces), m_IO(i))
                        Next
                        ' Repeating the first of the 11 IO points closes the outline as a ring of
                        ' 12 points.
                        NewModelPoint(m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces), m_IO(1))
                    End With

                    'Construct
                    m_CulvertObj.AddModelFace()
                    With m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
                        .ModelLabel = "Construct_" & m_Side
                        For i As Short = 1 To 5
                            NewModelPoint(m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces), m_Construct(i))
                        Next
                    End With
                End With
            End If
        End If

    End Sub
    Private Sub SetExcavationFootprint()
        Trace.WriteLine("Enter SetExcavationFootprint")
        If cd.AddToCulvert Then
            If cs.ActualLength_Left > 0 Then

                m_CulvertObj.AddModelFace()



                With m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
                    If cd.CulvertType <> "RCBC" And cd.CulvertType <> "RCBC_PRECAST" Then
                        .ModelLabel = "ExcavCul_Left"
                        ' The left polygon borrows points 4 to 6 from the right array, and point 7
                        ' repeats point 1 to close the outline.
                        m_ExcavCul_Left(4) = m_ExcavCul_Right(4)
                        m_ExcavCul_Left(5) = m_ExcavCul_Right(5)
                        m_ExcavCul_Left(6) = m_ExcavCul_Right(6)
                        m_ExcavCul_Left(7) = m_ExcavCul_Left(1)
                    Else
                        .ModelLabel = "ExcavCul_Left"
                        m_ExcavCul_Left(4) = m_ExcavCul_Right(4)
                        m_ExcavCul_Left(5) = m_ExcavCul_Right(5)
                        m_ExcavCul_Left(6) = m_ExcavCul_Right(6)
                        m_ExcavCul_Left(7) = m_ExcavCul_Left(1)

                    End If
                    For i As Short = 1 To 7
                        NewModelPoint(m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces), m_ExcavCul_Left(i))
                    Next
                End With
            End If

            If cs.ActualLength_Right > 0 Then
                ' For culverts that are not box types, left points 1 to 3 are rebuilt by stepping
                ' back from right points 4 and 6 by ActualLength_Right along the culvert angle.
                ' With angle 0, length 10 and Right(4).X = 50, this gives Left(3).X = 40. Their Z
                ' values sit below RightExistingEnd by DeckThick plus BedThick.
                If cd.CulvertType <> "RCBC" And cd.CulvertType <> "RCBC_PRECAST" Then

                    m_ExcavCul_Left(3).X = m_ExcavCul_Right(4).X - Cos(m_CulvertAngle) * (cs.ActualLength_Right)
                    m_ExcavCul_Left(3).Y = m_ExcavCul_Right(4).Y - Sin(m_CulvertAngle) * (cs.ActualLength_Right)
                    ' changed base thickness for two lib file.
                    If cd.CulvertType = "RCP" Or cd.CulvertType = "CSPl.P" Then Call GetFooterThickness()
                    m_ExcavCul_Left(3).Z = cd.RightExistingEnd.Z - (cd.DeckThick + cd.BedThick)

                    m_ExcavCul_Left(1).X = m_ExcavCul_Right(6).X - Cos(m_CulvertAngle) * (cs.ActualLength_Right)
                    m_ExcavCul_Left(1).Y = m_ExcavCul_Right(6).Y - Sin(m_CulvertAngle) * (cs.ActualLength_Right)
                    ' changed base thickness for two lib file.
                    If cd.CulvertType = "RCP" Or cd.CulvertType = "CSPl.P" Then Call GetFooterThickness()
                    m_ExcavCul_Left(1).Z = cd.RightExistingEnd.Z - (cd.DeckThick + cd.BedThick)

                    m_ExcavCul_Left(2) = m_ExcavCul_Left(1)
                End If

                ' Points 1 to 3 of the right polygon come from the left array, whether or not that
                ' array was rebuilt above. Point 7 repeats point 1 to close the outline.
                m_ExcavCul_Right(1) = m_ExcavCul_Left(1)
                m_ExcavCul_Right(2) = m_ExcavCul_Left(2)
                m_ExcavCul_Right(3) = m_ExcavCul_Left(3)
                m_ExcavCul_Right(7) = m_ExcavCul_Right(1)

                m_CulvertObj.AddModelFace()
                With m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
                    .ModelLabel = "ExcavCul_Right"
                    For i As Short = 1 To 7
                        NewModelPoint(m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces), m_ExcavCul_Right(i))
                    Next
                End With
            End If
        Else

            m_CulvertObj.AddModelFace()
            With m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces)
                .ModelLabel = "ExcavCul"
                m_ExcavCul_Left(4) = m_ExcavCul_Right(4)
                m_ExcavCul_Left(5) = m_ExcavCul_Right(5)
                m_ExcavCul_Left(6) = m_ExcavCul_Right(6)
                m_ExcavCul_Left(7) = m_ExcavCul_Left(1)
                For i As Short = 1 To 7
                    NewModelPoint(m_CulvertObj.ModelFace(m_CulvertObj.NoOfModelFaces), m_ExcavCul_Left(i))
                Next
            End With

        End If

    End Sub

    ''' <summary>
    ''' The footing coordinates are split by culvert size. The model values are updated afterwards,
    ''' so the volume written is the one the coordinate routine just produced.
    ''' </summary>
    Private Sub Get_Footing()

        If cd.IsCulvertLarge = False Then
            Call Get_Footing_Coords_SmallPipes()
        Else
            Call Get_Footing_Coords_LargePipes()

        End If


        Call UpdateModelValues_Footings()
    End Sub

    Private Sub UpdateModelValues_Footings()
        Trace.WriteLine("Enter UpdateModelValues_Footings")
        Dim DummyValue As Double
        DummyValue = cd.FootOH
        Call Update_ModelValue(m_CulvertObj, "Foot", m_Side, "OHang", DummyValue)

        DummyValue = cd.FootDth
        Call Update_ModelValue(m_CulvertObj, "Foot", m_Side, "Depth", DummyValue)
        ' Records the reinforced volume when it is above zero, and otherwise the unreinforced
        ' volume when that is above zero. For example, reinforced 0 and unreinforced 1.2 writes
        ' 1.2, while two zeros leave Volume unchanged.
        If m_FootVol_Reinforced > 0 Then
            Update_ModelValue(m_CulvertObj, "Foot", m_Side, "Volume", m_FootVol_Reinforced)
        ElseIf m_FootVol_UnReinforced > 0 Then
            Update_ModelValue(m_CulvertObj, "Foot", m_Side, "Volume", m_FootVol_UnReinforced)
        End If
    End Sub


End Module
