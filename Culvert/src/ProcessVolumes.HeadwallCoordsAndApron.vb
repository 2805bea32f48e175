Option Strict Off
Option Explicit On

Imports CulvertLibrary

Partial Module ProcessVolumes




    Private Sub Get_Headwall_Coords(ByVal CulBear As Double, ByVal AlignBear As Double, ByRef ch As ModelFaceClass, ByRef pHeadout() As Point3)
        System.Diagnostics.Trace.WriteLine("enter pipe coords under headwall")
        Dim BPLine() As Point3
        ' BPLine is used from index 1; element 0 keeps its default value, and the same holds for
        ' every array this routine fills.
        ReDim Preserve BPLine(ch.NoofModelPoints)

        'Plot extreme points of the headwall face
        Dim I As Short
        For I = 1 To ch.NoofModelPoints
            BPLine(I).X = ch(I).X
            BPLine(I).Y = ch(I).Y
            BPLine(I).Z = ch(I).Z
        Next I
        ' pHeadout is a ByRef output, so earlier contents are discarded. If neither branch below
        ' runs, the caller gets only the unused element 0.
        ReDim Preserve pHeadout(0)


        Dim PipeInHeadCoords() As Point3 : ReDim Preserve PipeInHeadCoords(UBound(BPLine))
        System.Diagnostics.Trace.WriteLine("VPlaneAngle=" & m_CulvertObj.VPlaneAngle)
        'Shift the pipe up to be under the headwall
        Dim InvertNewPt As Point3
        Dim blRet As Boolean
        ' Only X and Y of InvertNewPt come from this intersection; Z is set again right after.
        blRet = Geometry.LBLBIntersect(BPLine(1), CulBear, m_InvertUnderHead, AlignBear, InvertNewPt)
        InvertNewPt.Z = m_InvertUnderHead.Z - cd.DeckThick / Math.Abs(Math.Cos(m_VertAng))
        ' This lowers the invert by the deck thickness measured along the sloped plane. For
        ' example, a DeckThick of 0.2 with VPlaneAngle 0.3 rad (cos ≈ 0.955) gives a drop of about
        ' 0.209.
        InvertNewPt.Z = m_InvertUnderHead.Z - cd.DeckThick / Math.Abs(Math.Cos(m_CulvertObj.VPlaneAngle))

        'RLine poly line to locate if there even are intersection points 
        Dim HLeft As Point3
        Dim HRight As Point3
        ' HLeft and HRight lie one external width either side of the shifted invert along the
        ' alignment, making a segment 2 × ExtWd long.
        HLeft = Geometry.LocatePoint(InvertNewPt, cd.ExtWd, AlignBear)
        HRight = Geometry.LocatePoint(InvertNewPt, cd.ExtWd, AlignBear + Math.PI)

        'This loop makes a third for each pipe on the headwall face. 
        'It determines the intersection of the face points with the RLine perpendicular 
        'to the alignment, 1 extension of the pipe width out of the front of the headwall
        Dim FacePt2D As Point3
        Dim PipePt2D As Point3
        Dim Xhi As Point3
        For I = 1 To UBound(BPLine)
            'This is the extreme Face points
            blRet = Geometry.LSLBIntersect(HLeft, HRight, BPLine(I), CulBear, PipeInHeadCoords(I))
            'This extends the pipe invert point horizontaly to the face point
            If m_CulvertObj.XZ_or_YZ Then
                ' XZ_or_YZ picks which horizontal axis pairs with Z in the 2D section. The 2D
                ' points keep elevation in Y, and the pipe point is put at height 0.
                FacePt2D.X = BPLine(I).X
                FacePt2D.Y = BPLine(I).Z
                PipePt2D.X = PipeInHeadCoords(I).X
                PipePt2D.Y = 0.0#
            Else
                FacePt2D.X = BPLine(I).Y
                FacePt2D.Y = BPLine(I).Z
                PipePt2D.X = PipeInHeadCoords(I).Y
                PipePt2D.Y = 0.0#
            End If

            'This intersects the extended pipe invert point with the horizontal plane of the bevelled face.
            blRet = Geometry.LBLBIntersect(FacePt2D, 0.5 * Math.PI - m_CulvertObj.VPlaneAngle, PipePt2D, 0.0#, Xhi)
            ' The face line runs at 0.5π − VPlaneAngle and the pipe line is horizontal. Because
            ' the 2D points store elevation in Y, Xhi.Y is the elevation.
            PipeInHeadCoords(I).Z = Xhi.Y

        Next I

        ' RCBC and precast RCBC keep the point list open; all other types close it.
        If cd.CulvertType = "RCBC" Or cd.CulvertType = "RCBC_PRECAST" Then
            'This part will create a collection of points that defines the headwall as
            'modified for the pipe and the batter slope.
            ReDim Preserve pHeadout(UBound(PipeInHeadCoords))
            For I = 1 To UBound(PipeInHeadCoords)
                pHeadout(I) = PipeInHeadCoords(I)
            Next I
        Else
            'This part will create a collection of points that defines the headwall as
            'modified for the pipe and the batter slope.
            'This part adds an index to the Point3 array of coordinates of the pipe locations and the batter
            ReDim Preserve PipeInHeadCoords(UBound(PipeInHeadCoords) + 1)
            ' This closes the outline by repeating the first point as the last one.
            PipeInHeadCoords(UBound(PipeInHeadCoords)) = PipeInHeadCoords(1)
            ReDim Preserve pHeadout(UBound(PipeInHeadCoords))
            For I = 1 To UBound(PipeInHeadCoords)
                pHeadout(I) = PipeInHeadCoords(I)
                System.Diagnostics.Trace.WriteLine("old pHeadout(i).x=" & pHeadout(I).X)
                System.Diagnostics.Trace.WriteLine("old pHeadout(i).y=" & pHeadout(I).Y)
                System.Diagnostics.Trace.WriteLine("old pHeadout(i).z=" & pHeadout(I).Z)
            Next I
        End If

    End Sub

    Private Sub Get_Bevelled_CSPIP_Headwall_Volumes()
        'This subroutine distributes the new, extended CSPIP bevelled headwall volume over the section of 
        'the culvert/roadway cross-section.
        'The portion of the beveled front is modelled as a cylinder at the pipe segment of the headwall
        'The part of the wing wall that extends further down-stream from where the 15mm front is the volume
        'that will be spread over the cross-section of culvert in the roadway.
        'Input parameters
        Dim ApronThickAdj As Double
        Dim apronWidth As Double
        Dim Under_Pipes_Headwall_Length As Double
        Dim Edge_Size As Double
        Dim R As Double
        Dim skewEdgeLen As Double
        Dim CS As CulvertScheduleClass : CS = m_CulvertObj.CulvertSchedule
        If cd.ApronDth <= 0 Then ApronThickAdj = 0.15
        ' For 2 cells with ExtWd 0.9 and CellGap 0.3, the numerator is 2 × 2.2 = 4.4; with m_CSA
        ' 8.8 the ratio is 0.5. A zero m_CSA gives Infinity or NaN here rather than an exception.
        apronWidth = (cd.nCells * (cd.ExtWd + cd.CellGap + 1)) / m_CSA
        ' A zero m_BatterSlope makes Edge_Size infinite, and that carries into R.
        Edge_Size = (cd.ExtWd / m_BatterSlope)
        skewEdgeLen = Edge_Size / m_CSA
        R = Math.Sqrt(cd.ExtWd ^ 2 + (skewEdgeLen) ^ 2)
        'Pipe head distance belongs to the culvert cell section, not the berm section
        Under_Pipes_Headwall_Length = cd.CSPIPHeadDist + R
        ' This subtracts one ellipse per cell, with half-axes R/2 and ExtWd/2.
        CS.CSPIPEndReo = (((apronWidth * Under_Pipes_Headwall_Length) - (cd.nCells * (Math.PI * (R / 2) * (cd.ExtWd / 2)))))
        ' ApronThickAdj is 0.15 only when ApronDth is zero or negative, and 0 otherwise, in which
        ' case the first term drops out. The second term covers two cutoff walls of depth × length
        ' × width.
        m_HeadVol_Reinforced = CS.CSPIPEndReo * ApronThickAdj + (2 * (cd.ApronCODth * Under_Pipes_Headwall_Length * cd.ApronCOWd))
        CS.nFines += 2
    End Sub


    Private Sub Get_Apron()
        System.Diagnostics.Trace.WriteLine("Enter Get_Apron")
        ' Only small culverts reset ApronLengthenedTo; large culverts keep whatever value it
        ' already holds.
        If Not cd.IsCulvertLarge Then
            'Hopefully, they drew a reasonable apron for the EmbankBerm
            'If we lengthen it to the backslope they will tell us, so just 
            'ApronLen is the length to the BeginApron location
            cd.ApronLengthenedTo = cd.ApronLen
            ' Types not listed get no apron coordinates but still go through the volume and model
            ' updates.
            Select Case cd.CulvertType
                Case "RCP" : Get_Apron_Coords_SmallPipes()
                Case "RCBC" : Get_Apron_Coords_SmallRCBC()
                Case "CSPl.P" : Get_Apron_Coords_SmallPipes()
                Case Else
            End Select
        Else
            Get_Apron_Coords_LargeCulverts()
        End If
        ' The order matters: the model update reads the area and volumes set by Get_Apron_Volumes.
        Get_Apron_Volumes()
        UpdateModelValues_Apron()
    End Sub

    Private Sub UpdateModelValues_Apron()
        System.Diagnostics.Trace.WriteLine("Enter UpdateModelValues_Apron")
        'update model values for apron
        If Not cd.IsCulvertLarge Then Update_ModelValue(m_CulvertObj, "Apron", m_Side, "Length_XDim", cd.ApronLengthenedTo)
        Update_ModelValue(m_CulvertObj, "Apron", m_Side, "Type", cd.ApronType)
        ' Type 2 records mat thickness in place of depth.
        If cd.ApronType = 2 Then
            Update_ModelValue(m_CulvertObj, "Apron", m_Side, "MattThick", cd.ApronMattThick)
        Else
            Update_ModelValue(m_CulvertObj, "Apron", m_Side, "Depth", cd.ApronDth)
        End If

        System.Diagnostics.Trace.WriteLine("cutoff test " & m_Side & " " & cd.ApronLeftCOWallExist)

        Update_ModelValue(m_CulvertObj, "Apron", m_Side, "Area", m_ApronArea)
        'Changed because it was zero when the cutoff walls were below the top of the
        'concrete apron--like the ScheduleForm.tbl which does not depict the
        'footing for these cases
        If (cd.ApronType = 3 Or cd.ApronType = 4) Then
            If (cd.ApronType = 3) Then
                Update_ModelValue(m_CulvertObj, "Apron", m_Side, "(R)Conc_Volume", m_ApronConc)
                Update_ModelValue(m_CulvertObj, "Apron", m_Side, "FabricArea", m_ApronReo)
                Update_ModelValue_Text(m_CulvertObj, "Apron", m_Side, "Fabric", cd.ApronFabric)
            Else
                Update_ModelValue(m_CulvertObj, "Apron", m_Side, "(U)Conc_Volume", m_ApronConc)
            End If
        End If
        'Cutoff walls under wingwalls for all apron types 1-4
        'UpDate Cutoffwall values 
        'If the apron check for cd.ApronLeftCOWallExist and m_side = "L" is wrong
        'there will be cutoff walls triggered that should not be.
        If (m_Side = "L" And cd.ApronLeftCOWallExist) Or (m_Side = "R" And cd.ApronRightCOWallExist) Then
            Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Width", cd.ApronCOWd)
            Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Depth", cd.ApronCODth)
            Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "Length", m_Colen)
            If cd.ApronType = 3 Then
                Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "(R)Conc_Volume", m_CutOffWalls)
            Else
                Update_ModelValue(m_CulvertObj, "Cutoff", m_Side, "(U)Conc_Volume", m_CutOffWalls)
            End If
        End If
    End Sub


End Module
