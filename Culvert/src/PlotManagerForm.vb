' Lays out the culvert cross-sections of a selected project onto printed sheets, shows them in a
' print preview, and lets the user print them or copy all or a dragged part of the preview to the
' clipboard. A print pass runs BeginPrint, then PrintPage once per sheet, then EndPrint.
' BeginPrint resets the layout state and works out the sheet size in millimetres, each PrintPage
' call resumes after the last culvert placed (CurrentCulvertIndex), and EndPrint builds the sheet
' list from the pages produced. For each culvert, GetTotalPlotSize measures the space it needs and
' sets the existing-culvert marker state that PlotCulvert then reads while drawing it. Layout is
' done in millimetres measured up from the sheet bottom and is converted to hundredths of an inch
' only when drawing.
Imports GARDANIA.Win.Drawing
Imports CulvertLibrary
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D


Public Class PlotManagerForm

    ''' <summary>
    ''' Raster operation passed to BitBlt so source pixels are copied unchanged into the destination
    ''' bitmap.
    ''' </summary>
    Const SRCCOPY As Int32 = &HCC0020 ' BitBlt dwRop parameter
    ''' <summary>
    ''' GDI block copy used by GetImage to copy pixels from the preview control's device context
    ''' into a bitmap.
    ''' </summary>
    Private Declare Auto Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, ByVal nXDest As Int32, _
    ByVal nYDest As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, _
    ByVal hdcSrc As IntPtr, ByVal nXSrc As Int32, ByVal nYSrc As Int32, _
    ByVal dwRop As Int32) As Boolean
    ''' <summary>
    ''' Holds a first and last culvert index; PrintPage adds one per sheet to PageRanges, and
    ''' EndPrint uses only the number of entries.
    ''' </summary>
    Public Structure PageIndexRange
        Dim First As Integer
        Dim Last As Integer
    End Structure
    ''' <summary>
    ''' Gap in millimetres between the block of caption lines and the cross-section drawn above it;
    ''' GetTotalPlotSize reserves it and PlotCulvert applies it.
    ''' </summary>
    Const DescToXSectGap As Double = 3.5
    ''' <summary>
    ''' Source project handed to the selection dialog; the print pass does not draw from it
    ''' directly.
    ''' </summary>
    Public Project As CulvertProjectClass
    ''' <summary>
    ''' Deep copy of the dialog's result that the print pass reads; culverts in it are addressed
    ''' from 1 to NoOfCulverts.
    ''' </summary>
    Private PlotProject As New CulvertProjectClass
    ''' <summary>
    ''' Sheet size in millimetres; these defaults are replaced in BeginPrint from the paper size and
    ''' orientation before any page is laid out.
    ''' </summary>
    Private SheetWidth As Double = 210 'mm
    Private SheetHeight As Double = 294 'mm
    ''' <summary>
    ''' Sheet size less the margins, set in BeginPrint and used by PlotCulverts as the width and
    ''' height limits for rows and sheets.
    ''' </summary>
    Private UsableWidth As Double = SheetWidth 'mm
    Private UsableHeight As Double = SheetHeight 'mm
    ''' <summary>
    ''' Gets one entry per sheet printed in a pass; EndPrint turns the count into the sheet list and
    ''' then clears it.
    ''' </summary>
    Private PageRanges As New List(Of PageIndexRange)
    ''' <summary>
    ''' Index of the last culvert placed; PlotCulverts resumes at the next one, so this carries the
    ''' layout across PrintPage calls. BeginPrint sets it to 0 so the first sheet starts at culvert
    ''' 1.
    ''' </summary>
    Private CurrentCulvertIndex As Integer = -1
    ''' <summary>
    ''' Incremented when a page reports more pages to follow, and reset by BeginPrint and EndPrint.
    ''' </summary>
    Private PageCount As Integer = 0
    ''' <summary>
    ''' Set by GetTotalPlotSize for the culvert being measured and read by PlotCulvert for the same
    ''' culvert, so the two calls must stay paired and in that order.
    ''' </summary>
    Private IsExistingCulvert As Boolean
    ''' <summary>
    ''' Marker lines under an existing culvert, rebuilt in GetTotalPlotSize; entries 1 to 3 are the
    ''' span line and the two end ticks that PlotCulvert draws.
    ''' </summary>
    Private ExistingDesignation As New CulvertLibrary.EdgeListClass
    ''' <summary>
    ''' Font, brush and pen are set up in BeginPrint, and EndPrint disposes the brush and pen, so
    ''' they are only usable between those two events.
    ''' </summary>
    Private TextFont As Drawing.Font
    Private FontBrush As Drawing.SolidBrush
    Private DrawingPen As Pen
    ''' <summary>
    ''' IsDragEnter is true while the mouse button is held on the preview; IsSelectPart keeps the
    ''' selection rectangle painted after release.
    ''' </summary>
    Dim IsDragEnter As Boolean = False
    Dim IsSelectPart As Boolean = False
    ''' <summary>
    ''' Corners of the dragged selection in preview client pixels, in either order; BeginPrint
    ''' zeroes both.
    ''' </summary>
    Dim DragStartPoint As New PointF
    Dim DragEndPoint As New PointF
    ''' <summary>
    ''' Page margins converted from hundredths of an inch to millimetres and held as whole
    ''' millimetres, so a 100 margin becomes 25.4 and is stored as 25.
    ''' </summary>
    Private TopMargin As Integer
    Private LeftMargin As Integer
    Private BottomMargin As Integer
    Private RightMargin As Integer

    Private Sub Form_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        ' The wait cursor covers restoring settings and is reset in the Finally even if the
        ' restore throws.
        Cursor.Current = Cursors.WaitCursor
        Try
            ' Window placement and printer choices are restored before the form shows.
            RestoreSessionState()
            ConstList.lngHelpTopic = 2095
            printPreview.AutoZoom = True
            ' Print and copy commands stay disabled until a print pass produces at least one
            ' sheet.
            EnableButtons(False)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    Private Sub Form_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Drops the marker list and the sheet ranges, then saves window placement and printer
        ' settings for the next load.
        If ExistingDesignation IsNot Nothing Then
            ExistingDesignation = Nothing
        End If
        PageRanges = Nothing
        SaveSessionState()
    End Sub

    Private Sub cbxSheets_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSheets.SelectedIndexChanged
        ' SelectedIndex is the zero-based sheet, matching the preview's StartPage; the comparison
        ' skips a repaint when the preview already shows that sheet.
        If cbxSheets.SelectedIndex > -1 And printPreview.StartPage <> cbxSheets.SelectedIndex Then
            'Change the selected sheet
            printPreview.StartPage = cbxSheets.SelectedIndex
            printPreview.Invalidate()
        End If
    End Sub

    Private Sub mnuSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelect.Click, btnSelect.Click
        ' The dialog edits a fresh project, so cancelling leaves PlotProject unchanged; on OK the
        ' result is deep-copied into PlotProject.
        Dim dlg As New PlotSelectDlg
        Dim proj As New CulvertProjectClass
        'When dialog is opened with project, any updates are in proj
        dlg.CulvertProject = Project
        dlg.PlotCulvertProject = proj
        'tell dlg to show the culvert project
        If dlg.ShowDialog = DialogResult.OK Then
            'Get project data - need a deepcopy
            proj.CopyDataTo(PlotProject)
            ' The document is attached on first use; InvalidatePreview then reruns the print pass
            ' so the preview shows the new selection.
            If printPreview.Document Is Nothing Then
                printPreview.Document = printDoc
            End If
            printPreview.InvalidatePreview()
        End If
    End Sub

