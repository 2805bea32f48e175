' Renders a one-page landscape culvert hydraulics calculation sheet for one selected culvert and
' shows it in a print preview with zoom choices and a print button. The caller fills the public
' fields (project, culvert index, trial table, window size, zoom) before the form loads. Assigning
' the print document to the preview runs BeginPrint, PrintPage and EndPrint. BeginPrint sizes the
' drawing area, PrintPage draws the sheet, and EndPrint frees the drawing tools. All layout is in
' millimetres: DrawFrame draws the grid and records its line positions in two arrays, and every
' later Draw method places its text against those positions, so DrawFrame must run first on each
' page.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing
''' <summary>
''' A dialog form whose layout and text are drawn from the selected culvert in m_CulvertPrj and the
''' rows of m_tblHydraulics. The same drawing path serves both the on-screen preview and real
''' printing.
''' </summary>
Public Class HydraulicsPreviewDlg

    ''' <summary>
    ''' These three values are 0, 1 and 2, the same as StringAlignment Near, Center and Far.
    ''' DrawString passes them straight to StringFormat.Alignment for the horizontal sense and reads
    ''' them as top, centre and bottom for the vertical sense.
    ''' </summary>
    Private Const ALIGNMENT_TOP As Short = 0
    Private Const ALIGNMENT_CENTER As Short = 1
    Private Const ALIGNMENT_BOTTOM As Short = 2

    ''' <summary>
    ''' Six, matching the six trial row bands DrawFrame lays out at m_HorzLine(5) to m_HorzLine(10).
    ''' </summary>
    Private Const MAXTRIALS As Short = 6

    ''' <summary>
    ''' These three tools are created in BeginPrint and disposed in EndPrint, so they are only valid
    ''' while a print or preview pass is running.
    ''' </summary>
    Private m_fntPlot As Drawing.Font
    Private m_brshFntPlot As Drawing.SolidBrush
    Private m_penPlot As Drawing.Pen
    Private m_ScaleWidth As Double
    Private m_ScaleHeight As Double
    ''' <summary>
    ''' Each array holds 21 slots (0 to 20), in millimetres from the page origin. DrawFrame fills
    ''' horizontal slots 0 to 12 and vertical slots 1 to 18 on every page. The other Draw methods
    ''' read these slots rather than fixed coordinates.
    ''' </summary>
    Private m_HorzLine(20) As Double
    Private m_VertLine(20) As Double
    ''' <summary>
    ''' Page edge inset in millimetres for frame and layout math. DrawString also adds m_yEdge after
    ''' unit conversion, and there the same 2 means 0.02 inch.
    ''' </summary>
    Private m_xEdge As Integer = 2
    Private m_yEdge As Integer = 2
    Private m_bInitialized As Boolean


    '19-Dec-05
    Public m_CulvertPrj As CulvertProjectClass = Nothing
    ''' <summary>
    ''' The caller must set the project and this index before the form is shown, because every Draw
    ''' method looks up the culvert with m_CulvertPrj.Item(m_IdxSelCulvert).
    ''' </summary>
    Public m_IdxSelCulvert As Integer

    Public m_InletShoulder As Double
    Public m_InletInvert As Double
    Public m_OutletInvert As Double

    ''' <summary>
    ''' The trial table for the selected culvert. DrawTrialList reads the columns Desc, FlowQ,
    ''' QPerCell, SizeD, HW_D, HWi, Ke, H, dc, dc_D, TW, Ho, LSo, HWo, ControllingHW, Outlet and
    ''' Comments by name, one printed row per DataRow.
    ''' </summary>
    Public m_tblHydraulics As DataTable

    ' size of display window...
    Public m_ZoomOption As Double = 0
    ''' <summary>
    ''' A zoom of 0 means auto zoom. rbZoomOption_Click rewrites this field, so after the form
    ''' closes it holds the user's last choice. A window size below 200 in either dimension falls
    ''' back to 1000 by 700.
    ''' </summary>
    Public m_WindowSize As Drawing.Size

