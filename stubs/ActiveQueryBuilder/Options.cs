// Stand-in for the outside library ActiveDatabaseSoftware.ActiveQueryBuilder: the option objects that the
// program's designer files set on QueryBuilder and PlainTextSQLBuilder. Plain property holders; QueryBuilder
// applies the ones that touch its own panes (see QueryBuilder.ApplyOptions).
using System;
using System.Drawing;

namespace ActiveDatabaseSoftware.ActiveQueryBuilder
{
    /// <summary>Line breaks after a WHERE/HAVING condition (the designers set TwoLineBreak, value 2).</summary>
    public enum SQLBuilderConditionFormatNL { None = 0, TwoLineBreak = 2 }

    /// <summary>Columns of the query column list that can not be edited in place (flags).</summary>
    [Flags]
    public enum AffectedColumns { None = 0, ExpressionColumn = 1, AliasColumn = 2 }

    public class AddObjectFormOptions { public Size MinimumSize { get; set; } }

    public class BehaviorOptions
    {
        public bool CreateColumnAliasesFromAltNames { get; set; }
        public bool ResolveColumnNamingConflictsAutomatically { get; set; }
    }

    public class DatabaseSchemaTreeOptions
    {
        public Color BackColor { get; set; } = SystemColors.Window;
        public Font Font { get; set; }
        public bool SearchFields { get; set; }
        public Color TextColor { get; set; } = SystemColors.WindowText;
    }

    public class ColumnOptions
    {
        public Color Color { get; set; }
        public Color PrimaryKeyColor { get; set; }
    }

    public class MarkColumnOptions { public Image PrimaryKeyIcon { get; set; } }

    public class DataSourceOptions
    {
        public Color BackgroundColor { get; set; }
        public ColumnOptions DescriptionColumnOptions { get; } = new ColumnOptions();
        public Color FocusedBackgroundColor { get; set; }
        public Font Font { get; set; }
        public bool HideAsteriskItem { get; set; }
        public MarkColumnOptions MarkColumnOptions { get; } = new MarkColumnOptions();
        public ColumnOptions NameColumnOptions { get; } = new ColumnOptions();
        public ColumnOptions TypeColumnOptions { get; } = new ColumnOptions();
    }

    public class DesignPaneOptions { public Color BackColor { get; set; } = SystemColors.Window; }

    public class MetadataLoadingOptions { public bool DisableAutomaticMetadataLoading { get; set; } }

    public class MetadataStructureOptions
    {
        public string ProceduresFolderText { get; set; } = "Procedures";
        public string SynonymsFolderText { get; set; } = "Synonyms";
        public string TablesFolderText { get; set; } = "Tables";
        public string ViewsFolderText { get; set; } = "Views";
    }

    /// <summary>Which panes QueryBuilder shows; a change is applied at once (the program toggles them at run time).</summary>
    public class PanesConfigurationOptions
    {
        internal event EventHandler Changed;
        int leftTreePaneWidth = 250;
        bool queryColumnsPaneVisible = true, rightTreePaneVisible, subQueryTabsVisible, swapTrees, unionNavBarVisible;

        void Set<T>(ref T field, T value) { field = value; Changed?.Invoke(this, EventArgs.Empty); }
        public int LeftTreePaneWidth { get => leftTreePaneWidth; set => Set(ref leftTreePaneWidth, value); }
        public bool QueryColumnsPaneVisible { get => queryColumnsPaneVisible; set => Set(ref queryColumnsPaneVisible, value); }
        public bool RightTreePaneVisible { get => rightTreePaneVisible; set => Set(ref rightTreePaneVisible, value); }
        public bool SubQueryTabsVisible { get => subQueryTabsVisible; set => Set(ref subQueryTabsVisible, value); }
        public bool SwapTrees { get => swapTrees; set => Set(ref swapTrees, value); }
        public bool UnionNavBarVisible { get => unionNavBarVisible; set => Set(ref unionNavBarVisible, value); }
        public int UserQueriesPaneHeight { get; set; }
    }

    public class QueryColumnListOptions
    {
        public int AliasColumnWidth { get; set; } = 150;
        public Color AlternateRowColor { get; set; } = SystemColors.Window;
        public Color BackColor { get; set; } = SystemColors.Window;
        public AffectedColumns DisableDirectEditingIn { get; set; }
        public Color EmptySpaceColor { get; set; } = SystemColors.ControlDark;
        public int ExpressionColumnWidth { get; set; } = 250;
        public Font Font { get; set; }
        public Color TextColor { get; set; } = SystemColors.WindowText;
        public bool UseMSStyleGrouping { get; set; }
    }

    public class QueryStructureTreeOptions
    {
        public Color BackColor { get; set; }
        public Font Font { get; set; }
        public int QueriesImageIndex { get; set; }
        public Color TextColor { get; set; }
    }

    // PlainTextSQLBuilder's formats.
    public class ConditionFormat { public SQLBuilderConditionFormatNL NewLineAfter { get; set; } }

    public class FromClauseFormat { public bool NewLineAfterDatasource { get; set; } = true; }

    public class SQLFormat
    {
        public ConditionFormat HavingFormat { get; } = new ConditionFormat();
        public ConditionFormat WhereFormat { get; } = new ConditionFormat();
        public FromClauseFormat FromClauseFormat { get; } = new FromClauseFormat();
        /// <summary>FROM, WHERE, GROUP BY, HAVING, ORDER BY each start a new line.</summary>
        public bool MainPartsFromNewLine { get; set; } = true;
    }
}
