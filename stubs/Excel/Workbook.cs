// Stand-in for Microsoft Excel's interop library (Microsoft.Office.Interop.Excel). Excel is a host
// program that can't be had here. Written from this project's callers (CulvertProjectClass.vb);
// the workbook work is done through ClosedXML. This file: Workbook, Sheets, _Worksheet, Worksheet.
using System;
using System.IO;
using System.Linq;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public class Workbook
    {
        private readonly Application _app;
        private readonly bool _readOnly;
        internal readonly XLWorkbook XL;

        internal Workbook(Application app, XLWorkbook xl, string fullName, string name, bool readOnly)
        {
            _app = app;
            XL = xl;
            FullName = fullName ?? name;
            Name = name;
            _readOnly = readOnly;
        }

        public string FullName { get; private set; }
        public string Name { get; private set; }

        public Sheets Sheets
        {
            get { return new Sheets(this); }
        }

        /// <summary>
        /// Writes the workbook to Filename as xlsx content, whatever the extension (ClosedXML is
        /// given a stream, so it does not refuse ".xls"). This is also what Excel itself writes
        /// when FileFormat is left out. Other arguments are accepted and not used, except that a
        /// Password (file encryption) is refused.
        /// </summary>
        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
                           object ReadOnlyRecommended = null, object CreateBackup = null,
                           XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlNoChange, object ConflictResolution = null,
                           object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            if (!Err.IsMissing(Password) && Convert.ToString(Password) != "")
                throw Err.Com("Saving with a password is not supported by this stand-in.");
            string path = Path.GetFullPath(Convert.ToString(Filename));
            Write(path);
            FullName = path;
            Name = Path.GetFileName(path);
        }

        public void Save()
        {
            if (_readOnly) throw Err.Com("'" + Name + "' is read-only.");
            if (!Path.IsPathRooted(FullName)) throw Err.Com("'" + Name + "' has never been saved: use SaveAs.");
            Write(FullName);
        }

        /// <summary>Closes the workbook; saves first only when SaveChanges is True.</summary>
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (Err.IsTrue(SaveChanges))
            {
                if (Err.IsMissing(Filename)) Save();
                else SaveAs(Filename);
            }
            _app.OpenBooks.Remove(this);
            if (_app.ActiveBook == this)
                _app.ActiveBook = _app.OpenBooks.Count == 0 ? null : _app.OpenBooks[_app.OpenBooks.Count - 1];
            XL.Dispose();
        }

        private void Write(string path)
        {
            try
            {
                var buffer = new MemoryStream();
                XL.SaveAs(buffer);
                File.WriteAllBytes(path, buffer.ToArray());
            }
            catch (Exception ex)
            {
                throw Err.Com("Cannot save '" + path + "': " + ex.Message, ex);
            }
        }

        internal Application App
        {
            get { return _app; }
        }

        internal IXLWorksheet ActiveXLSheet()
        {
            return XL.Worksheets.FirstOrDefault(w => w.TabActive) ?? XL.Worksheet(1);
        }

        internal void ActivateSheet(IXLWorksheet sheet)
        {
            foreach (var other in XL.Worksheets)
            {
                other.TabActive = false;
                other.TabSelected = false;
            }
            sheet.TabActive = true;
            sheet.TabSelected = true;
            _app.ActiveBook = this;
        }
    }

    public class Sheets
    {
        private readonly Workbook _book;

        internal Sheets(Workbook book)
        {
            _book = book;
        }

        public int Count
        {
            get { return _book.XL.Worksheets.Count; }
        }

        /// <summary>A sheet by 1-based position or by name.</summary>
        public Worksheet this[object Index]
        {
            get
            {
                IXLWorksheet sheet = null;
                var name = Index as string;
                if (name != null)
                    _book.XL.Worksheets.TryGetWorksheet(name, out sheet);
                else
                {
                    int i = Convert.ToInt32(Index);
                    if (i >= 1 && i <= Count) sheet = _book.XL.Worksheet(i);
                }
                if (sheet == null) throw Err.Com("Invalid index: no sheet " + Convert.ToString(Index) + ".");
                return new Worksheet(_book, sheet);
            }
        }

        /// <summary>
        /// Adds Count worksheets (default 1) before Before, after After, or else before the active
        /// sheet; the last one added becomes active and is returned. Type must be xlWorksheet or left out.
        /// </summary>
        public Worksheet Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            if (!Err.IsMissing(Type) && Convert.ToInt32(Type) != (int)XlSheetType.xlWorksheet)
                throw Err.Com("Only worksheets can be added.");
            int position;
            if (Before is Worksheet) position = ((Worksheet)Before).XL.Position;
            else if (After is Worksheet) position = ((Worksheet)After).XL.Position + 1;
            else position = _book.ActiveXLSheet().Position;
            int howMany = Err.IsMissing(Count) ? 1 : Convert.ToInt32(Count);

            IXLWorksheet added = null;
            for (int k = 0; k < howMany; k++)
            {
                int n = _book.XL.Worksheets.Count + 1;
                while (_book.XL.Worksheets.Contains("Sheet" + n)) n++;
                added = _book.XL.Worksheets.Add("Sheet" + n, position + k);
            }
            if (added == null) return null;
            _book.ActivateSheet(added);
            return new Worksheet(_book, added);
        }
    }

    // In Excel's library Worksheet derives from _Worksheet; the callers cast to it to call Activate.
    public interface _Worksheet
    {
        void Activate();
    }

    public class Worksheet : _Worksheet
    {
        internal readonly Workbook Book;
        internal readonly IXLWorksheet XL;

        internal Worksheet(Workbook book, IXLWorksheet sheet)
        {
            Book = book;
            XL = sheet;
        }

        public Application Application
        {
            get { return Book.App; }
        }

        public string Name
        {
            get { return XL.Name; }
            set { XL.Name = value; }
        }

        /// <summary>All cells of the sheet: index it as Cells(row, column).</summary>
        public Range Cells
        {
            get { return new Range(this, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber); }
        }

        /// <summary>
        /// Range("A2"), Range("A1:C3") or Range(cell1, cell2), where each cell is an address or a
        /// Range: the rectangle spanning both.
        /// </summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            Range first = ToRange(Cell1);
            if (Err.IsMissing(Cell2)) return first;
            Range second = ToRange(Cell2);
            return new Range(this,
                Math.Min(first.Row1, second.Row1), Math.Min(first.Col1, second.Col1),
                Math.Max(first.Row2, second.Row2), Math.Max(first.Col2, second.Col2));
        }

        /// <summary>The rectangle of cells holding values, formats or conditional formats (A1 when none).</summary>
        public Range UsedRange
        {
            get
            {
                var used = XL.RangeUsed(XLCellsUsedOptions.All);
                if (used == null) return new Range(this, 1, 1, 1, 1);
                var a = used.RangeAddress;
                return new Range(this, a.FirstAddress.RowNumber, a.FirstAddress.ColumnNumber,
                                       a.LastAddress.RowNumber, a.LastAddress.ColumnNumber);
            }
        }

        public void Activate()
        {
            Book.ActivateSheet(XL);
        }

        public void Delete()
        {
            if (Book.XL.Worksheets.Count == 1) throw Err.Com("A workbook must contain at least one sheet.");
            bool wasActive = XL.TabActive;
            XL.Delete();
            if (wasActive) Book.ActivateSheet(Book.XL.Worksheet(1));
        }

        /// <summary>Protects the sheet with Password; the other arguments are accepted and not used
        /// (Excel's defaults: locked cells can be selected, nothing can be changed).</summary>
        public void Protect(object Password = null, object DrawingObjects = null, object Contents = null, object Scenarios = null,
                            object UserInterfaceOnly = null, object AllowFormattingCells = null, object AllowFormattingColumns = null,
                            object AllowFormattingRows = null, object AllowInsertingColumns = null, object AllowInsertingRows = null,
                            object AllowInsertingHyperlinks = null, object AllowDeletingColumns = null, object AllowDeletingRows = null,
                            object AllowSorting = null, object AllowFiltering = null, object AllowUsingPivotTables = null)
        {
            if (Err.IsMissing(Password)) XL.Protect();
            else XL.Protect(Convert.ToString(Password));
        }

        public void Unprotect(object Password = null)
        {
            if (!XL.Protection.IsProtected) return;
            try
            {
                if (Err.IsMissing(Password)) XL.Unprotect();
                else XL.Unprotect(Convert.ToString(Password));
            }
            catch (Exception ex)
            {
                throw Err.Com("The password you supplied is not correct.", ex);
            }
        }

        private Range ToRange(object cell)
        {
            var range = cell as Range;
            if (range != null) return range;
            var address = XL.Range(Convert.ToString(cell)).RangeAddress;
            return new Range(this, address.FirstAddress.RowNumber, address.FirstAddress.ColumnNumber,
                                   address.LastAddress.RowNumber, address.LastAddress.ColumnNumber);
        }
    }
}
