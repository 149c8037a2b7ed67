// Stand-in for Microsoft.Office.Interop.Excel: only the members the project's code calls (012's
// clsFASorders.ImportFASFABOrders and clsLaborVouchers.ImportLaborData). The workbook is really
// opened, read, written and saved through ClosedXML; there is no Excel process behind it.
using System.Collections.Generic;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    public class Application
    {
        private readonly Workbooks _workbooks = new Workbooks();
        public Workbooks Workbooks { get { return _workbooks; } }
        public bool Visible { get; set; }
        public void Quit() { _workbooks.CloseAll(); }
    }

    public class Workbooks
    {
        private readonly List<Workbook> _open = new List<Workbook>();
        public Workbook Open(string Filename)
        {
            var book = new Workbook(new XLWorkbook(Filename));
            _open.Add(book);
            return book;
        }
        internal void CloseAll() { foreach (var b in _open) b.Close(); _open.Clear(); }
    }

    public class Workbook
    {
        private XLWorkbook _book;
        internal Workbook(XLWorkbook book) { _book = book; Worksheets = new Sheets(book); }
        public Sheets Worksheets { get; private set; }
        public void Save() { _book.Save(); }
        // Only Close() and Close(False) are called; neither saves.
        public void Close(object SaveChanges = null) { if (_book != null) _book.Dispose(); _book = null; }
    }

    public class Sheets
    {
        private readonly XLWorkbook _book;
        internal Sheets(XLWorkbook book) { _book = book; }
        // Excel numbers its sheets from 1.
        public Worksheet this[object Index]
        {
            get { return new Worksheet(Index is string ? _book.Worksheet((string)Index) : _book.Worksheet(System.Convert.ToInt32(Index))); }
        }
    }

    public class Worksheet
    {
        private readonly IXLWorksheet _sheet;
        internal Worksheet(IXLWorksheet sheet) { _sheet = sheet; }
        // oWsheet("B5", "B5"): the range between two cell addresses.
        public Range this[object Cell1, object Cell2]
        {
            get { return new Range(_sheet.Range(Cell1.ToString(), Cell2.ToString())); }
        }
        public CellsRange Cells { get { return new CellsRange(_sheet); } }
        // Rows of the whole sheet, as Excel counts them.
        public Range Rows { get { return new Range(_sheet.Range(1, 1, XLHelper.MaxRowNumber, 1)); } }
        public void Select() { _sheet.SetTabActive(); _sheet.Select(); }
    }

    public class CellsRange
    {
        private readonly IXLWorksheet _sheet;
        internal CellsRange(IXLWorksheet sheet) { _sheet = sheet; }
        public Range this[object RowIndex, object ColumnIndex]
        {
            get { int r = System.Convert.ToInt32(RowIndex), c = System.Convert.ToInt32(ColumnIndex); return new Range(_sheet.Range(r, c, r, c)); }
        }
    }

    public class Range
    {
        private readonly IXLRange _range;
        internal Range(IXLRange range) { _range = range; }
        public int Count { get { return _range.RowCount() * _range.ColumnCount(); } }

        // An empty cell reads as Nothing; numbers, dates, booleans and text as themselves.
        public object Value
        {
            get
            {
                var cell = _range.FirstCell();
                if (cell.IsEmpty()) return null;
                var v = cell.Value;
                if (v.IsNumber) return v.GetNumber();
                if (v.IsDateTime) return v.GetDateTime();
                if (v.IsBoolean) return v.GetBoolean();
                if (v.IsTimeSpan) return v.GetTimeSpan();
                return v.ToString();
            }
            set
            {
                foreach (var cell in _range.Cells())
                    cell.Value = value == null ? Blank.Value : XLCellValue.FromObject(value);
            }
        }

        public object NumberFormat
        {
            get { return _range.FirstCell().Style.NumberFormat.Format; }
            set { _range.Style.NumberFormat.Format = value == null ? "" : value.ToString(); }
        }
    }
}
