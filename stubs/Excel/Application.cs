// Stand-in for Microsoft Excel's interop library (Microsoft.Office.Interop.Excel). Excel is a host
// program that can't be had here. Written from this project's callers (CulvertProjectClass.vb);
// the workbook work is done through ClosedXML. This file: Application, Workbooks, Window.
//
// Create it with `New Microsoft.Office.Interop.Excel.Application` (a plain class, no COM, no
// ProgID). It is not a COM object: Marshal.ReleaseComObject throws ArgumentException on it, so
// guard such calls with Marshal.IsComObject. No Excel window is shown: Visible, ScreenUpdating and
// UserControl are only remembered.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public class Application
    {
        internal readonly List<Workbook> OpenBooks = new List<Workbook>();
        internal Workbook ActiveBook;
        internal int NewBookCounter;

        public Application()
        {
            Workbooks = new Workbooks(this);
            ScreenUpdating = true;
        }

        public Workbooks Workbooks { get; private set; }
        public bool Visible { get; set; }
        public bool ScreenUpdating { get; set; }
        public bool UserControl { get; set; }

        /// <summary>The sheets of the active workbook.</summary>
        public Sheets Sheets
        {
            get { return RequireActiveBook().Sheets; }
        }

        /// <summary>The window of the active workbook; Nothing when no workbook is open.</summary>
        public Window ActiveWindow
        {
            get { return ActiveBook == null ? null : new Window(ActiveBook); }
        }

        /// <summary>Closes every workbook without saving, as Excel does with alerts off.</summary>
        public void Quit()
        {
            Workbooks.Close();
        }

        internal Workbook RequireActiveBook()
        {
            if (ActiveBook == null) throw Err.Com("No workbook is open.");
            return ActiveBook;
        }
    }

    public class Workbooks
    {
        private readonly Application _app;

        internal Workbooks(Application app)
        {
            _app = app;
        }

        /// <summary>
        /// New workbook with one sheet, "Sheet1", named BookN. Template is accepted and not used:
        /// real Excel reads a string Template as the path of a template file.
        /// </summary>
        public Workbook Add(object Template = null)
        {
            var xl = new XLWorkbook();
            xl.Worksheets.Add("Sheet1");
            _app.NewBookCounter++;
            var book = new Workbook(_app, xl, null, "Book" + _app.NewBookCounter, false);
            book.ActivateSheet(xl.Worksheet(1));
            Register(book);
            return book;
        }

        /// <summary>
        /// Reads a workbook (xlsx content, whatever the file's extension: it is read through a
        /// stream). Of the optional arguments only ReadOnly is used; Password and WriteResPassword
        /// are ignored, since the files written here are never encrypted.
        /// </summary>
        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null,
                             object Password = null, object WriteResPassword = null, object IgnoreReadOnlyRecommended = null,
                             object Origin = null, object Delimiter = null, object Editable = null, object Notify = null,
                             object Converter = null, object AddToMru = null, object Local = null, object CorruptLoad = null)
        {
            string path;
            XLWorkbook xl;
            try
            {
                path = Path.GetFullPath(Filename);
                var buffer = new MemoryStream();
                using (var file = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                    file.CopyTo(buffer);
                buffer.Position = 0;
                xl = new XLWorkbook(buffer);
            }
            catch (Exception ex)
            {
                throw Err.Com("Cannot open workbook '" + Filename + "': " + ex.Message, ex);
            }
            var book = new Workbook(_app, xl, path, Path.GetFileName(path), Err.IsTrue(ReadOnly));
            Register(book);
            return book;
        }

        /// <summary>Closes every workbook without saving.</summary>
        public void Close()
        {
            foreach (var book in _app.OpenBooks.ToArray())
                book.Close(false);
        }

        private void Register(Workbook book)
        {
            _app.OpenBooks.Add(book);
            _app.ActiveBook = book;
        }
    }

    public class Window
    {
        private readonly Workbook _book;

        internal Window(Workbook book)
        {
            _book = book;
        }

        /// <summary>
        /// Freezes the rows above and the columns left of the active cell of the workbook's active
        /// sheet (set the active cell with Range.Select first).
        /// </summary>
        public bool FreezePanes
        {
            get
            {
                var view = _book.ActiveXLSheet().SheetView;
                return view.SplitRow > 0 || view.SplitColumn > 0;
            }
            set
            {
                var ws = _book.ActiveXLSheet();
                if (!value)
                {
                    ws.SheetView.SplitRow = 0;
                    ws.SheetView.SplitColumn = 0;
                    return;
                }
                var cell = ws.ActiveCell;
                int rows = cell == null ? 0 : cell.Address.RowNumber - 1;
                int cols = cell == null ? 0 : cell.Address.ColumnNumber - 1;
                if (rows > 0 || cols > 0) ws.SheetView.Freeze(rows, cols);
            }
        }
    }

    internal static class Err
    {
        internal static COMException Com(string message, Exception inner = null)
        {
            return new COMException(message, inner);
        }

        internal static bool IsMissing(object value)
        {
            return value == null || value is System.Reflection.Missing;
        }

        internal static bool IsTrue(object value)
        {
            return !IsMissing(value) && Convert.ToBoolean(value);
        }
    }
}