#Region " DrawUtils "
    ''' <summary>
    ''' Measures text with the given Graphics, takes the width as hundredths of an inch and
    ''' multiplies by 0.254 to get millimetres, so 100 units gives 25.4 mm. The value passes through
    ''' an Object and comes back as Double.
    ''' </summary>
    Public Function GetWidthInMM(ByVal g As Graphics, ByVal fntRef As Font, ByVal strText As String) As Double
        Dim vWidth As Object = 0
        Dim typSizeF As SizeF = Nothing
        Try
            typSizeF = g.MeasureString(strText, fntRef)
            vWidth = typSizeF.Width * 0.254
        Finally
            typSizeF = Nothing
        End Try
        Return vWidth
    End Function

    ''' <summary>
    ''' Height of one text line in millimetres, taken from the measured height of a single capital W
    ''' in the same units as GetWidthInMM; callers multiply it by the number of lines.
    ''' </summary>
    Public Function GetHeightInMM(ByVal g As Graphics, ByVal fntObj As Font) As Double
        Dim vHgt As Object = 0
        Dim typSizeF As SizeF = Nothing
        Try
            typSizeF = g.MeasureString("W", fntObj)
            vHgt = typSizeF.Height * 0.254
        Finally
            typSizeF = Nothing
        End Try
        Return vHgt
    End Function
    ''' <summary>
    ''' Converts millimetres to hundredths of an inch, the unit used for drawing. The formula
    ''' reduces to dividing by 0.254, so 25.4 mm gives 100.
    ''' </summary>
    Private Function MMToPixel(ByVal g As Graphics, ByVal ValInMm As Double) As Double
        Return ValInMm * 100 / 2.54 / 10
    End Function

    ''' <summary>
    ''' Draws a line between two points given in millimetres from the sheet's top-left corner,
    ''' converting each coordinate to drawing units first.
    ''' </summary>
    Private Sub DrawLine(ByVal g As Graphics, ByVal pen As Pen, _
         ByVal x1 As Double, ByVal y1 As Double, _
         ByVal x2 As Double, ByVal y2 As Double)

        Dim fXStart As Single = MMToPixel(g, x1)
        Dim fYStart As Single = MMToPixel(g, y1)
        Dim fXEnd As Single = MMToPixel(g, x2)
        Dim fYEnd As Single = MMToPixel(g, y2)
        g.DrawLine(pen, fXStart, fYStart, fXEnd, fYEnd)

    End Sub
    ''' <summary>
    ''' Uses the same conversion as DrawLine, for a rectangle whose corner and size are in
    ''' millimetres.
    ''' </summary>
    Private Sub DrawRectangle(ByVal g As Graphics, ByVal pen As Pen, _
         ByVal x As Double, ByVal y As Double, _
         ByVal width As Double, ByVal height As Double)

        Dim f_X As Single = MMToPixel(g, x)
        Dim f_Y As Single = MMToPixel(g, y)
        Dim f_width As Single = MMToPixel(g, width)
        Dim f_height As Single = MMToPixel(g, height)
        g.DrawRectangle(pen, f_X, f_Y, f_width, f_height)

    End Sub

    ''' <summary>
    ''' Draws text with the shared black brush; the overload below explains how the anchor point is
    ''' used.
    ''' </summary>
    Private Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal horzPos As Short, ByVal vertPos As Short)
        DrawText(g, FontBrush, text, x, y, horzPos, vertPos)
    End Sub
    ''' <summary>
    ''' Positions text relative to an anchor in millimetres. A horzPos of 0 centres the text on x, a
    ''' positive value puts its right edge at x, and a negative value puts its left edge at x. A
    ''' vertPos of 0 centres it on y, a positive value puts its bottom at y, and a negative value
    ''' puts its top at y. Width and height are rounded to whole millimetres, so a 12.7 mm string
    ''' centred at x = 50 starts at 50 - 13 / 2 = 43.5.
    ''' </summary>
    Private Sub DrawText(ByVal g As Graphics, ByVal brush As Brush, ByVal text As String, ByVal x As Single, ByVal y As Single, ByVal horzPos As Short, ByVal vertPos As Short)
        Dim iTextW As Integer = GetWidthInMM(g, TextFont, text)
        Dim iTextH As Integer = GetHeightInMM(g, TextFont)
        If horzPos = 0 Then
            x = x - iTextW / 2
        ElseIf horzPos > 0 Then
            x = x - iTextW
        End If
        If vertPos = 0 Then
            y = y - iTextH / 2
        ElseIf vertPos > 0 Then
            y = y - iTextH
        End If
        Dim f_X As Single = MMToPixel(g, x)
        Dim f_Y As Single = MMToPixel(g, y)
        g.DrawString(text, TextFont, brush, f_X, f_Y)
    End Sub

    ''' <summary>
    ''' Turns the print and copy commands on or off together, since they need a completed print pass
    ''' to act on.
    ''' </summary>
    Private Sub EnableButtons(ByVal enabled As Boolean)
        btnPrint.Enabled = enabled
        mnuCopyWhole.Enabled = enabled
        mnuCopyPart.Enabled = enabled
        mnuPrintPreview.Enabled = enabled
        mnuPrint.Enabled = enabled
    End Sub
