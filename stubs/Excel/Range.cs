/*
 * Stand-in for Excel's object library (Microsoft.Office.Interop.Excel): a block of cells on a
 * worksheet. Reading a format gives the first cell's; setting one sets every cell of the block.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Office.Interop.Excel
{
    public class Range
    {
        internal Range(Worksheet sheet, int row, int column, int lastRow, int lastColumn)
        {
            Worksheet = sheet;
            Row = row;
            Column = column;
            LastRow = lastRow;
            LastColumn = lastColumn;
        }

        public Worksheet Worksheet { get; }
        public int Row { get; }
        public int Column { get; }
        internal int LastRow { get; }
        internal int LastColumn { get; }

        /// <summary>The cell at (row, column), counted from this block's first cell; with one index,
        /// the n-th cell row by row.</summary>
        public Range this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                int r = Convert.ToInt32(RowIndex), c;
                if (Errors.Given(ColumnIndex)) c = Convert.ToInt32(ColumnIndex);
                else
                {
                    int width = LastColumn - Column + 1;
                    c = (r - 1) % width + 1;
                    r = (r - 1) / width + 1;
                }
                int row = Row + r - 1, column = Column + c - 1;
                if (row < 1 || column < 1 || row > Worksheet.MaxRows || column > Worksheet.MaxColumns)
                    throw Errors.Failed("The cell is outside the sheet.");
                return new Range(Worksheet, row, column, row, column);
            }
        }

        /// <summary>One cell's value, or a block's as a 1-based two-dimensional array. Setting a
        /// two-dimensional array fills the block from it; any other value goes into every cell.</summary>
        public object Value
        {
            get
            {
                if (Row == LastRow && Column == LastColumn) return First().Value;
                var values = Array.CreateInstance(typeof(object), new[] { LastRow - Row + 1, LastColumn - Column + 1 }, new[] { 1, 1 });
                for (int r = Row; r <= LastRow; r++)
                    for (int c = Column; c <= LastColumn; c++)
                        values.SetValue(Worksheet.Cell(r, c, false)?.Value, r - Row + 1, c - Column + 1);
                return values;
            }
            set
            {
                if (value is Array array && array.Rank == 2)
                {
                    for (int r = 0; r < array.GetLength(0) && Row + r <= LastRow; r++)
                        for (int c = 0; c < array.GetLength(1) && Column + c <= LastColumn; c++)
                            Worksheet.Cell(Row + r, Column + c, true).Value = Typed(array.GetValue(array.GetLowerBound(0) + r, array.GetLowerBound(1) + c));
                }
                else
                {
                    object v = Typed(value);
                    ForEachCell(cell => cell.Value = v, true);
                }
            }
        }

        /// <summary>Value with dates as their serial numbers.</summary>
        public object Value2
        {
            get
            {
                object v = Value;
                if (v is DateTime d) return d.ToOADate();
                if (v is Array a)
                    foreach (int[] i in Indexes(a))
                        if (a.GetValue(i) is DateTime e) a.SetValue(e.ToOADate(), i);
                return v;
            }
            set => Value = value;
        }

        public object MergeCells
        {
            get => Worksheet.MergedAreas.Any(m => m.Row == Row && m.Column == Column && m.LastRow == LastRow && m.LastColumn == LastColumn);
            set
            {
                if (!Convert.ToBoolean(value)) { Worksheet.MergedAreas.RemoveAll(m => m.Row == Row && m.Column == Column); return; }
                // Merging keeps the first cell's value only.
                ForEachCell(cell => { if (cell != First()) cell.Value = null; }, false);
                Worksheet.MergedAreas.Add(this);
            }
        }

        public object HorizontalAlignment
        {
            get => First().HorizontalAlignment;
            set => ForEachCell(c => c.HorizontalAlignment = value, true);
        }

        public object NumberFormat
        {
            get => First().NumberFormat;
            set => ForEachCell(c => c.NumberFormat = Convert.ToString(value), true);
        }

        /// <summary>Width, in characters, of the block's columns.</summary>
        public object ColumnWidth
        {
            get => Worksheet.ColumnWidths.TryGetValue(Column, out double w) ? w : 8.43;
            set
            {
                for (int c = Column; c <= LastColumn; c++) Worksheet.ColumnWidths[c] = Convert.ToDouble(value);
            }
        }

        public Font Font => new Font(this);
        public Interior Interior => new Interior(this);
        public Hyperlinks Hyperlinks => new Hyperlinks(this);

        /// <summary>Sorts the block's rows (values and formats) by up to three key columns; numbers
        /// come before text (compared without case), text before TRUE/FALSE, and empty cells last
        /// in either order.</summary>
        public object Sort(object Key1 = null, object Order1 = null, object Key2 = null, object Type = null, object Order2 = null,
            object Key3 = null, object Order3 = null, object Header = null, object OrderCustom = null, object MatchCase = null,
            object Orientation = null, object SortMethod = null, object DataOption1 = null, object DataOption2 = null, object DataOption3 = null)
        {
            if (Errors.Given(Orientation) && Convert.ToInt32(Orientation) == (int)XlSortOrientation.xlSortRows)
                throw new NotSupportedException("The stand-in sorts top to bottom only.");
            var keys = new List<(int column, bool descending)>();
            foreach (var (key, order) in new[] { (Key1, Order1), (Key2, Order2), (Key3, Order3) })
            {
                if (!Errors.Given(key)) continue;
                int column = key is Range k ? k.Column : Worksheet.Range(key).Column;
                if (column < Column || column > LastColumn) throw Errors.Failed("The sort reference is not valid.");
                keys.Add((column, Errors.Given(order) && Convert.ToInt32(order) == (int)XlSortOrder.xlDescending));
            }
            int first = Errors.Given(Header) && Convert.ToInt32(Header) == (int)XlYesNoGuess.xlYes ? Row + 1 : Row;
            var rows = new List<Dictionary<int, Cell>>();
            for (int r = first; r <= LastRow; r++)
            {
                var row = new Dictionary<int, Cell>();
                for (int c = Column; c <= LastColumn; c++)
                    if (Worksheet.Cells_.TryGetValue((r, c), out Cell cell)) { row[c] = cell; Worksheet.Cells_.Remove((r, c)); }
                rows.Add(row);
            }
            IOrderedEnumerable<Dictionary<int, Cell>> sorted = rows.OrderBy(x => 0);
            foreach (var (column, descending) in keys)
                sorted = sorted.ThenBy(x => x.TryGetValue(column, out Cell c) ? c.Value : null, new SortComparer(descending));
            int at = first;
            foreach (var row in sorted.ToList())
            {
                foreach (var entry in row) Worksheet.Cells_[(at, entry.Key)] = entry.Value;
                at++;
            }
            return true;
        }

        internal Cell First() => Worksheet.Cell(Row, Column, false) ?? new Cell();

        internal void ForEachCell(Action<Cell> action, bool create)
        {
            if (create)
            {
                for (int r = Row; r <= LastRow; r++)
                    for (int c = Column; c <= LastColumn; c++)
                        action(Worksheet.Cell(r, c, true));
            }
            else
                foreach (var entry in Worksheet.Cells_.ToList())
                    if (entry.Key.Item1 >= Row && entry.Key.Item1 <= LastRow && entry.Key.Item2 >= Column && entry.Key.Item2 <= LastColumn)
                        action(entry.Value);
        }

        private static object Typed(object value) => value is string s ? Cell.AsTyped(s) : Cell.Stored(value);

        private static IEnumerable<int[]> Indexes(Array a)
        {
            for (int r = a.GetLowerBound(0); r <= a.GetUpperBound(0); r++)
                for (int c = a.GetLowerBound(1); c <= a.GetUpperBound(1); c++)
                    yield return new[] { r, c };
        }

        private class SortComparer : IComparer<object>
        {
            private readonly bool descending;

            public SortComparer(bool descending) { this.descending = descending; }

            public int Compare(object x, object y)
            {
                if (x == null || y == null) return (x == null ? 1 : 0) - (y == null ? 1 : 0);
                int rx = Rank(x), ry = Rank(y);
                int result = rx != ry ? rx.CompareTo(ry)
                    : rx == 1 ? string.Compare((string)x, (string)y, StringComparison.CurrentCultureIgnoreCase)
                    : rx == 2 ? ((bool)x).CompareTo((bool)y)
                    : Number(x).CompareTo(Number(y));
                return descending ? -result : result;
            }

            private static int Rank(object v) => v is string ? 1 : v is bool ? 2 : 0;

            private static double Number(object v) => v is DateTime d ? d.ToOADate() : Convert.ToDouble(v);
        }
    }

    public class Font
    {
        private readonly Range range;

        internal Font(Range range) { this.range = range; }

        public object Bold
        {
            get => range.First().Bold;
            set => range.ForEachCell(c => c.Bold = Convert.ToBoolean(value), true);
        }

        public object Size
        {
            get => range.First().FontSize;
            set => range.ForEachCell(c => c.FontSize = Convert.ToDouble(value), true);
        }

        public object ColorIndex
        {
            get => range.First().FontColorIndex;
            set => range.ForEachCell(c => c.FontColorIndex = Convert.ToInt32(value), true);
        }
    }

    public class Interior
    {
        private readonly Range range;

        internal Interior(Range range) { this.range = range; }

        /// <summary>A colour of the workbook's 56-colour palette; setting one fills solid.</summary>
        public object ColorIndex
        {
            get => range.First().InteriorColorIndex;
            set => range.ForEachCell(c => { c.InteriorColorIndex = Convert.ToInt32(value); c.InteriorPattern = c.InteriorColorIndex > 0 ? 1 : -4142; }, true);
        }

        public object Pattern
        {
            get => range.First().InteriorPattern;
            set => range.ForEachCell(c => c.InteriorPattern = Convert.ToInt32(value), true);
        }
    }
}
