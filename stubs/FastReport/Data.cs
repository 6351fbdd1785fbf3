// Stand-in for the outside library FastReport: FastReport.Data, the data sources of a report's dictionary.
using System.Collections.Generic;
using System.Data;
using System.Xml.Linq;

namespace FastReport.Data
{
    /// <summary>A data connection of the .frx file with the tables it gives the report.</summary>
    public class DataConnection
    {
        public string Name { get; set; } = "";
        public List<TableDataSource> Tables { get; } = new List<TableDataSource>();
        internal XElement Element;
    }

    /// <summary>A table the report reads: its name in the report, the table's name, the DataTable registered for it.</summary>
    public class TableDataSource
    {
        public string Name { get; set; } = "";
        public string TableName { get; set; } = "";
        public bool Enabled { get; set; }
        public DataTable Table { get; set; }
    }
}
