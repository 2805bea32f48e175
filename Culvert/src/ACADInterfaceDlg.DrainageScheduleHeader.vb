' Draws the heading block of a drainage schedule into an AutoCAD drawing through late-bound
' objects, which is why strict typing is off. The block is a centred title above a five-row ruled
' grid of grouped column captions, and it ends with a legend and a Remarks cell. Column widths sit
' in an array scaled by DIMSCALE, and a running x offset walks left to right across them, so each
' caption and divider depends on every width before it. Everything is placed through MR_DrawLine,
' MR_InsertText and MR_InsertMText, with grid lines on ColumnsLayer, captions on ValueLayer, the
' title on headerLayer and legend notes on remarksLayer.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Public Class ACADInterfaceDlg

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' pt is read as an indexable point with X at index 0 and Y at index 1, and it is the block's
    ''' top-left corner: every line and label lies at or below pt(1) and between pt(0) and pt(0)
    ''' plus the total width. Every layer parameter defaults to "0" and the text style to
    ''' "MR_ROMANS", so a caller passing only the first three arguments puts everything on layer 0.
    ''' </summary>
    Private Sub DrawDrainageScheduleHeader(ByRef acadDoc As Object, ByVal pt As Object, ByVal drawSpace As Object, Optional ByVal textStyle As String = "MR_ROMANS", Optional ByVal ColumnsLayer As String = "0", Optional ByVal headerLayer As String = "0", Optional ByVal ValueLayer As String = "0", Optional ByVal remarksLayer As String = "0")
        ' hh is the title band height, vh the gap beneath it, sh the height of each of the five
        ' grid rows, th the caption text height and nh the smaller legend text height. The spacing
        ' values are multiplied by DimScale when they become coordinates, while the text heights
        ' are passed to the helpers unchanged.
        Dim hh As Double, vh As Double, th As Double
        Dim nh As Double, sh As Double
        Dim DimScale As Double
        ' k(1) to k(33) hold the column widths in left-to-right order; index 0 is never used.
        Dim k(33) As Double

        ' GetVariable is called late-bound on the document object, and a DIMSCALE of 0 is replaced
        ' by 1 so the grid never collapses to zero size.
        DimScale = acadDoc.GetVariable("DIMSCALE")
        If DimScale = 0 Then DimScale = 1

        ' Seven widths come from the shared values No, CHAINAGE, OLM, FBM, BHM, BSP and Remarks,
        ' and the rest are literals. All of them are scaled once here, so later code adds k values
        ' directly and must not multiply them by DimScale again.
        k(1) = No * DimScale
        k(2) = CHAINAGE * DimScale
        k(3) = 90 * DimScale
        k(4) = 10 * DimScale
        k(5) = 10 * DimScale
        k(6) = 15 * DimScale
        k(7) = 15 * DimScale
        k(8) = 20 * DimScale
        k(9) = 20 * DimScale
        k(10) = 20 * DimScale
        k(11) = 20 * DimScale
        k(12) = 20 * DimScale
        k(13) = 20 * DimScale
        k(14) = 20 * DimScale
        k(15) = 20 * DimScale
        k(16) = 20 * DimScale
        k(17) = 20 * DimScale
        k(18) = 20 * DimScale
        k(19) = 20 * DimScale
        k(20) = 20 * DimScale
        k(21) = 20 * DimScale
        k(22) = 20 * DimScale
        k(23) = 15 * DimScale
        k(24) = 20 * DimScale
        k(25) = 20 * DimScale
        k(26) = 20 * DimScale
        k(27) = OLM * DimScale
        k(28) = FBM * DimScale
        k(29) = BHM * DimScale
        k(30) = BSP * DimScale
        k(31) = 15 * DimScale
        k(32) = 20 * DimScale
        k(33) = Remarks * DimScale
        ' tWidth is already in drawing units because the k values are scaled, so it is used as is
        ' for the title centre and the full-width rules.
        Dim tWidth As Double
        tWidth = 0
        Dim tx As Double, ty As Double
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        Dim mtOut As Double
        Dim tch As Double
        Dim i As Integer
        ' The full heading width is the sum of k(1) to k(33): 730 units before scaling.
        For i = 1 To 33
            tWidth = tWidth + k(i)
        Next i
        tch = 0
        hh = 7
        th = 3.5
        nh = 2.9
        sh = 7.5
        vh = 3
        ' The title is middle-justified half its band height below pt(1) and centred on the total
        ' width. For example, it sits 365 units right of pt(0) when the widths sum to 730 and
        ' DimScale is 1.
        tx = pt(0) + tWidth / 2
        ty = pt(1) - hh / 2 * DimScale
        MR_InsertText(acadDoc, "DRAINAGE SCHEDULE", tx, ty, hh, 0, drawSpace, "M", textStyle, headerLayer, "", False)

        ' The grid's top rule lies (hh + vh) below pt(1), which is 10 units at DimScale 1, and
        ' spans the full width. Every later depth is pt(1) minus (hh + vh + sh * n) times
        ' DimScale, so n counts rows of 7.5 below this rule.
        x1 = pt(0)
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = pt(0) + tWidth
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' The bottom rule is five rows below the top rule, at 47.5 units below pt(1) when DimScale
        ' is 1, or 95 units when it is 2.
        y1 = pt(1) - (hh + vh + sh * 5) * DimScale
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Left border, running the full five rows.
        x1 = pt(0)
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' This rule sits two rows down and crosses only the No and Chainage columns. It separates
        ' the shared "Culvert" caption in the upper two rows from the individual No. and Chainage
        ' captions below.
        x1 = pt(0)
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = pt(0) + k(1) + k(2)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' "Culvert" is centred at depth 1, the middle of the two rows above that rule.
        tx = pt(0) + (k(1) + k(2)) / 2
        ty = pt(1) - (hh + vh + sh) * DimScale
        MR_InsertText(acadDoc, "Culvert", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tx = pt(0) + k(1) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertText(acadDoc, "No.", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        ' The divider between No and Chainage starts at the depth-2 rule and drops the remaining
        ' three rows, so it never cuts through the Culvert caption.
        x1 = pt(0) + k(1)
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + k(1) + k(2) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertText(acadDoc, "Chainage", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        ' Full-height divider after Chainage; the same five-row drop is used wherever a top-level
        ' group ends.
        x1 = pt(0) + k(1) + k(2)
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' tch holds the left edge of the current column as an offset from pt(0). Each step adds
        ' that column's width after its caption is placed, so changing or reordering a k value
        ' shifts every later column. At this point tch equals k(1) + k(2).
        tch = k(1) + k(2)
        ' Drainage Structure has no sub-columns, so its caption is centred at depth 2 in one
        ' undivided five-row cell.
        tx = pt(0) + tch + k(3) / 2
        ty = pt(1) - (hh + vh + sh * 2) * DimScale
        MR_InsertText(acadDoc, "Drainage Structure", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)
        tch = tch + k(3)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Top-level group captions such as Wingwalls sit half a row down. The rule one row down
        ' underlines only the group's own span, here k(4) to k(7).
        tx = pt(0) + tch + (k(4) + k(5) + k(6) + k(7)) / 2
        ty = pt(1) - (hh + vh + sh / 2) * DimScale
        MR_InsertText(acadDoc, "Wingwalls", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1 + k(4) + k(5) + k(6) + k(7)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Skew and Type are MText using the top-to-bottom drawing direction inside narrow columns.
        ' The column width k(4) or k(5) is passed as the box width, and each caption is centred at
        ' depth 2.5 of the four rows below the group rule.
        tx = pt(0) + tch + k(4) / 2
        ty = pt(1) - (hh + vh + sh * 2.5) * DimScale
        MR_InsertMText(acadDoc, "Skew", tx, ty, th, k(4), 0, mtOut, drawSpace, "MC", AutoCAD.AcDrawingDirection.acTopToBottom, textStyle, ValueLayer, "", False)

        tch = tch + k(4)
        ' Dividers inside a group start at that group's underline, one row down here, and run to
        ' the bottom.
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1
        y2 = y1 - sh * 4 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(5) / 2
        ty = pt(1) - (hh + vh + sh * 2.5) * DimScale
        MR_InsertMText(acadDoc, "Type", tx, ty, th, k(5), 0, mtOut, drawSpace, "MC", AutoCAD.AcDrawingDirection.acTopToBottom, textStyle, ValueLayer, "", False)

        tch = tch + k(5)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1
        y2 = y1 - sh * 4 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Lengths is a second-level caption at depth 1.5, underlined at depth 2 across the W1 and
        ' W2 columns only.
        tx = pt(0) + tch + (k(6) + k(7)) / 2
        ty = pt(1) - (hh + vh + sh * 1.5) * DimScale
        MR_InsertText(acadDoc, "Lengths", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1 + k(6) + k(7)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' "\P" is the MText paragraph break, so unit labels such as "(m)" go on a second line
        ' under the column name.
        tx = pt(0) + tch + k(6) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "W1\P(m)", tx, ty, th, k(6), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(6)
        x1 = pt(0) + tch
        ' The divider between W1 and W2 drops three rows from the Lengths rule.
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(7) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "W2\P(m)", tx, ty, th, k(7), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(7)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' This group has a single caption level, so its caption sits at depth 1 with the underline
        ' at depth 2.
        tx = pt(0) + tch + (k(8) + k(9) + k(10) + k(11)) / 2
        ty = pt(1) - (hh + vh + sh * 1) * DimScale
        MR_InsertText(acadDoc, "EndWalls / Wingwalls", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1 + k(8) + k(9) + k(10) + k(11)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(8) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "(U)Conc.\P(m3)", tx, ty, th, k(8), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)
        ' The bottom row, at depth 4.5, shows StdSpecData.Standard_Item.End_UnReinforced_Concrete
        ' converted with CStr. The same pattern fills the bottom row of the other concrete, rock
        ' and mattress columns, while W1, W2, Thick and similar columns get nothing there.
        ty = pt(1) - (hh + vh + sh * 4.5) * DimScale
        MR_InsertText(acadDoc, CStr(StdSpecData.Standard_Item.End_UnReinforced_Concrete), tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(8)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(9) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "(R)Conc.\P(m3)", tx, ty, th, k(9), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)
        ty = pt(1) - (hh + vh + sh * 4.5) * DimScale
        MR_InsertText(acadDoc, CStr(StdSpecData.Standard_Item.End_Reinforced_Concrete), tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(9)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Reinforcing covers k(10) and k(11), with its own rule at depth 3. No divider is drawn
        ' between those two columns, so "(m2)" and "(fabric)" read as one label split over the
        ' pair.
        tx = pt(0) + tch + (k(10) + k(11)) / 2
        ty = pt(1) - (hh + vh + sh * 2.5) * DimScale
        MR_InsertText(acadDoc, "Reinforcing", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 3) * DimScale
        x2 = x1 + k(10) + k(11)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(10) / 2
        ty = pt(1) - (hh + vh + sh * 3.5) * DimScale
        MR_InsertText(acadDoc, "(m2)", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        ' tch moves past k(10) without drawing a line, and then the second half of the split label
        ' is placed.
        tch = tch + k(10)
        tx = pt(0) + tch + k(11) / 2
        ty = pt(1) - (hh + vh + sh * 3.5) * DimScale
        MR_InsertText(acadDoc, "(fabric)", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(11)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Concrete Bases has four columns: a single Conc. column followed by three under a
        ' Reinforcing sub-caption.
        tx = pt(0) + tch + (k(12) + k(13) + k(14) + k(15)) / 2
        ty = pt(1) - (hh + vh + sh / 2) * DimScale
        MR_InsertText(acadDoc, "Concrete Bases", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1 + k(12) + k(13) + k(14) + k(15)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(12) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Conc.\P(m3)", tx, ty, th, k(12), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)
        ty = pt(1) - (hh + vh + sh * 4.5) * DimScale
        MR_InsertText(acadDoc, CStr(StdSpecData.Standard_Item.BaseSlab_Concrete), tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(12)
        ' The divider after the Conc. column runs four rows from the group rule and separates it
        ' from the Reinforcing sub-group.
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1
        y2 = y1 - sh * 4 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' The Reinforcing sub-caption sits at depth 1.5 and is underlined at depth 2 across k(13)
        ' to k(15). Its three columns are then divided from that rule down.
        tx = pt(0) + tch + (k(13) + k(14) + k(15)) / 2
        ty = pt(1) - (hh + vh + sh * 1.5) * DimScale
        MR_InsertText(acadDoc, "Reinforcing", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1 + k(13) + k(14) + k(15)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(13) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "RL1218\P(m2)", tx, ty, th, k(6), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(13)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(14) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "N12\P(m)", tx, ty, th, k(6), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(14)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(15) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Nibs\P(m)", tx, ty, th, k(6), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(15)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Aprons spans seven columns, k(16) to k(22), with its caption at depth 0.5 and its rule
        ' at depth 1.
        tx = pt(0) + tch + (k(16) + k(17) + k(18) + k(19) + k(20) + k(21) + k(22)) / 2
        ty = pt(1) - (hh + vh + sh / 2) * DimScale
        MR_InsertText(acadDoc, "Aprons", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1 + k(16) + k(17) + k(18) + k(19) + k(20) + k(21) + k(22)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(16) / 2
        ty = pt(1) - (hh + vh + sh * 1.5) * DimScale
        MR_InsertText(acadDoc, "Rock", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        ' This rule at depth 2 spans all seven apron columns. It underlines the Rock, Wire Matt.,
        ' Reinforced and Mass captions at depth 1.5 in one stroke, so those sub-groups draw no
        ' underline of their own at that level.
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1 + k(16) + k(17) + k(18) + k(19) + k(20) + k(21) + k(22)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' The divider after Rock is placed before tch advances, so its x is computed as tch +
        ' k(16).
        x1 = pt(0) + tch + k(16)
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1
        y2 = y1 - sh * 4 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(16) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Area\P(m2)", tx, ty, th, k(16), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)
        ty = pt(1) - (hh + vh + sh * 4.5) * DimScale
        MR_InsertText(acadDoc, CStr(StdSpecData.Standard_Item.Apron_Rock), tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(16)
        ' Wire Matt. spans k(17) and k(18). Its Area column shows the mattress item value in the
        ' bottom row, and its Thick column shows only a caption.
        tx = pt(0) + tch + (k(17) + k(18)) / 2
        ty = pt(1) - (hh + vh + sh * 1.5) * DimScale
        MR_InsertText(acadDoc, "Wire Matt.", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tx = pt(0) + tch + k(17) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Area\P(m2)", tx, ty, th, k(16), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)
        ty = pt(1) - (hh + vh + sh * 4.5) * DimScale
        MR_InsertText(acadDoc, CStr(StdSpecData.Standard_Item.Apron_Mattress), tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(17)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(18) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Thick\P(mm)", tx, ty, th, k(16), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        ' The divider after Thick runs four rows from depth 1 and separates the Wire Matt. pair
        ' from the Reinforced sub-group through their depth-1.5 captions.
        tch = tch + k(18)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1
        y2 = y1 - sh * 4 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + (k(19) + k(20) + k(21)) / 2
        ty = pt(1) - (hh + vh + sh * 1.5) * DimScale
        MR_InsertText(acadDoc, "Reinforced", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tx = pt(0) + tch + k(19) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Conc.\P(m3)", tx, ty, th, k(19), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)
        ty = pt(1) - (hh + vh + sh * 4.5) * DimScale
        MR_InsertText(acadDoc, CStr(StdSpecData.Standard_Item.Apron_Reinforced_Concrete), tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(19)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Inside Reinforced, the Reinforcing caption repeats the end-wall pattern: caption at
        ' depth 2.5, rule at depth 3, and a split label at depth 3.5 over k(20) and k(21).
        tx = pt(0) + tch + (k(20) + k(21)) / 2
        ty = pt(1) - (hh + vh + sh * 2.5) * DimScale
        MR_InsertText(acadDoc, "Reinforcing", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 3) * DimScale
        x2 = x1 + k(20) + k(21)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(20) / 2
        ty = pt(1) - (hh + vh + sh * 3.5) * DimScale
        MR_InsertText(acadDoc, "(m2)", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(20)
        tx = pt(0) + tch + k(21) / 2
        ty = pt(1) - (hh + vh + sh * 3.5) * DimScale
        MR_InsertText(acadDoc, "(fabric)", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        ' The divider after k(21) starts at depth 1 and separates Reinforced from Mass.
        tch = tch + k(21)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 1) * DimScale
        x2 = x1
        y2 = y1 - sh * 4 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Mass has a single column, so its name at depth 1.5 and its Conc. caption at depth 3
        ' stack in one cell above the item value.
        tx = pt(0) + tch + k(22) / 2
        ty = pt(1) - (hh + vh + sh * 1.5) * DimScale
        MR_InsertText(acadDoc, "Mass", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tx = pt(0) + tch + k(22) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Conc.\P(m3)", tx, ty, th, k(22), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)
        ty = pt(1) - (hh + vh + sh * 4.5) * DimScale
        MR_InsertText(acadDoc, CStr(StdSpecData.Standard_Item.Apron_UnReinforced_Concrete), tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(22)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Single-column groups such as Cut Off Walls use a multi-paragraph MText centred at depth
        ' 2 in an undivided five-row cell, followed by a full-height divider.
        tx = pt(0) + tch + k(23) / 2
        ty = pt(1) - (hh + vh + sh * 2) * DimScale
        MR_InsertMText(acadDoc, "Cut\POff\PWalls\P(m3)", tx, ty, th, k(23), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(23)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Excavation spans k(24), k(25) and k(26). Its caption sits on the sh * 1 line,
        ' above the underline at sh * 2.
        tx = pt(0) + tch + (k(24) + k(25) + k(26)) / 2
        ty = pt(1) - (hh + vh + sh * 1) * DimScale
        MR_InsertText(acadDoc, "Excavation (m3)", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1 + k(24) + k(25) + k(26)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Culv. and Ends are single-line captions at depth 2.5, while the two-line Inlet/Outlet
        ' caption beside them is centred at depth 3.
        tx = pt(0) + tch + k(24) / 2
        ty = pt(1) - (hh + vh + sh * 2.5) * DimScale
        MR_InsertText(acadDoc, "Culv.", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(24)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(25) / 2
        ty = pt(1) - (hh + vh + sh * 2.5) * DimScale
        MR_InsertText(acadDoc, "Ends", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        tch = tch + k(25)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(26) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "Inlet\POutlet", tx, ty, th, k(26), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(26)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' Fill / Backfill holds four abbreviation columns whose widths come from OLM, FBM, BHM and
        ' BSP. The abbreviations are spelt out by the legend in the Remarks column.
        tx = pt(0) + tch + (k(27) + k(28) + k(29) + k(30)) / 2
        ty = pt(1) - (hh + vh + sh * 1) * DimScale
        MR_InsertText(acadDoc, "Fill / Backfill", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1 + k(27) + k(28) + k(29) + k(30)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(27) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "OLM\P(m3)", tx, ty, th, k(27), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(27)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(28) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "FBM\P(m3)", tx, ty, th, k(28), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(28)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(29) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "BHM\P(m3)", tx, ty, th, k(29), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(29)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 2) * DimScale
        x2 = x1
        y2 = y1 - sh * 3 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(30) / 2
        ty = pt(1) - (hh + vh + sh * 3) * DimScale
        MR_InsertMText(acadDoc, "BSP\P(m3)", tx, ty, th, k(30), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(30)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' No Fines Conc. Block and Reo. Bar Mass are undivided five-row cells with four-line MText
        ' centred at depth 2.
        tx = pt(0) + tch + k(31) / 2
        ty = pt(1) - (hh + vh + sh * 2) * DimScale
        MR_InsertMText(acadDoc, "No\PFines\PConc.\PBlock", tx, ty, th, k(31), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(31)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(32) / 2
        ty = pt(1) - (hh + vh + sh * 2) * DimScale
        MR_InsertMText(acadDoc, "Reo.\PBar\PMass\P(kg)", tx, ty, th, k(32), 0, mtOut, drawSpace, "MC", 0, textStyle, ValueLayer, "", False)

        tch = tch + k(32)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        ' tch now equals k(1) through k(32), the left edge of the Remarks column. The legend
        ' starts 2 units inside it, left-justified in the smaller nh height at 5-unit steps below
        ' the top rule. The last note, at 20, stays above the depth-3 rule at 22.5 units, with all
        ' offsets times DimScale.
        tx = pt(0) + tch + 2 * DimScale
        ty = pt(1) - (hh + vh + 5) * DimScale
        MR_InsertText(acadDoc, "OLM = Overlay Material", tx, ty, nh, 0, drawSpace, "L", textStyle, remarksLayer, "", False)

        ty = pt(1) - (hh + vh + 10) * DimScale
        MR_InsertText(acadDoc, "FBM = Fill / Backfill /Side Material", tx, ty, nh, 0, drawSpace, "L", textStyle, remarksLayer, "", False)

        ty = pt(1) - (hh + vh + 15) * DimScale
        MR_InsertText(acadDoc, "BHM = Bedding / Haunch Material", tx, ty, nh, 0, drawSpace, "L", textStyle, remarksLayer, "", False)

        ty = pt(1) - (hh + vh + 20) * DimScale
        MR_InsertText(acadDoc, "BSP = Bedding Steel Pipes", tx, ty, nh, 0, drawSpace, "L", textStyle, remarksLayer, "", False)

        ' The rule at depth 3 splits the Remarks column, with the legend above it and the Remarks
        ' caption at depth 3.5 below it.
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh + sh * 3) * DimScale
        x2 = x1 + k(33)
        y2 = y1
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

        tx = pt(0) + tch + k(33) / 2
        ty = pt(1) - (hh + vh + sh * 3.5) * DimScale
        MR_InsertText(acadDoc, "Remarks", tx, ty, th, 0, drawSpace, "M", textStyle, ValueLayer, "", False)

        ' After adding k(33), tch equals tWidth, so this last full-height line is the right border
        ' and meets the ends of the top and bottom rules.
        tch = tch + k(33)
        x1 = pt(0) + tch
        y1 = pt(1) - (hh + vh) * DimScale
        x2 = x1
        y2 = y1 - sh * 5 * DimScale
        MR_DrawLine(acadDoc, x1, y1, x2, y2, True, drawSpace, ColumnsLayer)

    End Sub


End Class
