// Stand-in for the outside library FastReport: FastReport.Preview.PreviewControl shows a report as grids, one tab
// per data band (its columns made from the band's texts or table cells, e.g. "[Tabel.Nume]", headed by the page
// header's cells) and one per other enabled data source that has data; the parameters stand above.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using FastReport.Data;
using FastReport.Table;

namespace FastReport.Preview
{
    public class PreviewControl : UserControl
    {
        readonly Label parameters = new Label { Dock = DockStyle.Top, AutoSize = false, Height = 0 };
        readonly TabControl pages = new TabControl { Dock = DockStyle.Fill };

        public PreviewControl()
        {
            Controls.Add(pages);
            Controls.Add(parameters);
        }

        internal void ShowReport(Report report)
        {
            pages.TabPages.Clear();
            var shown = new HashSet<TableDataSource>();
            foreach (var page in report.Pages)
            {
                var header = page.Bands.OfType<PageHeaderBand>().FirstOrDefault();
                foreach (var band in page.Bands.OfType<DataBand>().Where(b => b.DataSource?.Table != null))
                {
                    AddGrid(band.Name, BandTable(report, band, header));
                    shown.Add(band.DataSource);
                }
            }
            foreach (var ds in report.Dictionary.AllDataSources.Where(d => d.Enabled && d.Table != null && !shown.Contains(d)))
                AddGrid(ds.Name, ds.Table);

            var p = report.Dictionary.Parameters.Where(kv => kv.Value != null && kv.Value.ToString() != "").ToList();
            parameters.Text = string.Join("   ", p.Select(kv => kv.Key + ": " + kv.Value));
            parameters.Height = p.Count == 0 ? 0 : 24;
        }

        void AddGrid(string title, DataTable table)
        {
            var tab = new TabPage(title);
            tab.Controls.Add(new DataGridView
            {
                Dock = DockStyle.Fill, DataSource = table, ReadOnly = true, AllowUserToAddRows = false,
                AllowUserToDeleteRows = false, AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells
            });
            pages.TabPages.Add(tab);
        }

        // One row per data row; one column per text of the band (from its table's first row, else its objects),
        // headed by the page header's text at the same place. A band with no texts shows its source's columns.
        static DataTable BandTable(Report report, DataBand band, PageHeaderBand header)
        {
            var texts = Texts(band);
            if (texts.Count == 0) return band.DataSource.Table;
            var heads = header == null ? new List<string>() : Texts(header);
            var result = new DataTable(band.Name);
            for (int i = 0; i < texts.Count; i++)
            {
                string name = i < heads.Count && heads[i] != "" ? heads[i] : texts[i];
                while (result.Columns.Contains(name)) name += " ";
                result.Columns.Add(name);
            }
            foreach (DataRow row in band.DataSource.Table.Rows)
                result.Rows.Add(texts.Select(t => (object)Evaluate(report, band.DataSource, row, t)).ToArray());
            return result;
        }

        static List<string> Texts(BandBase band)
        {
            var table = band.Objects.OfType<TableObject>().FirstOrDefault(t => t.Rows.Count > 0);
            if (table != null) return table.Rows[0].AllObjects.Select(c => c.Text ?? "").ToList();
            return band.Objects.Where(o => !string.IsNullOrEmpty(o.Text)).Select(o => o.Text).ToList();
        }

        // [Source.Column] takes the row's value, [Parameter] the parameter's value; the rest stays as written.
        static string Evaluate(Report report, TableDataSource source, DataRow row, string text) =>
            Regex.Replace(text, @"\[(?<e>[^\[\]]+)\]", m =>
            {
                string e = m.Groups["e"].Value;
                int dot = e.IndexOf('.');
                if (dot > 0 && string.Equals(e.Substring(0, dot), source.Name, StringComparison.OrdinalIgnoreCase))
                {
                    string col = e.Substring(dot + 1);
                    return row.Table.Columns.Contains(col) ? Convert.ToString(row[col]) : m.Value;
                }
                return Convert.ToString(report.ParameterValue(e) ?? m.Value);
            });
    }
}
