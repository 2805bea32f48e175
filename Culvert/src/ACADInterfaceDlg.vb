' Draws one culvert cross-section into an AutoCAD drawing through a late-bound COM document
' object. ExportXSectionData copies the culvert, trimmed design, trimmed subgrade, existing ground
' and RL edge lists into local lists. It pads and clips them to a common bounding box. It then
' places a description MText at the insertion point and raises the origin so the section sits
' above it. Lines, text, an aligned dimension, polylines and a tag are then added. Each layer
' comes from the options, or from a fixed named layer when the drawing contains one.
#Region "Imports statements"

Imports System.Runtime.InteropServices
Imports CulvertLibrary

#End Region

Partial Public Class ACADInterfaceDlg
    Inherits System.Windows.Forms.Form

#Region "Class level variable declarations"

    ''' <summary>
    ''' ExportXSectionData takes its settings from its own options parameter, not from this field.
    ''' </summary>
    Public AcadOptions As AcadOptions

#End Region

#Region "Private procedures"

    ''' <summary>
    ''' Draws one cross-section into model space. Source X stays drawing X and source Z becomes
    ''' drawing Y. Every point is shifted so the lower-left of the combined extents lands at
    ''' origin, which sits above the description text.
    ''' </summary>
    Private Sub ExportXSectionData(ByVal acadDoc As Object, ByVal options As AcadOptions, ByVal CulObj As CulvertClass, ByVal XSectObj As XSectionClass, ByVal insertPt As Point3)

        Dim entity As Object
        Dim dimension As Object
        Dim description As Object
        Dim polyline As Object
        Dim extentEdges As New EdgeListClass
        Dim designEdges As New EdgeListClass
        Dim tagStrings As New EdgeListClass
        Dim existingEdges As New EdgeListClass
        Dim rlEdges As New EdgeListClass
        Dim groundEdges As New EdgeListClass

        ' Working copies are clipped and edited below; one of them has a line start point moved
        ' when the tag is placed.
        Dim culvertEdges As New EdgeListClass
        Dim trimmedDesignEdges As New EdgeListClass
        Dim trimmedSubgradeEdges As New EdgeListClass

        Dim extentMin As New PointClass
        Dim extentMax As New PointClass
        Dim groundMin As New PointClass
        Dim groundMax As New PointClass
        Dim culvertMin As New PointClass
        Dim culvertMax As New PointClass

        Dim dimStart As New PointClass
        Dim dimEnd As New PointClass
        Dim origin As Point3

        Dim polylinePoints As New List(Of Double)

        Dim culvertLeft As New PointClass
        Dim drawPt As New PointClass
        Dim drawEndPt As New PointClass

        ' Declared as Object because the COM GetBoundingBox call fills these with coordinate
        ' arrays, read later by index (1 is Y).
        Dim ptMin As Object = Nothing
        Dim ptMax As Object = Nothing

        Dim searchingFlag As Integer

        Dim descText, layerName, tagLayer As String
        Dim i As Integer

        Dim xoffset, yoffset1, rightXOffset As Double
        Dim yoffset0 As Integer
        Dim dimTextPt As New PointClass
        Dim lineLayer, tagText As String

        'create clones
        CulObj.CulvertXSection.CopyDataTo(culvertEdges)
        ' Its Length is read straight away, so CulvertTag must not be Nothing.
        tagText = CulObj.CulvertData.CulvertTag
        yoffset0 = CInt(options.TextHeight * 3 / 2)

        culvertEdges.GetBoundingBox(culvertMin, culvertMax)
        culvertLeft.X = culvertMin.X
        ' The left margin holds the tag text plus a value column sized for an 8-character "999.99
        ' " label at two-thirds text height. With tag "C1", TextHeight 2.5 and ScaleFactor 1000:
        ' 2*2.5*1 = 5, plus 8*2.5*2/3 ≈ 13.33, giving xoffset ≈ 18.33 and rightXOffset ≈ 13.33.
        xoffset = tagText.Length * options.TextHeight * options.ScaleFactor / 1000

        xoffset = xoffset + "999.99  ".Length * options.TextHeight * 2 / 3 * options.ScaleFactor / 1000
        rightXOffset = "999.99  ".Length * options.TextHeight * 2 / 3 * options.ScaleFactor / 1000

        ' The widened culvert box is used only to pad the overall extent horizontally; it is never
        ' drawn.
        culvertMin.X = culvertMin.X - xoffset
        culvertMax.X = culvertMax.X + rightXOffset

        Dim tagmovedown As Boolean = False
        Dim tagstart As Integer
        Dim tagstartpoint As New Point3
        Dim dimLayer As String

        ' The first dotted line marks where the "Existing Culvert" dimension is drawn later. That
        ' dimension also reads the line after it, so this line must not be the last one.
        For i = 0 To culvertEdges.Lines.Count - 1
            If culvertEdges.Lines(i).LineType = Drawing.Drawing2D.DashStyle.Dot Then
                'find the first dot line
                tagstart = i
                tagmovedown = True
                Exit For
            End If
        Next

        ' This reserves space below the culvert for the dimension text, which is placed 10 scaled
        ' units under the dimension line.
        If tagmovedown Then
            culvertMin.Z -= 10 * options.ScaleFactor / 1000
        End If

        ' extentEdges starts as culvert plus trimmed design geometry, and ground and RL lines are
        ' added to it in steps.
        culvertEdges.CopyDataTo(extentEdges)
        CulObj.TrimmedDesignXSection.CopyDataTo(trimmedDesignEdges)
        extentEdges.AddEdgeList(trimmedDesignEdges)

        'export xsection data
        extentEdges.GetBoundingBox(extentMin, extentMax)

        ' This widens the box to hold the tag and value labels, and then by ExtraOffset on each
        ' side.
        extentMin.X = Math.Min(extentMin.X, culvertMin.X)
        extentMax.X = Math.Max(extentMax.X, culvertMax.X)

        extentMin.X -= options.ExtraOffset
        extentMax.X += options.ExtraOffset

        XSectObj.GetDesignEdgeList().CopyDataTo(designEdges)
        XSectObj.GetExistingEdgeList().CopyDataTo(existingEdges)
        XSectObj.GetRLEdgeList().CopyDataTo(rlEdges)

        CulObj.TrimmedSubgradeXSection.CopyDataTo(trimmedSubgradeEdges)
        ' groundEdges combines existing ground and trimmed subgrade, so the vertical extent covers
        ' both.
        existingEdges.CopyDataTo(groundEdges)
        groundEdges.AddEdgeList(trimmedSubgradeEdges)

        groundEdges.GetBoundingBox(groundMin, groundMax)

        ' Only Z is merged here. The clipping that follows cuts the ground lines to the padded
        ' width while keeping their full height.
        extentMin.Z = Math.Min(groundMin.Z, extentMin.Z)
        extentMax.Z = Math.Max(groundMax.Z, extentMax.Z)

        existingEdges.ClipLines(extentMin, extentMax)
        trimmedSubgradeEdges.ClipLines(extentMin, extentMax)
        groundEdges.ClipLines(extentMin, extentMax)

        ' The RL lines are clipped against the box recomputed after the clipped ground is added,
        ' not against the earlier one.
        extentEdges.AddEdgeList(groundEdges)
        extentEdges.GetBoundingBox(extentMin, extentMax)
        rlEdges.ClipLines(extentMin, extentMax)

        extentEdges.AddEdgeList(rlEdges)
        ' This final box is the origin for every translated point below. Anything added to
        ' extentEdges after this would not move the origin.
        extentEdges.GetBoundingBox(extentMin, extentMax)
        ' culvertMin is not part of extentEdges, so the downward room reserved for the dimension
        ' is added back by hand.
        extentMin.Z = Math.Min(extentMin.Z, culvertMin.Z)

        origin = insertPt
        ' This applies the same X translation later used for the culvert lines, so the
        ' description's left edge lines up with the culvert's left edge. Example: culvertLeft.X 5,
        ' extentMin.X -20, origin.X 100 gives 125.
        drawPt.X = origin.X + culvertLeft.X - extentMin.X
        drawPt.Y = origin.Y
        drawPt.Z = origin.Z

        'Export XSection description
        descText = CulObj.GetXSectionDesc().Replace(vbCrLf, "\P")
        descText = descText.Replace("m3", "{m\H0.5x;\A2;3}")
        descText = descText.Replace("m2", "{m\H0.5x;\A2;2}")
        descText = descText.Replace("dgs", "{\U+00B0}")

        ' A width of 0 is passed, so the MText is not wrapped to a fixed width.
        description = acadDoc.ModelSpace.AddMText(New Double() {drawPt.X, drawPt.Y, drawPt.Z}, 0, descText)

        ' With a bottom-left attachment the text grows upward from drawPt. The insertion point is
        ' set again so that corner stays on drawPt.
        description.AttachmentPoint = AutoCAD.AcAttachmentPoint.acAttachmentPointBottomLeft
        description.insertionPoint = New Double() {drawPt.X, drawPt.Y, drawPt.Z}
        description.Layer = options.DescriptionLayerName
        description.styleName = options.DescriptionFont
        description.height = options.TextHeight * options.ScaleFactor / 1000
        description.Update()

        ' The bounding box is read after Update so it reflects the final height and style. The
        ' drawing origin is then raised above the description by its height plus an 8-unit scaled
        ' gap.
        description.GetBoundingBox(ptMin, ptMax)
        origin.Y = origin.Y + Math.Abs(ptMax(1) - ptMin(1)) + 8 * options.ScaleFactor / 1000

        'export culvert cross section lines
        For i = 0 To culvertEdges.Lines.Count - 1
            With culvertEdges.Lines(i)
                ' Source X stays X and source Z becomes Y. Each point is shifted so extentMin
                ' lands on origin.
                drawPt.X = .StartPoint.X - extentMin.X + origin.X
                drawPt.Y = .StartPoint.Z - extentMin.Z + origin.Y
                drawPt.Z = 0

                drawEndPt.X = .EndPoint.X - extentMin.X + origin.X
                drawEndPt.Y = .EndPoint.Z - extentMin.Z + origin.Y
                drawEndPt.Z = 0

                entity = acadDoc.ModelSpace.AddLine(New Double() {drawPt.X, drawPt.Y, drawPt.Z}, New Double() {drawEndPt.X, drawEndPt.Y, drawEndPt.Z})

                ' Dotted lines go on MR_DSH_025 if the drawing has that layer (matched after
                ' trimming), otherwise on the culvert layer. They use a finer linetype scale.
                If .LineType = Drawing.Drawing2D.DashStyle.Dot Then
                    'search dash barrel layer name
                    lineLayer = options.CulvertLayerName
                    For Each layer In acadDoc.Layers
                        layerName = layer.Name
                        If Trim(layerName) = "MR_DSH_025" Then
                            lineLayer = "MR_DSH_025"
                            Exit For
                        End If
                    Next layer
                    entity.Layer = lineLayer
                    entity.LinetypeScale = 0.125

                Else
                    entity.Layer = options.CulvertLayerName

                    entity.LinetypeScale = 1
                End If
            End With
        Next

        For i = 0 To culvertEdges.Strings.Count - 1
            With culvertEdges.Strings(i)
                drawPt.X = .InsertPoint.X - extentMin.X + origin.X
                drawPt.Y = .InsertPoint.Z - extentMin.Z + origin.Y
                drawPt.Z = 0

                entity = acadDoc.ModelSpace.AddText(.Text, New Double() {drawPt.X, drawPt.Y, drawPt.Z}, options.TextHeight * options.ScaleFactor / 1000)

                ' The sign of VertPos chooses Top, Middle or Bottom, and the sign of HorzPos
                ' chooses Left, Center or Right. For example, VertPos -1 with HorzPos 1 gives
                ' TopRight.
                If .VertPos < 0 Then
                    If .HorzPos < 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentTopLeft
                    ElseIf .HorzPos = 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentTopCenter
                    ElseIf (.HorzPos > 0) Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentTopRight
                    End If
                ElseIf (.VertPos = 0) Then
                    If .HorzPos < 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft
                    ElseIf .HorzPos = 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleCenter
                    ElseIf .HorzPos > 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleRight
                    End If
                ElseIf .VertPos > 0 Then
                    If .HorzPos < 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentBottomLeft
                    ElseIf .HorzPos = 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentBottomCenter
                    ElseIf .HorzPos > 0 Then
                        entity.Alignment = AutoCAD.AcAlignment.acAlignmentBottomRight

                    End If
                End If

                ' With a non-default alignment the text is anchored at TextAlignmentPoint, so it
                ' is set to the same translated point.
                entity.TextAlignmentPoint = New Double() {drawPt.X, drawPt.Y, drawPt.Z}

                entity.Layer = options.DescriptionLayerName

                entity.styleName = options.DescriptionFont


                entity.Height = options.TextHeight * options.ScaleFactor / 1000
                entity.Update()
            End With
        Next

        ' The dimension spans the start points of the first dotted line and the line after it,
        ' drawn at the lower of their two Z values. Its text sits 10 scaled units below the
        ' midpoint.
        If tagmovedown Then
            ' export arrow to represent distance;
            tagstartpoint.Z = culvertEdges.Lines(tagstart).StartPoint.Z
            If tagstartpoint.Z > culvertEdges.Lines(tagstart + 1).StartPoint.Z Then
                tagstartpoint.Z = culvertEdges.Lines(tagstart + 1).StartPoint.Z
            End If

            dimStart.X = culvertEdges.Lines(tagstart).StartPoint.X - extentMin.X + origin.X
            dimStart.Y = tagstartpoint.Z - extentMin.Z + origin.Y
            dimStart.Z = 0

            dimEnd.X = culvertEdges.Lines(tagstart + 1).StartPoint.X - extentMin.X + origin.X
            dimEnd.Y = tagstartpoint.Z - extentMin.Z + origin.Y
            dimEnd.Z = 0

            dimTextPt.X = dimStart.X + (dimEnd.X - dimStart.X) / 2
            dimTextPt.Y = dimStart.Y - 10 * options.ScaleFactor / 1000
            dimTextPt.Z = 0

            dimension = acadDoc.ModelSpace.AddDimAligned(dimStart.ToArray, dimEnd.ToArray, dimTextPt.ToArray)

            'sometimes the drawing does not have the standard dimension layer
            dimLayer = options.CulvertLayerName
            For Each layer In acadDoc.Layers
                layerName = layer.Name
                If Trim(layerName) = "MR_DIM" Then
                    dimLayer = "MR_DIM"
                    Exit For
                End If
            Next layer
            ' MR_DIM is used when it exists, otherwise the culvert layer.
            dimension.Layer = dimLayer

            dimension.ExtensionLineOffset = 1
            dimension.ExtensionLineExtend = 1
            dimension.TextPosition = dimTextPt.ToArray
            dimension.Update()
            ' The text override replaces the measured distance with a fixed label. Update is
            ' called again so the override shows.
            dimension.TextOverride = "Existing Culvert"
            dimension.Update()

        End If


        'draw the design cross section
        If (trimmedDesignEdges.Lines.Count > 0) Then
            ' Each polyline is built from the first line's start point followed by every line's
            ' end point. Three lines therefore give 4 vertices, or 8 doubles in the flat X,Y array
            ' the lightweight polyline expects.
            polylinePoints.Add(trimmedDesignEdges.Lines(0).StartPoint.X - extentMin.X + origin.X)
            polylinePoints.Add(trimmedDesignEdges.Lines(0).StartPoint.Z - extentMin.Z + origin.Y)
        End If

        For i = 0 To trimmedDesignEdges.Lines.Count - 1
            With trimmedDesignEdges.Lines(i)
                polylinePoints.Add(.EndPoint.X - extentMin.X + origin.X)
                polylinePoints.Add(.EndPoint.Z - extentMin.Z + origin.Y)
            End With
        Next

        If trimmedDesignEdges.Lines.Count > 0 Then
            polyline = acadDoc.ModelSpace.AddLightWeightPolyline(polylinePoints.ToArray)
            polyline.Layer = options.DesignLayerName
        End If

        ' The list is cleared before each polyline so one polyline's vertices do not carry into
        ' the next.
        polylinePoints.Clear()
        If (trimmedSubgradeEdges.Lines.Count > 0) Then
            polylinePoints.Add(trimmedSubgradeEdges.Lines(0).StartPoint.X - extentMin.X + origin.X)
            polylinePoints.Add(trimmedSubgradeEdges.Lines(0).StartPoint.Z - extentMin.Z + origin.Y)
        End If

        For i = 0 To trimmedSubgradeEdges.Lines.Count - 1
            With trimmedSubgradeEdges.Lines(i)
                polylinePoints.Add(.EndPoint.X - extentMin.X + origin.X)
                polylinePoints.Add(.EndPoint.Z - extentMin.Z + origin.Y)
            End With
        Next

        If trimmedSubgradeEdges.Lines.Count > 0 Then
            polyline = acadDoc.ModelSpace.AddLightWeightPolyline(polylinePoints.ToArray)
            polyline.Layer = options.DesignLayerName
        End If

        polylinePoints.Clear()
        If (existingEdges.Lines.Count > 0) Then
            polylinePoints.Add(existingEdges.Lines(0).StartPoint.X - extentMin.X + origin.X)
            polylinePoints.Add(existingEdges.Lines(0).StartPoint.Z - extentMin.Z + origin.Y)
        End If

        For i = 0 To existingEdges.Lines.Count - 1
            With existingEdges.Lines(i)
                polylinePoints.Add(.EndPoint.X - extentMin.X + origin.X)
                polylinePoints.Add(.EndPoint.Z - extentMin.Z + origin.Y)
            End With
        Next

        If existingEdges.Lines.Count > 0 Then
            polyline = acadDoc.ModelSpace.AddLightWeightPolyline(polylinePoints.ToArray)
            polyline.Layer = options.ExistingLayerName

        End If

        If (rlEdges.Lines.Count > 0) Then

            ' offset the tag a little bit
            xoffset = Len(tagText) * options.TextHeight * 3 / 2 * options.ScaleFactor / 1000
            Trace.WriteLine("wtag=" & CStr(xoffset))
            Trace.WriteLine("tmpedgelist4=" & rlEdges.Lines.Count - 1)
            ' The tag is anchored at the start of the last RL line. That line's start is then
            ' moved right by the tag width so the line begins after the text.
            tagStrings.Strings.Add(New CulvertLibrary.StringClass(rlEdges.Lines(rlEdges.Lines.Count - 1).StartPoint, -1, 0, Trim(tagText)))
            rlEdges.Lines(rlEdges.Lines.Count - 1).StartPoint.X += xoffset

            For i = 0 To tagStrings.Strings.Count - 1
                With tagStrings.Strings(i)
                    drawPt.X = .InsertPoint.X - extentMin.X + origin.X
                    drawPt.Y = .InsertPoint.Z - extentMin.Z + origin.Y
                    drawPt.Z = 0

                    ' The tag is drawn at 1.5 times the description text height and always
                    ' middle-left aligned.
                    entity = acadDoc.ModelSpace.AddText(.Text, New Double() {drawPt.X, drawPt.Y, drawPt.Z}, options.TextHeight * 3 / 2 * options.ScaleFactor / 1000)
                    entity.Alignment = AutoCAD.AcAlignment.acAlignmentMiddleLeft
                    entity.TextAlignmentPoint = New Double() {drawPt.X, drawPt.Y, drawPt.Z}

                    'search "MR_TXT_050"
                    tagLayer = options.CulvertLayerName
                    ' MR_TXT_050 is used when it exists, otherwise the culvert layer.
                    For Each layer In acadDoc.Layers
                        layerName = layer.Name
                        If Trim(layerName) = "MR_TXT_050" Then
                            tagLayer = "MR_TXT_050"
                            Exit For
                        End If
                    Next layer
                    entity.Layer = tagLayer
                    entity.styleName = options.DescriptionFont
                    entity.Update()
                End With
            Next
        End If

        For i = 0 To rlEdges.Lines.Count - 1
            With rlEdges.Lines(i)
                drawPt.X = .StartPoint.X - extentMin.X + origin.X
                drawPt.Y = .StartPoint.Z - extentMin.Z + origin.Y
                drawPt.Z = 0

                drawEndPt.X = .EndPoint.X - extentMin.X + origin.X
                drawEndPt.Y = .EndPoint.Z - extentMin.Z + origin.Y
                drawEndPt.Z = 0

                entity = acadDoc.ModelSpace.AddLine(New Double() {drawPt.X, drawPt.Y, drawPt.Z}, New Double() {drawEndPt.X, drawEndPt.Y, drawEndPt.Z})
                ' The first RL line is the datum and goes on MR_CON_050 when present. Every later
                ' RL line goes on DatumLayerName.
                If i = 0 Then 'export datum
                    lineLayer = options.DatumLayerName
                    For Each layer In acadDoc.Layers
                        layerName = layer.Name
                        If Trim(layerName) = "MR_CON_050" Then
                            lineLayer = "MR_CON_050"
                            Exit For
                        End If
                    Next layer
                    entity.Layer = lineLayer
                Else 'export structure
                    entity.Layer = options.DatumLayerName
                End If

            End With
        Next

        ' Clears the local references to the COM objects once drawing is finished.
        description = Nothing
        entity = Nothing
        polyline = Nothing

    End Sub

#End Region

End Class