#Region "Private Methods"
    'Added 06/2010 for Multi-cell
    Public Structure ST_DrawLine
        ''' <summary>
        ''' Holds the two end points of a line as millimetre coordinates.
        ''' </summary>
        Public p1X As Double
        Public p1Y As Double

        Public p2X As Double
        Public p2Y As Double
    End Structure

#End Region

#Region "Methods"

    ''' <summary>
    ''' The m_bInitialized flag stays False while the window size, printer and zoom buttons are set
    ''' up. This keeps rbZoomOption_Click from acting on state changes made during loading.
    ''' </summary>
    Private Sub HydraulicsPreviewDlg_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        m_bInitialized = False
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Either dimension being small is enough to use the default. For example, a caller
            ' width of 1200 with a height of 0 still gives 1000 by 700.
            If m_WindowSize.Width < 200 Or m_WindowSize.Height < 200 Then
                Me.Width = 1000
                Me.Height = 700
            Else
                Me.Width = m_WindowSize.Width
                Me.Height = m_WindowSize.Height
            End If
            ' The printer is chosen before the preview document is attached in the Shown event.
            ' That way the paper size BeginPrint reads is already A4 when the first preview is
            ' built.
            UpdatePrinter()
            UpdateZoomOptions()

        Finally
            Cursor.Current = Cursors.Default
        End Try

        m_bInitialized = True

    End Sub

    Private Sub HydraulicsPreviewDlg_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Assigning the document makes the preview control run the print events to render the
        ' page. Doing it in Shown lets the form appear first.
        prView.Document = pdHydraulics
    End Sub

    Private Sub UpdateZoomOptions()

        prView.AutoZoom = False
        ' Each button's Tag holds its zoom factor, and 0 marks auto. rbZoomOption_Click applies
        ' the Tag directly, relying on Option Strict Off to compare and assign the Object Tag as a
        ' number.
        rb200.Tag = 2
        rb100.Tag = 1
        rb75.Tag = 0.75
        rb50.Tag = 0.5
        rbAuto.Tag = 0

        ' Only the exact values 2, 1, 0.75 and 0.5 select a fixed zoom. Any other stored value,
        ' such as 1.5, falls to Auto.
        Select Case m_ZoomOption
            Case 2.0
                rb200.Checked = True
                prView.Zoom = m_ZoomOption
            Case 1.0
                rb100.Checked = True
                prView.Zoom = m_ZoomOption
            Case 0.75
                rb75.Checked = True
                prView.Zoom = m_ZoomOption
            Case 0.5
                rb50.Checked = True
                prView.Zoom = m_ZoomOption
            Case Else
                rbAuto.Checked = True
                prView.AutoZoom = True
        End Select
    End Sub

    Private Sub UpdatePrinter()
        Dim psize As Printing.PaperSize

        ' Landscape is set before the early exit, so it applies even when no printer name is
        ' stored.
        pdHydraulics.DefaultPageSettings.Landscape = True
        Dim selPrinter As String = My.Settings.PrinterName
        ' With no saved printer name, the printer and paper size stay at their defaults.
        If selPrinter = "" Then Exit Sub
        For Each nm As String In Printing.PrinterSettings.InstalledPrinters
            ' The saved name is compared with the upper-cased installed name. A stored name
            ' matches only if it is held in upper case.
            If selPrinter = UCase(nm) Then
                pdHydraulics.PrinterSettings.PrinterName = selPrinter
                Exit For
            End If
        Next

        'Set paper type A4
        For Each psize In pdHydraulics.PrinterSettings.PaperSizes
            ' The first A4 size the chosen printer reports becomes the page size. If none is
            ' listed, the previous paper size remains.
            If psize.Kind = PaperKind.A4 Then
                pdHydraulics.DefaultPageSettings.PaperSize = psize
                Exit For
            End If
        Next
    End Sub

    Private Sub pdHydraulics_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdHydraulics.BeginPrint
        Cursor.Current = Cursors.WaitCursor
        ' This event occurs when you instruct the document to print. So
        ' use this event to initialize resources.

        ' Landscape mode
        pdHydraulics.DefaultPageSettings.Landscape = True


        ' Create the font we will use to print the page.
        m_fntPlot = New System.Drawing.Font("Times New Roman", 9, FontStyle.Regular)

        ' Create the drawing tools we use to draw.
        m_brshFntPlot = New Drawing.SolidBrush(Color.Black)
        m_penPlot = New Drawing.Pen(Color.Black)
        ' A zero-width GDI+ pen draws one device pixel wide at any scale.
        m_penPlot.Width = 0

        ' Margins are in hundredths of an inch, so 20 is 0.2 inch on each side.
        pdHydraulics.DefaultPageSettings.Margins = New Drawing.Printing.Margins(20, 20, 20, 20)

        ' Determine drawing area
        Dim psetting As System.Drawing.Printing.PaperSize
        Dim dHeight As Double
        Dim dWidth As Double

        psetting = pdHydraulics.DefaultPageSettings.PaperSize

        ' PaperSize reports hundredths of an inch, so multiplying by 0.254 gives millimetres. For
        ' A4, 827 by 1169 becomes 210.058 by 296.926 mm.
        dHeight = psetting.Height * 0.254 '1/100 inch -> mm
        dWidth = psetting.Width * 0.254 '1/100 inch -> mm

        ' The page is landscape, so the paper height becomes the drawing width. For A4 the width
        ' is 296.926 - 5 - 2 = 289.926 mm and the height is 210.058 - 7 = 203.058 mm. DrawFrame
        ' builds its outer box from these values.
        m_ScaleWidth = dHeight - 5 - m_xEdge
        m_ScaleHeight = dWidth - 5 - m_xEdge


    End Sub

    Private Sub pdHydraulics_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles pdHydraulics.EndPrint

        ' This event occurs when the document is finished printing.
        ' Always dispose of an object that implements IDisposable.

        Cursor.Current = Cursors.Default
        ' These are the objects BeginPrint created. Each print or preview pass creates and
        ' disposes its own set.
        m_fntPlot.Dispose()
        m_brshFntPlot.Dispose()
        m_penPlot.Dispose()

    End Sub

    ''' <summary>
    ''' HasMorePages is never set, so each pass produces exactly one page.
    ''' </summary>
    Private Sub pdHydraulics_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles pdHydraulics.PrintPage
        ' Draw content
        DrawHydraulicsTable(e.Graphics)

    End Sub


    ''' <summary>
    ''' The order matters. DrawFrame fills m_HorzLine and m_VertLine, and every following section
    ''' reads them. DrawSketch also sets m_InletShoulder, m_InletInvert and m_OutletInvert as it
    ''' draws.
    ''' </summary>
    Private Sub DrawHydraulicsTable(ByRef g As Graphics)

        ' DrawFrame also switches the page unit to Display, which all the mm-to-unit conversions
        ' assume.
        DrawFrame(g)

        DrawProject(g)
        DrawSketch(g)
        DrawHydrology(g)
        DrawList(g)
        DrawTrialList(g)
        DrawBottom(g)


    End Sub

    ''' <summary>
    ''' Draws the title block across the top band, from m_yEdge to m_HorzLine(1). It shows the
    ''' project name in a 135 by 15 mm box at the left and designer, checker and date rows right of
    ''' m_VertLine(1).
    ''' </summary>
    Private Sub DrawProject(ByRef g As Graphics)
        Dim text As String
        Dim labelX As Double
        Dim curCulvert As CulvertClass

        ' Labels start at the first vertical line and values 30 mm further right.
        labelX = m_VertLine(1)
        curCulvert = m_CulvertPrj.Item(m_IdxSelCulvert)
        ' 1. Project Name
        text = "PROJECT:    " + curCulvert.CulvertData.ProjectName
        ' The name box starts at the page edge and is 135 mm wide, ending just short of
        ' m_VertLine(1) (about 137.9 mm on A4).
        DrawString(g, text, New PointF(m_xEdge, m_yEdge), New PointF(135, 15))

        ' 2. Designer Information
        text = "Designer: "
        DrawString(g, text, New PointF(labelX, m_yEdge), New PointF(135, 4))
        text = curCulvert.CulvertData.DesignerName
        DrawString(g, text, New PointF(labelX + 30, m_yEdge), New PointF(135, 4))

        ' 3. Checker Information
        text = "Checker/Reviewer:"
        ' With m_yEdge = 2 and the 4.5 mm row step, this row lands at 6.5 mm.
        DrawString(g, text, New PointF(labelX, m_yEdge + 4.5), New PointF(135, 4))
        text = curCulvert.CulvertData.CheckerName
        DrawString(g, text, New PointF(labelX + 30, m_yEdge + 4.5), New PointF(135, 4))

        ' 4. Current Date
        text = "Date: "
        DrawString(g, text, New PointF(labelX, m_yEdge + 9), New PointF(135, 4))
        ' The date is the moment of printing, not a stored project date.
        text = Format(Now, "dddd,  MMMM  d  yyyy")
        DrawString(g, text, New PointF(labelX + 30, m_yEdge + 9), New PointF(135, 4))

        ' 5. Page of XX
        text = "Sheet of  "
        ' Starts at m_VertLine(2), which is 232 mm.
        DrawString(g, text, New PointF(m_VertLine(2), m_yEdge), New PointF(135, 4))

    End Sub

    'Detects whether a cross section for the current culvert exists, if so return the index location, 
    'else returns zero (0).
    Private Function DoesXSectExist() As Short
        Dim idx As Short
        Dim curCulvert As CulvertClass

        ' The result is a 1-based index into m_CulvertPrj.XSection, or 0 for no match. A match
        ' needs both the trimmed master alignment and the chainage to equal the culvert's.
        curCulvert = m_CulvertPrj.Item(m_IdxSelCulvert)
        DoesXSectExist = 0

        ' Returns the first matching section. Later sections with the same alignment and chainage
        ' are not considered.
        For idx = 1 To m_CulvertPrj.NoOfXSections
            If Trim(m_CulvertPrj.XSection(idx).MasterAlignment) = Trim(curCulvert.CulvertData.DataMasterAlignment) And m_CulvertPrj.XSection(idx).Chainage = curCulvert.CulvertData.Chainage Then
                DoesXSectExist = idx
                Exit Function
            End If
        Next

    End Function

    ''' <summary>
    ''' Computes the figures for the sketch panel and draws them, along with a small line sketch.
    ''' The panel spans m_VertLine(1) to the right edge and m_HorzLine(1) to m_HorzLine(3). The
    ''' panel's headwater value follows the sheet's own footnotes: the larger of (dc + D)/2 and TW,
    ''' plus H, minus length times slope, never below the inlet headwater.
    ''' </summary>
    Private Sub DrawSketch(ByRef g As Graphics)
        Const XOffset As Double = 5.0
        Const XCol2Offset As Double = 20.0
        Dim YPos As Double
        Dim oYPos As Double = 0
        Dim XPos As Double
        Dim text As String
        Dim lHT As Double
        Dim lVT As Double
        Dim curCulvert As CulvertClass

        oYPos = 0.0

        lHT = m_HorzLine(1)
        lVT = m_VertLine(1)
        XPos = lVT + XOffset
        YPos = m_HorzLine(1)
        YPos = lHT
        XPos = lVT + XOffset

        curCulvert = m_CulvertPrj.Item(m_IdxSelCulvert)

        '********************************************
        'Find the Slope of Culvert
        Dim Idx As Short
        Dim culvertSlope As Double

        ' The slope is the Z change over the X change between the culvert end points. For example,
        ' with the left end at (0, 10.5) and the right end at (20, 10.0), the slope is -0.5/20 =
        ' -0.025.
        culvertSlope = (curCulvert.CulvertData.RightEndPoint.Z - curCulvert.CulvertData.LeftEndPoint.Z) / (curCulvert.CulvertData.RightEndPoint.X - curCulvert.CulvertData.LeftEndPoint.X)

        ' A slope whose magnitude is under 0.0001 becomes +0.0001, so a level culvert is treated
        ' as positive (inlet on the right). It also still contributes a tiny length times slope
        ' term below.
        If Math.Abs(culvertSlope) < 0.0001 Then culvertSlope = 0.0001
        '********************************************

        m_InletShoulder = 0.0

        ' When no cross section matches, the shoulder height stays 0.0 and prints as 0.00.
        Idx = DoesXSectExist()
        If Idx > 0 Then
            ' A negative slope places the inlet on the left, so the left shoulder is used. A
            ' positive slope uses the right shoulder, in step with the invert choice below.
            If culvertSlope < 0.0 Then

                m_InletShoulder = m_CulvertPrj.XSection(Idx).LeftShoulder.Z

            Else

                m_InletShoulder = m_CulvertPrj.XSection(Idx).RightShoulder.Z

            End If

        End If

        '*************************************************

        'Get Inlet Invert & OutLet Invert depend on culvert slope. If culvertSlope < 0.0, 
        'Inlet is considered on left in this case. S = RightInvertpoint.x - LeftInvertpoint.x/RightEndpoint.X - LeftEndPoint.X

        If culvertSlope < 0.0 Then
            ' These invert values are kept in public fields, so they hold the last drawn culvert's
            ' values after a pass.
            m_InletInvert = curCulvert.LeftInvertPoint.Z
            m_OutletInvert = curCulvert.RightInvertPoint.Z

        Else
            m_InletInvert = curCulvert.RightInvertPoint.Z
            m_OutletInvert = curCulvert.LeftInvertPoint.Z
        End If


        text = "SKETCH"
        DrawString(g, text, New PointF(m_VertLine(1), m_HorzLine(1)), New PointF(150, 7.5), ALIGNMENT_CENTER, ALIGNMENT_CENTER)

        oYPos = m_HorzLine(1) + 5

        ' The format 0.00# shows two or three decimals. For example, 12.3456 prints as 12.346.
        text = "Shoulder Height =  " & Format(m_InletShoulder, "0.00#")
        DrawString(g, text, New PointF(XPos, oYPos), New PointF(150, 5))

        oYPos = oYPos + 5
        ' The format #.0# has no leading-zero digit, so 0.5 prints as .5.
        text = "Allowable HW =  " & Format(curCulvert.CulvertData.AllowableHeadwater, "#.0#")

        DrawString(g, text, New PointF(XPos, oYPos), New PointF(150, 5))

        Dim controllingHW As Double = 0.0

        ' This is (dc + D)/2, footnote (2) on the sheet. The branch below keeps the larger of it
        ' and the tailwater, footnote (3). For example, with dc 0.6 and D 1.2 this gives 0.9. A
        ' tailwater of 0.7 leaves it at 0.9, while 1.1 would replace it.
        Dim dOutlet As Double = (curCulvert.CulvertData.OutletCriticalDepth + curCulvert.CulvertData.IntHt) / 2

        If curCulvert.CulvertData.Tailwater > dOutlet Then
            dOutlet = curCulvert.CulvertData.Tailwater
        Else
            dOutlet = (curCulvert.CulvertData.OutletCriticalDepth + curCulvert.CulvertData.IntHt) / 2
        End If

        ' Outlet-control headwater is H + ho - L times |S|. With H 0.4, ho 0.9, L 20 and |S|
        ' 0.025, this gives 0.4 + 0.9 - 0.5 = 0.8.
        controllingHW = curCulvert.CulvertData.OutletHead + dOutlet - curCulvert.CulvertData.CulvertLength * Math.Abs(culvertSlope)

        ' Controlling headwater cannot be less than the inlet headwater
        If controllingHW < curCulvert.CulvertData.InletHeadwater Then
            ' Taking the larger of inlet and outlet headwater matches footnote "Greater of
            ' (1)&(4)". In the running example, an inlet headwater of 1.0 replaces 0.8.
            controllingHW = curCulvert.CulvertData.InletHeadwater
        End If


        oYPos = oYPos + 5
        text = "Controlling HW =  " & Format(controllingHW, "#0.0#")
        DrawString(g, text, New PointF(XPos, oYPos), New PointF(150, 5))

        oYPos = oYPos + 4  ' Post increment by 4
        ' The difference is against the internal height D. In the example, 1.0 against a D of 1.2
        ' prints "( 0.2 below obvert )". A headwater exactly equal to D is reported as below, with
        ' 0.0.
        If controllingHW > curCulvert.CulvertData.IntHt Then
            text = "( " & Format(controllingHW - curCulvert.CulvertData.IntHt, "0.0#") & " above obvert )"
        Else
            text = "( " & Format(curCulvert.CulvertData.IntHt - controllingHW, "0.0#") & " below obvert )"
        End If
        DrawString(g, text, New PointF(XPos, oYPos), New PointF(150, 5))

        ' Culvert invert
        oYPos = oYPos + 10
        text = "Inlet Invert Height =  " & Format(m_InletInvert, "0.00#")
        DrawString(g, text, New PointF(XPos, oYPos), New PointF(150, 5))

        '2nd Column
        oYPos = m_HorzLine(1) + 40
        ' The bar marks a subscript for DrawString, so this draws S with a small o.
        text = "S|o"

        DrawString(g, text, New PointF(XPos + 5, oYPos), New PointF(150, 5))

        ' This slope is recomputed from the end points without the 0.0001 floor. A level culvert
        ' therefore shows 0.00 here, even though the floor is used in the headwater figure.
        text = " =  " & Format(Math.Abs((curCulvert.CulvertData.RightEndPoint.Z - curCulvert.CulvertData.LeftEndPoint.Z) / (curCulvert.CulvertData.RightEndPoint.X - curCulvert.CulvertData.LeftEndPoint.X)), "0.00#")

        DrawString(g, text, New PointF(XPos + XCol2Offset - 10, oYPos), New PointF(150, 5))

        oYPos = oYPos + 5
        text = "L"
        DrawString(g, text, New PointF(XPos + 5, oYPos), New PointF(150, 5))
        text = " =  " + Format(curCulvert.CulvertData.CulvertLength, "0.00#")

        DrawString(g, text, New PointF(XPos + XCol2Offset - 10, oYPos), New PointF(150, 5))

        oYPos = oYPos + 5
        ' The Manning value comes from a shared n on ProcessHydraulics, not from the culvert
        ' record.
        text = "Mannings (n) value = " + Format(ProcessHydraulics.n, "0.00#")
        DrawString(g, text, New PointF(XPos + 5, oYPos), New PointF(150, 5))


        ' Chainage
        oYPos = m_HorzLine(1) + 5
        ' Chainage is joined with +. That works for a string chainage, and Option Strict Off
        ' allows conversions otherwise.
        text = "Chainage =  " + curCulvert.CulvertData.Chainage

        DrawString(g, text, New PointF(m_VertLine(2) + 5, oYPos), New PointF(150, 5))

        ' Tailwater depth
        oYPos = m_HorzLine(1) + 25
        text = "TW =  " & Format(curCulvert.CulvertData.Tailwater, "0.00#")
        DrawString(g, text, New PointF(m_VertLine(2) + 20, oYPos), New PointF(150, 5))
        oYPos = oYPos + 4  ' post increment by 4
        ' Uses the same above or below rule as the headwater line, with equality reported as
        ' below.
        If curCulvert.CulvertData.Tailwater > curCulvert.CulvertData.IntHt Then
            text = "( " & Format(curCulvert.CulvertData.Tailwater - curCulvert.CulvertData.IntHt, "0.0#") & " above obvert )"
        Else
            text = "( " & Format(curCulvert.CulvertData.IntHt - curCulvert.CulvertData.Tailwater, "0.0#") & " below obvert )"
        End If
        DrawString(g, text, New PointF(m_VertLine(2) + 20, oYPos), New PointF(150, 5))

        ' Culvert invert
        oYPos = oYPos + 10
        text = "Outlet Invert Height =  " & Format(m_OutletInvert, "0.00#")
        DrawString(g, text, New PointF(m_VertLine(2), oYPos), New PointF(150, 5))

        ' Sketch
        XPos = lVT + 60
        ' The sketch coordinates are fixed millimetre offsets from m_VertLine(1) and
        ' m_HorzLine(1), so the figure does not scale with any culvert dimension.
        YPos = lHT + 13

        ' These three lines form a road profile: a 24 mm crest with a slope down each side.
        DrawLine(g, XPos, YPos, XPos + 24, YPos)
        DrawLine(g, XPos, YPos, lVT + 53, lHT + 25)
        DrawLine(g, XPos + 24, YPos, lVT + 95, lHT + 31)
        XPos = lVT + 48
        YPos = lHT + 24
        ' These two parallel lines, 5 mm apart, draw the culvert barrel under the embankment.
        DrawLine(g, XPos, YPos, lVT + 100, lHT + 31.5)
        DrawLine(g, XPos, YPos + 5, lVT + 100, lHT + 31.5 + 5)

    End Sub

    ''' <summary>
    ''' Fills the left band between m_HorzLine(1) and m_HorzLine(3) with design flows, plus the
    ''' footnote explaining the asterisk used in the trial table.
    ''' </summary>
    Private Sub DrawHydrology(ByRef g As Graphics)

        Const XOffset As Double = 10.0
        Dim YPos As Double
        Dim text As String
        Dim lHT As Double
        Dim XPos As Double
        Dim curCulvert As CulvertClass

        ' The first flow line sits 10 mm below m_HorzLine(2), which is 34.5 mm on A4.
        lHT = m_HorzLine(2) + 10

        XPos = m_xEdge + XOffset

        curCulvert = m_CulvertPrj.Item(m_IdxSelCulvert)

        ' Project flow info
        text = "HYDROLOGY AND CHANNEL INFORMATION"
        ' The title is centred in the 7.5 mm strip from m_HorzLine(1) to m_HorzLine(2), 135 mm
        ' wide. That ends where DrawFrame stops the m_HorzLine(2) line.
        DrawString(g, text, New PointF(m_xEdge, m_HorzLine(1)), New PointF(135, 7.5), ALIGNMENT_CENTER, ALIGNMENT_CENTER)

        YPos = lHT
        text = "*  -  Indicates the displayed trial"
        ' The box is 50 mm tall from m_HorzLine(2) and bottom-aligned, so the note sits just above
        ' m_HorzLine(3).
        DrawString(g, text, New PointF(m_xEdge, m_HorzLine(2)), New PointF(135, 50), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)

        ' A flow is listed only when both its Q and its ARI are positive. Skipped flows leave no
        ' gap, because YPos advances only after a line is drawn. The labels are fixed text and do
        ' not change with the ARI values.
        If curCulvert.CulvertData.Q1 > 0.0 And curCulvert.CulvertData.ARI1 > 0 Then
            text = "Q|10"
            DrawString(g, text, New PointF(XPos, YPos), New PointF(135, 5))
            text = "  =  " & CStr(curCulvert.CulvertData.Q1)
            DrawString(g, text, New PointF(XPos + 6, YPos), New PointF(135, 5))
            ' Each line is 6 mm below the previous one. A fourth flow therefore lands at most 18
            ' mm below the first.
            YPos = YPos + 6

        End If

        If curCulvert.CulvertData.Q2 > 0.0 And curCulvert.CulvertData.ARI2 > 0 Then
            text = "Q|20"
            DrawString(g, text, New PointF(XPos, YPos), New PointF(135, 5))
            text = "  =  " & CStr(curCulvert.CulvertData.Q2)
            DrawString(g, text, New PointF(XPos + 6, YPos), New PointF(135, 5))
            YPos = YPos + 6

        End If
        If curCulvert.CulvertData.Q3 > 0.0 And curCulvert.CulvertData.ARI3 > 0 Then
            text = "Q|30"
            DrawString(g, text, New PointF(XPos, YPos), New PointF(135, 5))
            text = "  =  " & CStr(curCulvert.CulvertData.Q3)
            DrawString(g, text, New PointF(XPos + 6, YPos), New PointF(135, 5))
            YPos = YPos + 6

        End If
        If curCulvert.CulvertData.Q4 > 0.0 And curCulvert.CulvertData.ARI4 > 0 Then
            text = "Q|40"
            DrawString(g, text, New PointF(XPos, YPos), New PointF(135, 5))
            text = "  =  " & CStr(curCulvert.CulvertData.Q4)
            DrawString(g, text, New PointF(XPos + 6, YPos), New PointF(135, 5))

        End If

    End Sub

    ''' <summary>
    ''' Draws the column headings of the trial table in the 30 mm band from m_HorzLine(3) to
    ''' m_HorzLine(4). The markers (1) to (4) are the quantities that the footnotes from DrawBottom
    ''' combine.
    ''' </summary>
    Private Sub DrawList(ByRef g As Graphics)

        Dim text As String

        Dim yOffset As Integer

        yOffset = 5

        text = "CULVERT" & vbNewLine & "DESCRIPTION" & vbNewLine & "(Entrance Type)"
        ' The description heading box is 35 mm wide at the page edge, ending before m_VertLine(3)
        ' (38 mm).
        DrawString(g, text, New PointF(m_xEdge, m_HorzLine(3) + yOffset), New PointF(35, 30), ALIGNMENT_CENTER, ALIGNMENT_TOP)

        text = "FLOW" & vbNewLine & vbNewLine & "Q"
        ' FLOW, Q per cell and SIZE each use a 13 mm box, the width of one column set by
        ' DrawFrame.
        DrawString(g, text, New PointF(m_VertLine(3), m_HorzLine(3) + yOffset), New PointF(13, 12), ALIGNMENT_CENTER, ALIGNMENT_TOP)

        'Added 06/2010 for Multi-cell
        text = "Q" & vbNewLine & "Per" & vbNewLine & "Cell"
        DrawString(g, text, New PointF(m_VertLine(4), m_HorzLine(3) + yOffset), New PointF(13, 12), ALIGNMENT_CENTER, ALIGNMENT_TOP)

        text = "SIZE" & vbNewLine & vbNewLine & "D"
        DrawString(g, text, New PointF(m_VertLine(5), m_HorzLine(3) + yOffset), New PointF(13, 12), ALIGNMENT_CENTER, ALIGNMENT_TOP)

        ' Headwater computation
        text = "HEADWATER COMPUTATION"
        ' This 130 mm span runs from m_VertLine(6) (77 mm) to m_VertLine(16) (207 mm). That
        ' matches the two horizontal rules DrawFrame draws from m_xEdge + 75 to m_xEdge + 205.
        DrawString(g, text, New PointF(m_VertLine(6), m_HorzLine(3)), New PointF(130, 7.5), ALIGNMENT_CENTER, ALIGNMENT_CENTER)

        text = "INLET CONT."
        ' INLET CONT. covers two 13 mm columns (6 and 7), and OUTLET CONTROL covers the rest up to
        ' column 16. DrawFrame starts m_VertLine(8) below the first rule and m_VertLine(7) below
        ' the second, so these spanning labels are not crossed.
        DrawString(g, text, New PointF(m_VertLine(6), m_HorzLine(3) + 7.5), New PointF(26, 7.5), ALIGNMENT_CENTER, ALIGNMENT_CENTER)

        text = "OUTLET CONTROL"
        DrawString(g, text, New PointF(m_VertLine(8), m_HorzLine(3) + 7.5), New PointF(103, 7.5), ALIGNMENT_CENTER, ALIGNMENT_CENTER)

        'Second Row
        text = "HW"
        ' Several pieces share one anchor, 17 mm above m_HorzLine(4). Each uses a different
        ' alignment or box height to stack a fraction: HW over a rule over D.
        DrawString(g, text, New PointF(m_VertLine(6), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_CENTER, ALIGNMENT_BOTTOM)
        text = "___" & vbNewLine & "D"
        DrawString(g, text, New PointF(m_VertLine(6), m_HorzLine(4) - 17), New PointF(13, 12), ALIGNMENT_CENTER, ALIGNMENT_BOTTOM)

        text = " HW|i"
        DrawString(g, text, New PointF(m_VertLine(7), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)

        text = "(1)"
        ' The horizontal value BOTTOM maps to StringAlignment.Far, so these numbered markers sit
        ' right-aligned in an 11 mm box.
        DrawString(g, text, New PointF(m_VertLine(7), m_HorzLine(4) - 17), New PointF(11, 16), ALIGNMENT_BOTTOM, ALIGNMENT_BOTTOM)

        text = "   K|e"
        DrawString(g, text, New PointF(m_VertLine(8), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)

        text = "H"
        DrawString(g, text, New PointF(m_VertLine(9), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_CENTER, ALIGNMENT_BOTTOM)

        text = "   d|c"
        DrawString(g, text, New PointF(m_VertLine(10), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)

        text = "    + D"
        DrawString(g, text, New PointF(m_VertLine(11), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_CENTER, ALIGNMENT_BOTTOM)
        text = " d|c"
        DrawString(g, text, New PointF(m_VertLine(11), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)
        text = " _____" & vbNewLine & "2"
        DrawString(g, text, New PointF(m_VertLine(11), m_HorzLine(4) - 17), New PointF(13, 13), ALIGNMENT_CENTER, ALIGNMENT_BOTTOM)
        text = "(2)"
        ' Marker (2) labels (dc + D)/2 and marker (3) labels TW. Column ho is "Greater of (2)&(3)"
        ' in the bottom notes.
        DrawString(g, text, New PointF(m_VertLine(11), m_HorzLine(4) - 17), New PointF(11, 16), ALIGNMENT_BOTTOM, ALIGNMENT_BOTTOM)

        text = "TW"
        ' TW uses an offset of 13 rather than 17, so it sits 4 mm lower than the neighbouring
        ' headings.
        DrawString(g, text, New PointF(m_VertLine(12), m_HorzLine(4) - 13), New PointF(13, 7.5), ALIGNMENT_CENTER, ALIGNMENT_BOTTOM)

        text = "(3)"
        DrawString(g, text, New PointF(m_VertLine(12), m_HorzLine(4) - 17), New PointF(11, 16), ALIGNMENT_BOTTOM, ALIGNMENT_BOTTOM)

        text = "   h|o"
        DrawString(g, text, New PointF(m_VertLine(13), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)

        text = "  LS|o"
        DrawString(g, text, New PointF(m_VertLine(14), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)

        text = "  HW|o"
        DrawString(g, text, New PointF(m_VertLine(15), m_HorzLine(4) - 17), New PointF(13, 7.5), ALIGNMENT_TOP, ALIGNMENT_BOTTOM)
        text = "(4)"
        DrawString(g, text, New PointF(m_VertLine(15), m_HorzLine(4) - 17), New PointF(11, 16), ALIGNMENT_BOTTOM, ALIGNMENT_BOTTOM)

        ' Comments
        text = "Comments" & vbNewLine & vbNewLine & "(Incl.Cost)"
        DrawString(g, text, New PointF(m_VertLine(18), m_HorzLine(3) + yOffset), New PointF(55, 30), ALIGNMENT_CENTER, ALIGNMENT_TOP)

        ' Controlling HW
        text = "CONTROLLING" & vbNewLine & "HW"
        ' DrawStringV turns these headings to read vertically, because columns 16 and 17 are only
        ' 13 mm wide.
        DrawStringV(g, text, New PointF(m_VertLine(16) + 2, m_HorzLine(3) + 17), New PointF(13, 30), ALIGNMENT_CENTER)

        ' Outlet Velocity
        text = "OUTLET" & vbNewLine & "VELOCITY"
        DrawStringV(g, text, New PointF(m_VertLine(17) + 2, m_HorzLine(3) + 17), New PointF(13, 30), ALIGNMENT_CENTER)

    End Sub

    'Modified 02/05/2007 to display D
    Private Sub DrawTrialList(ByRef g As Graphics)
        ' Each DataRow is drawn as one row of 16 cells. The cell columns start at m_VertLine(3)
        ' and advance one vertical line per field, in the same order as the headings in DrawList.
        Dim YPos As Double
        Dim XPos As Double
        Dim text As String
        Dim curCulvert As CulvertClass

        curCulvert = m_CulvertPrj.Item(m_IdxSelCulvert)

        XPos = m_xEdge

        Dim dRow As DataRow
        ' Row iCount is placed at m_HorzLine(5 + iCount). On A4, row 0 is at 109.5 mm and row 5 is
        ' at 153.25 mm, 8.75 mm apart.
        For iCount As Short = 0 To m_tblHydraulics.Rows.Count - 1

            Dim col As Integer = 3
            YPos = m_HorzLine(5 + (iCount))
            dRow = m_tblHydraulics.Rows(iCount)


            ' Trial_Current is 1-based while iCount is 0-based. A current trial of 2 therefore
            ' stars row index 1.
            If m_CulvertPrj(m_IdxSelCulvert).Trial_Current - 1 = iCount Then
                text = "*" & dRow.Item("Desc").ToString
            Else
                text = dRow.Item("Desc").ToString
            End If

            DrawString(g, text, _
                New PointF(XPos, YPos), _
                New PointF(35, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)

            ' A null flow prints as empty. F2 formatting shows two decimals, so 3.5 prints as
            ' 3.50.
            If IsDBNull(dRow.Item("FlowQ")) Then
                text = String.Empty
            Else
                text = Format(dRow.Item("FlowQ"), "F2")
            End If
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            'Added 04/2015 for Multicell
            text = dRow.Item("QPerCell").ToString
            ' Most cells print the value's own ToString, so their decimal places follow whatever
            ' the table stores.
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            'Added 06/2010 for Multi-cell
            text = dRow.Item("SizeD").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("HW_D").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("HWi").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            ' Ke gets one decimal with F1, and a null Ke prints as empty.
            If IsDBNull(dRow.Item("Ke")) Then
                text = String.Empty
            Else
                text = Format(dRow.Item("Ke"), "F1")
            End If
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("H").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("dc").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            'Added D
            text = dRow.Item("dc_D").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("TW").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("Ho").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1


            text = dRow.Item("LSo").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("HWo").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("ControllingHW").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("Outlet").ToString
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(13, 7), ALIGNMENT_CENTER, ALIGNMENT_CENTER)
            col += 1

            text = dRow.Item("Comments").ToString
            ' The comments cell is 55 mm wide at m_VertLine(18) (233 mm) and top-aligned, which
            ' allows a longer note than the centred numeric cells.
            DrawString(g, text, _
                New PointF(m_VertLine(col), YPos), _
                New PointF(55, 7), ALIGNMENT_TOP, ALIGNMENT_TOP)

        Next

    End Sub


    ''' <summary>
    ''' Draws the fixed footer text. Three labelled boxes sit on the left at m_HorzLine(10),
    ''' m_HorzLine(11) and m_HorzLine(12), and two notes sit in the comments column. Vertical
    ''' formula notes sit under the headwater columns from m_HorzLine(12) down.
    ''' </summary>
    Private Sub DrawBottom(ByRef g As Graphics)
        Dim XPos As Double
        Dim YPos As Double
        Dim text As String
        'Added 02/2007
        Dim curCulvert As CulvertClass

        ' The culvert is fetched only to print its Summary text.
        curCulvert = m_CulvertPrj.Item(m_IdxSelCulvert)


        XPos = m_xEdge
        YPos = m_HorzLine(10)
        text = "Levee/Block HG"

        ' Each footer box is 75 mm wide, which is the length of the m_HorzLine(11) line DrawFrame
        ' draws from the page edge.
        DrawString(g, text, New PointF(XPos, YPos), New PointF(75, 16), ALIGNMENT_TOP, ALIGNMENT_TOP)

        YPos = m_HorzLine(11)
        text = "Energy Dissipator"

        DrawString(g, text, New PointF(XPos, YPos), New PointF(75, 16), ALIGNMENT_TOP, ALIGNMENT_TOP)

        YPos = m_HorzLine(12)
        text = "Summary and Recommendations :    " + curCulvert.CulvertData.Summary

        DrawString(g, text, New PointF(XPos, YPos), New PointF(250, 10), ALIGNMENT_TOP, ALIGNMENT_TOP)


        ' At m_VertLine(18), the notes align with the comments column. DrawFrame closes the boxes
        ' with a line at m_HorzLine(11) from there to the right edge.
        XPos = m_VertLine(18)
        YPos = m_HorzLine(10)
        text = "Inlet Control"

        DrawString(g, text, New PointF(XPos, YPos), New PointF(55, 16), ALIGNMENT_TOP, ALIGNMENT_TOP)


        XPos = m_VertLine(18)
        YPos = m_HorzLine(11)
        text = "Outlet Control: V = Q/A" & vbNewLine & "where A corresponds to D, dc or TW" & vbNewLine & "as appropriate"

        DrawString(g, text, New PointF(XPos, YPos), New PointF(55, 16), ALIGNMENT_TOP, ALIGNMENT_TOP)

        XPos = m_VertLine(6)
        YPos = m_HorzLine(12)
        text = "Flags 4B.1 to 4B.4"

        ' Each note is rotated and placed at the top of its column below m_HorzLine(12). Column
        ' 11, (dc + D)/2, has no note.
        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(7)
        YPos = m_HorzLine(12)
        text = "HWi = HW/D x D"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(8)
        YPos = m_HorzLine(12)
        text = "Table 10 - 1950"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(9)
        YPos = m_HorzLine(12)
        text = "Flags 4B.5 and 4B.6"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(10)
        YPos = m_HorzLine(12)
        text = "Flags 4B.13 to 4B.15"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(12)
        YPos = m_HorzLine(12)
        text = "From Manning's" & vbNewLine & "Formula or flood" & vbNewLine & "records(>1m3/sec)"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(13)
        YPos = m_HorzLine(12)
        ' This note belongs to the ho column (13) and states the rule DrawSketch applies to
        ' tailwater versus (dc + D)/2.
        text = "Greater of (2)&(3)"
        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(14)
        YPos = m_HorzLine(12)
        text = "Length x Slope"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(15)
        YPos = m_HorzLine(12)
        text = "From" & vbNewLine & "HW=Ho + ho - LSo"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)

        XPos = m_VertLine(16)
        YPos = m_HorzLine(12)
        ' Under column 16, this note states the rule for the controlling headwater that DrawSketch
        ' applies: the larger of HWi (1) and HWo (4).
        text = "Greater of (1)&(4)"

        DrawStringV(g, text, New PointF(XPos, YPos), New PointF(13, 32), ALIGNMENT_TOP)


    End Sub

    ' Changed to landscape
    Private Sub DrawString(ByRef gr As Graphics, ByVal text As String, _
     ByVal pt As PointF, _
     ByVal ptSize As PointF, _
     Optional ByVal HAlignment As Integer = ALIGNMENT_TOP, _
     Optional ByVal VAlignment As Integer = ALIGNMENT_TOP)

        ' A new StringFormat and two fonts are made on every call and disposed in the Finally
        ' block, so nothing is shared between calls.
        Dim strFormat As New StringFormat()
        Dim fntItem As Font
        Dim fntSmall As Font
        Dim arstrArray() As String
        Dim ySize As Double
        Dim flSize As SizeF

        ' The 9.5 size is for normal text and the 7.5 size is for the subscript part after a bar.
        fntItem = New Font("Times New Roman", 9.5)
        fntSmall = New Font("Times New Roman", 7.5)
        'Handling subscript marker (|)
        Dim splitText As String()

        ' Only the first two pieces of a split on "|" are drawn. For example, "HW|i" draws HW,
        ' then a small i to its right and 5 units lower.
        splitText = text.Split("|"c)
        flSize = gr.MeasureString(splitText(0), fntItem)

        'Breaks newlines of text if applicable.
        arstrArray = Split(text, vbNewLine)

        ' The line count for vertical placement comes from the whole text split on line breaks,
        ' not from the bar split.
        ySize = fntItem.Height * arstrArray.Length
        Try
            ' The position and box size arrive in millimetres and become hundredths of an inch
            ' here. The box size is used unchanged as the layout rectangle.
            ptSize.X = MMToPixel(gr, ptSize.X)
            ptSize.Y = MMToPixel(gr, ptSize.Y)
            pt.Y = MMToPixel(gr, pt.Y)
            pt.X = MMToPixel(gr, pt.X)

            Select Case VAlignment

                ' CENTER centres the text block in the box using the font height times the line
                ' count. For example, a three-line heading is lifted by half of the height it
                ' leaves unused.
                Case ALIGNMENT_CENTER
                    pt.Y = pt.Y + (ptSize.Y - ySize) / 2
                Case ALIGNMENT_TOP
                    ' TOP offsets by m_yEdge, added after conversion, so the shift is 0.02 inch.
                    pt.Y = pt.Y + m_yEdge
                Case ALIGNMENT_BOTTOM
                    ' BOTTOM places the last line m_yEdge units above the box bottom.
                    pt.Y = pt.Y + (ptSize.Y - (ySize + m_yEdge))
            End Select

            ' Non-centred text is indented 5 units (0.05 inch) from the box left.
            If HAlignment <> ALIGNMENT_CENTER Then
                pt.X = pt.X + 5
            End If
            ' Option Strict Off lets the Integer flag go directly into the StringAlignment
            ' property, using the 0, 1 and 2 mapping.
            strFormat.Alignment = HAlignment
            gr.DrawString(splitText(0), fntItem, Brushes.Black, New RectangleF(pt.X, pt.Y, ptSize.X, ptSize.Y), strFormat)
            If splitText.Length > 1 Then
                strFormat.Alignment = StringAlignment.Near
                ' The subscript is placed after the measured width of the main part, minus 4
                ' units. It is always left-aligned, whatever the main alignment.
                gr.DrawString(splitText(1), fntSmall, Brushes.Black, New RectangleF(pt.X + flSize.Width - 4, pt.Y + 5, ptSize.X, ptSize.Y), strFormat)
            End If

        Finally
            strFormat.Dispose()
            fntItem.Dispose()
            fntSmall.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws text turned a quarter turn by building a glyph path, rotating it about the anchor and
    ''' filling it. Line breaks in the text stack as columns.
    ''' </summary>
    Private Sub DrawStringV(ByRef gr As Graphics, ByVal text As String, _
     ByVal pt As PointF, _
     ByVal ptSize As PointF, _
     Optional ByVal HAlignment As Integer = ALIGNMENT_TOP)
        Dim strFormat As New StringFormat()
        Dim curMatrix As New System.Drawing.Drawing2D.Matrix()
        Dim pSource As System.Drawing.Drawing2D.GraphicsPath
        pSource = New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Winding)

        Try
            ' Only the anchor is converted from millimetres. ptSize is not used in the drawing.
            pt.X = MMToPixel(gr, pt.X)
            pt.Y = MMToPixel(gr, pt.Y)
            strFormat.Alignment = HAlignment

            Using fntFamily As New FontFamily("Times New Roman")
                ' The glyphs start 5 units right and below the anchor at an em size of 12 page
                ' units. HAlignment aligns the text around that start point.
                pSource.AddString(text, fntFamily, FontStyle.Regular, 12, New PointF(pt.X + 5, pt.Y + 5), strFormat)
            End Using

            ' Rotate it by rotation degree.
            curMatrix.RotateAt(270, New PointF(pt.X, pt.Y))
            ' RotateAt(270) about the unshifted anchor turns the path so the text runs upward. The
            ' 5-unit offset ends up on the other axis after rotation.
            pSource.Transform(curMatrix)

            gr.FillPath(Brushes.Black, pSource)


        Finally
            curMatrix.Dispose()
            strFormat.Dispose()
            pSource.Dispose()
        End Try

    End Sub
    Private Sub DrawFrame(ByRef g As Graphics)

        Const lSectionOffset As Double = 7.5

        Dim lRectSpacing As Double
        Dim lRectHeight As Double
        Dim lRectWidth As Double
        Dim YPos As Double
        Dim XPos As Double

        lRectSpacing = 15.0
        lRectHeight = 10.0

        ' Larger width
        lRectWidth = 7.5
        ' The outer box size comes from the area set in BeginPrint. On A4 this is 289.926 - 4 =
        ' 285.926 mm wide, so the right edge XPos is 287.926 mm.
        lRectWidth = m_ScaleWidth - m_xEdge * 2
        lRectHeight = m_ScaleHeight - m_yEdge * 2

        XPos = m_xEdge + lRectWidth

        ' Display units are hundredths of an inch on a printer, which is the unit every
        ' MMToPixel(gr, ...) call produces. This must be set before any drawing.
        g.PageUnit = GraphicsUnit.Display

        ' outer most rectangle
        DrawRectangle(g, m_xEdge, m_yEdge, lRectWidth, lRectHeight)

        ' Space below project name
        m_HorzLine(0) = YPos

        ' At this point YPos is still 0, so slot 0 records 0.
        YPos = m_yEdge + 15
        DrawLine(g, m_xEdge, YPos, XPos, YPos)

        ' Help profile
        m_HorzLine(1) = YPos

        YPos = YPos + lSectionOffset
        DrawLine(g, m_xEdge, YPos, XPos - 150, YPos)

        m_HorzLine(2) = YPos
        YPos = YPos + 55
        DrawLine(g, m_xEdge, YPos, XPos, YPos)

        m_HorzLine(3) = YPos
        ' These two short rules, 7.5 and 15 mm below m_HorzLine(3), span the headwater columns at
        ' 77 to 207 mm and divide the heading band into three tiers.
        DrawLine(g, m_xEdge + 75, YPos + lSectionOffset, m_xEdge + 205, YPos + lSectionOffset)

        DrawLine(g, m_xEdge + 75, YPos + lRectSpacing, m_xEdge + 205, YPos + lRectSpacing)

        YPos = YPos + 30

        m_HorzLine(4) = YPos
        Dim Idx As Short
        ' Slot 4 and slot 5 both get the same value (109.5 mm on A4). The six drawn lines at slots
        ' 5 to 10 bound the trial rows. After the loop, YPos is 8.75 mm past slot 10.
        For Idx = 5 To 10
            DrawLine(g, m_xEdge, YPos, XPos, YPos)
            m_HorzLine(Idx) = YPos
            YPos = YPos + 8.75
        Next


        ' More
        YPos = YPos + 8.5
        ' This short line spans only the 75 mm left box that holds "Energy Dissipator".
        DrawLine(g, m_xEdge, YPos, m_xEdge + 75, YPos)
        m_HorzLine(11) = YPos

        ' Assumptions
        YPos = YPos + 16
        DrawLine(g, m_xEdge, YPos, XPos, YPos)
        m_HorzLine(12) = YPos

        ' Project info
        ' Vert Lines
        DrawLine(g, XPos - 150, m_yEdge, XPos - 150, m_HorzLine(3))
        ' m_VertLine(1) is 150 mm left of the right edge (137.926 mm on A4) and runs from the top
        ' down to m_HorzLine(3). m_VertLine(2) is fixed at 232 mm and only crosses the title band.
        m_VertLine(1) = XPos - 150
        DrawLine(g, m_xEdge + 230, m_yEdge, m_xEdge + 230, m_HorzLine(1))
        m_VertLine(2) = m_xEdge + 230

        ' Assumptions
        XPos = m_xEdge + 36
        DrawLine(g, XPos, m_HorzLine(3), XPos, m_HorzLine(10))
        m_VertLine(3) = XPos
        XPos = XPos + 13
        DrawLine(g, XPos, m_HorzLine(3), XPos, m_HorzLine(10))
        m_VertLine(4) = XPos
        XPos = XPos + 13
        DrawLine(g, XPos, m_HorzLine(3), XPos, m_HorzLine(10))
        m_VertLine(5) = XPos
        XPos = XPos + 13
        ' Columns are 13 mm apart from m_VertLine(3) at 38 mm. m_VertLine(6) at 77 mm runs down to
        ' m_HorzLine(12), while columns 3 to 5 stop at m_HorzLine(10).
        DrawLine(g, XPos, m_HorzLine(3), XPos, m_HorzLine(12))
        m_VertLine(6) = XPos
        XPos = XPos + 13
        ' m_VertLine(7) starts 15 mm and m_VertLine(8) starts 7.5 mm below m_HorzLine(3). This
        ' leaves room for the spanning headings DrawList places above them.
        DrawLine(g, XPos, m_HorzLine(3) + lRectSpacing, XPos, m_HorzLine(12))
        m_VertLine(7) = XPos
        XPos = XPos + 13
        DrawLine(g, XPos, m_HorzLine(3) + lSectionOffset, XPos, m_HorzLine(12))
        m_VertLine(8) = XPos
        For Idx = 9 To 15
            XPos = XPos + 13
            DrawLine(g, XPos, m_HorzLine(3) + lRectSpacing, XPos, m_HorzLine(12))
            m_VertLine(Idx) = XPos
        Next

        ' Columns 16 to 18 run full height from m_HorzLine(3), ending with m_VertLine(18) at 233
        ' mm on A4.
        For Idx = 16 To 18
            XPos = XPos + 13
            DrawLine(g, XPos, m_HorzLine(3), XPos, m_HorzLine(12))
            m_VertLine(Idx) = XPos
        Next


        ' Closes the footer notes box from m_VertLine(18) to the outer right edge.
        DrawLine(g, XPos, m_HorzLine(11), m_xEdge + lRectWidth, m_HorzLine(11))

    End Sub
    'Converts mm to pixels.
    Private Function MMToPixel(ByVal gr As Graphics, ByVal ValInMm As Double) As Double
        ' Converts millimetres to hundredths of an inch, which is what GraphicsUnit.Display means
        ' on a printer. For example, 10 mm gives 39.37. Fractional millimetres are kept as
        ' given.
        Return 100 * ValInMm / 25.4

    End Function

    'Converts mm to pixels.
    Private Function MMToPixel(ByVal ValInMm As Integer) As Double
        ' This overload uses the screen's horizontal DPI instead of printer units. For example, 10
        ' mm at 96 DPI gives about 37.8.
        Dim g As Graphics = Me.CreateGraphics()
        Try
            Return ValInMm * g.DpiX / 25.4
        Finally
            g.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' MeasureString reports width in the graphics object's page units. Multiplying by 0.254
    ''' assumes those are hundredths of an inch, as set by DrawFrame. The Object result is converted
    ''' back to Double because Option Strict is Off.
    ''' </summary>
    Public Function GetWidthInMM(ByVal gr As Graphics, ByVal fntRef As Font, _
    ByVal text As String) As Double

        Dim WidthRet As Object = 0
        Dim text_sz As SizeF = Nothing

        Try
            text_sz = gr.MeasureString(text, fntRef)
            ' For example, a width of 100 units becomes 25.4 mm.
            WidthRet = text_sz.Width * 25.4 / 100
        Finally
            text_sz = Nothing
        End Try

        Return WidthRet

    End Function

    ''' <summary>
    ''' Measures a single "W" as a representative line height, using the same hundredths-of-an-inch
    ''' to millimetre conversion as GetWidthInMM.
    ''' </summary>
    Public Function GetHeightInMM(ByVal gr As Graphics, ByVal fntObj As Font) As Double

        Dim HeightRet As Object = 0
        Dim text_sz As SizeF = Nothing

        Try
            ' The height of "W" includes the font's line spacing, so this is a line height rather
            ' than glyph height.
            text_sz = gr.MeasureString("W", fntObj)
            HeightRet = text_sz.Height * 25.4 / 100
        Finally
            text_sz = Nothing
        End Try

        Return HeightRet


    End Function
    ''' <summary>
    ''' Takes both end points in millimetres, converts them to display units and draws with a fresh
    ''' half-unit pen that is disposed after use.
    ''' </summary>
    Private Sub DrawLine(ByRef gr As Graphics, _
        ByVal p1X As Double, _
        ByVal p1Z As Double, _
        ByVal p2X As Double, _
        ByVal p2Z As Double)

        Dim p1 As PointF
        Dim p2 As PointF
        Dim penRef As Pen

        ' In Display units, a width of 0.5 is 0.005 inch.
        penRef = New Pen(Color.Black, 0.5)
        penRef.Width = 0.5

        Try

            p1.X = MMToPixel(gr, p1X)
            p1.Y = MMToPixel(gr, p1Z)

            p2.X = MMToPixel(gr, p2X)
            p2.Y = MMToPixel(gr, p2Z)


            ' Draw the line.
            gr.DrawLine(penRef, p1, p2)

        Finally
            penRef.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The second coordinate pair reaches Graphics.DrawRectangle as width and height, which is how
    ''' DrawFrame passes them.
    ''' </summary>
    Private Sub DrawRectangle(ByRef gr As Graphics, ByVal p1X As Double, ByVal p1Z As Double, ByVal p2X As Double, ByVal p2Z As Double)


        Dim p1 As Point
        Dim p2 As Point
        Dim penRef As Pen
        penRef = New Pen(Color.Black, 0.5)
        penRef.Width = 0.5
        ' Storing the converted values in integer Point fields rounds them to whole display units
        ' under Option Strict Off.
        Try
            p1.X = MMToPixel(gr, p1X)
            p1.Y = MMToPixel(gr, p1Z)

            p2.X = MMToPixel(gr, p2X)
            p2.Y = MMToPixel(gr, p2Z)


            ' Draw the rectangle.
            gr.DrawRectangle(Pens.Black, p1.X, p1.Y, p2.X, p2.Y)

        Finally
            penRef.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Places text around an anchor in millimetres. hPos 0 centres it, positive right-aligns it and
    ''' negative leaves it left-aligned, and vPos does the same vertically. It uses m_fntPlot and
    ''' m_brshFntPlot, so it only works between BeginPrint and EndPrint.
    ''' </summary>
    Private Sub DrawText(ByRef gr As Graphics, ByVal text As String, _
    ByRef P1x As Single, _
    ByRef P1z As Single, _
    ByRef hPos As Short, ByRef vPos As Short)

        Dim WidthRet As Integer
        Dim HeightRet As Integer
        Dim NewP1x As Single
        Dim NewP1y As Single


        ' The measured millimetres are stored in Integers, so they round to whole millimetres. For
        ' example, 12.7 mm becomes 13.
        WidthRet = GetWidthInMM(gr, m_fntPlot, _
            text)
        HeightRet = GetHeightInMM(gr, m_fntPlot)


        NewP1x = P1x
        ' For example, a 40 mm wide text anchored at 100 with hPos 0 starts at 80, and with hPos 1
        ' it starts at 60.
        Select Case hPos
            Case 0
                NewP1x = NewP1x - WidthRet / 2
            Case Is > 0
                NewP1x = NewP1x - WidthRet
        End Select

        NewP1y = P1z
        Select Case vPos
            Case 0
                NewP1y = NewP1y - HeightRet / 2
            Case Is > 0
                NewP1y = NewP1y - HeightRet
        End Select

        ' The final position is converted from millimetres to display units only at the draw call.
        gr.DrawString(text, m_fntPlot, m_brshFntPlot, _
            MMToPixel(gr, NewP1x), MMToPixel(gr, NewP1y))

    End Sub

    ''' <summary>
    ''' Printing runs the same BeginPrint, PrintPage and EndPrint sequence as the preview, now on
    ''' the printer's graphics.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        If PrintDialog1.ShowDialog = DialogResult.OK Then
            pdHydraulics.Print()

        End If

    End Sub

    ''' <summary>
    ''' One handler serves all five zoom buttons, using each button's Tag as the zoom factor.
    ''' </summary>
    Private Sub rbZoomOption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rb200.Click, rb100.Click, rb75.Click, rbAuto.Click, rb50.Click
        Dim obj As RadioButton = CType(sender, RadioButton)

        If Me.m_bInitialized Then

            ' Clicking the already active choice does nothing, avoiding a redundant preview
            ' refresh.
            If m_ZoomOption = obj.Tag Then
                Exit Sub

            End If

            ' A Tag of 0 switches to auto zoom. Any other Tag turns auto off before setting the
            ' factor, because a fixed Zoom only applies with AutoZoom off.
            If obj.Tag = 0 Then
                prView.AutoZoom = True
            Else
                prView.AutoZoom = False
                prView.Zoom = obj.Tag
            End If

            ' The choice is stored back in m_ZoomOption, so it survives for the caller after the
            ' form closes.
            m_ZoomOption = obj.Tag
            prView.Update()

        End If

    End Sub

    ''' <summary>
    ''' Closing the form leaves the public fields, including m_ZoomOption and the invert values,
    ''' readable by the caller.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' close button 
        Me.Close()

    End Sub
#End Region

End Class
