Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' These tests reach the form's non-public PlotProject field through reflection. Several change the
''' shared ComVariables.Options.Print values and set them back to 200, 100 and 20 in Finally.
''' </summary>
Public Class PlotManagerTests
    ''' <summary>
    ''' The sample's culvert and section copied to chainages 100, 200, ... with a hand-drawn box
    ''' as the culvert's outline, since the processing is not used here.
    ''' </summary>
    Private Function MakeProject(ByVal n As Short) As CulvertProjectClass
        Dim std As New StdSpecDataClass
        std.LoadFromFile(Path.Combine(TestDir, "StdSpec.txt"), False)
        Dim proj As New CulvertProjectClass
        ' The project is loaded with the standard specification, an empty second specification and
        ' a progress bar that is never shown.
        proj.LoadFromFile(DataFile("sample.cpj"), std, New StdSpecDataClass, New ToolStripProgressBar)
        ' The array holds five (X, Z) pairs. Pass k joins pair k to pair k+1, so k = 3 draws (-1,
        ' 100) to (-1, 99.4) and closes a box 2 wide and 0.6 high at Y = 0.
        Dim pts() As Double = {-1, 99.4, 1, 99.4, 1, 100, -1, 100, -1, 99.4}
        For k As Integer = 0 To 3
            proj(1).CulvertXSection.AddLineEdge()
            proj(1).CulvertXSection.LastLine.StartPoint = New PointClass(pts(2 * k), 0, pts(2 * k + 1))
            proj(1).CulvertXSection.LastLine.EndPoint = New PointClass(pts(2 * k + 2), 0, pts(2 * k + 3))
        Next
        ' Culvert 1 and section 1 come from the file. Each later culvert and section is a copy of
        ' them, box lines included.
        For i As Short = 1 To n
            If i > 1 Then
                proj.AddCulvert() : proj(1).CopyDataTo(proj(i))
                proj.AddXSection() : proj.XSection(1).CopyDataTo(proj.XSection(i))
            End If
            proj(i).CulvertData.CulvertTag = "C" & i
            ' Culvert and section i get the same chainage as text ("100", "200", …), so each
            ' culvert lines up with a section.
            proj(i).CulvertData.Chainage = CStr(100 * i)
            proj.XSection(i).Chainage = CStr(100 * i)
        Next
        Return proj
    End Function

    ''' <summary>
    ''' Gives the form culverts as its Select handler does after the dialog's OK, and waits for the
    ''' preview to lay out the pages.
    ''' </summary>
    Private Sub ShowPlot(ByVal frm As PlotManagerForm, ByVal proj As CulvertProjectClass)
        GetType(PlotManagerForm).GetField("PlotProject", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, proj)
        ' Giving the preview its document and refreshing makes it lay out the pages.
        frm.printPreview.Document = frm.printDoc
        Refresh(frm)
    End Sub

    Private Sub Refresh(ByVal frm As PlotManagerForm)
        ' InvalidatePreview drops the pages already laid out, so changed print options take
        ' effect. DoEvents lets the queued repaint run.
        frm.printPreview.InvalidatePreview()
        frm.printPreview.Refresh()
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub SelectDialogCopiesTheTickedCulvertsAndTheirSections()
        Using dlg As New PlotSelectDlg
            dlg.CulvertProject = MakeProject(3)
            dlg.PlotCulvertProject = New CulvertProjectClass
            dlg.Show()
            Assert.Equal(3, dlg.lstCulverts.CheckedItems.Count)
            ' Unticking list index 1 removes C2, leaving C1 and C3. Section 3 comes along, hence
            ' chainage "300" and four box lines on the second culvert.
            dlg.lstCulverts.SetItemChecked(1, False)
            dlg.OK_Button.PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            Assert.Equal(2, dlg.PlotCulvertProject.NoOfCulverts)
            Assert.Equal("C3", dlg.PlotCulvertProject(2).CulvertData.CulvertTag)
            Assert.Equal(2, dlg.PlotCulvertProject.NoOfXSections)
            Assert.Equal("300", dlg.PlotCulvertProject.XSection(2).Chainage)
            Assert.Equal(4, dlg.PlotCulvertProject(2).CulvertXSection.Lines.Count)
        End Using
    End Sub

    <Fact>
    Public Sub PrintOptionsRefuseAZeroScaleAndApplyOnOk()
        Dim options As New ComVariables.PrintOptions
        Using dlg As New FrmPrintOptions(options)
            dlg.Show()
            Dim ok As Button = dlg.Controls("btnOk")
            ' With a zero scale, OK keeps the dialog open and applies nothing, not even the valid
            ' gap of 5. The options keep their starting 200 and 20.
            dlg.Controls("txtHorizontalScale").Text = "0"
            dlg.Controls("txtVerticalGap").Text = "5"
            ok.PerformClick()
            Assert.True(dlg.Visible)
            Assert.Equal(200.0, options.HorizontalScale)
            Assert.Equal(20.0, options.VerticalGap)
            ' A valid scale lets OK close the dialog and apply the scale, the gap and monochrome
            ' together.
            dlg.Controls("txtHorizontalScale").Text = "100"
            CType(dlg.Controls("chkMonochrome"), CheckBox).Checked = True
            ok.PerformClick()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            Assert.Equal(100.0, options.HorizontalScale)
            Assert.Equal(5.0, options.VerticalGap)
            Assert.True(options.Monochrome)
        End Using
        ' Under a comma-decimal culture the typed point still marks the decimals.
        InCulture("de-DE", Sub()
                               Using dlg As New FrmPrintOptions(options)
                                   dlg.Show()
                                   dlg.Controls("txtVerticalGap").Text = "2.5"
                                   CType(dlg.Controls("btnOk"), Button).PerformClick()
                               End Using
                           End Sub)
        Assert.Equal(2.5, options.VerticalGap)
    End Sub

    <Fact>
    Public Sub PreviewPagesFollowTheScales()
        Dim print As ComVariables.PrintOptions = ComVariables.Options.Print
        Using frm As New PlotManagerForm
            frm.Show()
            ShowPlot(frm, MakeProject(4))
            ' At the starting scales, all four culverts fit on one sheet.
            Assert.Equal(1, frm.cbxSheets.Items.Count)
            Assert.True(frm.btnPrint.Enabled)
            Try
                ' At horizontal scale 100 and vertical scale 40, the same four culverts take four
                ' sheets.
                print.HorizontalScale = 100
                print.VerticalScale = 40
                Refresh(frm)
                Assert.Equal(4, frm.cbxSheets.Items.Count)
            Finally
                print.HorizontalScale = 200
                print.VerticalScale = 100
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Printing hands the document back to the preview, so a later refresh is not printed again.
    ''' </summary>
    <Fact>
    Public Sub PrintLeavesThePreviewItsController()
        Using frm As New PlotManagerForm
            frm.Show()
            ShowPlot(frm, MakeProject(1))
            ' The callback presses the print dialog's accept button so printing goes ahead.
            WhenDialogShows(Sub(dlg) dlg.AcceptButton.PerformClick())
            frm.mnuPrint.PerformClick()
            Assert.True(frm.printDoc.PrintController.IsPreview)
        End Using
    End Sub

    ''' <summary>
    ''' A culvert that can never be placed on a sheet (here for the vertical gap) is reported and
    ''' the paging stops, instead of laying out empty pages without end.
    ''' </summary>
    <Fact>
    Public Sub CulvertTooHighForTheSheetEndsThePaging()
        Dim print As ComVariables.PrintOptions = ComVariables.Options.Print
        Dim pages As Integer = 0
        Using frm As New PlotManagerForm
            frm.Show()
            ' The document is printed directly with a preview controller, so the preview control
            ' plays no part and nothing reaches a printer.
            GetType(PlotManagerForm).GetField("PlotProject", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, MakeProject(1))
            ' This handler is added after the form's own, so it runs last and counts each page. At
            ' 10 it stops the paging so the test ends either way.
            AddHandler frm.printDoc.PrintPage, Sub(sender As Object, e As PrintPageEventArgs)
                                                   pages += 1
                                                   If pages = 10 Then e.HasMorePages = False
                                               End Sub
            Try
                ' A vertical gap of 1000 leaves no room for the culvert on any sheet. The report
                ' box is answered with OK.
                print.VerticalGap = 1000
                AnswerNextMessageBox(DialogResult.OK)
                frm.printDoc.PrintController = New PreviewPrintController
                frm.printDoc.Print()
            Finally
                print.VerticalGap = 20
            End Try
        End Using
        Assert.Equal(1, pages)
    End Sub

    ''' <summary>
    ''' The first page as the preview lays it out.
    ''' </summary>
    Private Function PageImage(ByVal proj As CulvertProjectClass) As Bitmap
        Using frm As New PlotManagerForm
            frm.Show()
            GetType(PlotManagerForm).GetField("PlotProject", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, proj)
            ' The preview controller keeps the rendered pages, so the first page's image can be
            ' read once Print returns.
            Dim controller As New PreviewPrintController
            frm.printDoc.PrintController = controller
            frm.printDoc.Print()
            Return CType(controller.GetPreviewPageInfo()(0).Image, Bitmap)
        End Using
    End Function

    <Fact>
    Public Sub AnExistingCulvertsMarkerStaysAboveItsDescription()
        Dim proj As CulvertProjectClass = MakeProject(1)
        ' Without the marker, the description starts below the first blank band up from the bottom.
        Dim page As Bitmap = PageImage(proj)
        ' A row counts as blank when every pixel in it is white.
        Dim blank As Func(Of Integer, Boolean) = Function(row) Enumerable.Range(0, page.Width).All(Function(x) page.GetPixel(x, row).ToArgb() = Color.White.ToArgb())
        Dim y As Integer = page.Height - 1
        ' Scanning up from the bottom, blank rows are skipped first. The scan then rises until the
        ' eight rows from y-7 to y are all blank, so y+1 is the top non-blank row under that band.
        While blank(y) : y -= 1 : End While
        While Not Enumerable.Range(y - 7, 8).All(blank) : y -= 1 : End While
        Dim descriptionTop As Integer = y + 1
        ' The existing culvert's marker is drawn under the section and leaves the description as it was.
        proj(1).CulvertData.AddToCulvert = True
        Dim marked As Bitmap = PageImage(proj)
        ' Every pixel from the description's top to the bottom must match the unmarked page.
        For y = descriptionTop To page.Height - 1
            For x As Integer = 0 To page.Width - 1
                Assert.Equal(page.GetPixel(x, y), marked.GetPixel(x, y))
            Next
        Next
    End Sub

    <Fact>
    Public Sub PageSettingsAndWindowAreRememberedForTheNextSession()
        ' The form stores these settings on close, so the values from before the test are put back
        ' in Finally.
        Dim landscape As Boolean = Global.Culvert.My.MySettings.Default.Landscape
        Dim margins As Margins = Global.Culvert.My.MySettings.Default.PlotMargins
        Try
            Using frm As New PlotManagerForm
                frm.Show()
                frm.Size = New Size(700, 500)
                With frm.printDoc.DefaultPageSettings
                    .Landscape = False
                    .Margins = New Margins(80, 50, 40, 30)
                    ' Mono lists most of the printer's paper sizes with kind Custom.
                    .PaperSize = New PaperSize("A4", 827, 1169)
                End With
                ' Closing the form makes it store the size, orientation, margins and paper. The
                ' second form must start with them.
                frm.Close()
            End Using
            Using frm As New PlotManagerForm
                frm.Show()
                Assert.Equal(New Size(700, 500), frm.Size)
                Assert.False(frm.printDoc.DefaultPageSettings.Landscape)
                Assert.Equal(New Margins(80, 50, 40, 30), frm.printDoc.DefaultPageSettings.Margins)
                ' Only a positive paper width is checked, not the paper's name.
                Assert.True(frm.printDoc.DefaultPageSettings.PaperSize.Width > 0)
            End Using
        Finally
            Global.Culvert.My.MySettings.Default.Landscape = landscape
            Global.Culvert.My.MySettings.Default.PlotMargins = margins
        End Try
    End Sub

    <Fact>
    Public Sub CopyPutsThePreviewOnTheClipboard()
        Using frm As New PlotManagerForm
            frm.Show()
            ShowPlot(frm, MakeProject(1))
            frm.mnuCopyWhole.PerformClick()
            Assert.True(Clipboard.ContainsImage())
            ' A click without a drag selects nothing, so Copy Part leaves the clipboard empty.
            Dim mouse As MethodInfo = GetType(Control).GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' OnMouseDown is protected, so it is invoked through reflection on the preview
            ' control.
            mouse.Invoke(frm.printPreview, {New MouseEventArgs(MouseButtons.Left, 1, 20, 20, 0)})
            frm.mnuCopyPart.PerformClick()
            Assert.False(Clipboard.ContainsImage())
            Dim move As MethodInfo = GetType(Control).GetMethod("OnMouseMove", BindingFlags.NonPublic Or BindingFlags.Instance)
            ' Dragging from (20, 20) to (200, 150) selects a part 180 by 130, which Copy Part puts
            ' on the clipboard.
            move.Invoke(frm.printPreview, {New MouseEventArgs(MouseButtons.Left, 1, 200, 150, 0)})
            frm.mnuCopyPart.PerformClick()
            Assert.True(Clipboard.ContainsImage())
            ' The same part dragged from its bottom right corner to its top left.
            mouse.Invoke(frm.printPreview, {New MouseEventArgs(MouseButtons.Left, 1, 200, 150, 0)})
            ' The reversed drag gives a width and height of -180 and -130, and Copy Part must
            ' still produce an image.
            move.Invoke(frm.printPreview, {New MouseEventArgs(MouseButtons.Left, 1, 20, 20, 0)})
            frm.mnuCopyPart.PerformClick()
            Assert.True(Clipboard.ContainsImage())
        End Using
    End Sub
End Class
