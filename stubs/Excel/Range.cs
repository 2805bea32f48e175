// Stand-in for Microsoft Excel's interop library (Microsoft.Office.Interop.Excel). Excel is a host
// program that can't be had here. Written from this project's callers (CulvertProjectClass.vb);
// the workbook work is done through ClosedXML. This file: Range and what hangs off it (Interior,
// Font, Borders, FormatConditions, FormatCondition).
using System;
using System.Globalization;
using System.Linq;
using ClosedXML.Excel;
using ClosedXML.Parser;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>A rectangle of cells on a worksheet, rows Row1..Row2 and columns Col1..Col2 (1-based).</summary>
    public class Range
    {
        internal readonly Worksheet Sheet;
        internal readonly int Row1, Col1, Row2, Col2;

        internal Range(Worksheet sheet, int row1, int col1, int row2, int col2)
        {
            if (row1 < 1 || col1 < 1 || row2 > XLHelper.MaxRowNumber || col2 > XLHelper.MaxColumnNumber)
                throw Err.Com("The cell reference is outside the sheet.");
            Sheet = sheet;
            Row1 = row1; Col1 = col1; Row2 = row2; Col2 = col2;
        }

        internal IXLRange XL
        {
            get { return Sheet.XL.Range(Row1, Col1, Row2, Col2); }
        }

        private bool IsEntireColumns
        {
            get { return Row1 == 1 && Row2 == XLHelper.MaxRowNumber; }
        }

        private bool IsEntireRows
        {
            get { return Col1 == 1 && Col2 == XLHelper.MaxColumnNumber; }
        }

        /// <summary>
        /// Default property: Cells(row, column), counted from this range's top-left cell, or
        /// Cells(n), the n-th cell counting along the rows.
        /// </summary>
        public Range this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                int r, c;
                if (Err.IsMissing(ColumnIndex))
                {
                    int width = Col2 - Col1 + 1;
                    int n = Convert.ToInt32(RowIndex) - 1;
                    r = Row1 + n / width;
                    c = Col1 + n % width;
                }
                else
                {
                    r = Row1 + Convert.ToInt32(RowIndex) - 1;
                    c = Col1 + Convert.ToInt32(ColumnIndex) - 1;
                }
                return new Range(Sheet, r, c, r, c);
            }
        }

        public Range Cells
        {
            get { return new Range(Sheet, Row1, Col1, Row2, Col2); }
        }

        public Range EntireColumn
        {
            get { return new Range(Sheet, 1, Col1, XLHelper.MaxRowNumber, Col2); }
        }

        public Range EntireRow
        {
            get { return new Range(Sheet, Row1, 1, Row2, XLHelper.MaxColumnNumber); }
        }

        /// <summary>
        /// The top-left cell's value (numbers as Double, dates as Double serials, blank as Nothing).
        /// Setting it sets every cell: a string is read as Excel reads typed text (numbers and
        /// TRUE/FALSE become values; a leading "=" makes it an A1 formula); DBNull/Nothing clear.
        /// </summary>
        public object Value2
        {
            get
            {
                var value = Sheet.XL.Cell(Row1, Col1).Value;
                switch (value.Type)
                {
                    case XLDataType.Blank: return null;
                    case XLDataType.Boolean: return value.GetBoolean();
                    case XLDataType.Text: return value.GetText();
                    case XLDataType.Error: return value.GetError().ToString();
                    default: return value.GetUnifiedNumber();
                }
            }
            set
            {
                var text = value as string;
                foreach (var cell in XL.Cells(false))
                {
                    if (text != null && text.StartsWith("=")) cell.FormulaA1 = text;
                    else cell.Value = ToCellValue(value);
                }
            }
        }

        /// <summary>Formula in R1C1 notation for every cell (text without "=" is stored as a value).</summary>
        public object FormulaR1C1
        {
            get
            {
                var cell = Sheet.XL.Cell(Row1, Col1);
                return cell.HasFormula ? "=" + cell.FormulaR1C1 : Convert.ToString(Value2, CultureInfo.CurrentCulture);
            }
            set
            {
                string text = Convert.ToString(value, CultureInfo.InvariantCulture).Trim();
                if (!text.StartsWith("="))
                {
                    Value2 = text;
                    return;
                }
                text = text.Substring(1).Trim();
                foreach (var cell in XL.Cells(false))
                    cell.FormulaR1C1 = text;
            }
        }

        public object WrapText
        {
            get { return XL.Style.Alignment.WrapText; }
            set { XL.Style.Alignment.WrapText = Convert.ToBoolean(value); }
        }

        public object HorizontalAlignment
        {
            get { return XL.Style.Alignment.Horizontal == XLAlignmentHorizontalValues.Center ? (object)XlHAlign.xlHAlignCenter : null; }
            set
            {
                if (Convert.ToInt32(value) != (int)XlHAlign.xlHAlignCenter) throw Err.Com("Unsupported horizontal alignment " + value + ".");
                XL.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center;
            }
        }

        public object VerticalAlignment
        {
            get { return XL.Style.Alignment.Vertical == XLAlignmentVerticalValues.Top ? (object)XlVAlign.xlVAlignTop : null; }
            set
            {
                if (Convert.ToInt32(value) != (int)XlVAlign.xlVAlignTop) throw Err.Com("Unsupported vertical alignment " + value + ".");
                XL.Style.Alignment.Vertical = XLAlignmentVerticalValues.Top;
            }
        }

        public Interior Interior
        {
            get { return new Interior(XL.Style); }
        }

        public Font Font
        {
            get { return new Font(XL.Style); }
        }

        /// <summary>All edges of every cell: the outline and the inside lines.</summary>
        public Borders Borders
        {
            get { return new Borders(XL); }
        }

        public FormatConditions FormatConditions
        {
            get { return new FormatConditions(this); }
        }

        /// <summary>Hides or shows whole columns or rows (use EntireColumn / EntireRow).</summary>
        public object Hidden
        {
            get
            {
                if (IsEntireColumns) return Sheet.XL.Column(Col1).IsHidden;
                if (IsEntireRows) return Sheet.XL.Row(Row1).IsHidden;
                throw Err.Com("Hidden applies to entire columns or rows only.");
            }
            set
            {
                bool hide = Convert.ToBoolean(value);
                if (IsEntireColumns)
                {
                    if (hide) Sheet.XL.Columns(Col1, Col2).Hide(); else Sheet.XL.Columns(Col1, Col2).Unhide();
                }
                else if (IsEntireRows)
                {
                    if (hide) Sheet.XL.Rows(Row1, Row2).Hide(); else Sheet.XL.Rows(Row1, Row2).Unhide();
                }
                else throw Err.Com("Hidden applies to entire columns or rows only.");
            }
        }

        /// <summary>Fits the widths of entire columns or the heights of entire rows to their contents.</summary>
        public void AutoFit()
        {
            if (IsEntireColumns) Sheet.XL.Columns(Col1, Col2).AdjustToContents();
            else if (IsEntireRows) Sheet.XL.Rows(Row1, Row2).AdjustToContents();
            else throw Err.Com("AutoFit applies to entire columns or rows only.");
        }

        /// <summary>Deletes the cells, moving the cells below up (xlShiftUp, also when Shift is left out),
        /// with the conditional formats that lie within them.</summary>
        public void Delete(object Shift = null)
        {
            if (!Err.IsMissing(Shift) && Convert.ToInt32(Shift) != (int)XlDeleteShiftDirection.xlShiftUp)
                throw Err.Com("Only xlShiftUp is supported.");
            // As in Excel, the cells' conditional formats go with them (ClosedXML would keep them
            // with invalid ranges and then fail to save).
            var deleted = XL.RangeAddress;
            Sheet.XL.ConditionalFormats.Remove(cf => cf.Ranges.All(r => Contains(deleted, r.RangeAddress)));
            XL.Delete(XLShiftDeletedCells.ShiftCellsUp);
        }

        private static bool Contains(IXLRangeAddress outer, IXLRangeAddress inner)
        {
            return inner.FirstAddress.RowNumber >= outer.FirstAddress.RowNumber
                && inner.LastAddress.RowNumber <= outer.LastAddress.RowNumber
                && inner.FirstAddress.ColumnNumber >= outer.FirstAddress.ColumnNumber
                && inner.LastAddress.ColumnNumber <= outer.LastAddress.ColumnNumber;
        }

        /// <summary>Makes this range the sheet's selection, its top-left cell the active cell.</summary>
        public void Select()
        {
            Sheet.XL.SelectedRanges.RemoveAll();
            Sheet.XL.SelectedRanges.Add(XL);
            Sheet.XL.ActiveCell = Sheet.XL.Cell(Row1, Col1);
        }

        private static XLCellValue ToCellValue(object value)
        {
            if (value == null || value is DBNull || value is System.Reflection.Missing) return Blank.Value;
            if (value is string) return FromTypedText((string)value);
            if (value is bool) return (bool)value;
            if (value is DateTime) return (DateTime)value;
            if (value is TimeSpan) return (TimeSpan)value;
            if (value is IConvertible && !(value is char)) return Convert.ToDouble(value, CultureInfo.InvariantCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        // Text set from code is read as Excel reads typed text: numbers and TRUE/FALSE become values.
        // (Excel would also turn date-like text into dates; this stand-in keeps such text as text.)
        private static XLCellValue FromTypedText(string text)
        {
            double number;
            if (double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out number)
                && !double.IsNaN(number) && !double.IsInfinity(number))
                return number;
            if (string.Equals(text.Trim(), "TRUE", StringComparison.OrdinalIgnoreCase)) return true;
            if (string.Equals(text.Trim(), "FALSE", StringComparison.OrdinalIgnoreCase)) return false;
            return text;
        }

        // Excel's ColorIndex 1..56 is entry ColorIndex + 7 of the file's indexed palette.
        internal static XLColor FromColorIndex(object colorIndex)
        {
            int index = Convert.ToInt32(colorIndex);
            if (index < 1 || index > 56) throw Err.Com("ColorIndex must be 1 to 56.");
            return XLColor.FromIndex(index + 7);
        }

        internal static object ToColorIndex(XLColor color)
        {
            return color.ColorType == XLColorType.Indexed ? (object)(color.Indexed - 7) : null;
        }
    }

    public class Interior
    {
        private readonly IXLStyle _style;

        internal Interior(IXLStyle style)
        {
            _style = style;
        }

        /// <summary>Solid fill in palette colour ColorIndex (1 to 56).</summary>
        public object ColorIndex
        {
            get { return Range.ToColorIndex(_style.Fill.BackgroundColor); }
            set { _style.Fill.SetPatternType(XLFillPatternValues.Solid).Fill.SetBackgroundColor(Range.FromColorIndex(value)); }
        }
    }

    public class Font
    {
        private readonly IXLStyle _style;

        internal Font(IXLStyle style)
        {
            _style = style;
        }

        public object ColorIndex
        {
            get { return Range.ToColorIndex(_style.Font.FontColor); }
            set { _style.Font.FontColor = Range.FromColorIndex(value); }
        }
    }

    /// <summary>Every edge of every cell of the range (the outline and the inside lines).</summary>
    public class Borders
    {
        private readonly IXLBorder _border;

        internal Borders(IXLRange range)
        {
            _border = range.Style.Border;
        }

        /// <summary>Colours the edges; as in Excel, edges without a line get a continuous one.</summary>
        public object ColorIndex
        {
            get { return Range.ToColorIndex(_border.LeftBorderColor); }
            set
            {
                var color = Range.FromColorIndex(value);
                if (_border.LeftBorder == XLBorderStyleValues.None) LineStyle = XlLineStyle.xlContinuous;
                _border.LeftBorderColor = _border.RightBorderColor = _border.TopBorderColor = _border.BottomBorderColor = color;
            }
        }

        /// <summary>xlContinuous draws thin lines (Excel's default weight).</summary>
        public object LineStyle
        {
            get { return _border.LeftBorder == XLBorderStyleValues.Thin ? (object)XlLineStyle.xlContinuous : null; }
            set
            {
                if (Convert.ToInt32(value) != (int)XlLineStyle.xlContinuous) throw Err.Com("Only xlContinuous is supported.");
                _border.LeftBorder = _border.RightBorder = _border.TopBorder = _border.BottomBorder = XLBorderStyleValues.Thin;
            }
        }
    }

    public class FormatConditions
    {
        private readonly Range _range;

        internal FormatConditions(Range range)
        {
            _range = range;
        }

        /// <summary>
        /// Adds a conditional format to the range. xlCellValue with xlNotEqual: the cell differs
        /// from Formula1; xlExpression: Formula1 is true (Operator is not used). Formula1 is read as
        /// R1C1 notation, as the callers write it ("= R2C42", relative to the range's top-left
        /// cell), and stored in the file in A1 notation. Exactly three parameters, so the callers'
        /// Type.InvokeMember("Add", ...) with three values finds it; the last two have defaults,
        /// because reflection swaps a Type.Missing argument for the parameter's default.
        /// </summary>
        public FormatCondition Add(XlFormatConditionType Type, object Operator = null, object Formula1 = null)
        {
            string formula = ToA1(Formula1);
            var format = _range.XL.AddConditionalFormat();
            IXLStyle style;
            if (Type == XlFormatConditionType.xlExpression)
                style = format.WhenIsTrue(formula);
            else if (Type == XlFormatConditionType.xlCellValue && !Err.IsMissing(Operator)
                     && Convert.ToInt32(Operator) == (int)XlFormatConditionOperator.xlNotEqual)
                style = format.WhenNotEquals(formula);
            else
                throw Err.Com("Unsupported conditional format: " + Type + " " + Operator + ".");
            return new FormatCondition(style);
        }

        private string ToA1(object formula1)
        {
            string text = Convert.ToString(formula1, CultureInfo.InvariantCulture).Trim();
            if (!text.StartsWith("=")) return text;   // a constant
            try
            {
                return "=" + FormulaConverter.ToA1(text.Substring(1).Trim(), _range.Row1, _range.Col1);
            }
            catch (Exception ex)
            {
                throw Err.Com("Cannot read the formula '" + text + "': " + ex.Message, ex);
            }
        }
    }

    public class FormatCondition
    {
        private readonly IXLStyle _style;

        internal FormatCondition(IXLStyle style)
        {
            _style = style;
        }

        public Interior Interior
        {
            get { return new Interior(_style); }
        }
    }
}
