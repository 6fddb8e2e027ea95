/*
 * Stand-in for Excel's object library (Microsoft.Office.Interop.Excel): the application, its
 * workbooks and their sheets, kept in memory. Visible shows the active workbook's sheets in a grid
 * window; the Edit command bar's Paste control pastes the clipboard's tab-separated text into the
 * active sheet at its active cell. CreateObject("Excel.Application") finds ApplicationClass by its
 * ProgId.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.Office.Core;

namespace Microsoft.Office.Interop.Excel
{
    public class Application
    {
        private bool visible;
        private SheetWindow window;
        internal int BookCount;

        public Application()
        {
            Workbooks = new Workbooks(this);
            CommandBars = new CommandBars();
            var paste = (CommandBarButton)CommandBars.Add("Edit", MenuBar: false).Controls.Add(MsoControlType.msoControlButton, 22);
            paste.Caption = "&Paste";
            paste.BuiltIn = true;
            paste.BuiltInAction = Paste;
        }

        public Workbooks Workbooks { get; }
        public CommandBars CommandBars { get; }
        public bool DisplayAlerts { get; set; } = true;
        public Workbook ActiveWorkbook { get; internal set; }

        /// <summary>The cells of the active sheet.</summary>
        public Range Cells => ActiveSheet().Cells;

        /// <summary>True shows the active workbook in a window (shown again with the latest data on
        /// each True); False hides it.</summary>
        public bool Visible
        {
            get => visible;
            set
            {
                visible = value;
                if (value)
                {
                    if (window == null || window.IsDisposed)
                    {
                        window = new SheetWindow();
                        window.FormClosed += (s, e) => visible = false;
                    }
                    window.ShowBook(ActiveWorkbook);
                }
                else if (window != null && !window.IsDisposed)
                    window.Hide();
            }
        }

        /// <summary>Ends the application: its window closes and its workbooks are dropped.</summary>
        public void Quit()
        {
            if (window != null && !window.IsDisposed) window.Close();
            Workbooks.Clear();
            ActiveWorkbook = null;
        }

        internal Worksheet ActiveSheet()
        {
            if (ActiveWorkbook == null) throw Errors.Failed("No workbook is open.");
            return ActiveWorkbook.ActiveSheet;
        }

        /// <summary>Edit > Paste: the clipboard's text, one row a line and one cell a tab, from the
        /// active cell on; as typed, text that reads as a number or TRUE/FALSE becomes one.</summary>
        private void Paste()
        {
            if (ActiveWorkbook == null || !Clipboard.ContainsText()) return;
            Worksheet sheet = ActiveWorkbook.ActiveSheet;
            string[] lines = Clipboard.GetText().Replace("\r\n", "\n").Split('\n');
            int count = lines.Length > 0 && lines[lines.Length - 1] == "" ? lines.Length - 1 : lines.Length;
            for (int r = 0; r < count; r++)
            {
                string[] fields = lines[r].Split('\t');
                for (int c = 0; c < fields.Length; c++)
                    sheet.Cell(sheet.ActiveRow + r, sheet.ActiveColumn + c, true).Value = Cell.AsTyped(fields[c]);
            }
            if (visible) window.ShowBook(ActiveWorkbook);
        }
    }

    [ProgId("Excel.Application")]
    public class ApplicationClass : Application
    {
    }

    public class Workbooks : IEnumerable
    {
        private readonly List<Workbook> books = new List<Workbook>();
        private readonly Application app;

        internal Workbooks(Application app) { this.app = app; }

        public int Count => books.Count;

        /// <summary>A 1-based position or a workbook name.</summary>
        public Workbook this[object Index] => Errors.Find(books, Index, b => b.Name);

        /// <summary>A new workbook of three empty sheets, made active.</summary>
        public Workbook Add(object Template = null)
        {
            var book = new Workbook(app, "Book" + ++app.BookCount);
            for (int i = 0; i < 3; i++) book.Sheets.Add(After: book.Sheets.Count == 0 ? null : book.Sheets[book.Sheets.Count]);
            book.Sheets[1].Activate();
            return Opened(book);
        }

        /// <summary>Opens a workbook from a file: a text file's tab-separated cells are read into its
        /// one sheet; the stand-in reads no binary workbook format, whose sheet stays empty.</summary>
        public Workbook Open(string Filename)
        {
            if (!File.Exists(Filename)) throw Errors.Failed("'" + Filename + "' could not be found.");
            var book = new Workbook(app, Path.GetFileName(Filename));
            Worksheet sheet = book.Sheets.Add();
            sheet.Name = Path.GetFileNameWithoutExtension(Filename);
            byte[] bytes = File.ReadAllBytes(Filename);
            if (Array.IndexOf(bytes, (byte)0) < 0)
            {
                string[] lines = File.ReadAllLines(Filename);
                for (int r = 0; r < lines.Length; r++)
                {
                    string[] fields = lines[r].Split('\t');
                    for (int c = 0; c < fields.Length; c++)
                        sheet.Cell(r + 1, c + 1, true).Value = Cell.AsTyped(fields[c]);
                }
            }
            return Opened(book);
        }

        internal void Clear() => books.Clear();

        private Workbook Opened(Workbook book)
        {
            books.Add(book);
            app.ActiveWorkbook = book;
            return book;
        }

        public IEnumerator GetEnumerator() => books.ToArray().GetEnumerator();
    }

    public class Workbook
    {
        internal int SheetCount;

        internal Workbook(Application app, string name)
        {
            Application = app;
            Name = name;
            Sheets = new Sheets(this);
        }

        public Application Application { get; }
        public string Name { get; }
        public Sheets Sheets { get; }
        public Sheets Worksheets => Sheets;
        public Worksheet ActiveSheet { get; internal set; }
    }

    public class Sheets : IEnumerable
    {
        internal readonly List<Worksheet> List = new List<Worksheet>();
        private readonly Workbook book;

        internal Sheets(Workbook book) { this.book = book; }

        public int Count => List.Count;

        /// <summary>A 1-based position or a sheet name.</summary>
        public Worksheet this[object Index] => Errors.Find(List, Index, s => s.Name);

        /// <summary>A new sheet named Sheet&lt;n&gt;, before the given sheet (by default the active
        /// one) or after the given one, made active.</summary>
        public Worksheet Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            var sheet = new Worksheet(book, "Sheet" + ++book.SheetCount);
            int at;
            if (Errors.Given(After)) at = List.IndexOf((Worksheet)After) + 1;
            else if (Errors.Given(Before)) at = List.IndexOf((Worksheet)Before);
            else at = book.ActiveSheet == null ? List.Count : List.IndexOf(book.ActiveSheet);
            List.Insert(at, sheet);
            sheet.Activate();
            return sheet;
        }

        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    internal static class Errors
    {
        /// <summary>Excel's answer to a call it can't carry out.</summary>
        public static COMException Failed(string message) => new COMException(message, unchecked((int)0x800A03EC));

        /// <summary>False for an optional argument left out (null or Missing).</summary>
        public static bool Given(object o) => o != null && !(o is System.Reflection.Missing);

        public static T Find<T>(List<T> list, object index, Func<T, string> name)
        {
            T found = default(T);
            if (index is string s)
                found = list.Find(x => string.Equals(name(x), s, StringComparison.OrdinalIgnoreCase));
            else if (Given(index) && Convert.ToInt32(index) >= 1 && Convert.ToInt32(index) <= list.Count)
                found = list[Convert.ToInt32(index) - 1];
            if (found == null) throw new COMException("Invalid index.", unchecked((int)0x8002000B));
            return found;
        }
    }
}
