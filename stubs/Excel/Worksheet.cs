/*
 * Stand-in for Excel's object library (Microsoft.Office.Interop.Excel): a worksheet, its cells
 * (value and formats), page setup, pictures and hyperlinks. Pictures and charts are kept as plain
 * objects holding what was set.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Excel
{
    public class Worksheet
    {
        /// <summary>
        /// These are the limits of the older .xls grid; Excel's newer workbook format allows
        /// 1,048,576 rows and 16,384 columns.
        /// </summary>
        internal const int MaxRows = 65536, MaxColumns = 256;
        internal readonly Dictionary<(int, int), Cell> Cells_ = new Dictionary<(int, int), Cell>();
        internal readonly Dictionary<int, double> ColumnWidths = new Dictionary<int, double>();
        internal readonly List<Range> MergedAreas = new List<Range>();
        internal int ActiveRow = 1, ActiveColumn = 1;
        private readonly ChartObjects charts;

        internal Worksheet(Workbook book, string name)
        {
            Parent = book;
            Name = name;
            PageSetup = new PageSetup();
            Shapes = new Shapes();
            charts = new ChartObjects(this);
        }

        public Workbook Parent { get; }
        public string Name { get; set; }
        public PageSetup PageSetup { get; }
        public Shapes Shapes { get; }

        /// <summary>All the sheet's cells; Cells(row, column) is one of them.</summary>
        public Range Cells => new Range(this, 1, 1, MaxRows, MaxColumns);

        /// <summary>An address ("A1", "B6:B10") or the block spanning two ranges or addresses.</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            Range first = ToRange(Cell1);
            if (!Errors.Given(Cell2)) return first;
            Range second = ToRange(Cell2);
            return new Range(this, Math.Min(first.Row, second.Row), Math.Min(first.Column, second.Column),
                Math.Max(first.LastRow, second.LastRow), Math.Max(first.LastColumn, second.LastColumn));
        }

        /// <summary>Without an index the sheet's charts; with one, that chart.</summary>
        public object ChartObjects(object Index = null) => Errors.Given(Index) ? (object)charts[Index] : charts;

        public void Activate()
        {
            Parent.ActiveSheet = this;
            Parent.Application.ActiveWorkbook = Parent;
        }

        /// <summary>Removes the sheet; a workbook keeps at least one.</summary>
        public void Delete()
        {
            List<Worksheet> sheets = Parent.Sheets.List;
            // Excel asks the user to confirm deleting a sheet that holds data unless
            // Application.DisplayAlerts is False; this stub removes the sheet at once.
            if (sheets.Count == 1) throw Errors.Failed("A workbook must contain at least one visible worksheet.");
            int at = sheets.IndexOf(this);
            sheets.Remove(this);
            if (Parent.ActiveSheet == this) Parent.ActiveSheet = sheets[Math.Min(at, sheets.Count - 1)];
        }

        internal Cell Cell(int row, int column, bool create)
        {
            if (Cells_.TryGetValue((row, column), out Cell cell) || !create) return cell;
            return Cells_[(row, column)] = new Cell();
        }

        private Range ToRange(object cell)
        {
            if (cell is Range range) return range;
            string[] ends = Convert.ToString(cell).Split(':');
            int[] a = ParseAddress(ends[0]), b = ParseAddress(ends[ends.Length - 1]);
            return new Range(this, Math.Min(a[0], b[0]), Math.Min(a[1], b[1]), Math.Max(a[0], b[0]), Math.Max(a[1], b[1]));
        }

        private static int[] ParseAddress(string address)
        {
            // Only A1-style cell addresses are read, so whole columns or rows such as "A:A",
            // defined names and R1C1 addresses throw here, while Excel's Range accepts them.
            Match m = Regex.Match(address.Trim(), @"^\$?([A-Za-z]{1,3})\$?(\d+)$");
            if (!m.Success) throw Errors.Failed("'" + address + "' is not a cell address.");
            int column = 0;
            foreach (char ch in m.Groups[1].Value.ToUpperInvariant()) column = column * 26 + ch - 'A' + 1;
            return new[] { int.Parse(m.Groups[2].Value), column };
        }

        internal static string ColumnName(int column)
        {
            string name = "";
            for (; column > 0; column = (column - 1) / 26) name = (char)('A' + (column - 1) % 26) + name;
            return name;
        }
    }

    /// <summary>One cell's value and formats.</summary>
    internal class Cell
    {
        public object Value;
        public string NumberFormat = "General";
        public bool Bold;
        public double FontSize = 10;
        public int FontColorIndex = -4105;      // xlColorIndexAutomatic
        public int InteriorColorIndex = -4142;  // xlColorIndexNone
        public int InteriorPattern = -4142;     // xlPatternNone
        public object HorizontalAlignment = XlHAlign.xlHAlignGeneral;
        public string Hyperlink;

        /// <summary>A value as Excel stores it: numbers as Double, "" as empty.</summary>
        public static object Stored(object value)
        {
            if (value is string s) return s.Length == 0 ? null : s;
            if (value is DateTime || value is bool || value == null) return value;
            if (value is IConvertible && !(value is char)) return Convert.ToDouble(value);
            return value;
        }

        /// <summary>Text as Excel takes it when typed or pasted: a number or TRUE/FALSE becomes one.</summary>
        public static object AsTyped(string text)
        {
            // Dates, times and percentages stay text here, whereas Excel turns such typed text
            // into date or number values.
            if (double.TryParse(text, NumberStyles.Float, CultureInfo.CurrentCulture, out double number)) return number;
            if (bool.TryParse(text.Trim(), out bool logical)) return logical;
            return Stored(text);
        }

        public Cell Copy() => (Cell)MemberwiseClone();
    }

    public class PageSetup
    {
        public XlPageOrientation Orientation { get; set; } = XlPageOrientation.xlPortrait;
    }

    public class Shapes : IEnumerable
    {
        private readonly List<Shape> shapes = new List<Shape>();

        public int Count => shapes.Count;
        public Shape this[object Index] => Errors.Find(shapes, Index, s => s.Name);

        /// <summary>A picture from a file, which must exist, placed at the given points.</summary>
        public Shape AddPicture(string Filename, MsoTriState LinkToFile, MsoTriState SaveWithDocument, float Left, float Top, float Width, float Height)
        {
            if (!File.Exists(Filename)) throw Errors.Failed("The specified file wasn't found: " + Filename);
            var shape = new Shape
            {
                Name = "Picture " + (shapes.Count + 1), Filename = Filename, LinkToFile = LinkToFile,
                SaveWithDocument = SaveWithDocument, Left = Left, Top = Top, Width = Width, Height = Height
            };
            shapes.Add(shape);
            return shape;
        }

        public IEnumerator GetEnumerator() => shapes.ToArray().GetEnumerator();
    }

    public class Shape
    {
        public string Name { get; set; }
        public string Filename { get; internal set; }
        public MsoTriState LinkToFile { get; internal set; }
        public MsoTriState SaveWithDocument { get; internal set; }
        public float Left { get; set; }
        public float Top { get; set; }
        public float Width { get; set; }
        public float Height { get; set; }
    }

    public class Hyperlinks
    {
        private readonly Range range;

        internal Hyperlinks(Range range) { this.range = range; }

        /// <summary>The hyperlinks on this range's cells.</summary>
        public int Count
        {
            get
            {
                int n = 0;
                range.ForEachCell(c => { if (c.Hyperlink != null) n++; }, false);
                return n;
            }
        }

        /// <summary>Links the anchor's cells to the address; an empty first cell shows the text to
        /// display, or else the address.</summary>
        public Hyperlink Add(object Anchor, string Address, object SubAddress = null, object ScreenTip = null, object TextToDisplay = null)
        {
            var anchor = (Range)Anchor;
            anchor.ForEachCell(c => c.Hyperlink = Address ?? "", true);
            Cell first = anchor.Worksheet.Cell(anchor.Row, anchor.Column, true);
            if (Errors.Given(TextToDisplay)) first.Value = Cell.Stored(TextToDisplay);
            else if (first.Value == null) first.Value = Cell.Stored(Address);
            return new Hyperlink { Address = Address, Range = anchor };
        }
    }

    public class Hyperlink
    {
        public string Address { get; set; }
        public Range Range { get; internal set; }
    }
}
