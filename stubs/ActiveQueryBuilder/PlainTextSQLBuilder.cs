// Stand-in for the outside library ActiveDatabaseSoftware.ActiveQueryBuilder: PlainTextSQLBuilder gives the SQL
// text of the QueryBuilder it is attached to and raises SQLUpdated each time that text changes. The format
// objects are plain holders of the designer's settings.
using System;
using System.ComponentModel;

namespace ActiveDatabaseSoftware.ActiveQueryBuilder
{
    public class PlainTextSQLBuilder : Component
    {
        QueryBuilder queryBuilder;

        public PlainTextSQLBuilder() { }
        public PlainTextSQLBuilder(IContainer container) { container?.Add(this); }

        public event EventHandler SQLUpdated;

        public QueryBuilder QueryBuilder
        {
            get => queryBuilder;
            set
            {
                if (queryBuilder != null) queryBuilder.SQLUpdated -= Builder_SQLUpdated;
                queryBuilder = value;
                if (queryBuilder != null) queryBuilder.SQLUpdated += Builder_SQLUpdated;
            }
        }

        /// <summary>The attached QueryBuilder's SQL text ("" with none).</summary>
        public string SQL => queryBuilder?.SQL ?? "";

        public bool DynamicIndents { get; set; }
        public bool DynamicRightMargin { get; set; }
        public SQLFormat CTESubQueryFormat { get; } = new SQLFormat();
        public SQLFormat DerivedQueryFormat { get; } = new SQLFormat();
        public SQLFormat ExpressionSubqueryFormat { get; } = new SQLFormat();
        public SQLFormat MainQueryFormat { get; } = new SQLFormat();

        void Builder_SQLUpdated(object sender, EventArgs e) => SQLUpdated?.Invoke(this, EventArgs.Empty);
    }
}
