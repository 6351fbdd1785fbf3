// Stand-in for the outside library FastReport: a report read from its .frx file (an XML file: pages with their
// bands and objects, a dictionary of data sources and parameters, styles), data registered from DataSets, and
// Show, which puts the report's data into grids in its PreviewControl (or in a window of its own).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using FastReport.Data;
using FastReport.Preview;
using FastReport.Table;

namespace FastReport
{
    /// <summary>Any named object of a report page.</summary>
    public class ReportComponent
    {
        public string Name { get; set; } = "";
        /// <summary>The text of a text object, with [Source.Column] and [Parameter] in brackets.</summary>
        public string Text { get; set; } = "";
    }

    public class BandBase : ReportComponent
    {
        public float Height { get; set; }
        public List<ReportComponent> Objects { get; } = new List<ReportComponent>();
    }

    public class PageHeaderBand : BandBase { }

    /// <summary>A band printed once per row of its DataSource.</summary>
    public class DataBand : BandBase
    {
        public TableDataSource DataSource { get; set; }
        internal string SourceName;
    }

    public class ReportPage : ReportComponent
    {
        internal readonly List<BandBase> Bands = new List<BandBase>();
        internal float PaperWidth = 210, LeftMargin = 10, RightMargin = 10;   // millimetres

        /// <summary>The printable width (paper less margins) in pixels at 96 dpi.</summary>
        public float WidthInPixels => (PaperWidth - LeftMargin - RightMargin) * 96f / 25.4f;

        /// <summary>The band or object of that name on this page, or null.</summary>
        public ReportComponent FindObject(string name) =>
            Bands.Cast<ReportComponent>().Concat(Bands.SelectMany(b => b.Objects))
                 .FirstOrDefault(o => string.Equals(o.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    public class Style
    {
        public string Name { get; set; } = "";
    }

    /// <summary>Report.Dictionary: the data connections with their tables, the other data sources, the parameters.</summary>
    public class ReportDictionary
    {
        public List<DataConnection> Connections { get; } = new List<DataConnection>();
        public List<TableDataSource> DataSources { get; } = new List<TableDataSource>();
        internal readonly Dictionary<string, object> Parameters = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        internal IEnumerable<TableDataSource> AllDataSources => Connections.SelectMany(c => c.Tables).Concat(DataSources);
    }

    public class Report : Component
    {
        public List<ReportPage> Pages { get; } = new List<ReportPage>();
        public List<Style> Styles { get; } = new List<Style>();
        public ReportDictionary Dictionary { get; private set; } = new ReportDictionary();
        public PreviewControl Preview { get; set; }

        /// <summary>Reads the report's pages, data sources, parameters and styles from an .frx file.</summary>
        public void Load(string fileName)
        {
            if (!File.Exists(fileName) && Path.DirectorySeparatorChar == '/') fileName = fileName.Replace('\\', '/');
            XDocument doc;
            using (var stream = File.OpenRead(fileName)) doc = XDocument.Load(stream);
            Pages.Clear();
            Styles.Clear();
            Dictionary = new ReportDictionary();
            foreach (var e in doc.Root.Descendants())
            {
                switch (e.Name.LocalName)
                {
                    case "Style":
                        Styles.Add(new Style { Name = Attr(e, "Name") });
                        break;
                    case "Parameter":
                        Dictionary.Parameters[Attr(e, "Name")] = Attr(e, "Value");
                        break;
                    case "TableDataSource":
                        var ds = new TableDataSource
                        {
                            Name = Attr(e, "Name"), TableName = Attr(e, "TableName", Attr(e, "Name")),
                            Enabled = Attr(e, "Enabled", "true") != "false"
                        };
                        if (e.Parent.Name.LocalName == "Dictionary") Dictionary.DataSources.Add(ds);
                        else
                        {
                            var cn = Dictionary.Connections.FirstOrDefault(c => c.Element == e.Parent);
                            if (cn == null) Dictionary.Connections.Add(cn = new DataConnection { Name = Attr(e.Parent, "Name"), Element = e.Parent });
                            cn.Tables.Add(ds);
                        }
                        break;
                    case "ReportPage":
                        var page = new ReportPage
                        {
                            Name = Attr(e, "Name"), PaperWidth = Mm(e, "PaperWidth", 210),
                            LeftMargin = Mm(e, "LeftMargin", 10), RightMargin = Mm(e, "RightMargin", 10)
                        };
                        LoadBands(e, page);
                        Pages.Add(page);
                        break;
                }
            }
            // A data band names its source; the sources are known once the whole file is read.
            foreach (var page in Pages)
                foreach (var band in page.Bands.OfType<DataBand>().Where(b => b.SourceName != null))
                    band.DataSource = GetDataSource(band.SourceName);
        }

        /// <summary>Gives the report each table of the set: to the data source of the same name, or as a new (disabled) one.</summary>
        public void RegisterData(DataSet data)
        {
            foreach (DataTable t in data.Tables)
            {
                var ds = Dictionary.AllDataSources.FirstOrDefault(d =>
                    string.Equals(d.TableName, t.TableName, StringComparison.OrdinalIgnoreCase) ||
                    string.Equals(d.Name, t.TableName, StringComparison.OrdinalIgnoreCase));
                if (ds == null) Dictionary.DataSources.Add(ds = new TableDataSource { Name = t.TableName, TableName = t.TableName });
                ds.Table = t;
            }
        }

        /// <summary>The data source of that name, or null.</summary>
        public TableDataSource GetDataSource(string alias) =>
            Dictionary.AllDataSources.FirstOrDefault(d => string.Equals(d.Name, alias, StringComparison.OrdinalIgnoreCase));

        public void SetParameterValue(string complexName, object value) => Dictionary.Parameters[complexName] = value;

        /// <summary>Shows the report's data in Preview, or, with no Preview, in a window of its own.</summary>
        public void Show()
        {
            if (Preview != null) { Preview.ShowReport(this); return; }
            var form = new Form { Text = "Report", WindowState = FormWindowState.Maximized };
            var preview = new PreviewControl { Dock = DockStyle.Fill };
            form.Controls.Add(preview);
            preview.ShowReport(this);
            form.Show();
        }

        internal object ParameterValue(string name) => Dictionary.Parameters.TryGetValue(name, out var v) ? v : null;

        static void LoadBands(XElement parent, ReportPage page)
        {
            foreach (var e in parent.Elements().Where(x => x.Name.LocalName.EndsWith("Band")))
            {
                BandBase band;
                switch (e.Name.LocalName)
                {
                    case "PageHeaderBand": band = new PageHeaderBand(); break;
                    case "DataBand": band = new DataBand { SourceName = e.Attribute("DataSource")?.Value }; break;
                    default: band = new BandBase(); break;
                }
                band.Name = Attr(e, "Name");
                band.Height = Mm(e, "Height", 0);
                foreach (var o in e.Elements().Where(x => !x.Name.LocalName.EndsWith("Band")))
                    band.Objects.Add(new ReportComponent { Name = Attr(o, "Name"), Text = Attr(o, "Text") });
                page.Bands.Add(band);
                LoadBands(e, page);
            }
        }

        static string Attr(XElement e, string name, string otherwise = "") => e.Attribute(name)?.Value ?? otherwise;

        static float Mm(XElement e, string name, float otherwise) =>
            float.TryParse(Attr(e, name), NumberStyles.Float, CultureInfo.InvariantCulture, out var v) ? v : otherwise;
    }
}
