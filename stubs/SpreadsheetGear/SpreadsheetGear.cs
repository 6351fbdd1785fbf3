// Stand-in for the SpreadsheetGear spreadsheet library (SpreadsheetGear and SpreadsheetGear.Advanced.Cells),
// which NuGet does not serve. Written from the program's callers (torvaTia Utile.getDSfromExcel,
// CALLARO frmImportExport.getDenSheet): open a workbook file, list its sheets, read each sheet's used
// range cell by cell. The file itself (.xls or .xlsx) is read by NPOI.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using NPOI.SS.UserModel;

namespace SpreadsheetGear
{
    public static class Factory
    {
        /// <summary>Opens a workbook file (.xls or .xlsx) and reads all of its sheets.</summary>
        public static IWorkbook GetWorkbook(string filename)
        {
            using (var fs = new FileStream(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                NPOI.SS.UserModel.IWorkbook book = WorkbookFactory.Create(fs);
                return new Workbook(book);
            }
        }
    }

    public interface IWorkbook
    {
        ISheets Sheets { get; }
    }

    public interface ISheets : IEnumerable
    {
        IWorksheet this[int index] { get; }
    }

    public interface IWorksheet
    {
        string Name { get; }
        IRange UsedRange { get; }
    }

    public interface IRange
    {
        int RowCount { get; }
        int ColumnCount { get; }
    }

    internal sealed class Workbook : IWorkbook, ISheets
    {
        private readonly List<Worksheet> sheets = new List<Worksheet>();

        internal Workbook(NPOI.SS.UserModel.IWorkbook book)
        {
            var formatter = new DataFormatter();
            for (int i = 0; i < book.NumberOfSheets; i++)
                sheets.Add(new Worksheet(book.GetSheetAt(i), formatter));
        }

        public ISheets Sheets => this;
        public IWorksheet this[int index] => sheets[index];
        public IEnumerator GetEnumerator() => sheets.GetEnumerator();
    }

    /// <summary>A sheet's cells, read once; its used range is the box around every cell that holds a value.</summary>
    internal sealed class Worksheet : IWorksheet, IRange, Advanced.Cells.IValues
    {
        private readonly Dictionary<long, Advanced.Cells.IValue> cells = new Dictionary<long, Advanced.Cells.IValue>();
        private readonly int firstRow, firstCol, lastRow = -1, lastCol = -1;

        internal Worksheet(ISheet sheet, DataFormatter formatter)
        {
            Name = sheet.SheetName;
            firstRow = int.MaxValue; firstCol = int.MaxValue;
            foreach (IRow row in sheet)
            {
                foreach (ICell cell in row)
                {
                    var v = Advanced.Cells.Value.FromCell(cell, formatter);
                    if (v == null) continue;
                    cells[Key(cell.RowIndex, cell.ColumnIndex)] = v;
                    firstRow = Math.Min(firstRow, cell.RowIndex); lastRow = Math.Max(lastRow, cell.RowIndex);
                    firstCol = Math.Min(firstCol, cell.ColumnIndex); lastCol = Math.Max(lastCol, cell.ColumnIndex);
                }
            }
            if (lastRow < 0) { firstRow = 0; firstCol = 0; }
        }

        private static long Key(int row, int col) => ((long)row << 20) | (uint)col;

        public string Name { get; }
        public IRange UsedRange => this;
        public int RowCount => lastRow < 0 ? 1 : lastRow - firstRow + 1;
        public int ColumnCount => lastCol < 0 ? 1 : lastCol - firstCol + 1;

        /// <summary>The value of the cell at a zero-based row and column, or null where the cell is empty.</summary>
        public Advanced.Cells.IValue this[int row, int column] =>
            cells.TryGetValue(Key(row, column), out var v) ? v : null;
    }
}

namespace SpreadsheetGear.Advanced.Cells
{
    public enum ValueType
    {
        Empty = 0,
        Number = 1,
        Text = 2,
        Logical = 3,
        Error = 4,
    }

    /// <summary>Cell values of a sheet by zero-based row and column.</summary>
    public interface IValues
    {
        IValue this[int row, int column] { get; }
    }

    public interface IValue
    {
        ValueType Type { get; }
        string Text { get; }
        double Number { get; }
        bool Logical { get; }
    }

    internal sealed class Value : IValue
    {
        public ValueType Type { get; private set; }
        public string Text { get; private set; }
        public double Number { get; private set; }
        public bool Logical { get; private set; }

        /// <summary>The value a cell holds (a formula's last result), or null for a blank cell.</summary>
        internal static Value FromCell(ICell cell, DataFormatter formatter)
        {
            CellType type = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
            var v = new Value();
            switch (type)
            {
                case CellType.Numeric:
                    v.Type = ValueType.Number;
                    v.Number = cell.NumericCellValue;
                    v.Text = cell.CellType == CellType.Formula
                        ? v.Number.ToString(System.Globalization.CultureInfo.CurrentCulture)
                        : formatter.FormatCellValue(cell);
                    break;
                case CellType.String:
                    v.Type = ValueType.Text;
                    v.Text = cell.StringCellValue ?? "";
                    if (v.Text.Length == 0) return null;
                    break;
                case CellType.Boolean:
                    v.Type = ValueType.Logical;
                    v.Logical = cell.BooleanCellValue;
                    v.Text = v.Logical ? "TRUE" : "FALSE";
                    break;
                case CellType.Error:
                    v.Type = ValueType.Error;
                    v.Text = FormulaError.ForInt(cell.ErrorCellValue).String;
                    break;
                default:
                    return null;
            }
            return v;
        }
    }
}
