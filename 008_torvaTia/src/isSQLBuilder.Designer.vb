<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isSQLBuilder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isSQLBuilder))
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.spcGrid = New System.Windows.Forms.SplitContainer()
        Me.SqlTextEditor1 = New ActiveDatabaseSoftware.ExpressionEditor.SqlTextEditor()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.bar = New System.Windows.Forms.ToolStrip()
        Me.btnRefreshGrid = New System.Windows.Forms.ToolStripButton()
        Me.btnResetAliases = New System.Windows.Forms.ToolStripButton()
        Me.btnAdvanced = New System.Windows.Forms.ToolStripButton()
        Me.QueryBuilder1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.QueryBuilder()
        Me.ExpressionEditor1 = New ActiveDatabaseSoftware.ExpressionEditor.ExpressionEditor(Me.components)
        Me.MssqlSyntaxProvider1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLSyntaxProvider(Me.components)
        Me.PlainTextSQLBuilder1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.PlainTextSQLBuilder(Me.components)
        Me.MssqlMetadataProvider1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLMetadataProvider(Me.components)
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.PlainTextSQLBuilder2 = New ActiveDatabaseSoftware.ActiveQueryBuilder.PlainTextSQLBuilder(Me.components)
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        CType(Me.spcGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcGrid.Panel1.SuspendLayout()
        Me.spcGrid.Panel2.SuspendLayout()
        Me.spcGrid.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bar.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Location = New System.Drawing.Point(0, 0)
        Me.spcMain.Name = "spcMain"
        Me.spcMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.spcGrid)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.QueryBuilder1)
        Me.spcMain.Size = New System.Drawing.Size(1443, 543)
        Me.spcMain.SplitterDistance = 132
        Me.spcMain.TabIndex = 4
        '
        'spcGrid
        '
        Me.spcGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcGrid.Location = New System.Drawing.Point(0, 0)
        Me.spcGrid.Name = "spcGrid"
        '
        'spcGrid.Panel1
        '
        Me.spcGrid.Panel1.Controls.Add(Me.SqlTextEditor1)
        '
        'spcGrid.Panel2
        '
        Me.spcGrid.Panel2.Controls.Add(Me.DataGridView1)
        Me.spcGrid.Panel2.Controls.Add(Me.bar)
        Me.spcGrid.Size = New System.Drawing.Size(1443, 132)
        Me.spcGrid.SplitterDistance = 317
        Me.spcGrid.TabIndex = 2
        '
        'SqlTextEditor1
        '
        Me.SqlTextEditor1.CommentColor = System.Drawing.Color.Green
        Me.SqlTextEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SqlTextEditor1.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.SqlTextEditor1.FunctionColor = System.Drawing.Color.Purple
        Me.SqlTextEditor1.GutterBackColor = System.Drawing.Color.LightGray
        Me.SqlTextEditor1.GutterForeColor = System.Drawing.Color.Black
        Me.SqlTextEditor1.GutterSeparatorColor = System.Drawing.Color.LightGray
        Me.SqlTextEditor1.InactiveSelectionBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.SqlTextEditor1.KeywordColor = System.Drawing.Color.Blue
        Me.SqlTextEditor1.Location = New System.Drawing.Point(0, 0)
        Me.SqlTextEditor1.Name = "SqlTextEditor1"
        Me.SqlTextEditor1.NumberColor = System.Drawing.Color.DarkCyan
        Me.SqlTextEditor1.QueryBuilder = Nothing
        Me.SqlTextEditor1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.SqlTextEditor1.SelectionTextColor = System.Drawing.SystemColors.HighlightText
        Me.SqlTextEditor1.Size = New System.Drawing.Size(317, 132)
        Me.SqlTextEditor1.StringColor = System.Drawing.Color.DarkRed
        Me.SqlTextEditor1.TabIndex = 5
        Me.SqlTextEditor1.TextColor = System.Drawing.SystemColors.WindowText
        Me.SqlTextEditor1.TextPadding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 25)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(1122, 107)
        Me.DataGridView1.TabIndex = 1
        '
        'bar
        '
        Me.bar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefreshGrid, Me.btnResetAliases, Me.btnAdvanced})
        Me.bar.Location = New System.Drawing.Point(0, 0)
        Me.bar.Name = "bar"
        Me.bar.Size = New System.Drawing.Size(1122, 25)
        Me.bar.TabIndex = 0
        Me.bar.Text = "bar"
        '
        'btnRefreshGrid
        '
        Me.btnRefreshGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefreshGrid.Image = CType(resources.GetObject("btnRefreshGrid.Image"), System.Drawing.Image)
        Me.btnRefreshGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefreshGrid.Name = "btnRefreshGrid"
        Me.btnRefreshGrid.Size = New System.Drawing.Size(23, 22)
        Me.btnRefreshGrid.Text = "ToolStripButton1"
        '
        'btnResetAliases
        '
        Me.btnResetAliases.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnResetAliases.Image = CType(resources.GetObject("btnResetAliases.Image"), System.Drawing.Image)
        Me.btnResetAliases.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnResetAliases.Name = "btnResetAliases"
        Me.btnResetAliases.Size = New System.Drawing.Size(23, 22)
        Me.btnResetAliases.Text = "ToolStripButton1"
        '
        'btnAdvanced
        '
        Me.btnAdvanced.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAdvanced.Image = CType(resources.GetObject("btnAdvanced.Image"), System.Drawing.Image)
        Me.btnAdvanced.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(23, 22)
        Me.btnAdvanced.Text = "ToolStripButton1"
        '
        'QueryBuilder1
        '
        Me.QueryBuilder1.AddObjectFormOptions.MinimumSize = New System.Drawing.Size(430, 430)
        Me.QueryBuilder1.BehaviorOptions.CreateColumnAliasesFromAltNames = True
        Me.QueryBuilder1.BehaviorOptions.ResolveColumnNamingConflictsAutomatically = False
        Me.QueryBuilder1.DatabaseSchemaTreeOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.DatabaseSchemaTreeOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.DatabaseSchemaTreeOptions.SearchFields = True
        Me.QueryBuilder1.DatabaseSchemaTreeOptions.TextColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.DataSourceOptions.BackgroundColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.DataSourceOptions.DescriptionColumnOptions.Color = System.Drawing.Color.LightBlue
        Me.QueryBuilder1.DataSourceOptions.FocusedBackgroundColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.DataSourceOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.DataSourceOptions.HideAsteriskItem = True
        Me.QueryBuilder1.DataSourceOptions.MarkColumnOptions.PrimaryKeyIcon = CType(resources.GetObject("resource.PrimaryKeyIcon"), System.Drawing.Image)
        Me.QueryBuilder1.DataSourceOptions.NameColumnOptions.Color = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.DataSourceOptions.NameColumnOptions.PrimaryKeyColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.DataSourceOptions.TypeColumnOptions.Color = System.Drawing.SystemColors.GrayText
        Me.QueryBuilder1.DesignPaneOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QueryBuilder1.ExpressionEditor = Me.ExpressionEditor1
        Me.QueryBuilder1.Location = New System.Drawing.Point(0, 0)
        Me.QueryBuilder1.MetadataLoadingOptions.DisableAutomaticMetadataLoading = False
        Me.QueryBuilder1.MetadataStructureOptions.ProceduresFolderText = "Procedures"
        Me.QueryBuilder1.MetadataStructureOptions.SynonymsFolderText = "Synonyms"
        Me.QueryBuilder1.MetadataStructureOptions.TablesFolderText = "Tables"
        Me.QueryBuilder1.MetadataStructureOptions.ViewsFolderText = "Views"
        Me.QueryBuilder1.Name = "QueryBuilder1"
        Me.QueryBuilder1.PanesConfigurationOptions.LeftTreePaneWidth = 315
        Me.QueryBuilder1.PanesConfigurationOptions.QueryColumnsPaneVisible = False
        Me.QueryBuilder1.PanesConfigurationOptions.RightTreePaneVisible = False
        Me.QueryBuilder1.PanesConfigurationOptions.SubQueryTabsVisible = False
        Me.QueryBuilder1.PanesConfigurationOptions.SwapTrees = True
        Me.QueryBuilder1.PanesConfigurationOptions.UnionNavBarVisible = False
        Me.QueryBuilder1.PanesConfigurationOptions.UserQueriesPaneHeight = 200
        Me.QueryBuilder1.QueryColumnListOptions.AliasColumnWidth = 200
        Me.QueryBuilder1.QueryColumnListOptions.AlternateRowColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.QueryColumnListOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.QueryColumnListOptions.DisableDirectEditingIn = CType(3, ActiveDatabaseSoftware.ActiveQueryBuilder.AffectedColumns)
        Me.QueryBuilder1.QueryColumnListOptions.EmptySpaceColor = System.Drawing.SystemColors.ControlDark
        Me.QueryBuilder1.QueryColumnListOptions.ExpressionColumnWidth = 200
        Me.QueryBuilder1.QueryColumnListOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.QueryColumnListOptions.TextColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.QueryColumnListOptions.UseMSStyleGrouping = True
        Me.QueryBuilder1.QueryStructureTreeOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.QueryStructureTreeOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.QueryStructureTreeOptions.QueriesImageIndex = 17
        Me.QueryBuilder1.QueryStructureTreeOptions.TextColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.Size = New System.Drawing.Size(1443, 407)
        Me.QueryBuilder1.SyntaxProvider = Me.MssqlSyntaxProvider1
        Me.QueryBuilder1.TabIndex = 0
        '
        'ExpressionEditor1
        '
        Me.ExpressionEditor1.ActiveUnionSubQuery = Nothing
        Me.ExpressionEditor1.BackColor = System.Drawing.SystemColors.Window
        Me.ExpressionEditor1.CommentColor = System.Drawing.Color.Green
        Me.ExpressionEditor1.Expression = ""
        Me.ExpressionEditor1.FunctionColor = System.Drawing.Color.Purple
        Me.ExpressionEditor1.Height = 531
        Me.ExpressionEditor1.InactiveSelectionBackColor = System.Drawing.SystemColors.InactiveCaption
        Me.ExpressionEditor1.KeywordColor = System.Drawing.Color.Blue
        Me.ExpressionEditor1.Left = 0
        Me.ExpressionEditor1.NumberColor = System.Drawing.Color.DarkCyan
        Me.ExpressionEditor1.QueryBuilder = Me.QueryBuilder1
        Me.ExpressionEditor1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        Me.ExpressionEditor1.SelectionTextColor = System.Drawing.SystemColors.HighlightText
        Me.ExpressionEditor1.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ExpressionEditor1.StringColor = System.Drawing.Color.DarkRed
        Me.ExpressionEditor1.TextColor = System.Drawing.SystemColors.WindowText
        Me.ExpressionEditor1.TextEditorFont = New System.Drawing.Font("Courier New", 9.0!)
        Me.ExpressionEditor1.Top = 0
        Me.ExpressionEditor1.Width = 754
        '
        'PlainTextSQLBuilder1
        '
        Me.PlainTextSQLBuilder1.CTESubQueryFormat.HavingFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.CTESubQueryFormat.WhereFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.DerivedQueryFormat.HavingFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.DerivedQueryFormat.WhereFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.DynamicIndents = False
        Me.PlainTextSQLBuilder1.DynamicRightMargin = False
        Me.PlainTextSQLBuilder1.ExpressionSubqueryFormat.HavingFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.ExpressionSubqueryFormat.WhereFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.MainQueryFormat.HavingFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.MainQueryFormat.WhereFormat.NewLineAfter = CType(2, ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL)
        Me.PlainTextSQLBuilder1.QueryBuilder = Me.QueryBuilder1
        '
        'MssqlMetadataProvider1
        '
        Me.MssqlMetadataProvider1.Connection = Me.SqlConnection1
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "Data Source=.\SQLEXPRESS;Integrated Security=True;Persist Security Info=True;User" & _
    " ID=;Password="
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'PlainTextSQLBuilder2
        '
        Me.PlainTextSQLBuilder2.DynamicIndents = False
        Me.PlainTextSQLBuilder2.DynamicRightMargin = False
        Me.PlainTextSQLBuilder2.ExpressionSubqueryFormat.FromClauseFormat.NewLineAfterDatasource = False
        Me.PlainTextSQLBuilder2.ExpressionSubqueryFormat.MainPartsFromNewLine = False
        '
        'icSQLBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcMain)
        Me.Name = "icSQLBuilder"
        Me.Size = New System.Drawing.Size(1443, 543)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel2.ResumeLayout(False)
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcMain.ResumeLayout(False)
        Me.spcGrid.Panel1.ResumeLayout(False)
        Me.spcGrid.Panel2.ResumeLayout(False)
        Me.spcGrid.Panel2.PerformLayout()
        CType(Me.spcGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcGrid.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bar.ResumeLayout(False)
        Me.bar.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents spcGrid As System.Windows.Forms.SplitContainer
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents bar As System.Windows.Forms.ToolStrip
    Friend WithEvents btnRefreshGrid As System.Windows.Forms.ToolStripButton
    Public WithEvents QueryBuilder1 As ActiveDatabaseSoftware.ActiveQueryBuilder.QueryBuilder
    Friend WithEvents MssqlSyntaxProvider1 As ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLSyntaxProvider
    Friend WithEvents SqlTextEditor1 As ActiveDatabaseSoftware.ExpressionEditor.SqlTextEditor
    Friend WithEvents PlainTextSQLBuilder1 As ActiveDatabaseSoftware.ActiveQueryBuilder.PlainTextSQLBuilder
    Friend WithEvents MssqlMetadataProvider1 As ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLMetadataProvider
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents ExpressionEditor1 As ActiveDatabaseSoftware.ExpressionEditor.ExpressionEditor
    Friend WithEvents btnResetAliases As System.Windows.Forms.ToolStripButton
    Friend WithEvents criteriaB As ActiveDatabaseSoftware.ActiveQueryBuilder.CriteriaBuilder.CriteriaBuilder
    Friend WithEvents btnAdvanced As System.Windows.Forms.ToolStripButton
    Friend WithEvents PlainTextSQLBuilder2 As ActiveDatabaseSoftware.ActiveQueryBuilder.PlainTextSQLBuilder

End Class
