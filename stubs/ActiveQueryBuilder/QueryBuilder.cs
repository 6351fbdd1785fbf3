// Stand-in for the outside library ActiveDatabaseSoftware.ActiveQueryBuilder: QueryBuilder, a control holding a
// query's SQL text. On the left a tree of the database's tables and views (columns loaded on expand); a double
// click on a column adds it to the query (DatasourceFieldAdded). On the right the query's column list
// (expression, alias), shown while PanesConfigurationOptions.QueryColumnsPaneVisible is on. SQLUpdated is raised
// whenever the SQL text changes.
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace ActiveDatabaseSoftware.ActiveQueryBuilder
{
    public delegate void DatasourceFieldAddedEventHandler(DataSource dataSource, MetadataField field, QueryColumnListItem queryColumnListItem);

    public class QueryBuilder : UserControl
    {
        readonly SplitContainer split = new SplitContainer { Dock = DockStyle.Fill };
        readonly TreeView schemaTree = new TreeView { Dock = DockStyle.Fill, HideSelection = false };
        readonly DataGridView columnGrid = new DataGridView
        {
            Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            RowHeadersVisible = false, SelectionMode = DataGridViewSelectionMode.CellSelect
        };
        readonly SQLQuery query = new SQLQuery();
        string sql = "";
        bool adding;

        public event EventHandler SQLUpdated;
        public event DatasourceFieldAddedEventHandler DatasourceFieldAdded;

        public QueryBuilder()
        {
            columnGrid.Columns.Add("Expression", "Expression");
            columnGrid.Columns.Add("Alias", "Alias");
            split.Panel1.Controls.Add(schemaTree);
            split.Panel2.Controls.Add(columnGrid);
            Controls.Add(split);
            schemaTree.BeforeExpand += SchemaTree_BeforeExpand;
            schemaTree.NodeMouseDoubleClick += SchemaTree_NodeMouseDoubleClick;
            columnGrid.CellEndEdit += ColumnGrid_CellEndEdit;
            columnGrid.CellDoubleClick += ColumnGrid_CellDoubleClick;
            PanesConfigurationOptions.Changed += (s, e) => ApplyOptions();
            query.Changed += (s, e) => QueryChanged();
        }

        public AddObjectFormOptions AddObjectFormOptions { get; } = new AddObjectFormOptions();
        public BehaviorOptions BehaviorOptions { get; } = new BehaviorOptions();
        public DatabaseSchemaTreeOptions DatabaseSchemaTreeOptions { get; } = new DatabaseSchemaTreeOptions();
        public DataSourceOptions DataSourceOptions { get; } = new DataSourceOptions();
        public DesignPaneOptions DesignPaneOptions { get; } = new DesignPaneOptions();
        public MetadataLoadingOptions MetadataLoadingOptions { get; } = new MetadataLoadingOptions();
        public MetadataStructureOptions MetadataStructureOptions { get; } = new MetadataStructureOptions();
        public PanesConfigurationOptions PanesConfigurationOptions { get; } = new PanesConfigurationOptions();
        public QueryColumnListOptions QueryColumnListOptions { get; } = new QueryColumnListOptions();
        public QueryStructureTreeOptions QueryStructureTreeOptions { get; } = new QueryStructureTreeOptions();

        public global::ActiveDatabaseSoftware.ExpressionEditor.ExpressionEditor ExpressionEditor { get; set; }
        public MSSQLMetadataProvider MetadataProvider { get; set; }
        public MSSQLSyntaxProvider SyntaxProvider { get; set; }
        public MetadataContainer MetadataContainer { get; } = new MetadataContainer();
        public SQLQuery Query => query;

        /// <summary>The query's SQL text. Setting it parses the text (FormatException when it can not be parsed).</summary>
        [DefaultValue("")]
        public string SQL
        {
            get => sql;
            set
            {
                string text = value ?? "";
                if (text == sql) return;
                query.Load(text);
                sql = text;
                ShowColumns();
                SQLUpdated?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>Fills the schema tree from the metadata provider: one node per database, its tables and views below.
        /// A database that can not be read shows the error as its only child.</summary>
        public void InitializeDatabaseSchemaTree()
        {
            schemaTree.BeginUpdate();
            schemaTree.Nodes.Clear();
            foreach (string db in MetadataContainer.Databases)
            {
                var dbNode = schemaTree.Nodes.Add(db);
                try
                {
                    if (MetadataProvider == null) throw new InvalidOperationException("No metadata provider.");
                    var tables = dbNode.Nodes.Add(MetadataStructureOptions.TablesFolderText);
                    var views = dbNode.Nodes.Add(MetadataStructureOptions.ViewsFolderText);
                    foreach (DataRow r in MetadataProvider.GetObjects(db).Rows)
                    {
                        string schema = Convert.ToString(r["TABLE_SCHEMA"]), name = Convert.ToString(r["TABLE_NAME"]);
                        bool isView = Convert.ToString(r["TABLE_TYPE"]).IndexOf("VIEW", StringComparison.OrdinalIgnoreCase) >= 0;
                        var node = (isView ? views : tables).Nodes.Add(schema + "." + name);
                        node.Tag = new[] { db, schema, name };
                        node.Nodes.Add("");   // placeholder until the columns are loaded
                    }
                    dbNode.Expand();
                }
                catch (Exception ex)
                {
                    dbNode.Nodes.Clear();
                    dbNode.Nodes.Add("(" + ex.Message + ")");
                }
            }
            schemaTree.EndUpdate();
        }

        protected override void OnLoad(EventArgs e)
        {
            ApplyOptions();
            base.OnLoad(e);
        }

        void ApplyOptions()
        {
            var t = DatabaseSchemaTreeOptions;
            schemaTree.BackColor = t.BackColor;
            schemaTree.ForeColor = t.TextColor;
            if (t.Font != null) schemaTree.Font = t.Font;
            var c = QueryColumnListOptions;
            if (c.Font != null) columnGrid.Font = c.Font;
            columnGrid.BackgroundColor = c.EmptySpaceColor;
            columnGrid.DefaultCellStyle.BackColor = c.BackColor;
            columnGrid.DefaultCellStyle.ForeColor = c.TextColor;
            columnGrid.AlternatingRowsDefaultCellStyle.BackColor = c.AlternateRowColor;
            columnGrid.Columns[0].Width = c.ExpressionColumnWidth;
            columnGrid.Columns[1].Width = c.AliasColumnWidth;
            columnGrid.Columns[0].ReadOnly = (c.DisableDirectEditingIn & AffectedColumns.ExpressionColumn) != 0;
            columnGrid.Columns[1].ReadOnly = (c.DisableDirectEditingIn & AffectedColumns.AliasColumn) != 0;
            // This stub has no design pane, so DesignPaneOptions.BackColor only paints the panel
            // of the column list; Active Query Builder draws the query's data sources on a design
            // pane of its own.
            split.Panel2.BackColor = DesignPaneOptions.BackColor;
            split.Panel2Collapsed = !PanesConfigurationOptions.QueryColumnsPaneVisible;
            int w = PanesConfigurationOptions.LeftTreePaneWidth;
            if (!split.Panel2Collapsed && w > split.Panel1MinSize && w < split.Width - split.Panel2MinSize) split.SplitterDistance = w;
        }

        void ShowColumns()
        {
            columnGrid.Rows.Clear();
            foreach (var item in query.FirstSelect().QueryColumnList)
                columnGrid.Rows.Add(item.ExpressionString, item.AliasString);
        }

        // An item's expression or alias was changed: the SQL text is made again from the parts.
        void QueryChanged()
        {
            if (adding) return;
            sql = query.Build();
            ShowColumns();
            SQLUpdated?.Invoke(this, EventArgs.Empty);
        }

        void SchemaTree_BeforeExpand(object sender, TreeViewCancelEventArgs e)
        {
            if (!(e.Node.Tag is string[] obj) || e.Node.Nodes.Count != 1 || e.Node.Nodes[0].Tag != null || e.Node.Nodes[0].Text != "") return;
            e.Node.Nodes.Clear();
            try
            {
                foreach (var f in MetadataProvider.GetFields(obj[0], obj[1], obj[2]))
                    e.Node.Nodes.Add(new TreeNode(f.PrimaryKey ? f.Name + " (PK)" : f.Name) { Tag = f });
            }
            catch (Exception ex) { e.Node.Nodes.Add("(" + ex.Message + ")"); }
        }

        void SchemaTree_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            if (e.Node.Tag is MetadataField field && e.Node.Parent?.Tag is string[] obj) AddField(obj[0], obj[1], obj[2], field);
        }

        /// <summary>Adds database.schema.table.field to the select list (and the table to FROM when it is not there).</summary>
        void AddField(string db, string schema, string table, MetadataField field)
        {
            if (!query.IsSelect)
            {
                if (sql.Trim().Length > 0) { MessageBox.Show("Only a SELECT query can take fields.", "Query"); return; }
                query.StartSelect();
            }
            string q(string n) => MSSQLSyntaxProvider.QuoteIfNeeded(n);
            string name = q(db) + "." + q(schema) + "." + q(table);
            adding = true;
            QueryColumnListItem item;
            DataSource ds;
            try
            {
                ds = query.GetDataSource(name, table);
                item = query.AddItem(name + "." + q(field.Name), ds, field);
                DatasourceFieldAdded?.Invoke(ds, field, item);
            }
            finally { adding = false; }
            QueryChanged();
        }

        void ColumnGrid_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            var item = query.FirstSelect().QueryColumnList[e.RowIndex];
            string text = Convert.ToString(columnGrid.Rows[e.RowIndex].Cells[e.ColumnIndex].Value);
            if (e.ColumnIndex == 0) item.ExpressionString = text; else item.AliasString = text;
        }

        // With the expression column not editable in place, a double click edits it in the ExpressionEditor.
        void ColumnGrid_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || e.ColumnIndex != 0 || !columnGrid.Columns[0].ReadOnly || ExpressionEditor == null) return;
            var item = query.FirstSelect().QueryColumnList[e.RowIndex];
            ExpressionEditor.Expression = item.ExpressionString;
            if (ExpressionEditor.Edit(FindForm())) item.ExpressionString = ExpressionEditor.Expression;
        }
    }
}
