// Stand-in for Microsoft.Office.Interop.Excel (Excel driven through COM, which is not here). Written from
// the program's callers (torvaTia Utile.ExportToExcel/ImportFromExcel, the client parts' Salarii transfer
// lists): an application holds workbooks of sheets of cells in memory; SaveAs writes them to a file and
// Workbooks.Open reads one, both through NPOI (.xls by that extension, .xlsx otherwise). A visible application
// shows each workbook in a window of its own (ExcelWindow): its cells as they are written, and a button that
// saves it where the user chooses.
// CreateObject("Excel.Application") finds Application by its ProgId.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using NPOI.SS.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlSaveAsAccessMode
    {
        xlNoChange = 1,
        xlShared = 2,
        xlExclusive = 3,
    }

    [ProgId("Excel.Application")]
    public class Application
    {
        public Application() { Workbooks = new Workbooks(this); }

        public Workbooks Workbooks { get; }

        private bool visible;

        /// <summary>True shows every workbook of the application, and each one added later, in its window.</summary>
        public bool Visible
        {
            get { return visible; }
            set
            {
                // Setting false only stores the flag, and windows already shown stay open, unlike
                // Excel, where a hidden application hides its windows.
                visible = value;
                if (value) foreach (Workbook wb in Workbooks) wb.Show();
            }
        }

        /// <summary>
        /// Only empties the workbook list, so ExcelWindow forms stay open, unlike Excel's Quit,
        /// which ends the application.
        /// </summary>
        public void Quit() { Workbooks.Clear(); }
    }

    public class Workbooks : IEnumerable
    {
        private readonly List<Workbook> books = new List<Workbook>();
        private readonly Application app;
        private int added;

        internal Workbooks(Application app) { this.app = app; }

        /// <summary>A new workbook ("Book1", "Book2"...) with one empty sheet.</summary>
        public Workbook Add(object Template = null)
        {
            // Template is ignored and the book always starts with one empty sheet, unlike Excel,
            // which builds it from the given template file or sheet type.
            var wb = new Workbook { Name = "Book" + ++added };
            wb.AddSheet("Sheet1");
            books.Add(wb);
            if (app.Visible) wb.Show();
            return wb;
        }

        /// <summary>Reads a workbook file: every sheet with the values of its cells.</summary>
        public Workbook Open(string Filename)
        {
            var wb = new Workbook { Name = Path.GetFileName(Filename) };
            using (var fs = new FileStream(Filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                NPOI.SS.UserModel.IWorkbook book = WorkbookFactory.Create(fs);
                for (int i = 0; i < book.NumberOfSheets; i++)
                {
                    ISheet sheet = book.GetSheetAt(i);
                    Worksheet ws = wb.AddSheet(sheet.SheetName);
                    // Only values are read: a formula gives its cached result and number formats
                    // are dropped, unlike Excel, which opens the workbook with its formulas and
                    // formatting.
                    foreach (IRow row in sheet)
                        foreach (ICell cell in row)
                            ws.SetValue(cell.RowIndex + 1, cell.ColumnIndex + 1, ReadCell(cell));
                }
            }
            books.Add(wb);
            if (app.Visible) wb.Show();
            return wb;
        }

        private static object ReadCell(ICell cell)
        {
            CellType type = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
            switch (type)
            {
                case CellType.Numeric:
                    if (DateUtil.IsCellDateFormatted(cell)) return cell.DateCellValue;
                    return cell.NumericCellValue;
                case CellType.String: return cell.StringCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                case CellType.Error: return (int)cell.ErrorCellValue;
                default: return null;
            }
        }

        internal void Clear() { books.Clear(); }

        public IEnumerator GetEnumerator() => books.GetEnumerator();
    }

    public class Workbook
    {
        private readonly List<Worksheet> sheets = new List<Worksheet>();
        private ExcelWindow window;

        internal string Name { get; set; }

        /// <summary>The workbook's window, shown once.</summary>
        internal void Show()
        {
            if (window != null && !window.IsDisposed) return;
            window = new ExcelWindow(this);
            window.Show();
        }

        internal Worksheet AddSheet(string name)
        {
            var ws = new Worksheet(name);
            sheets.Add(ws);
            return ws;
        }

        /// <summary>
        /// Always the first sheet, unlike Excel, which gives whichever sheet is active.
        /// </summary>
        public object ActiveSheet => sheets.Count > 0 ? sheets[0] : null;

        public Sheets Worksheets => new Sheets(sheets);

        /// <summary>Writes every sheet's cells to the file: .xls as BIFF8, anything else as .xlsx.</summary>
        public void SaveAs(object Filename, object FileFormat = null, object Password = null,
            object WriteResPassword = null, object ReadOnlyRecommended = null, object CreateBackup = null,
            XlSaveAsAccessMode AccessMode = XlSaveAsAccessMode.xlNoChange, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            string path = Convert.ToString(Filename, CultureInfo.InvariantCulture);
            // Only the extension chooses the format; FileFormat and the other arguments are
            // ignored, unlike Excel, which saves in the FileFormat given.
            NPOI.SS.UserModel.IWorkbook book = path.EndsWith(".xls", StringComparison.OrdinalIgnoreCase)
                ? (NPOI.SS.UserModel.IWorkbook)new NPOI.HSSF.UserModel.HSSFWorkbook()
                : new NPOI.XSSF.UserModel.XSSFWorkbook();
            var styles = new Dictionary<string, ICellStyle>();
            foreach (Worksheet ws in sheets)
                ws.WriteTo(book.CreateSheet(ws.Name), book, styles);
            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
                book.Write(fs);
        }

        /// <summary>
        /// Empty body: the workbook stays in Workbooks and its window stays open, unlike Excel,
        /// which closes it and may save it first.
        /// </summary>
        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null) { }
    }

    public class Sheets : IEnumerable
    {
        private readonly List<Worksheet> sheets;
        internal Sheets(List<Worksheet> sheets) { this.sheets = sheets; }
        public IEnumerator GetEnumerator() => sheets.GetEnumerator();
    }

    internal sealed class CellData
    {
        internal object Value;
        internal string NumberFormat;
    }

    public class Worksheet
    {
        internal const int MaxRows = 1048576, MaxColumns = 16384;
        private readonly Dictionary<long, CellData> cells = new Dictionary<long, CellData>();
        internal bool AutoFitColumns;

        internal Worksheet(string name) { Name = name; }

        public string Name { get; set; }

        /// <summary>All cells: <c>Cells(row, column)</c> is one cell (one-based).</summary>
        public Range Cells => new Range(this, 1, 1, MaxRows, MaxColumns);

        public Range Columns => new Range(this, 1, 1, MaxRows, MaxColumns);

        /// <summary>The box between two cell addresses such as "B4" and "D10" (or one address, "B4:D10").</summary>
        public Range Range(object Cell1, object Cell2 = null)
        {
            // Only address text is understood; a Range object or defined name, both of which Excel
            // takes, becomes text here and ends in ArgumentException.
            string a = Convert.ToString(Cell1, CultureInfo.InvariantCulture);
            string b = Cell2 == null ? null : Convert.ToString(Cell2, CultureInfo.InvariantCulture);
            if (b == null && a.Contains(":")) { var parts = a.Split(':'); a = parts[0]; b = parts[1]; }
            ParseAddress(a, out int r1, out int c1);
            int r2 = r1, c2 = c1;
            if (b != null) ParseAddress(b, out r2, out c2);
            return new Range(this, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2));
        }

        private static void ParseAddress(string address, out int row, out int column)
        {
            string s = address.Replace("$", "").Trim().ToUpperInvariant();
            int i = 0;
            column = 0;
            while (i < s.Length && s[i] >= 'A' && s[i] <= 'Z') column = column * 26 + (s[i++] - 'A' + 1);
            if (column == 0 || i == s.Length || !int.TryParse(s.Substring(i), NumberStyles.None, CultureInfo.InvariantCulture, out row) || row < 1)
                throw new ArgumentException("Bad cell address: " + address);
        }

        private static long Key(int row, int column) => ((long)row << 20) | (uint)column;

        internal CellData Get(int row, int column, bool create)
        {
            long k = Key(row, column);
            if (!cells.TryGetValue(k, out CellData c) && create) cells[k] = c = new CellData();
            return c;
        }

        internal void SetValue(int row, int column, object value) { Get(row, column, true).Value = value; Changed?.Invoke(); }

        /// <summary>Raised when values change (the window shows them again).</summary>
        internal event Action Changed;

        internal void RaiseChanged() { Changed?.Invoke(); }

        /// <summary>The cells that hold a value: row, column (one-based), value.</summary>
        internal IEnumerable<Tuple<int, int, object>> Values()
        {
            foreach (KeyValuePair<long, CellData> kv in cells)
                if (kv.Value.Value != null && !(kv.Value.Value is DBNull))
                    yield return Tuple.Create((int)(kv.Key >> 20), (int)(kv.Key & 0xFFFFF), kv.Value.Value);
        }

        internal void WriteTo(ISheet sheet, NPOI.SS.UserModel.IWorkbook book, Dictionary<string, ICellStyle> styles)
        {
            var widths = new Dictionary<int, int>();
            foreach (KeyValuePair<long, CellData> kv in cells)
            {
                int r = (int)(kv.Key >> 20), c = (int)(kv.Key & 0xFFFFF);
                CellData d = kv.Value;
                if (d.Value == null && d.NumberFormat == null) continue;
                IRow row = sheet.GetRow(r - 1) ?? sheet.CreateRow(r - 1);
                ICell cell = row.CreateCell(c - 1);
                object v = d.Value is DBNull ? null : d.Value;
                string format = d.NumberFormat;
                switch (v)
                {
                    case null: break;
                    case string s: cell.SetCellValue(s); break;
                    case bool b: cell.SetCellValue(b); break;
                    case DateTime t: cell.SetCellValue(t); if (format == null) format = "dd.mm.yyyy"; break;
                    case byte _: case sbyte _: case short _: case ushort _: case int _: case uint _:
                    case long _: case ulong _: case float _: case double _: case decimal _:
                        cell.SetCellValue(Convert.ToDouble(v, CultureInfo.InvariantCulture)); break;
                    default: cell.SetCellValue(Convert.ToString(v, CultureInfo.CurrentCulture)); break;
                }
                if (format != null)
                {
                    if (!styles.TryGetValue(format, out ICellStyle style))
                    {
                        style = book.CreateCellStyle();
                        style.DataFormat = book.CreateDataFormat().GetFormat(format);
                        styles[format] = style;
                    }
                    cell.CellStyle = style;
                }
                if (AutoFitColumns && v != null)
                {
                    int len = Convert.ToString(v, CultureInfo.CurrentCulture).Length;
                    widths[c - 1] = Math.Max(widths.TryGetValue(c - 1, out int w) ? w : 0, len);
                }
            }
            foreach (KeyValuePair<int, int> w in widths)
                sheet.SetColumnWidth(w.Key, Math.Min(255, w.Value + 2) * 256);
        }
    }

    /// <summary>A box of cells of one sheet, rows and columns one-based.</summary>
    public class Range
    {
        private readonly Worksheet sheet;
        private readonly int row1, col1, row2, col2;

        internal Range(Worksheet sheet, int row1, int col1, int row2, int col2)
        {
            this.sheet = sheet; this.row1 = row1; this.col1 = col1; this.row2 = row2; this.col2 = col2;
        }

        /// <summary>The cell at (row, column) counted from this range's corner; setting it sets its value.</summary>
        public object this[object RowIndex, object ColumnIndex]
        {
            get { return Cell(RowIndex, ColumnIndex); }
            set { Cell(RowIndex, ColumnIndex).Value = value; }
        }

        private Range Cell(object rowIndex, object columnIndex)
        {
            int r = row1 + Convert.ToInt32(rowIndex, CultureInfo.InvariantCulture) - 1;
            int c = col1 + Convert.ToInt32(columnIndex, CultureInfo.InvariantCulture) - 1;
            return new Range(sheet, r, c, r, c);
        }

        /// <summary>The value of the range's first cell (null where empty); setting it sets every cell of the range.</summary>
        public object Value
        {
            // For several cells only the first cell's value comes back, unlike Excel, which gives
            // a two-dimensional array.
            get { return sheet.Get(row1, col1, false)?.Value; }
            // An array value is stored whole in every cell, unlike Excel, which spreads its items
            // over the cells.
            set { ForEachCell(d => d.Value = value); sheet.RaiseChanged(); }
        }

        public object NumberFormat
        {
            get { return sheet.Get(row1, col1, false)?.NumberFormat ?? "General"; }
            set { string f = Convert.ToString(value, CultureInfo.InvariantCulture); ForEachCell(d => d.NumberFormat = f); }
        }

        /// <summary>Columns get the width of their longest value when the workbook is saved.</summary>
        public object AutoFit()
        {
            // Only marks the sheet: at SaveAs every column with a value is fitted, whatever this
            // range covers, unlike Excel, which fits this range's columns at once.
            sheet.AutoFitColumns = true;
            return true;
        }

        private void ForEachCell(Action<CellData> action)
        {
            for (int r = row1; r <= row2; r++)
                for (int c = col1; c <= col2; c++)
                    action(sheet.Get(r, c, true));
        }
    }

    /// <summary>
    /// Excel's window for one workbook: the cells of its first sheet in a grid (columns A, B, ...; rows
    /// 1, 2, ...), shown again whenever a value changes, and "Salvare ca..." that writes the workbook to the
    /// file the user picks (SaveAs).
    /// </summary>
    internal sealed class ExcelWindow : Form
    {
        private readonly Workbook workbook;
        private readonly Worksheet sheet;
        private readonly DataGridView grid = new DataGridView
        {
            Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            RowHeadersWidth = 60,
        };

        internal ExcelWindow(Workbook workbook)
        {
            this.workbook = workbook;
            sheet = (Worksheet)workbook.ActiveSheet;
            Text = workbook.Name + " - Excel";
            Width = 900;
            Height = 500;
            var bar = new ToolStrip();
            bar.Items.Add("Salvare ca...", null, (s, e) => SaveAs());
            Controls.Add(grid);
            Controls.Add(bar);
            if (sheet != null)
            {
                sheet.Changed += ShowValues;
                FormClosed += (s, e) => sheet.Changed -= ShowValues;
                ShowValues();
            }
        }

        private static string ColumnName(int column)
        {
            string name = "";
            for (; column > 0; column = (column - 1) / 26) name = (char)('A' + (column - 1) % 26) + name;
            return name;
        }

        private void ShowValues()
        {
            List<Tuple<int, int, object>> values = sheet.Values().ToList();
            int rows = values.Count == 0 ? 0 : values.Max(v => v.Item1);
            int columns = values.Count == 0 ? 0 : values.Max(v => v.Item2);
            while (grid.Columns.Count < columns)
                grid.Columns.Add(ColumnName(grid.Columns.Count + 1), ColumnName(grid.Columns.Count + 1));
            if (grid.Columns.Count == 0) return;
            while (grid.Rows.Count < rows)
                grid.Rows[grid.Rows.Add()].HeaderCell.Value = grid.Rows.Count.ToString(CultureInfo.InvariantCulture);
            foreach (Tuple<int, int, object> v in values)
                grid.Rows[v.Item1 - 1].Cells[v.Item2 - 1].Value = Convert.ToString(v.Item3, CultureInfo.CurrentCulture);
        }

        private void SaveAs()
        {
            using (var dialog = new SaveFileDialog
            {
                Filter = "Excel (*.xlsx)|*.xlsx|Excel 97-2003 (*.xls)|*.xls",
                FileName = workbook.Name,
            })
            {
                if (dialog.ShowDialog(this) == DialogResult.OK) workbook.SaveAs(dialog.FileName);
            }
        }
    }
}
