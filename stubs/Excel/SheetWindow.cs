/*
 * Stand-in for Excel's object library (Microsoft.Office.Interop.Excel): the window that
 * Application.Visible shows, one read-only grid per sheet of the active workbook with the active
 * sheet in front, showing the cells' values with their number formats, bold, colours and
 * alignment. Each sheet's tab page holds the sheet in its Tag.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.Office.Interop.Excel
{
    internal class SheetWindow : Form
    {
        // Excel's default 56-colour palette, indexed from 1 by ColorIndex.
        private static readonly int[] Palette =
        {
            0x000000, 0xFFFFFF, 0xFF0000, 0x00FF00, 0x0000FF, 0xFFFF00, 0xFF00FF, 0x00FFFF, 0x800000, 0x008000,
            0x000080, 0x808000, 0x800080, 0x008080, 0xC0C0C0, 0x808080, 0x9999FF, 0x993366, 0xFFFFCC, 0xCCFFFF,
            0x660066, 0xFF8080, 0x0066CC, 0xCCCCFF, 0x000080, 0xFF00FF, 0xFFFF00, 0x00FFFF, 0x800080, 0x800000,
            0x008080, 0x0000FF, 0x00CCFF, 0xCCFFFF, 0xCCFFCC, 0xFFFF99, 0x99CCFF, 0xFF99CC, 0xCC99FF, 0xFFCC99,
            0x3366FF, 0x33CCCC, 0x99CC00, 0xFFCC00, 0xFF9900, 0xFF6600, 0x666699, 0x969696, 0x003366, 0x339966,
            0x003300, 0x333300, 0x993300, 0x993366, 0x333399, 0x333333
        };

        private readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill, Alignment = TabAlignment.Bottom };

        public SheetWindow()
        {
            Size = new Size(900, 600);
            Controls.Add(tabs);
        }

        public void ShowBook(Workbook book)
        {
            Text = (book == null ? "" : book.Name + " - ") + "Excel";
            tabs.TabPages.Clear();
            if (book != null)
                foreach (Worksheet sheet in book.Sheets)
                {
                    var page = new TabPage(sheet.Name) { Tag = sheet };
                    page.Controls.Add(Grid(sheet));
                    tabs.TabPages.Add(page);
                    if (sheet == book.ActiveSheet) tabs.SelectedTab = page;
                }
            Show();
            Activate();
        }

        private static DataGridView Grid(Worksheet sheet)
        {
            // The grid can't be edited, unlike Excel's own window, where the user can type into
            // any cell.
            var grid = new DataGridView
            {
                Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, AllowUserToResizeRows = false,
                RowHeadersWidth = 50, BackgroundColor = Color.White
            };
            // Only the used block, padded to at least 20 rows and 10 columns, gets grid rows and
            // columns, whereas Excel's window scrolls over the whole sheet.
            int rows = Math.Max(20, sheet.Cells_.Keys.Select(k => k.Item1).DefaultIfEmpty(0).Max());
            int columns = Math.Max(10, sheet.Cells_.Keys.Select(k => k.Item2).DefaultIfEmpty(0).Max());
            for (int c = 1; c <= columns; c++)
            {
                int i = grid.Columns.Add("C" + c, Worksheet.ColumnName(c));
                grid.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
                grid.Columns[i].Width = (int)(7 * (sheet.ColumnWidths.TryGetValue(c, out double w) ? w : 8.43)) + 5;
            }
            grid.Rows.Add(rows);
            for (int r = 1; r <= rows; r++) grid.Rows[r - 1].HeaderCell.Value = r.ToString();
            foreach (var entry in sheet.Cells_)
            {
                Cell cell = entry.Value;
                DataGridViewCell view = grid.Rows[entry.Key.Item1 - 1].Cells[entry.Key.Item2 - 1];
                view.Value = Display(cell);
                var style = view.Style;
                style.Font = new System.Drawing.Font(grid.Font.FontFamily, (float)cell.FontSize * 0.9f,
                    (cell.Bold ? FontStyle.Bold : FontStyle.Regular) | (cell.Hyperlink != null ? FontStyle.Underline : FontStyle.Regular));
                DataGridViewRow row = grid.Rows[entry.Key.Item1 - 1];
                row.Height = Math.Max(row.Height, style.Font.Height + 6);
                if (cell.Hyperlink != null) style.ForeColor = Color.Blue;
                else if (cell.FontColorIndex >= 1 && cell.FontColorIndex <= 56) style.ForeColor = Color.FromArgb(255, Color.FromArgb(Palette[cell.FontColorIndex - 1]));
                if (cell.InteriorColorIndex >= 1 && cell.InteriorColorIndex <= 56 && cell.InteriorPattern != -4142)
                    style.BackColor = Color.FromArgb(255, Color.FromArgb(Palette[cell.InteriorColorIndex - 1]));
                int align = Convert.ToInt32(cell.HorizontalAlignment);
                style.Alignment = align == (int)XlHAlign.xlHAlignCenter ? DataGridViewContentAlignment.MiddleCenter
                    : align == (int)XlHAlign.xlHAlignRight || (align == (int)XlHAlign.xlHAlignGeneral && !(cell.Value is string))
                        ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft;
            }
            return grid;
        }

        /// <summary>The cell's text: numbers and dates through the number format (Excel's m for
        /// month where no hour is shown), else the value as it is.</summary>
        private static string Display(Cell cell)
        {
            object v = cell.Value;
            if (v is bool b) return b ? "TRUE" : "FALSE";
            string format = cell.NumberFormat == "General" ? null : cell.NumberFormat;
            try
            {
                // The cell's Excel number format goes to .NET formatting as it stands, so codes
                // .NET reads otherwise, such as bracketed colour or condition tags, show
                // differently from Excel; a format .NET rejects falls back to the plain value.
                if (v is double d) return format == null ? d.ToString() : d.ToString(format);
                if (v is DateTime t)
                    return format == null ? t.ToString(t.TimeOfDay == TimeSpan.Zero ? "d" : "g")
                        : t.ToString(format.Contains("h") ? format : format.Replace('m', 'M'));
            }
            catch (FormatException)
            {
            }
            return Convert.ToString(v);
        }
    }
}
