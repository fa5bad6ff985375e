// Stand-in for Microsoft.Office.Interop.Excel (Excel driven through COM, which can't be had here): the
// application, workbooks and worksheets that 036 and 043 call, each workbook kept as an NPOI workbook, so that a
// real .xls/.xlsx is opened, filled and saved. There is no Excel process and no window.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Excel's application, workbook and worksheet calls act directly on NPOI workbooks kept in a
    /// list, and several Excel settings and arguments are accepted but have no effect.
    /// </summary>
    public class Application
    {
        public Application() { Workbooks = new Workbooks(this); }
        public Workbooks Workbooks { get; }
        /// <summary>
        /// Visible, DisplayAlerts, ScreenUpdating and WindowState are only stored and nothing reads
        /// them, while in Excel they show the window, control prompts and control redrawing.
        /// </summary>
        public bool Visible { get; set; }
        public bool DisplayAlerts { get; set; } = true;
        public bool ScreenUpdating { get; set; } = true;
        public XlWindowState WindowState { get; set; } = XlWindowState.xlNormal;
        /// <summary>No window stands behind the stand-in: 0.</summary>
        public int Hwnd => 0;
        /// <summary>
        /// Drops every workbook unsaved whatever DisplayAlerts says, where Excel asks about unsaved
        /// changes while alerts are on.
        /// </summary>
        public void Quit() => Workbooks.Close();
    }

    public class ApplicationClass : Application { }

    public class Workbooks : IEnumerable
    {
        internal readonly List<Workbook> Items = new List<Workbook>();
        private readonly Application app;
        internal Workbooks(Application app) { this.app = app; }
        public int Count => Items.Count;
        public Workbook this[object Index] => Items[Convert.ToInt32(Index) - 1];

        /// <summary>A new workbook (the .xls format) holding one sheet; the callers pass no template.</summary>
        public Workbook Add(object Template = null)
        {
            var wb = new Workbook(app, new HSSFWorkbook(), null);
            wb.Sheets.Add();
            Items.Add(wb);
            return wb;
        }

        /// <summary>
        /// Only Filename is used, so ReadOnly, Password and the rest do nothing, unlike Excel; the
        /// file is read into memory and not held open or locked.
        /// </summary>
        public Workbook Open(string Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null, object Password = null,
            object WriteResPassword = null, object IgnoreReadOnlyRecommended = null, object Origin = null, object Delimiter = null,
            object Editable = null, object Notify = null, object Converter = null, object AddToMru = null, object Local = null, object CorruptLoad = null)
        {
            IWorkbook book;
            using (var ms = new MemoryStream(File.ReadAllBytes(Filename)))
                book = WorkbookFactory.Create(ms);
            var wb = new Workbook(app, book, Path.GetFullPath(Filename));
            Items.Add(wb);
            return wb;
        }

        /// <summary>Closes every workbook without saving (no prompt is asked).</summary>
        public void Close()
        {
            foreach (Workbook wb in Items.ToArray())
                wb.Close(false);
        }

        public IEnumerator GetEnumerator() => Items.GetEnumerator();
    }

    public class _Workbook
    {
        internal readonly Application App;
        internal readonly IWorkbook Book;
        internal string FullName;
        private readonly Dictionary<ISheet, Worksheet> wrappers = new Dictionary<ISheet, Worksheet>();
        private readonly Dictionary<string, ICellStyle> styles = new Dictionary<string, ICellStyle>();

        internal _Workbook(Application app, IWorkbook book, string fullName)
        {
            App = app;
            Book = book;
            FullName = fullName;
        }

        public Sheets Sheets => new Sheets((Workbook)this);
        public Sheets Worksheets => Sheets;

        internal Worksheet Wrap(ISheet sheet)
        {
            // An unknown sheet throws ArgumentException here, where Excel raises a COMException.
            if (sheet == null)
                throw new ArgumentException("No such sheet.");
            if (!wrappers.TryGetValue(sheet, out Worksheet ws))
                wrappers[sheet] = ws = new Worksheet((Workbook)this, sheet);
            return ws;
        }

        /// <summary>Writes the workbook to Filename in its own format (a new workbook is the .xls that xlWorkbookNormal names).</summary>
        public void SaveAs(object Filename, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlExclusive,
            object ConflictResolution = null, object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            // FileFormat, Password and AccessMode are ignored, and an existing file is overwritten
            // without the prompt Excel gives while DisplayAlerts is true.
            FullName = Path.GetFullPath(Filename.ToString());
            Save();
        }

        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            // Without SaveChanges true the workbook closes unsaved, with no prompt as in Excel.
            if (SaveChanges is bool save && save)
            {
                if (FullName == null)
                    FullName = Path.GetFullPath(Filename.ToString());
                Save();
            }
            App.Workbooks.Items.Remove((Workbook)this);
        }

        private void Save()
        {
            using (var fs = new FileStream(FullName, FileMode.Create, FileAccess.Write))
                Book.Write(fs);
        }

        /// <summary>One cell style per distinct look, shared by the cells that have it.</summary>
        internal ICellStyle Style(StyleKey key)
        {
            string sig = key.ToString();
            if (!styles.TryGetValue(sig, out ICellStyle style))
            {
                styles[sig] = style = Book.CreateCellStyle();
                key.ApplyTo(style, Book);
            }
            return style;
        }

        /// <summary>The index of a font like <paramref name="from"/> with the given name, size and weight.</summary>
        internal short FontLike(IFont from, string name, double size, bool bold)
        {
            short height = (short)Math.Round(size * 20);
            IFont font = Book.FindFont(bold, from.Color, height, name, from.IsItalic, from.IsStrikeout, from.TypeOffset, from.Underline);
            if (font == null)
            {
                font = Book.CreateFont();
                font.FontName = name;
                font.FontHeight = height;
                font.IsBold = bold;
                font.Color = from.Color;
                font.IsItalic = from.IsItalic;
                font.IsStrikeout = from.IsStrikeout;
                font.TypeOffset = from.TypeOffset;
                font.Underline = from.Underline;
            }
            return (short)font.Index;
        }
    }

    public class Workbook : _Workbook
    {
        internal Workbook(Application app, IWorkbook book, string fullName) : base(app, book, fullName) { }
    }

    public class Sheets : IEnumerable
    {
        private readonly Workbook wb;
        internal Sheets(Workbook wb) { this.wb = wb; }
        public int Count => wb.Book.NumberOfSheets;
        [System.Runtime.CompilerServices.IndexerName("_Default")]
        public object this[object Index] => get_Item(Index);

        public object get_Item(object Index) =>
            wb.Wrap(Index is string name ? wb.Book.GetSheet(name) : wb.Book.GetSheetAt(Convert.ToInt32(Index) - 1));

        /// <summary>New sheets go before Before, after After, or else before the active sheet; the last one becomes active.</summary>
        public object Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            int n = Range.IsMissing(Count) ? 1 : Convert.ToInt32(Count);
            int pos = Before is _Worksheet b ? b.Index - 1 : After is _Worksheet a ? a.Index : Math.Min(wb.Book.ActiveSheetIndex, wb.Book.NumberOfSheets);
            Worksheet added = null;
            for (int i = 0; i < n; i++)
            {
                int k = 1;
                while (wb.Book.GetSheet("Foglio" + k) != null)
                    k++;
                ISheet sheet = wb.Book.CreateSheet("Foglio" + k);
                wb.Book.SetSheetOrder(sheet.SheetName, pos);
                added = wb.Wrap(sheet);
            }
            added.Select();
            return added;
        }

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < wb.Book.NumberOfSheets; i++)
                yield return wb.Wrap(wb.Book.GetSheetAt(i));
        }
    }

    public class _Worksheet
    {
        internal readonly Workbook Parent;
        internal readonly ISheet Sheet;

        internal _Worksheet(Workbook parent, ISheet sheet)
        {
            Parent = parent;
            Sheet = sheet;
        }

        internal int Index => Parent.Book.GetSheetIndex(Sheet) + 1;
        internal int MaxRows => Parent.Book.SpreadsheetVersion.MaxRows;
        internal int MaxCols => Parent.Book.SpreadsheetVersion.MaxColumns;

        internal ICell GetCell(int r, int c)
        {
            IRow row = Sheet.GetRow(r) ?? Sheet.CreateRow(r);
            return row.GetCell(c) ?? row.CreateCell(c);
        }

        /// <summary>The last column that holds a cell (-1 on an empty sheet).</summary>
        internal int LastCol()
        {
            int last = -1;
            foreach (IRow row in Sheet)
                last = Math.Max(last, row.LastCellNum - 1);
            return last;
        }

        public string Name
        {
            get => Sheet.SheetName;
            set => Parent.Book.SetSheetName(Index - 1, value);
        }

        public XlSheetVisibility Visible
        {
            set => Parent.Book.SetSheetHidden(Index - 1, value == XlSheetVisibility.xlSheetVisible ? SheetState.Visible
                : value == XlSheetVisibility.xlSheetHidden ? SheetState.Hidden : SheetState.VeryHidden);
        }

        public Range Cells => new Range(this, 0, 0, MaxRows - 1, MaxCols - 1, RangeKind.Cells);
        public Range Rows => new Range(this, 0, 0, MaxRows - 1, MaxCols - 1, RangeKind.Rows);
        public Range Columns => new Range(this, 0, 0, MaxRows - 1, MaxCols - 1, RangeKind.Columns);
        public Range get_Range(object Cell1, object Cell2 = null) => Cells.get_Range(Cell1, Cell2);
        public PageSetup PageSetup => new PageSetup(this);

        public void Select(object Replace = null)
        {
            Parent.Book.SetActiveSheet(Index - 1);
            Parent.Book.SetSelectedTab(Index - 1);
        }

        public void Protect(object Password = null, object DrawingObjects = null, object Contents = null, object Scenarios = null,
            object UserInterfaceOnly = null, object AllowFormattingCells = null, object AllowFormattingColumns = null,
            object AllowFormattingRows = null, object AllowInsertingColumns = null, object AllowInsertingRows = null,
            object AllowInsertingHyperlinks = null, object AllowDeletingColumns = null, object AllowDeletingRows = null,
            object AllowSorting = null, object AllowFiltering = null, object AllowUsingPivotTables = null)
        {
            // Only Password and Contents are used; the Allow… options that Excel honours are
            // ignored.
            if (Range.IsMissing(Contents) || Convert.ToBoolean(Contents))
                Sheet.ProtectSheet(Range.IsMissing(Password) ? "" : Password.ToString());
        }

        /// <summary>
        /// No printer is driven: the print area (else the used rows) is written as text lines to the print journal,
        /// the file named by EV_EXCEL_PRINT_JOURNAL (default ExcelPrintOut.txt in the temp folder).
        /// </summary>
        public void PrintOut(object From = null, object To = null, object Copies = null, object Preview = null,
            object ActivePrinter = null, object PrintToFile = null, object Collate = null, object PrToFileName = null)
        {
            string journal = Environment.GetEnvironmentVariable("EV_EXCEL_PRINT_JOURNAL");
            if (string.IsNullOrEmpty(journal))
                journal = Path.Combine(Path.GetTempPath(), "ExcelPrintOut.txt");
            string area = Parent.Book.GetPrintArea(Index - 1);
            CellRangeAddress a = area != null ? CellRangeAddress.ValueOf(area.Substring(area.IndexOf('!') + 1))
                : new CellRangeAddress(0, Sheet.LastRowNum, 0, Math.Max(0, LastCol()));
            var lines = new List<string> { "--- " + DateTime.Now.ToString("s") + " " + Name + " " + (Range.IsMissing(ActivePrinter) ? "" : ActivePrinter.ToString())
                + " copies " + (Range.IsMissing(Copies) ? 1 : Convert.ToInt32(Copies)) };
            var fmt = new DataFormatter();
            for (int r = a.FirstRow; r <= a.LastRow; r++)
            {
                var cells = new List<string>();
                for (int c = a.FirstColumn; c <= a.LastColumn; c++)
                    cells.Add(fmt.FormatCellValue(Sheet.GetRow(r)?.GetCell(c)));
                lines.Add(string.Join("\t", cells).TrimEnd());
            }
            File.AppendAllLines(journal, lines);
        }
    }

    public class Worksheet : _Worksheet
    {
        internal Worksheet(Workbook parent, ISheet sheet) : base(parent, sheet) { }
    }

    public class PageSetup
    {
        private readonly _Worksheet ws;
        internal PageSetup(_Worksheet ws) { this.ws = ws; }

        public string PrintArea
        {
            set
            {
                CellRangeAddress a = CellRangeAddress.ValueOf(value);
                ws.Parent.Book.SetPrintArea(ws.Index - 1, a.FirstColumn, a.LastColumn, a.FirstRow, a.LastRow);
            }
        }

        /// <summary>Rows repeated on every page, as "$1:$6".</summary>
        public string PrintTitleRows
        {
            set
            {
                string[] rows = value.Replace("$", "").Split(':');
                ws.Sheet.RepeatingRows = new CellRangeAddress(int.Parse(rows[0]) - 1, int.Parse(rows[rows.Length - 1]) - 1, -1, -1);
            }
        }

        public XlPaperSize PaperSize { set => ws.Sheet.PrintSetup.PaperSize = (short)value; }
        public XlPageOrientation Orientation { set => ws.Sheet.PrintSetup.Landscape = value == XlPageOrientation.xlLandscape; }
        /// <summary>In points, as Excel takes it.</summary>
        public double LeftMargin { set => ws.Sheet.SetMargin(MarginType.LeftMargin, value / 72); }
    }
}
