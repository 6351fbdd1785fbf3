// Stand-in for the outside library FastReport: FastReport.Table, a table object of a band. A row added to a
// table gets one cell per column of that table.
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace FastReport.Table
{
    public class TableColumn
    {
        public float Width { get; set; } = 64;
        public string Tag { get; set; }
    }

    public class TableCell
    {
        public string Text { get; set; } = "";
        public string Style { get; set; } = "";
        /// <summary>
        /// Only the style's name is kept; FastReport's ApplyStyle also copies the style's border,
        /// fill, font and text color onto the cell.
        /// </summary>
        public void ApplyStyle(FastReport.Style style) => Style = style?.Name ?? "";
    }

    public class TableRow
    {
        internal readonly List<TableCell> Cells = new List<TableCell>();
        public float Height { get; set; } = 19;
        public IEnumerable<TableCell> AllObjects => Cells;
    }

    public class TableObject : ReportComponent
    {
        public List<TableColumn> Columns { get; } = new List<TableColumn>();
        public Collection<TableRow> Rows { get; }
        public TableObject() { Rows = new RowCollection(this); }

        class RowCollection : Collection<TableRow>
        {
            readonly TableObject table;
            public RowCollection(TableObject table) { this.table = table; }

            protected override void InsertItem(int index, TableRow row)
            {
                while (row.Cells.Count < table.Columns.Count) row.Cells.Add(new TableCell());
                base.InsertItem(index, row);
            }
        }
    }
}
