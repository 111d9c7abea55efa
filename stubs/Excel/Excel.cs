// Stand-in for Excel's interop (Microsoft.Office.Interop.Excel): the members the toolkit calls,
// reading and writing real .xlsx files through ClosedXML. No Excel process and no window.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>Excel itself: made by New or by CreateObject("Excel.Application").</summary>
    [ProgId("Excel.Application")]
    public class Application
    {
        public Application() { Workbooks = new Workbooks(this); }
        public Workbooks Workbooks { get; }
        public bool Visible { get; set; }
        public bool DisplayAlerts { get; set; } = true;
        public bool ScreenUpdating { get; set; } = true;

        /// <summary>Closes every workbook without saving.</summary>
        public void Quit() { foreach (Workbook w in Workbooks.List.ToArray()) w.Close(false); }
    }

    public class Workbooks : IEnumerable
    {
        private readonly Application app;
        internal readonly List<Workbook> List = new List<Workbook>();
        internal Workbooks(Application app) { this.app = app; }
        public int Count => List.Count;

        [IndexerName("Item")]
        public Workbook this[object index] => List[Convert.ToInt32(index) - 1];

        /// <summary>A new workbook with one empty worksheet.</summary>
        public Workbook Add(object template = null)
        {
            // The template argument is ignored and FullName stays empty, unlike Excel, which names
            // new workbooks Book1 and so on.
            var wb = new XLWorkbook();
            wb.Worksheets.Add("Sheet1");
            return Keep(new Workbook(app, wb, ""));
        }

        public Workbook Open(string fileName, object updateLinks = null, object readOnly = null)
        {
            // The updateLinks and readOnly arguments are ignored here, whereas Excel opens the
            // workbook read-only when asked.
            string full = Path.GetFullPath(fileName);
            return Keep(new Workbook(app, new XLWorkbook(full), full));
        }

        private Workbook Keep(Workbook wb) { List.Add(wb); return wb; }
        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    public class Workbook
    {
        private readonly Application app;
        internal readonly XLWorkbook Book;
        internal Workbook(Application app, XLWorkbook book, string fullName)
        {
            this.app = app; Book = book; FullName = fullName;
            Worksheets = new Sheets(this);
        }
        public string FullName { get; private set; }
        public string Name => Path.GetFileName(FullName);
        public Application Application => app;
        public Sheets Worksheets { get; }
        public Sheets Sheets => Worksheets;

        public void Save() => Book.SaveAs(FullName);

        public void SaveAs(object fileName, object fileFormat = null)
        {
            // fileFormat is ignored in this stub, while Excel writes the format it names.
            FullName = Path.GetFullPath((string)fileName);
            Book.SaveAs(FullName);
        }

        public void Close(object saveChanges = null, object fileName = null)
        {
            // With saveChanges missing this closes unsaved, where Excel with alerts on would ask
            // the user about unsaved changes.
            if (saveChanges is bool save && save)
            {
                if (fileName != null) SaveAs(fileName); else Save();
            }
            app.Workbooks.List.Remove(this);
            Book.Dispose();
        }
    }

    public class Sheets : IEnumerable
    {
        private readonly Workbook book;
        internal Sheets(Workbook book) { this.book = book; }
        public int Count => book.Book.Worksheets.Count;

        /// <summary>A worksheet by 1-based position or by name.</summary>
        [IndexerName("Item")]
        public Worksheet this[object index]
            => new Worksheet(index is string name ? book.Book.Worksheet(name) : book.Book.Worksheet(Convert.ToInt32(index)));

        /// <summary>
        /// Appends after the last sheet here, whereas Excel inserts the new sheet before the active
        /// one.
        /// </summary>
        public Worksheet Add() => new Worksheet(book.Book.Worksheets.Add());

        public IEnumerator GetEnumerator()
        {
            foreach (IXLWorksheet ws in book.Book.Worksheets) yield return new Worksheet(ws);
        }
    }

    public class Worksheet
    {
        internal readonly IXLWorksheet Sheet;
        internal Worksheet(IXLWorksheet sheet) { Sheet = sheet; }
        public string Name { get => Sheet.Name; set => Sheet.Name = value; }
        public int Index => Sheet.Position;

        /// <summary>The cells of the sheet: Cells(row, column).</summary>
        public Range Cells => new Range(Sheet, 1, 1, 1048576, 16384);

        /// <summary>The block from the first to the last cell holding a value (A1 when the sheet is empty).</summary>
        public Range UsedRange
        {
            get
            {
                IXLRange r = Sheet.RangeUsed();
                if (r == null) return new Range(Sheet, 1, 1, 1, 1);
                return new Range(Sheet, r.FirstRow().RowNumber(), r.FirstColumn().ColumnNumber(),
                                 r.LastRow().RowNumber(), r.LastColumn().ColumnNumber());
            }
        }

        /// <summary>Range("A1") or Range("A1", "C3") or Range("A1:C3").</summary>
        public Range Range(object cell1, object cell2 = null)
        {
            IXLRange r = cell2 == null ? Sheet.Range(Address(cell1)) : Sheet.Range(Address(cell1) + ":" + Address(cell2));
            return new Range(Sheet, r.FirstRow().RowNumber(), r.FirstColumn().ColumnNumber(),
                             r.LastRow().RowNumber(), r.LastColumn().ColumnNumber());
        }

        private static string Address(object cell) => cell is Range r ? r.Address : (string)cell;
    }

    /// <summary>A block of cells. Value reads a single value, or a 1-based two-dimensional array for a block.</summary>
    public class Range
    {
        private readonly IXLWorksheet sheet;
        private readonly int row1, col1, row2, col2;
        internal Range(IXLWorksheet sheet, int row1, int col1, int row2, int col2)
        {
            this.sheet = sheet; this.row1 = row1; this.col1 = col1; this.row2 = row2; this.col2 = col2;
        }

        public int Row => row1;
        public int Column => col1;
        /// <summary>The range's own cells: Cells(row, column) counts from its top-left cell.</summary>
        public Range Cells => this;
        /// <summary>One cell per row (Rows.Count) or per column (Columns.Count) of the range.</summary>
        public Range Rows => new Range(sheet, row1, col1, row2, col1);
        /// <summary>
        /// Columns(i) here is a single cell, not Excel's whole column, and Rows(i) likewise.
        /// </summary>
        public Range Columns => new Range(sheet, row1, col1, row1, col2);
        public int Count => (row2 - row1 + 1) * (col2 - col1 + 1);
        /// <summary>
        /// Gives a relative address (A1:C3), while Excel's Address is absolute ($A$1:$C$3) by
        /// default.
        /// </summary>
        public string Address => sheet.Cell(row1, col1).Address.ToString() + (row2 != row1 || col2 != col1 ? ":" + sheet.Cell(row2, col2).Address : "");

        /// <summary>The cell at (row, column) counted from this range's top-left cell; setting it sets that cell's value.</summary>
        [IndexerName("Item")]
        public object this[object row, object column = null]
        {
            get => Cell(row, column);
            set => Cell(row, column).Value = value is Range r ? r.Value : value;
        }

        private Range Cell(object row, object column)
        {
            // A lone index counts down the first column here, whereas Excel counts across the
            // range's columns and then down.
            int r = row1 + Convert.ToInt32(row) - 1, c = col1 + (column == null ? 0 : Convert.ToInt32(column) - 1);
            return new Range(sheet, r, c, r, c);
        }

        public object Value
        {
            get
            {
                if (row1 == row2 && col1 == col2) return Read(sheet.Cell(row1, col1));
                Array a = Array.CreateInstance(typeof(object), new[] { row2 - row1 + 1, col2 - col1 + 1 }, new[] { 1, 1 });
                for (int r = row1; r <= row2; r++)
                    for (int c = col1; c <= col2; c++) a.SetValue(Read(sheet.Cell(r, c)), r - row1 + 1, c - col1 + 1);
                return a;
            }
            set
            {
                for (int r = row1; r <= row2; r++)
                    for (int c = col1; c <= col2; c++)
                    {
                        // An array smaller than the range makes GetValue throw here, whereas Excel
                        // fills the extra cells with #N/A.
                        object v = value is Array a ? a.GetValue(r - row1 + a.GetLowerBound(0), c - col1 + a.GetLowerBound(1)) : value;
                        Write(sheet.Cell(r, c), v);
                    }
            }
        }

        public string Text => sheet.Cell(row1, col1).GetFormattedString();

        /// <summary>Excel's value of a cell: Nothing when empty, Double for numbers, String for text.</summary>
        private static object Read(IXLCell cell)
        {
            XLCellValue v = cell.Value;
            switch (v.Type)
            {
                case XLDataType.Blank: return null;
                case XLDataType.Number: return v.GetNumber();
                case XLDataType.Boolean: return v.GetBoolean();
                case XLDataType.DateTime: return v.GetDateTime();
                // Error cells read back as text here, whereas Excel's interop gives an Int32 error
                // code.
                default: return v.ToString();
            }
        }

        private static void Write(IXLCell cell, object v)
        {
            switch (v)
            {
                case null: cell.Value = Blank.Value; break;
                // Text that reads as a number stays text here, while Excel stores the number.
                case string s: cell.Value = s; break;
                case bool b: cell.Value = b; break;
                case DateTime d: cell.Value = d; break;
                default:
                    if (v is IConvertible && double.TryParse(Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture),
                            System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, out double n))
                        cell.Value = n;
                    else cell.Value = v.ToString();
                    break;
            }
        }
    }
}
