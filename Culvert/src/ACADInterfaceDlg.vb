#Region "Imports statements"

Imports System.Runtime.InteropServices
Imports CulvertLibrary

#End Region

Partial Public Class ACADInterfaceDlg
    Inherits System.Windows.Forms.Form

#Region "Class level variable declarations"

    Public AcadOptions As AcadOptions

#End Region

#Region "Private procedures"

    ''' <summary>
    ''' Draws one cross-section into model space. Source X stays drawing X and source Z becomes
    ''' drawing Y. Every point is shifted so the lower-left of the combined extents lands at
    ''' tmppoint14, which sits above the description text.
    ''' </summary>
    Private Sub ExportXSectionData(ByVal acadDoc As Object, ByVal options As AcadOptions, ByVal CulObj As CulvertClass, ByVal XSectObj As XSectionClass, ByVal insertPt As Point3)

        Dim tmpacadobj1 As Object
        Dim tmpacadobj2 As Object
        Dim tmpacadobj3 As Object
        Dim tmpacadobj4 As Object
        Dim tmpedgelist2 As New EdgeListClass
        Dim tmpedgelist3 As New EdgeListClass
        Dim tmpedgelist4 As New EdgeListClass
        Dim tmpedgelist5 As New EdgeListClass
        Dim tmpedgelist6 As New EdgeListClass
        Dim tmpedgelist7 As New EdgeListClass

        Dim tmptrimedgelist2 As New EdgeListClass
        Dim tmptrimedgelist3 As New EdgeListClass
        Dim tmptrimedgelist5 As New EdgeListClass

        Dim tmppoint1 As New PointClass
        Dim tmppoint2 As New PointClass
        Dim tmppoint3 As New PointClass
        Dim tmppoint4 As New PointClass
        Dim tmppoint5 As New PointClass
        Dim tmppoint6 As New PointClass

        Dim tmppoint12 As New PointClass
        Dim tmppoint13 As New PointClass
        Dim tmppoint14 As Point3

        Dim pointlist1 As New List(Of Double)

        Dim offsetpoint As New PointClass
        Dim tmppoint11 As New PointClass
        Dim tmppoint21 As New PointClass

        Dim ptMin As Object = Nothing
        Dim ptMax As Object = Nothing

        Dim searchingFlag As Integer

        Dim tmpstring1, tmpstring2, tmpstring22 As String
        Dim i As Integer

        Dim xoffset, yoffset1, rightXOffset As Double
        Dim yoffset0 As Integer
        Dim tmppoint40 As New PointClass
        Dim searchBarrelStr, tagText As String

        'create clones
        CulObj.CulvertXSection.CopyDataTo(tmptrimedgelist2)
        tagText = CulObj.CulvertData.CulvertTag
        yoffset0 = CInt(options.TextHeight * 3 / 2)

        tmptrimedgelist2.GetBoundingBox(tmppoint5, tmppoint6)
        ' Keeps the culvert's own left edge, taken before widening, so the description can be
        ' aligned to it.
        offsetpoint.X = tmppoint5.X
        ' Widens the culvert extents to leave room for the tag on the left and for a "999.99"
        ' style value on each side. Example: tag "C12", TextHeight 2.5, ScaleFactor 1000 gives
        ' 3*2.5 = 7.5, plus 8*2.5*2/3 = 13.33, so 20.83 on the left and 13.33 on the right.
        xoffset = tagText.Length * options.TextHeight * options.ScaleFactor / 1000

        xoffset = xoffset + "999.99  ".Length * options.TextHeight * 2 / 3 * options.ScaleFactor / 1000
        rightXOffset = "999.99  ".Length * options.TextHeight * 2 / 3 * options.ScaleFactor / 1000

        tmppoint5.X = tmppoint5.X - xoffset
        tmppoint6.X = tmppoint6.X + rightXOffset

        Dim tagmovedown As Boolean = False
        Dim tagstart As Integer
        Dim tagstartpoint As New Point3
        Dim dimLayer As String

        ' Only the first dotted line counts. The dimension below reads line tagstart + 1, so a
        ' dotted line must not be the last line in the list.
        For i = 0 To tmptrimedgelist2.Lines.Count - 1
            If tmptrimedgelist2.Lines(i).LineType = Drawing.Drawing2D.DashStyle.Dot Then
                'find the first dot line
                tagstart = i
                tagmovedown = True
                Exit For
            End If
        Next

        If tagmovedown Then
            tmppoint5.Z -= 10 * options.ScaleFactor / 1000
        End If

        ' Culvert outline plus trimmed design set the horizontal extents of the drawing window.
        tmptrimedgelist2.CopyDataTo(tmpedgelist2)
        CulObj.TrimmedDesignXSection.CopyDataTo(tmptrimedgelist3)
        tmpedgelist2.AddEdgeList(tmptrimedgelist3)

        'export xsection data
        tmpedgelist2.GetBoundingBox(tmppoint1, tmppoint2)

        tmppoint1.X = Math.Min(tmppoint1.X, tmppoint5.X)
        tmppoint2.X = Math.Max(tmppoint2.X, tmppoint6.X)

        tmppoint1.X -= options.ExtraOffset
        tmppoint2.X += options.ExtraOffset

        XSectObj.GetDesignEdgeList().CopyDataTo(tmpedgelist3)
        XSectObj.GetExistingEdgeList().CopyDataTo(tmpedgelist5)
        XSectObj.GetRLEdgeList().CopyDataTo(tmpedgelist6)

        CulObj.TrimmedSubgradeXSection.CopyDataTo(tmptrimedgelist5)
        ' Existing ground plus trimmed subgrade only widen the vertical extents. Their X range is
        ' still taken from the culvert and design.
        tmpedgelist5.CopyDataTo(tmpedgelist7)
        tmpedgelist7.AddEdgeList(tmptrimedgelist5)

        tmpedgelist7.GetBoundingBox(tmppoint3, tmppoint4)

        tmppoint1.Z = Math.Min(tmppoint3.Z, tmppoint1.Z)
        tmppoint2.Z = Math.Max(tmppoint4.Z, tmppoint2.Z)

        ' Clipping to the window stops the ground and subgrade profiles running past the widened
        ' culvert extents.
        tmpedgelist5.ClipLines(tmppoint1, tmppoint2)
        tmptrimedgelist5.ClipLines(tmppoint1, tmppoint2)
        tmpedgelist7.ClipLines(tmppoint1, tmppoint2)

        ' The RL lines are clipped only after ground and subgrade are added, so they use the full
        ' vertical range.
        tmpedgelist2.AddEdgeList(tmpedgelist7)
        tmpedgelist2.GetBoundingBox(tmppoint1, tmppoint2)
        tmpedgelist6.ClipLines(tmppoint1, tmppoint2)

        tmpedgelist2.AddEdgeList(tmpedgelist6)
        ' This final box is the origin for every translated point below. Anything added to
        ' tmpedgelist2 after this would not move the origin.
        tmpedgelist2.GetBoundingBox(tmppoint1, tmppoint2)
        tmppoint1.Z = Math.Min(tmppoint1.Z, tmppoint5.Z)

        tmppoint14 = insertPt
        ' Left-aligns the description with the culvert outline rather than with the widened
        ' window.
        tmppoint11.X = tmppoint14.X + offsetpoint.X - tmppoint1.X
        tmppoint11.Y = tmppoint14.Y
        tmppoint11.Z = tmppoint14.Z

        'Export XSection description
        tmpstring1 = CulObj.GetXSectionDesc().Replace(vbCrLf, "\P")
        tmpstring1 = tmpstring1.Replace("m3", "{m\H0.5x;\A2;3}")
        tmpstring1 = tmpstring1.Replace("m2", "{m\H0.5x;\A2;2}")
        tmpstring1 = tmpstring1.Replace("dgs", "{\U+00B0}")

        ' A width of 0 means the MText is not wrapped.
        tmpacadobj3 = acadDoc.ModelSpace.AddMText(New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}, 0, tmpstring1)

        tmpacadobj3.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointBottomLeft
        tmpacadobj3.insertionPoint = New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}
        tmpacadobj3.Layer = options.DescriptionLayerName
        tmpacadobj3.styleName = options.DescriptionFont
        tmpacadobj3.height = options.TextHeight * options.ScaleFactor / 1000
        ' Update is needed before GetBoundingBox so the new height and style are measured.
        tmpacadobj3.Update()

        tmpacadobj3.GetBoundingBox(ptMin, ptMax)
        ' Moves the section above the description by the text height plus an 8-unit scaled gap.
        tmppoint14.Y = tmppoint14.Y + Math.Abs(ptMax(1) - ptMin(1)) + 8 * options.ScaleFactor / 1000

        'export culvert cross section lines
        For i = 0 To tmptrimedgelist2.Lines.Count - 1
            With tmptrimedgelist2.Lines(i)
                tmppoint11.X = .StartPoint.X - tmppoint1.X + tmppoint14.X
                tmppoint11.Y = .StartPoint.Z - tmppoint1.Z + tmppoint14.Y
                tmppoint11.Z = 0

                tmppoint21.X = .EndPoint.X - tmppoint1.X + tmppoint14.X
                tmppoint21.Y = .EndPoint.Z - tmppoint1.Z + tmppoint14.Y
                tmppoint21.Z = 0

                tmpacadobj1 = acadDoc.ModelSpace.AddLine(New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}, New Double() {tmppoint21.X, tmppoint21.Y, tmppoint21.Z})

                If .LineType = Drawing.Drawing2D.DashStyle.Dot Then
                    'search dash barrel layer name
                    searchBarrelStr = options.CulvertLayerName
                    ' Falls back to the culvert layer when the drawing has no "MR_DSH_025" layer.
                    ' Names are compared after trimming.
                    For Each tmpacadobj12 In acadDoc.Layers
                        tmpstring2 = tmpacadobj12.Name
                        If Trim(tmpstring2) = "MR_DSH_025" Then
                            searchBarrelStr = "MR_DSH_025"
                            Exit For
                        End If
                    Next tmpacadobj12
                    tmpacadobj1.Layer = searchBarrelStr
                    ' Dotted barrel lines use a finer linetype scale so the dots show at section
                    ' scale.
                    tmpacadobj1.LinetypeScale = 0.125

                Else
                    tmpacadobj1.Layer = options.CulvertLayerName

                    tmpacadobj1.LinetypeScale = 1
                End If
            End With
        Next

        For i = 0 To tmptrimedgelist2.Strings.Count - 1
            With tmptrimedgelist2.Strings(i)
                tmppoint11.X = .InsertPoint.X - tmppoint1.X + tmppoint14.X
                tmppoint11.Y = .InsertPoint.Z - tmppoint1.Z + tmppoint14.Y
                tmppoint11.Z = 0

                tmpacadobj1 = acadDoc.ModelSpace.AddText(.Text, New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}, options.TextHeight * options.ScaleFactor / 1000)

                ' A negative VertPos hangs the text below its point, zero centres it, and a
                ' positive value sits it above. HorzPos picks left, centre or right the same way.
                If .VertPos < 0 Then
                    If .HorzPos < 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentTopLeft
                    ElseIf .HorzPos = 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentTopCenter
                    ElseIf (.HorzPos > 0) Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentTopRight
                    End If
                ElseIf (.VertPos = 0) Then
                    If .HorzPos < 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft
                    ElseIf .HorzPos = 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleCenter
                    ElseIf .HorzPos > 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleRight
                    End If
                ElseIf .VertPos > 0 Then
                    If .HorzPos < 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentBottomLeft
                    ElseIf .HorzPos = 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentBottomCenter
                    ElseIf .HorzPos > 0 Then
                        tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentBottomRight

                    End If
                End If

                ' Non-left alignments position text by TextAlignmentPoint, so it is set to the
                ' same point.
                tmpacadobj1.TextAlignmentPoint = New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}

                tmpacadobj1.Layer = options.DescriptionLayerName

                tmpacadobj1.styleName = options.DescriptionFont


                tmpacadobj1.Height = options.TextHeight * options.ScaleFactor / 1000
                tmpacadobj1.Update()
            End With
        Next

        ' Dimensions the horizontal span between the first dotted line and the next line. Both
        ' ends are taken at the lower of their two start levels, and the text is placed 10 scaled
        ' units below.
        If tagmovedown Then
            ' export arrow to represent distance;
            tagstartpoint.Z = tmptrimedgelist2.Lines(tagstart).StartPoint.Z
            If tagstartpoint.Z > tmptrimedgelist2.Lines(tagstart + 1).StartPoint.Z Then
                tagstartpoint.Z = tmptrimedgelist2.Lines(tagstart + 1).StartPoint.Z
            End If

            tmppoint12.X = tmptrimedgelist2.Lines(tagstart).StartPoint.X - tmppoint1.X + tmppoint14.X
            tmppoint12.Y = tagstartpoint.Z - tmppoint1.Z + tmppoint14.Y
            tmppoint12.Z = 0

            tmppoint13.X = tmptrimedgelist2.Lines(tagstart + 1).StartPoint.X - tmppoint1.X + tmppoint14.X
            tmppoint13.Y = tagstartpoint.Z - tmppoint1.Z + tmppoint14.Y
            tmppoint13.Z = 0

            tmppoint40.X = tmppoint12.X + (tmppoint13.X - tmppoint12.X) / 2
            tmppoint40.Y = tmppoint12.Y - 10 * options.ScaleFactor / 1000
            tmppoint40.Z = 0

            tmpacadobj2 = acadDoc.ModelSpace.AddDimAligned(tmppoint12.ToArray, tmppoint13.ToArray, tmppoint40.ToArray)

            'sometimes the drawing does not have the standard dimension layer
            dimLayer = options.CulvertLayerName
            ' The dimension goes on the culvert layer when "MR_DIM" is absent.
            For Each tmpacadobj11 In acadDoc.Layers
                tmpstring2 = tmpacadobj11.Name
                If Trim(tmpstring2) = "MR_DIM" Then
                    dimLayer = "MR_DIM"
                    Exit For
                End If
            Next tmpacadobj11
            tmpacadobj2.Layer = dimLayer

            tmpacadobj2.ExtensionLineOffset = 1
            tmpacadobj2.ExtensionLineExtend = 1
            tmpacadobj2.TextPosition = tmppoint40.ToArray
            tmpacadobj2.Update()
            ' The measured value is replaced by a fixed label.
            tmpacadobj2.TextOverride = "Existing Culvert"
            tmpacadobj2.Update()

        End If


        'draw the design cross section
        If (tmptrimedgelist3.Lines.Count > 0) Then
            ' The vertices are the first start point followed by every end point, which assumes
            ' the lines run end to start in order. The list holds flat X,Y pairs for the
            ' lightweight polyline.
            pointlist1.Add(tmptrimedgelist3.Lines(0).StartPoint.X - tmppoint1.X + tmppoint14.X)
            pointlist1.Add(tmptrimedgelist3.Lines(0).StartPoint.Z - tmppoint1.Z + tmppoint14.Y)
        End If

        For i = 0 To tmptrimedgelist3.Lines.Count - 1
            With tmptrimedgelist3.Lines(i)
                pointlist1.Add(.EndPoint.X - tmppoint1.X + tmppoint14.X)
                pointlist1.Add(.EndPoint.Z - tmppoint1.Z + tmppoint14.Y)
            End With
        Next

        If tmptrimedgelist3.Lines.Count > 0 Then
            tmpacadobj4 = acadDoc.ModelSpace.AddLightWeightPolyline(pointlist1.ToArray)
            tmpacadobj4.Layer = options.DesignLayerName
        End If

        ' The list is cleared so each profile becomes its own polyline.
        pointlist1.Clear()
        If (tmptrimedgelist5.Lines.Count > 0) Then
            pointlist1.Add(tmptrimedgelist5.Lines(0).StartPoint.X - tmppoint1.X + tmppoint14.X)
            pointlist1.Add(tmptrimedgelist5.Lines(0).StartPoint.Z - tmppoint1.Z + tmppoint14.Y)
        End If

        For i = 0 To tmptrimedgelist5.Lines.Count - 1
            With tmptrimedgelist5.Lines(i)
                pointlist1.Add(.EndPoint.X - tmppoint1.X + tmppoint14.X)
                pointlist1.Add(.EndPoint.Z - tmppoint1.Z + tmppoint14.Y)
            End With
        Next

        If tmptrimedgelist5.Lines.Count > 0 Then
            tmpacadobj4 = acadDoc.ModelSpace.AddLightWeightPolyline(pointlist1.ToArray)
            ' The subgrade is drawn on the design layer.
            tmpacadobj4.Layer = options.DesignLayerName
        End If

        pointlist1.Clear()
        If (tmpedgelist5.Lines.Count > 0) Then
            pointlist1.Add(tmpedgelist5.Lines(0).StartPoint.X - tmppoint1.X + tmppoint14.X)
            pointlist1.Add(tmpedgelist5.Lines(0).StartPoint.Z - tmppoint1.Z + tmppoint14.Y)
        End If

        For i = 0 To tmpedgelist5.Lines.Count - 1
            With tmpedgelist5.Lines(i)
                pointlist1.Add(.EndPoint.X - tmppoint1.X + tmppoint14.X)
                pointlist1.Add(.EndPoint.Z - tmppoint1.Z + tmppoint14.Y)
            End With
        Next

        If tmpedgelist5.Lines.Count > 0 Then
            tmpacadobj4 = acadDoc.ModelSpace.AddLightWeightPolyline(pointlist1.ToArray)
            tmpacadobj4.Layer = options.ExistingLayerName

        End If

        ' The tag sits at the start of the last RL line, and that line then starts xoffset further
        ' right so it clears the text. Example: a 3-character tag at height 2.5 and scale 1000
        ' gives 3*2.5*1.5 = 11.25.
        If (tmpedgelist6.Lines.Count > 0) Then

            ' offset the tag a little bit
            xoffset = Len(tagText) * options.TextHeight * 3 / 2 * options.ScaleFactor / 1000
            Trace.WriteLine("wtag=" & CStr(xoffset))
            Trace.WriteLine("tmpedgelist4=" & tmpedgelist6.Lines.Count - 1)
            tmpedgelist4.Strings.Add(New CulvertLibrary.StringClass(tmpedgelist6.Lines(tmpedgelist6.Lines.Count - 1).StartPoint, -1, 0, Trim(tagText)))
            tmpedgelist6.Lines(tmpedgelist6.Lines.Count - 1).StartPoint.X += xoffset

            For i = 0 To tmpedgelist4.Strings.Count - 1
                With tmpedgelist4.Strings(i)
                    tmppoint11.X = .InsertPoint.X - tmppoint1.X + tmppoint14.X
                    tmppoint11.Y = .InsertPoint.Z - tmppoint1.Z + tmppoint14.Y
                    tmppoint11.Z = 0

                    ' The tag is drawn at 1.5 times the normal text height, which matches the
                    ' xoffset width.
                    tmpacadobj1 = acadDoc.ModelSpace.AddText(.Text, New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}, options.TextHeight * 3 / 2 * options.ScaleFactor / 1000)
                    tmpacadobj1.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft
                    tmpacadobj1.TextAlignmentPoint = New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}

                    'search "MR_TXT_050"
                    tmpstring1 = options.CulvertLayerName
                    For Each tmpacadobj11 In acadDoc.Layers
                        tmpstring2 = tmpacadobj11.Name
                        If Trim(tmpstring2) = "MR_TXT_050" Then
                            tmpstring1 = "MR_TXT_050"
                            Exit For
                        End If
                    Next tmpacadobj11
                    tmpacadobj1.Layer = tmpstring1
                    tmpacadobj1.styleName = options.DescriptionFont
                    tmpacadobj1.Update()
                End With
            Next
        End If

        For i = 0 To tmpedgelist6.Lines.Count - 1
            With tmpedgelist6.Lines(i)
                tmppoint11.X = .StartPoint.X - tmppoint1.X + tmppoint14.X
                tmppoint11.Y = .StartPoint.Z - tmppoint1.Z + tmppoint14.Y
                tmppoint11.Z = 0

                tmppoint21.X = .EndPoint.X - tmppoint1.X + tmppoint14.X
                tmppoint21.Y = .EndPoint.Z - tmppoint1.Z + tmppoint14.Y
                tmppoint21.Z = 0

                tmpacadobj1 = acadDoc.ModelSpace.AddLine(New Double() {tmppoint11.X, tmppoint11.Y, tmppoint11.Z}, New Double() {tmppoint21.X, tmppoint21.Y, tmppoint21.Z})
                ' Only the first RL line is the datum and can use "MR_CON_050". The remaining
                ' lines stay on the datum layer.
                If i = 0 Then 'export datum
                    searchBarrelStr = options.DatumLayerName
                    For Each tmpacadobj12 In acadDoc.Layers
                        tmpstring2 = tmpacadobj12.Name
                        If Trim(tmpstring2) = "MR_CON_050" Then
                            searchBarrelStr = "MR_CON_050"
                            Exit For
                        End If
                    Next tmpacadobj12
                    tmpacadobj1.Layer = searchBarrelStr
                Else 'export structure
                    tmpacadobj1.Layer = options.DatumLayerName
                End If

            End With
        Next

        tmpacadobj3 = Nothing
        tmpacadobj1 = Nothing
        tmpacadobj4 = Nothing

    End Sub

#End Region

End Class