#End Region

    Private Sub printDoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
          Handles printDoc.BeginPrint

        Dim paperSize As Printing.PaperSize

        ' Runs at the start of every print pass, for the preview as well as the printer, and
        ' resets all layout state so each pass lays out from the first culvert.
        Cursor.Current = Cursors.WaitCursor
        TextFont = CulvertLibrary.ComVariables.Options.Print.Font
        FontBrush = New SolidBrush(Color.Black)
        DrawingPen = New Pen(Color.Black)
        ' A zero-width pen draws lines one device pixel wide at any scale.
        DrawingPen.Width = 0
        ' Margins and paper size come in hundredths of an inch; multiplying by 0.254 gives
        ' millimetres.
        TopMargin = printDoc.DefaultPageSettings.Margins.Top * 0.254
        LeftMargin = printDoc.DefaultPageSettings.Margins.Left * 0.254
        BottomMargin = printDoc.DefaultPageSettings.Margins.Bottom * 0.254
        RightMargin = printDoc.DefaultPageSettings.Margins.Right * 0.254
        paperSize = printDoc.DefaultPageSettings.PaperSize
        ' In landscape the paper's width and height are swapped, so SheetWidth is the horizontal
        ' extent of the printed page.
        If printDoc.DefaultPageSettings.Landscape Then
            SheetWidth = paperSize.Height * 0.254
            SheetHeight = paperSize.Width * 0.254
        Else
            SheetWidth = paperSize.Width * 0.254
            SheetHeight = paperSize.Height * 0.254
        End If
        ' For A4 portrait with one-inch margins, 827 × 0.254 ≈ 210.1 mm wide less two 25 mm
        ' margins gives UsableWidth ≈ 160.1 mm.
        UsableWidth = SheetWidth - (LeftMargin + RightMargin)
        UsableHeight = SheetHeight - (TopMargin + BottomMargin)
        DragStartPoint.X = 0 : DragStartPoint.Y = 0
        DragEndPoint.X = 0 : DragEndPoint.Y = 0
        ' Culvert indices start at 1, so 0 means none has been placed and the first sheet starts
        ' with culvert 1.
        CurrentCulvertIndex = 0
        PageCount = 0
        ' The sheet list is emptied and the commands are disabled until EndPrint rebuilds them.
        PageRanges.Clear()
        cbxSheets.Items.Clear()
        EnableButtons(False)
    End Sub

    Private Sub printDoc_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) _
          Handles printDoc.EndPrint
        Try
            Dim cnt As Int16

            ' Builds one "n of N" entry per sheet produced; with no sheets the loop does not run
            ' and the commands stay disabled.
            For cnt = 0 To CShort(PageRanges.Count - 1)
                Dim s As String = (cnt + 1) & " of " & PageRanges.Count
                cbxSheets.Items.Add(s)
            Next
            ' Selecting the first entry fires cbxSheets_SelectedIndexChanged, which shows sheet 1
            ' if the preview is showing another sheet.
            If cbxSheets.Items.Count > 0 Then
                cbxSheets.SelectedIndex = 0
                EnableButtons(True)
            End If
            ' Layout state is cleared so the next pass starts fresh. The brush and pen made in
            ' BeginPrint are disposed in the Finally even if the list update throws.
            PageRanges.Clear()
            CurrentCulvertIndex = 0
            PageCount = 0
        Finally
            Cursor.Current = Cursors.Default
            FontBrush.Dispose()
            DrawingPen.Dispose()
        End Try
    End Sub

    Private Sub printDoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
    Handles printDoc.PrintPage
        ' One PrintPage call lays out one sheet, and its result decides whether the print system
        ' asks for another.
        Dim range As Object = New PageIndexRange
        range.First = 9999
        ' PlotCulverts returns True only when a culvert did not fit on this sheet, so another
        ' PrintPage call follows and resumes from CurrentCulvertIndex.
        e.HasMorePages = PlotCulverts(e.Graphics, range)
        ' One entry is added per sheet, so PageRanges.Count equals the number of sheets when
        ' EndPrint runs.
        PageRanges.Add(range)
        If e.HasMorePages Then PageCount += 1
    End Sub

    ''' <summary>
    ''' Places culverts in rows from the bottom-left of the sheet upward, starting after
    ''' CurrentCulvertIndex. The position loc is in millimetres, with X from the left edge and Z up
    ''' from the bottom. Returns True when the next culvert needs another sheet, and False when all
    ''' culverts are placed or one can never fit.
    ''' </summary>
    Private Function PlotCulverts(ByVal g As Graphics, ByVal range As PageIndexRange) As Boolean
        Dim xSection As XSectionClass
        Dim culvertIndex As Short
        Dim xSectIndex As Short
        Dim loc As CulvertLibrary.Point3
        Dim horzGap As Double
        Dim vertGap As Double
        Dim maxHeight As Double = 0
        Dim noOfRows As Double = 1
        Dim totalSize As SizeF
        Dim PageHasRoom As Boolean = False

        horzGap = ComVariables.Options.Print.HorizontalGap
        vertGap = ComVariables.Options.Print.VerticalGap
        loc.X = LeftMargin
        loc.Z = BottomMargin
        For culvertIndex = CurrentCulvertIndex + 1 To PlotProject.NoOfCulverts
            'Get current culvert data and its xSection data
            xSection = New XSectionClass
            ' Finds the cross-section whose chainage equals the culvert's; if none matches, an
            ' empty XSectionClass is used.
            For xSectIndex = 1 To PlotProject.NoOfXSections
                If PlotProject.Culvert(culvertIndex).CulvertData.Chainage = PlotProject.XSection(xSectIndex).Chainage Then
                    xSection = PlotProject.XSection(xSectIndex) : Exit For
                End If
            Next

            'Get max total size of culvert and xsection which have been properly located.
            totalSize = GetTotalPlotSize(g, PlotProject.Culvert(culvertIndex), xSection)
            ' A culvert taller than the usable height would overflow any sheet, so the message is
            ' shown and returning False ends the print pass, leaving later culverts unplotted.
            If BottomMargin + vertGap + totalSize.Height > UsableHeight Then
                'Can't ever print this one out.
                Dim msg As String = "Culvert too high for sheet - Increase sheet size or increase scale factor."
                MsgBox(msg, MsgBoxStyle.OkOnly, " Error")
                Return PageHasRoom
            End If
            ' Row wrap: when the culvert plus the gap would pass the usable width, X returns to
            ' the left margin and Z rises by the tallest culvert placed so far on this sheet plus
            ' the gap. With a left margin of 25, a horzGap of 10 and 60 mm wide culverts on a 160
            ' mm row, the first fits (25 + 10 + 60 = 95) and the second wraps (95 + 10 + 60 =
            ' 165).
            If loc.X + horzGap + totalSize.Width > UsableWidth Then
                loc.X = LeftMargin
                loc.Z = loc.Z + vertGap + maxHeight
                noOfRows += maxHeight + vertGap
            End If
            ' If the culvert no longer fits vertically it is left for the next sheet;
            ' CurrentCulvertIndex still names the previous culvert, so the next call starts with
            ' this one.
            If loc.Z + vertGap + totalSize.Height > UsableHeight Then Return True
            ' GetTotalPlotSize has just run for this culvert, and PlotCulvert relies on that for
            ' the existing-culvert marker state.
            PlotCulvert(g, PlotProject.Culvert(culvertIndex), xSection, loc)
            CurrentCulvertIndex = culvertIndex
            ' The next culvert starts one gap to the right.
            loc.X = loc.X + horzGap + totalSize.Width
            'Of Prev and current culvert, choose max height
            maxHeight = Math.Max(totalSize.Height, maxHeight)
            range.First = Math.Min(range.First, CurrentCulvertIndex)
            range.Last = CurrentCulvertIndex
        Next
        Return PageHasRoom
    End Function

    ''' <summary>
    ''' Returns the width and height in millimetres that one culvert's plot occupies: the caption
    ''' lines stacked under the section plus the section's model extent converted by the print
    ''' scales. Also decides whether the culvert is drawn as existing and builds ExistingDesignation
    ''' for PlotCulvert.
    ''' </summary>
    Private Function GetTotalPlotSize(ByVal g As Graphics, ByVal culvert As CulvertClass, _
          ByVal section As XSectionClass) As SizeF
        Dim allEdges As New EdgeListClass
        Dim CulvertEdges As New EdgeListClass
        Dim DesignEdges As New EdgeListClass
        Dim ExistingEdges As New EdgeListClass
        Dim DatumEdges As New EdgeListClass
        Dim TrimmedDesignEdges As New EdgeListClass
        Dim SubgradeEdges As New EdgeListClass
        Dim BoundedEdges As New EdgeListClass
        Dim OtherEdges As New EdgeListClass
        Dim LowerPnt As New CulvertLibrary.PointClass
        Dim UperPnt As New CulvertLibrary.PointClass
        Dim LowerDatum As New CulvertLibrary.PointClass
        Dim UperDatum As New CulvertLibrary.PointClass
        Dim LowerSubGrade As New CulvertLibrary.PointClass
        Dim UperSubgrade As New CulvertLibrary.PointClass
        Dim lnIdx As Short
        Dim dottedIdx As Short
        Dim captions() As String
        Dim allCaptions As String = ""
        Dim tagText As String
        Dim datumLabelWidth As Double
        Dim captionWidth As Double
        Dim captionHt As Double
        Dim insertDatumPnt As New CulvertLibrary.PointClass
        Dim TextWidth As Double

        ' Split the description into captions and find the longest one
        captions = Split(culvert.GetXSectionDesc, Environment.NewLine)
        If captions.Length > 0 Then allCaptions = captions(0)
        For lnIdx = 1 To captions.Length - 1 Step 1
            If allCaptions.Length < captions(lnIdx).Length Then allCaptions = captions(lnIdx)
        Next
        captionWidth = GetWidthInMM(g, TextFont, allCaptions)
        captionHt = GetHeightInMM(g, TextFont) * captions.Length + DescToXSectGap

        culvert.CulvertXSection.CopyDataTo(CulvertEdges)
        tagText = culvert.CulvertData.CulvertTag
        section.GetDesignEdgeList.CopyDataTo(DesignEdges)
        culvert.TrimmedDesignXSection.CopyDataTo(TrimmedDesignEdges)
        ' Width of tag name
        TextWidth = GetWidthInMM(g, TextFont, Trim(tagText) & "999.99    ")
        datumLabelWidth = TextWidth * (ComVariables.Options.Print.HorizontalScale / 1000)
        ' Width of "999.99  " string
        Dim digitWidth As Double = GetWidthInMM(g, TextFont, "999.99  ") * (ComVariables.Options.Print.HorizontalScale / 1000)
        ' The culvert's own bounding box, widened by those label widths, sets the minimum
        ' horizontal extent.
        CulvertEdges.GetBoundingBox(LowerDatum, UperDatum)
        insertDatumPnt.X = LowerDatum.X
        LowerDatum.X -= datumLabelWidth
        UperDatum.X += digitWidth

        section.GetExistingEdgeList.CopyDataTo(ExistingEdges)
        section.GetRLEdgeList.CopyDataTo(DatumEdges)
        culvert.TrimmedSubgradeXSection.CopyDataTo(SubgradeEdges)
        CulvertEdges.CopyDataTo(allEdges)
        allEdges.AddEdgeList(DesignEdges)
        ' The X extent is the union of the culvert, the design edges and the widened culvert box;
        ' the Z extent then grows to take in existing ground and subgrade.
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        LowerPnt.X = Math.Min(LowerPnt.X, LowerDatum.X)
        UperPnt.X = Math.Max(UperPnt.X, UperDatum.X)

        ExistingEdges.CopyDataTo(BoundedEdges)
        BoundedEdges.AddEdgeList(SubgradeEdges)
        BoundedEdges.GetBoundingBox(LowerSubGrade, UperSubgrade)
        LowerPnt.Z = Math.Min(LowerPnt.Z, LowerSubGrade.Z)
        UperPnt.Z = Math.Max(UperPnt.Z, UperSubgrade.Z)

        ' Existing, subgrade and datum edges are clipped to the box, so they add no horizontal
        ' extent beyond the culvert and design box; the box is recomputed after each merge.
        ExistingEdges.ClipLines(LowerPnt, UperPnt)
        SubgradeEdges.ClipLines(LowerPnt, UperPnt)
        BoundedEdges.ClipLines(LowerPnt, UperPnt)
        allEdges.AddEdgeList(BoundedEdges)
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        DatumEdges.ClipLines(LowerPnt, UperPnt)
        allEdges.AddEdgeList(DatumEdges)
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        IsExistingCulvert = culvert.HasExistingSection
        If IsExistingCulvert Then
            ' For an existing culvert, the first dotted culvert line marks one end of the existing
            ' span and the line after it marks the other end; with no dotted line the index stays
            ' 0.
            For lnIdx = 0 To CulvertEdges.Lines.Count - 1
                If CulvertEdges.Lines(lnIdx).LineType = DashStyle.Dot Then
                    dottedIdx = lnIdx
                    Exit For
                End If
            Next
        End If
        If IsExistingCulvert Then
            ' Markers are built only when enough lines follow the dotted one; otherwise the
            ' culvert is treated as not existing and PlotCulvert draws no markers.
            If CulvertEdges.Lines.Count - 1 > dottedIdx + 1 Then
                ExistingDesignation.Initialize()
                ExistingDesignation.AddLineEdge()
                ExistingDesignation.AddLineEdge()
                ExistingDesignation.Lines(1).StartPoint.X = CulvertEdges.Lines(dottedIdx).StartPoint.X
                ExistingDesignation.Lines(1).StartPoint.Z = LowerDatum.Z - 0.004 * ComVariables.Options.Print.VerticalScale
                ExistingDesignation.Lines(1).EndPoint.X = CulvertEdges.Lines(dottedIdx + 1).StartPoint.X
                ExistingDesignation.Lines(1).EndPoint.Z = LowerDatum.Z - 0.004 * ComVariables.Options.Print.VerticalScale
                ExistingDesignation.AddLineEdge()
                ExistingDesignation.Lines(2).StartPoint.X = CulvertEdges.Lines(dottedIdx).StartPoint.X
                ExistingDesignation.Lines(2).StartPoint.Z = LowerDatum.Z - 0.001 * ComVariables.Options.Print.VerticalScale
                ExistingDesignation.Lines(2).EndPoint.X = CulvertEdges.Lines(dottedIdx).StartPoint.X
                ExistingDesignation.Lines(2).EndPoint.Z = LowerDatum.Z - 0.005 * ComVariables.Options.Print.VerticalScale
                ExistingDesignation.AddLineEdge()
                ExistingDesignation.Lines(3).StartPoint.X = CulvertEdges.Lines(dottedIdx + 1).StartPoint.X
                ExistingDesignation.Lines(3).StartPoint.Z = LowerDatum.Z - 0.001 * ComVariables.Options.Print.VerticalScale
                ExistingDesignation.Lines(3).EndPoint.X = CulvertEdges.Lines(dottedIdx + 1).StartPoint.X
                ExistingDesignation.Lines(3).EndPoint.Z = LowerDatum.Z - 0.005 * ComVariables.Options.Print.VerticalScale
                ' The plot's lower bound drops to the tick ends so the height includes them.
                LowerDatum.Z = LowerDatum.Z - 0.005 * ComVariables.Options.Print.VerticalScale
                If LowerDatum.Z < LowerPnt.Z Then LowerPnt.Z = LowerDatum.Z
            Else
                IsExistingCulvert = False
            End If
        End If
        ' Model extents become millimetres as extent × 1000 / scale, so a 5-unit tall box at
        ' VerticalScale 100 adds 50 mm. The wider of the caption and the scaled section sets the
        ' width.
        captionHt += Math.Abs(UperPnt.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale
        If captionWidth < Math.Abs(UperPnt.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale Then
            captionWidth = Math.Abs(UperPnt.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale
        End If
        Return New SizeF(captionWidth, captionHt)
    End Function

    ''' <summary>
    ''' Draws one culvert with its bottom-left corner at location (millimetres, Z up from the sheet
    ''' bottom). Draws the captions first, then the culvert, design, subgrade, existing and datum
    ''' lines, then the existing-span markers. Must follow GetTotalPlotSize for the same culvert,
    ''' because it reads IsExistingCulvert and ExistingDesignation set there.
    ''' </summary>
    Private Sub PlotCulvert(ByVal g As Graphics, ByVal culvert As CulvertClass, _
        ByVal xSection As XSectionClass, ByVal location As CulvertLibrary.Point3)
        Dim allEdges As New EdgeListClass
        Dim CulvertEdges As New EdgeListClass
        Dim DesignEdges As New EdgeListClass
        Dim ExistingEdges As New EdgeListClass
        Dim DatumEdges As New EdgeListClass
        Dim TrimmedDesignEdges As New EdgeListClass
        Dim SubgradeEdges As New EdgeListClass
        Dim BoundedEdges As New EdgeListClass
        Dim OtherEdges As New EdgeListClass
        Dim LowerPnt As New CulvertLibrary.PointClass
        Dim UperPnt As New CulvertLibrary.PointClass
        Dim LowerDatum As New CulvertLibrary.PointClass
        Dim UperDatum As New CulvertLibrary.PointClass
        Dim LowerSubGrade As New CulvertLibrary.PointClass
        Dim UperSubgrade As New CulvertLibrary.PointClass
        Dim ptObj As CulvertLibrary.Point3
        ' Line height is held as whole millimetres.
        Dim iTxtHt As Integer = GetHeightInMM(g, TextFont)
        Dim lineCount As Short, sLineNo As Short
        Dim X1 As Single, Y1 As Single, X2 As Single, Y2 As Single
        Dim aryCaptions As System.Collections.Specialized.StringCollection
        Dim tagText As String
        Dim datumLabelWidth As Double
        Dim tagModelWidth As Double
        Dim existingModelWidth As Double
        Dim insertDatumPnt As New CulvertLibrary.PointClass
        Dim textHt As Double
        Dim linCnt As Int16
        Dim tagWidth As Integer

        ' These bounding-box steps follow those in GetTotalPlotSize, and the space reserved there
        ' depends on them, so a change to one needs the matching change in the other.
        culvert.CulvertXSection.CopyDataTo(CulvertEdges)
        tagText = culvert.CulvertData.CulvertTag
        xSection.GetDesignEdgeList.CopyDataTo(DesignEdges)
        culvert.TrimmedDesignXSection.CopyDataTo(DesignEdges)
        tagWidth = GetWidthInMM(g, TextFont, Trim(tagText) & "999.99    ")
        ' Width of tag name
        datumLabelWidth = tagWidth * (ComVariables.Options.Print.HorizontalScale / 1000)
        ' Width of "999.99  " string
        Dim digitWidth As Double = GetWidthInMM(g, TextFont, "999.99  ") * (ComVariables.Options.Print.HorizontalScale / 1000)
        CulvertEdges.GetBoundingBox(LowerDatum, UperDatum)
        insertDatumPnt.X = LowerDatum.X
        LowerDatum.X -= datumLabelWidth
        UperDatum.X += digitWidth

        xSection.GetExistingEdgeList.CopyDataTo(ExistingEdges)
        xSection.GetRLEdgeList.CopyDataTo(DatumEdges)
        culvert.TrimmedSubgradeXSection.CopyDataTo(SubgradeEdges)
        CulvertEdges.CopyDataTo(allEdges)
        allEdges.AddEdgeList(DesignEdges)
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        LowerPnt.X = Math.Min(LowerPnt.X, LowerDatum.X)
        UperPnt.X = Math.Max(UperPnt.X, UperDatum.X)

        ExistingEdges.CopyDataTo(BoundedEdges)
        BoundedEdges.AddEdgeList(SubgradeEdges)
        BoundedEdges.GetBoundingBox(LowerSubGrade, UperSubgrade)
        LowerPnt.Z = Math.Min(LowerPnt.Z, LowerSubGrade.Z)
        UperPnt.Z = Math.Max(UperPnt.Z, UperSubgrade.Z)

        ExistingEdges.ClipLines(LowerPnt, UperPnt)
        SubgradeEdges.ClipLines(LowerPnt, UperPnt)
        BoundedEdges.ClipLines(LowerPnt, UperPnt)
        allEdges.AddEdgeList(BoundedEdges)
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        DatumEdges.ClipLines(LowerPnt, UperPnt)
        allEdges.AddEdgeList(DatumEdges)
        allEdges.GetBoundingBox(LowerPnt, UperPnt)
        ' The existing culvert's marker ticks reach lowest, as GetTotalPlotSize allows for.
        If IsExistingCulvert Then LowerPnt.Z = Math.Min(LowerPnt.Z, ExistingDesignation.Lines(2).EndPoint.Z)

        ptObj = location
        X1 = ptObj.X
        aryCaptions = culvert.GetXSectionDesc.ToLines
        lineCount = aryCaptions.Count
        For sLineNo = 0 To lineCount - 1
            Y1 = SheetHeight - iTxtHt * (lineCount - sLineNo) - ptObj.Z + iTxtHt
            DrawText(g, aryCaptions(sLineNo), X1, Y1, -1, 1)
        Next
        ' The section is drawn above the captions, raised by their height plus DescToXSectGap.
        textHt = iTxtHt * lineCount
        ptObj.Z = ptObj.Z + textHt + DescToXSectGap
        ' Draw only the culvert's outline first

        DrawingPen.Width = 0
        ' Monochrome printing uses black for every element; otherwise each element kind uses its
        ' own configured colour.
        DrawingPen.Color = CType(IIf(ComVariables.Options.Print.Monochrome, Color.Black, ComVariables.Options.Element.CulvertColor), System.Drawing.Color)
        For lnIdx As Short = 0 To CulvertEdges.Lines.Count - 1
            With CulvertEdges.Lines(lnIdx)
                ' Model to page: the X offset from the box's left edge × 1000 / HorizontalScale,
                ' plus the location's X. Z is converted the same way and subtracted from
                ' SheetHeight, because page Y grows downward. A point 2 units above LowerPnt at
                ' scale 100 lands 20 mm above the location's Z.
                X1 = CType((.StartPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y1 = CType(SheetHeight - ((.StartPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                X2 = CType((.EndPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y2 = CType(SheetHeight - ((.EndPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                ' Each line keeps its own dash style.
                DrawingPen.DashStyle = .LineType
                DrawLine(g, DrawingPen, X1, Y1, X2, Y2)
            End With
        Next
        ' The culvert's text entities are drawn with their own anchor settings through DrawText.
        For lnIdx As Int16 = 0 To CulvertEdges.Strings.Count - 1
            With CulvertEdges.Strings(lnIdx)
                X1 = CType((.InsertPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y1 = CType(SheetHeight - ((.InsertPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                DrawText(g, .Text, X1, Y1, .HorzPos, .VertPos)
            End With
        Next

        ' Draw the designed specific
        DrawingPen.Color = CType(IIf(ComVariables.Options.Print.Monochrome, Color.Black, ComVariables.Options.Element.DesignColor), System.Drawing.Color)
        For lnIdx As Short = 0 To DesignEdges.Lines.Count - 1
            With DesignEdges.Lines(lnIdx)
                X1 = CType((.StartPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y1 = CType(SheetHeight - ((.StartPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                X2 = CType((.EndPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y2 = CType(SheetHeight - ((.EndPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                DrawingPen.DashStyle = .LineType
                DrawLine(g, DrawingPen, X1, Y1, X2, Y2)
            End With
        Next

        ' Draw the Subgrade
        DrawingPen.Color = CType(IIf(ComVariables.Options.Print.Monochrome, Color.Black, ComVariables.Options.Element.SubgradeColor), System.Drawing.Color)
        For lnIdx As Short = 0 To SubgradeEdges.Lines.Count - 1
            With SubgradeEdges.Lines(lnIdx)
                X1 = CType((.StartPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y1 = CType(SheetHeight - ((.StartPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                X2 = CType((.EndPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y2 = CType(SheetHeight - ((.EndPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                DrawingPen.DashStyle = .LineType
                DrawLine(g, DrawingPen, X1, Y1, X2, Y2)
            End With
        Next

        ' Draw the Existing
        DrawingPen.Color = CType(IIf(ComVariables.Options.Print.Monochrome, Color.Black, ComVariables.Options.Element.ExistingColor), System.Drawing.Color)
        For lnIdx As Short = 0 To ExistingEdges.Lines.Count - 1
            With ExistingEdges.Lines(lnIdx)
                X1 = CType((.StartPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y1 = CType(SheetHeight - ((.StartPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                X2 = CType((.EndPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y2 = CType(SheetHeight - ((.EndPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                DrawingPen.DashStyle = .LineType
                DrawLine(g, DrawingPen, X1, Y1, X2, Y2)
            End With
        Next

        ' Draw the datum
        If DatumEdges.Lines.Count > 0 Then

            ' The last datum line is shortened from the left by the tag's width in model units to
            ' leave room for the tag. The tag is placed left-aligned at the box's left edge and
            ' centred on that line's level. This must happen before the datum lines are drawn
            ' below.
            tagWidth = GetWidthInMM(g, TextFont, Trim(tagText) & "  ")
            tagModelWidth = tagWidth * (ComVariables.Options.Print.HorizontalScale / 1000)
            DatumEdges.Lines(DatumEdges.Lines.Count - 1).StartPoint.X += tagModelWidth
            OtherEdges.AddTextEntity()
            OtherEdges.LastString.InsertPoint.X = LowerPnt.X
            OtherEdges.LastString.InsertPoint.Z = DatumEdges.Lines(DatumEdges.Lines.Count - 1).StartPoint.Z
            OtherEdges.LastString.HorzPos = -1
            OtherEdges.LastString.VertPos = 0
            OtherEdges.LastString.Color = Color.Black
            OtherEdges.LastString.FontSize = TextFont.SizeInPoints
            OtherEdges.LastString.Text = Trim(tagText)

            For lnIdx As Short = 0 To OtherEdges.Strings.Count - 1
                With OtherEdges.Strings(lnIdx)
                    X1 = CType((.InsertPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                    Y1 = CType(SheetHeight - ((.InsertPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                    DrawText(g, .Text, X1, Y1, .HorzPos, .VertPos)
                End With
            Next
        End If

        ' Datum lines are drawn after that adjustment, so the last one starts after the tag.
        DrawingPen.Color = CType(IIf(ComVariables.Options.Print.Monochrome, Color.Black, ComVariables.Options.Element.DatumColor), System.Drawing.Color)
        For lnIdx As Short = 0 To DatumEdges.Lines.Count - 1
            With DatumEdges.Lines(lnIdx)
                X1 = CType((.StartPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y1 = CType(SheetHeight - ((.StartPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                X2 = CType((.EndPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                Y2 = CType(SheetHeight - ((.EndPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                DrawingPen.DashStyle = .LineType
                DrawLine(g, DrawingPen, X1, Y1, X2, Y2)
            End With
        Next
        If IsExistingCulvert Then
            tagWidth = GetWidthInMM(g, TextFont, "Existing")
            ' The label's width in model units; remainingWidth centres it on the span line, so a
            ' 10-unit span with a 2-unit label leaves 4 units on each side.
            existingModelWidth = tagWidth / 1000 * ComVariables.Options.Print.HorizontalScale
            Dim relativePos As Double
            Dim remainingWidth As Double
            Dim ExistingTitleX As Single, ExistingEndX As Single, ExistingTitleY As Single
            With ExistingDesignation.Lines(1)
                relativePos = .EndPoint.X - .StartPoint.X
                remainingWidth = (relativePos - existingModelWidth) / 2
                ExistingTitleX = CType((.StartPoint.X + remainingWidth - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                ExistingTitleY = CType(SheetHeight - ((.EndPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
            End With
            ' ExistingEndX is in page millimetres: the label's left edge plus its width.
            ExistingEndX = ExistingTitleX + tagWidth

            Using brush As New SolidBrush(Color.Gray)
                ' The label is left-aligned at ExistingTitleX and centred vertically on the span
                ' line's level.
                DrawText(g, brush, "Existing", ExistingTitleX, ExistingTitleY, -1, 0)
            End Using
            Using ExistingDesignPen As New Pen(Color.Gray, 0)
                ExistingDesignPen.Width = 0
                ExistingDesignPen.DashStyle = DashStyle.Solid
                ' The two end ticks (entries 2 and 3) are drawn with a plain pen before an arrow
                ' cap is set.
                For linCnt = 2 To 3
                    With ExistingDesignation.Lines(linCnt)
                        X1 = CType((.StartPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                        Y1 = CType(SheetHeight - ((.StartPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                        X2 = CType((.EndPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                        Y2 = CType(SheetHeight - ((.EndPoint.Z - LowerPnt.Z) * 1000 / ComVariables.Options.Print.VerticalScale + ptObj.Z), Single)
                        DrawLine(g, ExistingDesignPen, X1, Y1, X2, Y2)
                    End With
                Next
                ' The arrow cap's size depends on whether the Graphics is antialiased.
                If g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias Then
                    ExistingDesignPen.CustomEndCap = New Drawing2D.AdjustableArrowCap(3, 8, True)
                Else
                    ExistingDesignPen.CustomEndCap = New Drawing2D.AdjustableArrowCap(18, 48, True)
                End If

                ' The span line is drawn as two arrows from the label's ends out to the ticks,
                ' leaving a gap where the label sits; the end cap puts each arrowhead at a tick.
                With ExistingDesignation.Lines(1)
                    X1 = CType((.StartPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                    X2 = CType((.EndPoint.X - LowerPnt.X) * 1000 / ComVariables.Options.Print.HorizontalScale + ptObj.X, Single)
                    DrawLine(g, ExistingDesignPen, ExistingTitleX, ExistingTitleY, X1, ExistingTitleY)
                    DrawLine(g, ExistingDesignPen, ExistingEndX, ExistingTitleY, X2, ExistingTitleY)
                End With
            End Using
        End If

    End Sub

    Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
          Handles mnuPrint.Click, btnPrint.Click
        ' Printing reruns the full print pass for the printer, so the sheet list and layout are
        ' rebuilt as well.
        If dlgPrinterSetup.ShowDialog() = DialogResult.OK Then
            printDoc.PrinterSettings = dlgPrinterSetup.PrinterSettings
            If printDoc.PrinterSettings.IsValid Then
                ' Mono's preview control leaves its preview controller on the document; print to the
                ' printer, then give the preview its controller back.
                Dim previewController As PrintController = printDoc.PrintController
                printDoc.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController)
                printDoc.Print()
                printDoc.PrintController = previewController
            Else
                MessageBox.Show("Printer is invalid.")
            End If
        End If
    End Sub

    Private Sub mnuPrintPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
          Handles mnuPrintPreview.Click

        ' Opens the separate preview dialog maximised.
        dlgPrintPreview.WindowState = FormWindowState.Maximized
        dlgPrintPreview.ShowDialog()
    End Sub

    Private Sub printPreview_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
          Handles printPreview.Paint
        ' While a selection exists, a dotted rectangle is drawn over the preview between the drag
        ' corners, in whichever order they were dragged.
        If IsSelectPart Then
            Using DragPen As New Pen(Color.IndianRed, 0)
                DragPen.Width = 0
                Dim DragRc As New Rectangle(Math.Min(DragStartPoint.X, DragEndPoint.X), _
                                            Math.Min(DragStartPoint.Y, DragEndPoint.Y), _
                                            Math.Abs(DragEndPoint.X - DragStartPoint.X), _
                                            Math.Abs(DragEndPoint.Y - DragStartPoint.Y))
                DragPen.DashStyle = Drawing2D.DashStyle.Dot
                e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                e.Graphics.DrawRectangle(DragPen, DragRc)
            End Using
        End If
    End Sub

    Private Sub printPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
          Handles printPreview.MouseDown
        ' A press starts a new selection of zero size at the pointer and repaints to remove the
        ' old rectangle.
        IsDragEnter = True
        IsSelectPart = True
        DragStartPoint.X = e.X
        DragStartPoint.Y = e.Y
        DragEndPoint.X = e.X
        DragEndPoint.Y = e.Y
        printPreview.Invalidate()
    End Sub

    Private Sub printPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
          Handles printPreview.MouseMove
        ' The free corner moves only while the button is held.
        If Not IsDragEnter Then Exit Sub
        DragEndPoint.X = e.X
        DragEndPoint.Y = e.Y
        printPreview.Invalidate()
    End Sub

    Private Sub printPreview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
          Handles printPreview.MouseUp
        ' Releasing keeps the rectangle shown if a drag was in progress.
        IsSelectPart = IsDragEnter
        IsDragEnter = False
    End Sub

    Private Sub mnuCopyPart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles mnuCopyPart.Click
        ' The clipboard is cleared first, and Update lets pending paints finish so the captured
        ' pixels are current.
        System.Windows.Forms.Clipboard.Clear()
        Me.Update()
        ' A selection one pixel or less wide or high leaves the clipboard empty. The selection
        ' may be dragged either way.
        If Math.Abs(DragEndPoint.X - DragStartPoint.X) <= 1 Or Math.Abs(DragEndPoint.Y - DragStartPoint.Y) <= 1 Then Exit Sub
        ' The rectangle is moved in by one pixel at the top-left and shrunk by one, so the capture
        ' starts inside the dotted border; a drag from (10,10) to (110,60) copies (11,11) sized 99
        ' by 49.
        Dim DragRc As New RectangleF(Math.Min(DragStartPoint.X, DragEndPoint.X) + 1, _
                                     Math.Min(DragStartPoint.Y, DragEndPoint.Y) + 1, _
                                     Math.Abs(DragEndPoint.X - DragStartPoint.X) - 1, _
                                     Math.Abs(DragEndPoint.Y - DragStartPoint.Y) - 1)
        System.Windows.Forms.Clipboard.SetImage(GetImage(printPreview, DragRc).Clone)
    End Sub

    ''' <summary>
    ''' Copies a rectangle of a control's on-screen pixels into a new bitmap through BitBlt and
    ''' returns a clone, which the caller then owns.
    ''' </summary>
    Private Function GetImage(ByVal srcCtrl As Control, ByVal srcRc As RectangleF) As Bitmap
        Dim cpyImg As Bitmap = Nothing
        Dim srcGrp As Graphics = Nothing
        Dim dscGrp As Graphics = Nothing
        Dim dscBmp As Bitmap = Nothing
        Dim dscCtrlHdc As IntPtr = Nothing
        Dim srcCtrlHdc As IntPtr = Nothing

        srcGrp = srcCtrl.CreateGraphics()
        ' The bitmap takes its resolution from the control's Graphics, and the float rectangle is
        ' converted to whole pixels for BitBlt.
        dscBmp = New Bitmap(srcRc.Width, srcRc.Height, srcGrp)
        dscGrp = System.Drawing.Graphics.FromImage(dscBmp)
        ' Both device contexts are obtained before the copy and released in the Finally before
        ' their Graphics objects are disposed.
        dscCtrlHdc = dscGrp.GetHdc()
        srcCtrlHdc = srcGrp.GetHdc()
        Try
            BitBlt(dscCtrlHdc, 0, 0, srcRc.Width, srcRc.Height, srcCtrlHdc, srcRc.X, srcRc.Y, SRCCOPY)
            ' Clone gives a bitmap independent of dscBmp, which is disposed below.
            cpyImg = CType(dscBmp.Clone, Bitmap)
        Finally
            srcGrp.ReleaseHdc(srcCtrlHdc)
            dscGrp.ReleaseHdc(dscCtrlHdc)
            srcGrp.Dispose()
            dscGrp.Dispose()
            dscBmp.Dispose()
        End Try
        Return cpyImg
    End Function

    Private Sub mnuCopyWhole_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
   Handles mnuCopyWhole.Click
        ' Renders the whole preview control into a bitmap of its size and puts a copy on the
        ' clipboard.
        Dim srcGrp As Graphics = printPreview.CreateGraphics()
        Dim bmp As New Bitmap(printPreview.Width, printPreview.Height, srcGrp)
        Try
            Me.printPreview.DrawToBitmap(bmp, printPreview.ClientRectangle)
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetImage(CType(bmp.Clone, Bitmap))

        Catch ex As Exception
            bmp.Dispose()
            srcGrp.Dispose()
        End Try
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuPrinterSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles mnuPrinterSetup.Click
        ' Stores the chosen printer on the document for the next print pass.
        If dlgPrinterSetup.ShowDialog() = DialogResult.OK Then
            printDoc.PrinterSettings = dlgPrinterSetup.PrinterSettings
        End If
    End Sub

    Private Sub mnuPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
       Handles mnuPageSetup.Click, btnPageSetup.Click
        ' A new paper size, orientation or margins changes the sheet dimensions, so the preview is
        ' invalidated to rerun the layout.
        If dlgPageSetup.ShowDialog() = DialogResult.OK Then
            ' Setup the printer settings
            printDoc.PrinterSettings = dlgPageSetup.PrinterSettings
            ' Setup the page settings
            printDoc.DefaultPageSettings = dlgPageSetup.PageSettings
            printPreview.InvalidatePreview()
        End If
    End Sub

    ''' <summary>
    ''' Paper size and source are stored as their Kind numbers and matched again by kind on restore.
    ''' </summary>
    Private Sub SavePrinterSettings()
        My.Settings.PrinterName = printDoc.PrinterSettings.PrinterName
        My.Settings.PaperSize = CInt(printDoc.DefaultPageSettings.PaperSize.Kind)
        My.Settings.PaperSource = CInt(printDoc.DefaultPageSettings.PaperSource.Kind)
        My.Settings.Landscape = printDoc.DefaultPageSettings.Landscape
        My.Settings.PlotMargins = printDoc.DefaultPageSettings.Margins
    End Sub

    Private Sub RestorePrinterSettings()
        ' Margins and orientation are applied before the early exit below, so they are restored
        ' even with no saved printer name.
        printDoc.DefaultPageSettings.Margins = My.Settings.PlotMargins
        printDoc.DefaultPageSettings.Landscape = My.Settings.Landscape
        ' Restore the printer name
        Dim name As String = Trim(UCase(My.Settings.PrinterName))
        ' With no saved printer, the paper size and source are left as they are.
        If name = "" Then Exit Sub
        ' The saved name is matched case-insensitively against the installed printers; an unknown
        ' name leaves the current printer selected.
        For Each sName As String In PrinterSettings.InstalledPrinters
            If name = UCase(sName) Then
                printDoc.PrinterSettings.PrinterName = name
                Exit For
            End If
        Next
        ' Restore the paper size
        For Each paper As PaperSize In printDoc.PrinterSettings.PaperSizes
            ' Custom (0) names no size; under Mono most CUPS sizes (A4 too) are listed as Custom.
            If paper.Kind = My.Settings.PaperSize And paper.Kind <> PaperKind.Custom Then
                printDoc.DefaultPageSettings.PaperSize = paper
                Exit For
            End If
        Next
        ' Restore the paper source (upper tray, lower tray etc.)
        For Each source As PaperSource In printDoc.PrinterSettings.PaperSources
            If source.Kind = My.Settings.PaperSource Then
                printDoc.DefaultPageSettings.PaperSource = source
                Exit For
            End If
        Next
    End Sub

    Private Sub SaveSessionState()
        ' When the form is maximised or minimised the restore bounds are saved, so the next load
        ' reopens at the normal size and place.
        My.Settings.PlotFormState = Me.WindowState
        If Me.WindowState = FormWindowState.Normal Then
            My.Settings.PlotFormSize = Me.Size
            My.Settings.PlotFormLocation = Me.Location
        Else
            My.Settings.PlotFormSize = Me.RestoreBounds.Size
            My.Settings.PlotFormLocation = Me.RestoreBounds.Location
        End If
        SavePrinterSettings()
    End Sub

    Private Sub RestoreSessionState()
        ' Size and location are set before WindowState, so a maximised form keeps the saved normal
        ' bounds to restore to.
        Me.Size = My.Settings.PlotFormSize
        Me.Location = My.Settings.PlotFormLocation
        Me.WindowState = My.Settings.PlotFormState
        RestorePrinterSettings()
    End Sub

    Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles mnuOptions.Click, btnOptions.Click
        ' On OK the preview reruns the layout, which reads scales, gaps, font and colours from
        ' ComVariables.Options.Print.
        Dim dlg As New CulvertLibrary.FrmPrintOptions(ComVariables.Options.Print)
        If dlg.ShowDialog() = DialogResult.OK Then
            printPreview.InvalidatePreview()
        End If
    End Sub

End Class
