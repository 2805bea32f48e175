// Stand-in for Microsoft Excel's interop library (Microsoft.Office.Interop.Excel). Excel is a host
// program that can't be had here. Written from this project's callers (CulvertProjectClass.vb);
// the workbook work is done through ClosedXML. This file: the Excel constants those callers name,
// only the members they use, with Excel's documented numeric values.
namespace Microsoft.Office.Interop.Excel
{
    public enum XlSheetType { xlWorksheet = -4167 }

    public enum XlSaveAsAccessMode { xlNoChange = 1 }

    public enum XlDeleteShiftDirection { xlShiftUp = -4162 }

    public enum XlFormatConditionType { xlCellValue = 1, xlExpression = 2 }

    public enum XlFormatConditionOperator { xlNotEqual = 4 }

    public enum XlLineStyle { xlContinuous = 1 }

    public enum XlHAlign { xlHAlignCenter = -4108 }

    public enum XlVAlign { xlVAlignTop = -4160 }
}
