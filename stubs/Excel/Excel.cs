// Stands in for Microsoft Excel's automation objects (Microsoft.Office.Interop.Excel): the members the add-in calls, on ClosedXML.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    [ComVisible(true), ProgId("Excel.Application")]
    public class Application
    {
        // Excel has no screen here: a workbook still open when Excel is made visible is written to ShowFolder, its path kept in Shown.
        public static string ShowFolder = Path.GetTempPath();
        public static readonly List<string> Shown = new List<string>();
        private bool visible;
        public Application() { Workbooks = new Workbooks(); }
        public Workbooks Workbooks { get; }
        public bool DisplayAlerts { get; set; } = true;
        public bool Visible
        {
            get => visible;
            set { visible = value; if (value) foreach (var b in Workbooks.Open) Shown.Add(b.Show()); }
        }
        public void Quit() { foreach (var b in Workbooks.Open.ToArray()) b.Close(); }
    }

    public class Workbooks
    {
        private static int counter;
        internal readonly List<Workbook> Open = new List<Workbook>();
        // A template (.xlt, .xlsx, any name) opens as a new, unsaved workbook named after it.
        public Workbook Add(string Template)
        {
            var xl = new XLWorkbook(new MemoryStream(File.ReadAllBytes(Template)));
            var b = new Workbook(this, xl, Path.GetFileNameWithoutExtension(Template.Replace('\\', '/')) + ++counter);
            Open.Add(b);
            return b;
        }
    }

    public class Workbook
    {
        private readonly Workbooks owner;
        internal readonly XLWorkbook Book;
        internal string Name, FullName;
        internal Workbook(Workbooks owner, XLWorkbook book, string name) { this.owner = owner; Book = book; Name = name; }
        public Sheets Worksheets => new Sheets(Book);
        // Always a real .xlsx package, whatever the name ends in.
        public void SaveAs(string Filename) { Write(Filename); FullName = Filename; }
        public void Close() { owner.Open.Remove(this); Book.Dispose(); }
        internal string Show()
        {
            if (FullName != null) return FullName;
            var file = Path.Combine(Application.ShowFolder, Name + ".xlsx");
            Write(file);
            Console.WriteLine("Excel shows " + file);
            return file;
        }
        private void Write(string file)
        {
            var ms = new MemoryStream();
            Book.SaveAs(ms);
            File.WriteAllBytes(file, ms.ToArray());
        }
    }

    public class Sheets
    {
        private readonly XLWorkbook book;
        internal Sheets(XLWorkbook book) { this.book = book; }
        public int Count => book.Worksheets.Count;
        // By position (from 1) or by name.
        public Worksheet this[object Index] =>
            new Worksheet(Index is string s ? book.Worksheet(s) : book.Worksheet(Convert.ToInt32(Index)));
    }

    public class Worksheet
    {
        internal readonly IXLWorksheet Ws;
        internal Worksheet(IXLWorksheet ws) { Ws = ws; }
        public string Name { get => Ws.Name; set => Ws.Name = value; }
        public Range Cells => new Range(Ws, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber);
        public Range UsedRange
        {
            get
            {
                var u = Ws.RangeUsed();
                if (u == null) return new Range(Ws, 1, 1, 1, 1);
                var a = u.RangeAddress;
                return new Range(Ws, a.FirstAddress.RowNumber, a.FirstAddress.ColumnNumber, u.RowCount(), u.ColumnCount());
            }
        }
        // The copy goes before or after the given sheet and is named "Name (2)", "Name (3)", ... as Excel does.
        public void Copy(object Before = null, object After = null)
        {
            int at = After is Worksheet a ? a.Ws.Position + 1 : ((Worksheet)Before).Ws.Position;
            string name;
            int n = 1;
            do { var tail = " (" + ++n + ")"; name = (Ws.Name.Length + tail.Length > 31 ? Ws.Name.Substring(0, 31 - tail.Length) : Ws.Name) + tail; }
            while (Ws.Workbook.Worksheets.Contains(name));
            Ws.CopyTo(name, at);
        }
        public void Delete() => Ws.Delete();
    }

    public class Range
    {
        private readonly IXLWorksheet ws;
        private readonly int row, col, rows, cols, countOf; // countOf: 0 cells, 1 rows, 2 columns
        internal Range(IXLWorksheet ws, int row, int col, int rows, int cols, int countOf = 0)
        { this.ws = ws; this.row = row; this.col = col; this.rows = rows; this.cols = cols; this.countOf = countOf; }
        private IXLCell Cell => ws.Cell(row, col);

        // Default member: Cells(r, c) / Cells.Item(r, c) gives the cell, relative to this range; assigning to it sets the cell's value.
        [System.Runtime.CompilerServices.IndexerName("Item")]
        public object this[int RowIndex, int ColumnIndex]
        {
            get => new Range(ws, row + RowIndex - 1, col + ColumnIndex - 1, 1, 1);
            set => new Range(ws, row + RowIndex - 1, col + ColumnIndex - 1, 1, 1).Value = value;
        }
        public object Value
        {
            get => Cell.IsEmpty() ? null : Cell.Value;
            set
            {
                var v = value is Range r ? r.Value : value;
                var c = Cell;
                if (v == null || v is DBNull || v as string == "") c.Clear(XLClearOptions.Contents);
                else if (v is bool b) c.SetValue(b);
                else if (v is DateTime d) c.SetValue(d);
                else if (IsNumber(v)) c.SetValue(Convert.ToDouble(v));
                else c.SetValue(v.ToString());
            }
        }
        public string Text => Cell.GetFormattedString();
        public int Row => row;
        public int Column => col;
        public Range Rows => new Range(ws, row, col, rows, cols, 1);
        public Range Columns => new Range(ws, row, col, rows, cols, 2);
        public int Count => countOf == 1 ? rows : countOf == 2 ? cols : rows * cols;
        public override string ToString() => Text;
        private static bool IsNumber(object v) => v != null && Type.GetTypeCode(v.GetType()) >= TypeCode.SByte && Type.GetTypeCode(v.GetType()) <= TypeCode.Decimal;
        // A cell in an expression stands for its value (Excel's default member), e.g. Cells(r, 1) + "text".
        public static object operator +(Range a, object b)
        {
            var x = a.Value;
            if (b is Range rb) b = rb.Value;
            if (!IsNumber(x) || !IsNumber(b)) return Convert.ToString(x) + Convert.ToString(b);
            return Convert.ToDouble(x) + Convert.ToDouble(b);
        }
    }
}
