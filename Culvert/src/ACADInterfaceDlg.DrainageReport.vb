' Draws a drainage schedule table into AutoCAD model space from the culverts in CulvertProject:
' one row per culvert across 33 columns, then grid lines, a totals row and a total-fabric row. The
' drawing is reached through late-bound calls on Object values, which Option Strict Off permits.
' Every width and offset is a base size multiplied by the drawing's DIMSCALE, and every position
' is measured from a point the user picks. Row text is placed first while cY walks down the page;
' the vertical lines are then drawn from the stored top to the final cY, and the summary rows go
' below that. Per-column sums are collected during the row pass and printed in the totals row.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports CulvertLibrary

Partial Public Class ACADInterfaceDlg
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Base widths in drawing units, before scaling by DIMSCALE, for columns 1, 2, 27 to 30 and 33;
    ''' the other columns use literal widths in the method below.
    ''' </summary>
    Private Const No As Integer = 15
    Private Const CHAINAGE As Integer = 25
    Private Const OLM As Integer = 20
    Private Const FBM As Integer = 20
    Private Const BHM As Integer = 15
    Private Const BSP As Integer = 15
    Private Const Remarks As Integer = 70

    ''' <summary>
    ''' Supplies the rows and must be assigned before the export runs; culverts are indexed from 1,
    ''' so loop counter n reads CulvertProject(n + 1).
    ''' </summary>
    Public CulvertProject As CulvertProjectClass

    Private Sub ExportDrainageReport(ByVal acadDoc As Object, ByVal options As AcadOptions, ByVal insertPt As Point3)

        ' Routine to generate Drainage Schedule Report in autocad
        Dim nCulvert As Integer
        Dim CSPGeometry As String
        Dim CSPReoSpec As String
        Dim InsertionPoint As Object

        ' Sized (33), so index 0 is left aside and each index 1 to 33 equals its table column
        ' number.
        Dim CulvertDetails(33) As String
        Dim ColumnWidths(33) As Double
        Dim Total(33) As Double
        Dim TableLineLength As Double
        Dim cY, nX, x1, y1, x2, y2 As Double
        Dim TableTopY As Double
        Dim TextHeight As Double
        Dim SmallTextHeight As Double
        Dim s As Double
        Dim MRCulvertLayerName As String
        Dim TextLayerName As String
        Dim FabricTextLayerName As String
        Dim NoteTextLayerName As String
        Dim nI As Integer
        Dim I As Integer
        Dim DimScale As Double
        Dim LayerName As String
        Dim LayertArray As Object
        Dim FirstLine As Boolean
        Dim TableWidth As Double
        Dim Length As Double
        Dim TotalFabricAsString As String
        Dim FabricTotalX, FabricTotalY As Double
        Dim AllowancesY As Double

        TotalFabricAsString = ""
        TextHeight = 3.5
        SmallTextHeight = 2.9

        DimScale = acadDoc.GetVariable("DIMSCALE")

        ' A DIMSCALE of 0 would collapse every width and offset to zero, so it is treated as 1.
        ' TableLineLength is the padding above and below the text in each row.
        If DimScale = 0 Then DimScale = 1
        TableLineLength = 2 * DimScale

        ' Each layer role starts on the report layer from options. It moves to its dedicated layer
        ' only when a layer with that exact name, ignoring surrounding spaces, exists in the
        ' drawing.
        MRCulvertLayerName = options.ReportLayerName
        FabricTextLayerName = options.ReportLayerName
        TextLayerName = options.ReportLayerName
        NoteTextLayerName = options.ReportLayerName

        'Check if Project Layer Names are present in document
        For Each LayertArray In acadDoc.Layers
            LayerName = LayertArray.Name
            If Trim(LayerName) = "MR_CON_035" Then MRCulvertLayerName = "MR_CON_035"
            If Trim(LayerName) = "MR_TXT_070" Then FabricTextLayerName = "MR_TXT_070"
            If Trim(LayerName) = "MR_TXT_035" Then TextLayerName = "MR_TXT_035"
            If Trim(LayerName) = "MR_TXT_025" Then NoteTextLayerName = "MR_TXT_025"
        Next

        Try
            ' The returned point is indexed 0 for X and 1 for Y. A COMException with code
            ' &H80020009 ends the export silently, while any other COM error is reported; both
            ' paths exit before anything is drawn.
            InsertionPoint = acadDoc.utility.GetPoint(, "Select the DRAINAGE SCHEDULE insertion point: ")
        Catch ex As COMException
            If (ex.ErrorCode = &H80020009) Then
                Exit Sub
            Else
                MessageBox.Show("An error occurred exporting the Culvert Schedule:" & vbCrLf & ex.Message, "Culvert - AutoCAD", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
            Exit Sub
        End Try

        Try
            ' The header goes at the picked point before any rows; the text style is requested
            ' again at each insert below.
            DrawDrainageScheduleHeader(acadDoc, InsertionPoint, AutoCAD.AcActiveSpace.acModelSpace, MR_CreateCulvertTextStyle(acadDoc), MRCulvertLayerName, FabricTextLayerName, TextLayerName, NoteTextLayerName)

            ' The widths add up to 730 base units, so with DIMSCALE 10 the table is 7300 wide.
            ColumnWidths(1) = No * DimScale
            ColumnWidths(2) = CHAINAGE * DimScale
            ColumnWidths(3) = 90 * DimScale  'description
            ColumnWidths(4) = 10 * DimScale  'skew angle
            ColumnWidths(5) = 10 * DimScale  'Wing Type
            ColumnWidths(6) = 15 * DimScale  'W/W1, W1/W
            ColumnWidths(7) = 15 * DimScale  'W/W2, W1/W
            ColumnWidths(8) = 20 * DimScale  'Conc/uu m3
            ColumnWidths(9) = 20 * DimScale  'Conc/R
            ColumnWidths(10) = 20 * DimScale  'Reo/mm
            ColumnWidths(11) = 20 * DimScale
            ColumnWidths(12) = 20 * DimScale
            ColumnWidths(13) = 20 * DimScale
            ColumnWidths(14) = 20 * DimScale
            ColumnWidths(15) = 20 * DimScale
            ColumnWidths(16) = 20 * DimScale
            ColumnWidths(17) = 20 * DimScale
            ColumnWidths(18) = 20 * DimScale
            ColumnWidths(19) = 20 * DimScale
            ColumnWidths(20) = 20 * DimScale
            ColumnWidths(21) = 20 * DimScale
            ColumnWidths(22) = 20 * DimScale
            ColumnWidths(23) = 15 * DimScale
            ColumnWidths(24) = 20 * DimScale
            ColumnWidths(25) = 20 * DimScale
            ColumnWidths(26) = 20 * DimScale
            ColumnWidths(27) = OLM * DimScale
            ColumnWidths(28) = FBM * DimScale
            ColumnWidths(29) = BHM * DimScale
            ColumnWidths(30) = BSP * DimScale
            ColumnWidths(31) = 15 * DimScale
            ColumnWidths(32) = 20 * DimScale
            ColumnWidths(33) = Remarks * DimScale

            TableWidth = 0
            For nI = 1 To 33
                TableWidth = TableWidth + ColumnWidths(nI)
            Next

            ' The first row's top sits 47.5 × DimScale below the picked Y. TableTopY keeps that
            ' value as the top end of the vertical grid lines drawn after all rows.
            cY = InsertionPoint(1) - 47.5 * DimScale

            TableTopY = cY
            For nI = 1 To 33
                Total(nI) = 0
            Next

            For nCulvert = 0 To CulvertProject.NoOfCulverts - 1
                FirstLine = False
                nX = InsertionPoint(0)
                CSPGeometry = ""
                CSPReoSpec = ""

                ' CSPReoSpec and CSPGeometry are cleared just before this call, so a culvert never
                ' shows the previous culvert's text; they become columns 10 and 11.
                CulvertProject.CompactEndReoData(CulvertProject(nCulvert + 1).CulvertSchedule, CSPReoSpec, CSPGeometry)

                With CulvertProject(nCulvert + 1).CulvertSchedule

                    ' Every cell starts empty, so any column not set below prints nothing.
                    For I = 1 To 33

                        CulvertDetails(I) = ""

                    Next

                    CulvertDetails(1) = Trim(.CulvertTag)
                    CulvertDetails(2) = Trim(.Chainage)
                    CulvertDetails(3) = Trim(.Description)
                    CulvertDetails(4) = .SkewAngle.ToString()

                    If .WingType > 0 Then CulvertDetails(5) = CStr(.WingType)

                    CulvertDetails(6) = ""
                    ' Left and right lengths are stacked on two lines; for example 1.2 and 0 give
                    ' "1.2" over "0.0". The cell stays blank only when both are zero.
                    If .w1len <> 0 Or .RightW1Len <> 0 Then CulvertDetails(6) = Format(.w1len, "0.0") & vbCrLf & Format(.RightW1Len, "0.0")

                    CulvertDetails(7) = " "
                    If .w2len <> 0 Or .RightW2Len <> 0 Then CulvertDetails(7) = Format(.w2len, "0.0") & vbCrLf & Format(.RightW2Len, "0.0")

                    ' In "0.0;;\ " nonzero values get one decimal, and zero falls to the third
                    ' section, an escaped space, so a zero quantity leaves the cell blank. For
                    ' example 12.34 gives "12.3". Totals add the raw, unrounded value.
                    CulvertDetails(8) = Format(.EndConc_UnReinforced, "0.0;;\ ")
                    Total(8) = Total(8) + .EndConc_UnReinforced
                    CulvertDetails(9) = Format(.EndConc_Reinforced, "0.0;;\ ")
                    Total(9) = Total(9) + .EndConc_Reinforced
                    CulvertDetails(10) = CSPReoSpec
                    CulvertDetails(11) = CSPGeometry
                    CulvertDetails(12) = Format(.BaseConc, "0.0;;\ ")
                    Total(12) = Total(12) + .BaseConc
                    CulvertDetails(13) = Format(.BaseReo, "0.0;;\ ")
                    Total(13) = Total(13) + .BaseReo
                    ' "#;;\ " prints a whole number, so 12.6 gives "13", and 0 gives a blank.
                    CulvertDetails(14) = Format(.BaseSecReoLength, "#;;\ ")
                    Total(14) = Total(14) + .BaseSecReoLength
                    CulvertDetails(15) = ""
                    If .BaseNibNo > 0 Then
                        ' A nib length of 1.2 with 3 nibs prints "1.200" over "(3)" and adds 3.6
                        ' to the column total.
                        CulvertDetails(15) = Format(.BaseNibLen, "0.000") & vbCrLf & "(" & .BaseNibNo.ToString() & ")"
                        Total(15) = Total(15) + .BaseNibLen * .BaseNibNo
                    End If
                    CulvertDetails(16) = Format(.ApronRock, "0.0;;\ ")
                    Total(16) = Total(16) + .ApronRock
                    CulvertDetails(17) = Format(.ApronMattArea, "0.0;;\ ")
                    Total(17) = Total(17) + .ApronMattArea
                    ' The thickness is multiplied by 1000 and shown whole, so 0.15 prints "150".
                    ' No total is kept for this column, nor for columns 20, 21 and 26.
                    CulvertDetails(18) = Format(.ApronMattThick * 1000, "#;;\ ")
                    CulvertDetails(19) = Format(.ApronConc, "0.0;;\ ")
                    Total(19) = Total(19) + .ApronConc
                    CulvertDetails(20) = Format(.ApronReo, "0.0;;\ ")
                    CulvertDetails(21) = .ApronFabric
                    CulvertDetails(22) = Format(.ApronUnReoConc, "0.0;;\ ")
                    Total(22) = Total(22) + .ApronUnReoConc
                    CulvertDetails(23) = Format(.CutOffWalls, "0.0;;\ ")
                    Total(23) = Total(23) + .CutOffWalls
                    CulvertDetails(24) = Format(.CulvertExcav, "0.0;;\ ")
                    Total(24) = Total(24) + .CulvertExcav
                    CulvertDetails(25) = Format(.EndsExcav, "0.0;;\ ")
                    Total(25) = Total(25) + .EndsExcav
                    CulvertDetails(26) = ""
                    CulvertDetails(27) = Format(.OLM, "0.0;;\ ")
                    Total(27) = Total(27) + .OLM
                    CulvertDetails(28) = Format(.FBM, "0.0;;\ ")
                    Total(28) = Total(28) + .FBM
                    CulvertDetails(29) = Format(.BHM, "0.0;;\ ")
                    Total(29) = Total(29) + .BHM
                    CulvertDetails(30) = Format(.BSP, "0.0;;\ ")
                    Total(30) = Total(30) + .BSP
                    CulvertDetails(31) = Format(.nFines, "#;;\ ")
                    Total(31) = Total(31) + .nFines
                    ' Adding 0.5 before the whole-number format turns 12.3 into "13". A magnitude
                    ' up to 0.001 leaves the cell blank. The total still adds the unadjusted mass.
                    If Math.Abs(.ReoMass) > 0.001 Then CulvertDetails(32) = Format(.ReoMass + 0.5, "#;;\ ")
                    Total(32) = Total(32) + .ReoMass
                    CulvertDetails(33) = Trim(.Remarks)

                    For I = 1 To 33
                        ' "\P" is the MText paragraph break, so stacked values keep their separate
                        ' lines in the MText cells.
                        CulvertDetails(I) = CulvertDetails(I).Replace(vbCrLf, "\P")
                    Next I

                    x1 = nX
                    Length = 0
                    ' nX moves half a width to the column centre, places the text, then moves the
                    ' other half to the right edge. For example, column 1 at DIMSCALE 1 is centred
                    ' 7.5 units from the left.
                    For I = 1 To 33
                        nX = nX + ColumnWidths(I) / 2

                        Select Case I
                            Case 1, 2, 4, 5, 8, 9, 12, 13, 14, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32
                                MR_InsertText(acadDoc, Trim(CulvertDetails(I)), nX, cY - TableLineLength, TextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "TC", MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)

                            Case 3, 6, 7, 10, 11, 15
                                ' Multi-line cells are placed as MText wrapped to the column
                                ' width. s receives the placed height, and Length keeps the
                                ' tallest in the row, which sets the row height.
                                MR_InsertMText(acadDoc, Trim(CulvertDetails(I)), nX, cY - TableLineLength, TextHeight, ColumnWidths(I), 0, s, AutoCAD.AcActiveSpace.acModelSpace, "TC", 0, MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)
                                If s > Length Then Length = s

                            Case 33

                                ' Remarks are left-aligned 2 × DimScale in from the column's left
                                ' edge instead of centred.
                                MR_InsertText(acadDoc, Trim(CulvertDetails(I)), nX - ColumnWidths(I) / 2 + 2 * DimScale, cY - TableLineLength, TextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "TL", MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)

                        End Select

                        nX = nX + ColumnWidths(I) / 2
                    Next

                    ' The next row's top becomes this row's bottom: the tallest MText height plus
                    ' padding above and below.
                    cY = cY - Length - 2 * TableLineLength

                    x2 = x1 + TableWidth
                    ' Only the last culvert's bottom line passes True to MR_DrawLine, like the
                    ' grid lines drawn after the loop; the separators between rows pass False.
                    If nCulvert = CulvertProject.NoOfCulverts - 1 Then FirstLine = True

                    Call MR_DrawLine(acadDoc, x1, cY, x2, cY, FirstLine, AutoCAD.AcActiveSpace.acModelSpace, MRCulvertLayerName)
                End With

            Next

            x1 = InsertionPoint(0)
            y1 = TableTopY
            x2 = x1
            y2 = cY
            ' With no culverts cY still equals TableTopY, so this border and the shorter column
            ' lines have zero length.
            MR_DrawLine(acadDoc, x1, y1, x2, y2, True, AutoCAD.AcActiveSpace.acModelSpace, MRCulvertLayerName)

            ' x1 steps along the right edges of the columns while y1 stays at TableTopY. The right
            ' edges of columns 10, 17 and 20 get no line.
            For nI = 1 To 33

                x1 = x1 + ColumnWidths(nI)

                Select Case nI

                    Case 1, 2, 3, 4, 5, 6, 7, 8, 9, 11, 12, 13, 14, 15, 16, 18, 19, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30,
                        31, 32, 33

                        x2 = x1
                        y2 = cY

                        Select Case nI
                            ' These edges run one summary-row height past the last row to divide
                            ' the totals row. That height is TextHeight × DimScale + 2 ×
                            ' TableLineLength, or 7.5 units at DIMSCALE 1. Edges of columns 3, 7,
                            ' 32 and 33 go a second row lower to frame the Total Fabric row. Edges
                            ' of columns 1, 2, 4, 5 and 6 stop at the last row.
                            Case 3, 7, 8, 9, 11, 12, 13, 14, 15, 16, 18, 19, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33
                                y2 = y2 - TextHeight * DimScale - 2 * TableLineLength
                                If nI = 3 Or nI = 7 Or nI = 32 Or nI = 33 Then y2 = y2 - TextHeight * DimScale - 2 * TableLineLength
                        End Select

                        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, AutoCAD.AcActiveSpace.acModelSpace, MRCulvertLayerName)


                End Select

            Next

            ' Draw Total lines
            FabricTotalX = InsertionPoint(0) + ColumnWidths(1) + ColumnWidths(2) + ColumnWidths(3)
            ' FabricTotalX is the left edge of column 4, where both summary rows start; this
            ' totals line stops at the left edge of column 33.
            x1 = FabricTotalX

            FabricTotalY = cY - TextHeight * DimScale - 2 * TableLineLength
            y1 = FabricTotalY
            x2 = InsertionPoint(0) + TableWidth - ColumnWidths(33)
            y2 = y1

            MR_DrawLine(acadDoc, x1, y1, x2, y2, True, AutoCAD.AcActiveSpace.acModelSpace, MRCulvertLayerName)

            x1 = FabricTotalX + (ColumnWidths(4) + ColumnWidths(5) + ColumnWidths(6) + ColumnWidths(7)) / 2
            ' Labels are centred vertically between the last row and the totals line, and
            ' horizontally across columns 4 to 7.
            y1 = (cY + FabricTotalY) / 2
            MR_InsertText(acadDoc, "Total Quantities", x1, y1, TextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "MC", MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)

            x1 = InsertionPoint(0) + TableWidth - ColumnWidths(33) / 2
            MR_InsertText(acadDoc, "Fabric quantities are net only", x1, y1, SmallTextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "MC", MR_CreateCulvertTextStyle(acadDoc), NoteTextLayerName, "", False)

            ' x1 starts at the left edge of column 8 and again steps half widths to each centre.
            x1 = InsertionPoint(0) + ColumnWidths(1) + ColumnWidths(2) + ColumnWidths(3) +
                ColumnWidths(4) + ColumnWidths(5) + ColumnWidths(6) + ColumnWidths(7)


            For nI = 8 To 33

                x1 = x1 + ColumnWidths(nI) / 2

                Select Case nI
                    Case 8, 9, 12, 13, 14, 15, 16, 17, 19, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32

                        ' A total of 0.001 or less stays blank; this covers column 26, which never
                        ' accumulates. Columns 14, 15 and 24 onward print a truncated integer, so
                        ' Int(12.9) gives 12; the others show one decimal. Columns 10, 11, 18, 20
                        ' and 21 get no total.
                        If Total(nI) > 0.001 Then
                            If nI = 14 Or nI = 15 Or nI >= 24 Then
                                MR_InsertText(acadDoc, Int(Total(nI)), x1, y1, TextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "MC", MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)
                            Else
                                MR_InsertText(acadDoc, Format(Total(nI), "0.0"), x1, y1, TextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "MC", MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)
                            End If
                        End If

                End Select

                x1 = x1 + ColumnWidths(nI) / 2
            Next

            ' The fabric summary comes from the project as a single string, placed left-aligned a
            ' quarter of the way into column 8.
            TotalFabricAsString = CulvertProject.GetTotalFabricData()

            x1 = FabricTotalX
            ' The Total Fabric row is another summary-row height lower, and its bottom line runs
            ' to the table's right edge, across the remarks column.
            AllowancesY = FabricTotalY - TextHeight * DimScale - 2 * TableLineLength
            y1 = AllowancesY
            x2 = InsertionPoint(0) + TableWidth
            y2 = y1
            MR_DrawLine(acadDoc, x1, y1, x2, y2, True, AutoCAD.AcActiveSpace.acModelSpace, MRCulvertLayerName)

            x1 = FabricTotalX + (ColumnWidths(4) + ColumnWidths(5) + ColumnWidths(6) + ColumnWidths(7)) / 2
            y1 = (FabricTotalY + AllowancesY) / 2
            MR_InsertText(acadDoc, "Total Fabric", x1, y1, TextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "MC", MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)

            x1 = FabricTotalX + ColumnWidths(4) + ColumnWidths(5) + ColumnWidths(6) + ColumnWidths(7) +
                 ColumnWidths(8) / 4
            MR_InsertText(acadDoc, Trim(TotalFabricAsString), x1, y1, TextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "ML", MR_CreateCulvertTextStyle(acadDoc), TextLayerName, "", False)


            x1 = InsertionPoint(0) + TableWidth - ColumnWidths(33) / 2
            MR_InsertText(acadDoc, "No allowances made for laps etc.", x1, y1, SmallTextHeight, 0, AutoCAD.AcActiveSpace.acModelSpace, "MC", MR_CreateCulvertTextStyle(acadDoc), NoteTextLayerName, "", False)

        Catch ex As COMException
            ' Only COMException is caught here. Anything already drawn before the error is left in
            ' the drawing.
            MessageBox.Show("An error occurred exporting the Culvert Schedule:" & vbCrLf & ex.Message, "Culvert - AutoCAD", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try


    End Sub
End Class
