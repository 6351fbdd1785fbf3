<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLBuilder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLBuilder))
        Me.ExpressionEditor1 = New ActiveDatabaseSoftware.ExpressionEditor.ExpressionEditor(Me.components)
        Me.QueryBuilder1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.QueryBuilder()
        Me.MssqlMetadataProvider1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLMetadataProvider(Me.components)
        Me.SqlConnection1 = New System.Data.SqlClient.SqlConnection()
        Me.MssqlSyntaxProvider1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLSyntaxProvider(Me.components)
        Me.PlainTextSQLBuilder1 = New ActiveDatabaseSoftware.ActiveQueryBuilder.PlainTextSQLBuilder(Me.components)
        Me.bara = New System.Windows.Forms.ToolStrip()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenFile = New System.Windows.Forms.ToolStripButton()
        Me.btnSalvare = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.btnHideInterogari = New System.Windows.Forms.ToolStripButton()
        Me.btnEditInterogare = New System.Windows.Forms.ToolStripButton()
        Me.btnReplaceID = New System.Windows.Forms.ToolStripButton()
        Me.btnFiledProp = New System.Windows.Forms.ToolStripButton()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.tabSQLBuilder = New System.Windows.Forms.TabControl()
        Me.pagGrid = New System.Windows.Forms.TabPage()
        Me.icgPreview = New torvaTia.isGrid()
        Me.spanSQLBuilder = New System.Windows.Forms.SplitContainer()
        Me.icgSQLBuilder = New torvaTia.isGrid()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.bara.SuspendLayout()
        Me.tabSQLBuilder.SuspendLayout()
        Me.pagGrid.SuspendLayout()
        CType(Me.spanSQLBuilder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spanSQLBuilder.Panel1.SuspendLayout()
        Me.spanSQLBuilder.Panel2.SuspendLayout()
        Me.spanSQLBuilder.SuspendLayout()
        Me.SuspendLayout()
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
        Me.ExpressionEditor1.SQLBuilder = Me.PlainTextSQLBuilder1
        Me.ExpressionEditor1.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ExpressionEditor1.StringColor = System.Drawing.Color.DarkRed
        Me.ExpressionEditor1.TextColor = System.Drawing.SystemColors.WindowText
        Me.ExpressionEditor1.TextEditorFont = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExpressionEditor1.Top = 0
        Me.ExpressionEditor1.Width = 754
        '
        'QueryBuilder1
        '
        Me.QueryBuilder1.AddObjectFormOptions.MinimumSize = New System.Drawing.Size(430, 430)
        Me.QueryBuilder1.BehaviorOptions.ResolveColumnNamingConflictsAutomatically = False
        Me.QueryBuilder1.DatabaseSchemaTreeOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.DatabaseSchemaTreeOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.DatabaseSchemaTreeOptions.TextColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.DataSourceOptions.BackgroundColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.DataSourceOptions.DescriptionColumnOptions.Color = System.Drawing.Color.LightBlue
        Me.QueryBuilder1.DataSourceOptions.FocusedBackgroundColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.DataSourceOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.DataSourceOptions.MarkColumnOptions.PrimaryKeyIcon = CType(resources.GetObject("resource.PrimaryKeyIcon"), System.Drawing.Image)
        Me.QueryBuilder1.DataSourceOptions.NameColumnOptions.Color = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.DataSourceOptions.NameColumnOptions.PrimaryKeyColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.DataSourceOptions.TypeColumnOptions.Color = System.Drawing.SystemColors.GrayText
        Me.QueryBuilder1.DesignPaneOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.ExpressionEditor = Me.ExpressionEditor1
        Me.QueryBuilder1.Location = New System.Drawing.Point(399, 155)
        Me.QueryBuilder1.MetadataLoadingOptions.DisableAutomaticMetadataLoading = False
        Me.QueryBuilder1.MetadataProvider = Me.MssqlMetadataProvider1
        Me.QueryBuilder1.MetadataStructureOptions.ProceduresFolderText = "Procedures"
        Me.QueryBuilder1.MetadataStructureOptions.SynonymsFolderText = "Synonyms"
        Me.QueryBuilder1.MetadataStructureOptions.TablesFolderText = "Tables"
        Me.QueryBuilder1.MetadataStructureOptions.ViewsFolderText = "Views"
        Me.QueryBuilder1.Name = "QueryBuilder1"
        Me.QueryBuilder1.PanesConfigurationOptions.SwapTrees = True
        Me.QueryBuilder1.QueryColumnListOptions.AlternateRowColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.QueryColumnListOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.QueryColumnListOptions.EmptySpaceColor = System.Drawing.SystemColors.ControlDark
        Me.QueryBuilder1.QueryColumnListOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.QueryColumnListOptions.TextColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.QueryStructureTreeOptions.BackColor = System.Drawing.SystemColors.Window
        Me.QueryBuilder1.QueryStructureTreeOptions.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QueryBuilder1.QueryStructureTreeOptions.QueriesImageIndex = 17
        Me.QueryBuilder1.QueryStructureTreeOptions.TextColor = System.Drawing.SystemColors.WindowText
        Me.QueryBuilder1.Size = New System.Drawing.Size(677, 378)
        Me.QueryBuilder1.SyntaxProvider = Me.MssqlSyntaxProvider1
        Me.QueryBuilder1.TabIndex = 0
        '
        'MssqlMetadataProvider1
        '
        Me.MssqlMetadataProvider1.Connection = Me.SqlConnection1
        '
        'SqlConnection1
        '
        Me.SqlConnection1.ConnectionString = "Data Source=.\SQLEXPRESS;Integrated Security=True;Persist Security Info=True;Use" & _
            "r ID=;Password="
        Me.SqlConnection1.FireInfoMessageEventOnUserErrors = False
        '
        'PlainTextSQLBuilder1
        '
        Me.PlainTextSQLBuilder1.CTESubQueryFormat.HavingFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        Me.PlainTextSQLBuilder1.CTESubQueryFormat.WhereFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        Me.PlainTextSQLBuilder1.DerivedQueryFormat.HavingFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        Me.PlainTextSQLBuilder1.DerivedQueryFormat.WhereFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        Me.PlainTextSQLBuilder1.DynamicIndents = False
        Me.PlainTextSQLBuilder1.DynamicRightMargin = False
        Me.PlainTextSQLBuilder1.ExpressionSubqueryFormat.HavingFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        Me.PlainTextSQLBuilder1.ExpressionSubqueryFormat.WhereFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        Me.PlainTextSQLBuilder1.MainQueryFormat.HavingFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        Me.PlainTextSQLBuilder1.MainQueryFormat.WhereFormat.NewLineAfter = ActiveDatabaseSoftware.ActiveQueryBuilder.SQLBuilderConditionFormatNL.TwoLineBreak
        '
        'bara
        '
        Me.bara.AutoSize = False
        Me.bara.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bara.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.bara.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.bara.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnOpenFile, Me.btnSalvare, Me.btnSaveAs, Me.btnHideInterogari, Me.btnEditInterogare, Me.btnReplaceID, Me.btnFiledProp})
        Me.bara.Location = New System.Drawing.Point(0, 0)
        Me.bara.Name = "bara"
        Me.bara.Size = New System.Drawing.Size(1103, 83)
        Me.bara.TabIndex = 7
        Me.bara.Text = "barSalariati"
        '
        'btnNew
        '
        Me.btnNew.AutoSize = False
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(34, 34)
        Me.btnNew.Text = "Interogre nouă"
        Me.btnNew.ToolTipText = "Interogre nouă"
        '
        'btnOpenFile
        '
        Me.btnOpenFile.AutoSize = False
        Me.btnOpenFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenFile.Image = CType(resources.GetObject("btnOpenFile.Image"), System.Drawing.Image)
        Me.btnOpenFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(34, 34)
        Me.btnOpenFile.Text = "Deschide interogare salvată"
        Me.btnOpenFile.ToolTipText = "Deschide interogare salvată"
        '
        'btnSalvare
        '
        Me.btnSalvare.AutoSize = False
        Me.btnSalvare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSalvare.Image = CType(resources.GetObject("btnSalvare.Image"), System.Drawing.Image)
        Me.btnSalvare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSalvare.Name = "btnSalvare"
        Me.btnSalvare.Size = New System.Drawing.Size(34, 34)
        Me.btnSalvare.Text = "Salveză interogrea"
        Me.btnSalvare.ToolTipText = "Salveză interogrea"
        '
        'btnSaveAs
        '
        Me.btnSaveAs.AutoSize = False
        Me.btnSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSaveAs.Image = CType(resources.GetObject("btnSaveAs.Image"), System.Drawing.Image)
        Me.btnSaveAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveAs.Name = "btnSaveAs"
        Me.btnSaveAs.Size = New System.Drawing.Size(34, 34)
        Me.btnSaveAs.Text = "Salvează interogarea ca ..."
        Me.btnSaveAs.ToolTipText = "Salvează interogarea ca ..."
        '
        'btnHideInterogari
        '
        Me.btnHideInterogari.AutoSize = False
        Me.btnHideInterogari.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHideInterogari.Image = CType(resources.GetObject("btnHideInterogari.Image"), System.Drawing.Image)
        Me.btnHideInterogari.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHideInterogari.Name = "btnHideInterogari"
        Me.btnHideInterogari.Size = New System.Drawing.Size(34, 34)
        Me.btnHideInterogari.Text = "Ascunde tabela Interogari"
        Me.btnHideInterogari.ToolTipText = "Ascunde tabela Interogari"
        '
        'btnEditInterogare
        '
        Me.btnEditInterogare.AutoSize = False
        Me.btnEditInterogare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditInterogare.Image = CType(resources.GetObject("btnEditInterogare.Image"), System.Drawing.Image)
        Me.btnEditInterogare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditInterogare.Name = "btnEditInterogare"
        Me.btnEditInterogare.Size = New System.Drawing.Size(34, 34)
        Me.btnEditInterogare.Text = "Editare Interogare"
        Me.btnEditInterogare.ToolTipText = "Editare Interogare"
        '
        'btnReplaceID
        '
        Me.btnReplaceID.AutoSize = False
        Me.btnReplaceID.CheckOnClick = True
        Me.btnReplaceID.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReplaceID.Image = CType(resources.GetObject("btnReplaceID.Image"), System.Drawing.Image)
        Me.btnReplaceID.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReplaceID.Name = "btnReplaceID"
        Me.btnReplaceID.Size = New System.Drawing.Size(34, 34)
        Me.btnReplaceID.Text = "închide editorul interogării"
        Me.btnReplaceID.ToolTipText = "închide editorul interogării"
        '
        'btnFiledProp
        '
        Me.btnFiledProp.AutoSize = False
        Me.btnFiledProp.CheckOnClick = True
        Me.btnFiledProp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFiledProp.Image = CType(resources.GetObject("btnFiledProp.Image"), System.Drawing.Image)
        Me.btnFiledProp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFiledProp.Name = "btnFiledProp"
        Me.btnFiledProp.Size = New System.Drawing.Size(34, 34)
        Me.btnFiledProp.Text = "ToolStripButton1"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.Size = New System.Drawing.Size(24, 124)
        Me.miniToolStrip.TabIndex = 0
        '
        'tabSQLBuilder
        '
        Me.tabSQLBuilder.Controls.Add(Me.pagGrid)
        Me.tabSQLBuilder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSQLBuilder.Location = New System.Drawing.Point(0, 0)
        Me.tabSQLBuilder.Name = "tabSQLBuilder"
        Me.tabSQLBuilder.SelectedIndex = 0
        Me.tabSQLBuilder.Size = New System.Drawing.Size(624, 575)
        Me.tabSQLBuilder.TabIndex = 8
        '
        'pagGrid
        '
        Me.pagGrid.Controls.Add(Me.icgPreview)
        Me.pagGrid.Location = New System.Drawing.Point(4, 22)
        Me.pagGrid.Name = "pagGrid"
        Me.pagGrid.Padding = New System.Windows.Forms.Padding(3)
        Me.pagGrid.Size = New System.Drawing.Size(616, 549)
        Me.pagGrid.TabIndex = 0
        Me.pagGrid.Text = "Preview"
        Me.pagGrid.UseVisualStyleBackColor = True
        '
        'icgPreview
        '
        Me.icgPreview.BaraJosCountVizibil = True
        Me.icgPreview.BaraJosSortVizibil = True
        Me.icgPreview.BaraJosVizibil = True
        Me.icgPreview.BaraSusVizibil = True
        Me.icgPreview.btnAddVizibil = True
        Me.icgPreview.btnDeleteVizibil = True
        Me.icgPreview.btnEditVizibil = True
        Me.icgPreview.BtnFiltruShow = True
        Me.icgPreview.btnPrintVizibil = False
        Me.icgPreview.btnShowColumnsVizibil = True
        Me.icgPreview.DenumireTabel = "Denumirea Tabelului"
        Me.icgPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgPreview.isGridEditabil = True
        Me.icgPreview.ispDenInterogare = ""
        Me.icgPreview.ispIdInterogare = -1
        Me.icgPreview.ispWhereInterogare = ""
        Me.icgPreview.LabelButoaneVizibil = True
        Me.icgPreview.Location = New System.Drawing.Point(3, 3)
        Me.icgPreview.Name = "icgPreview"
        Me.icgPreview.OnEditare = False
        Me.icgPreview.RowHeight = 25
        Me.icgPreview.Size = New System.Drawing.Size(610, 543)
        Me.icgPreview.TabIndex = 1
        Me.icgPreview.txtFindVizibil = True
        '
        'spanSQLBuilder
        '
        Me.spanSQLBuilder.BackColor = System.Drawing.Color.Gray
        Me.spanSQLBuilder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.spanSQLBuilder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spanSQLBuilder.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spanSQLBuilder.Location = New System.Drawing.Point(0, 83)
        Me.spanSQLBuilder.Name = "spanSQLBuilder"
        '
        'spanSQLBuilder.Panel1
        '
        Me.spanSQLBuilder.Panel1.Controls.Add(Me.icgSQLBuilder)
        '
        'spanSQLBuilder.Panel2
        '
        Me.spanSQLBuilder.Panel2.Controls.Add(Me.tabSQLBuilder)
        Me.spanSQLBuilder.Size = New System.Drawing.Size(1103, 577)
        Me.spanSQLBuilder.SplitterDistance = 473
        Me.spanSQLBuilder.TabIndex = 9
        '
        'icgSQLBuilder
        '
        Me.icgSQLBuilder.BaraJosCountVizibil = True
        Me.icgSQLBuilder.BaraJosSortVizibil = True
        Me.icgSQLBuilder.BaraJosVizibil = True
        Me.icgSQLBuilder.BaraSusVizibil = True
        Me.icgSQLBuilder.btnAddVizibil = True
        Me.icgSQLBuilder.btnDeleteVizibil = True
        Me.icgSQLBuilder.btnEditVizibil = True
        Me.icgSQLBuilder.BtnFiltruShow = True
        Me.icgSQLBuilder.btnPrintVizibil = False
        Me.icgSQLBuilder.btnShowColumnsVizibil = True
        Me.icgSQLBuilder.DenumireTabel = "Denumirea Tabelului"
        Me.icgSQLBuilder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgSQLBuilder.isGridEditabil = True
        Me.icgSQLBuilder.ispDenInterogare = ""
        Me.icgSQLBuilder.ispIdInterogare = -1
        Me.icgSQLBuilder.ispWhereInterogare = ""
        Me.icgSQLBuilder.LabelButoaneVizibil = True
        Me.icgSQLBuilder.Location = New System.Drawing.Point(0, 0)
        Me.icgSQLBuilder.Name = "icgSQLBuilder"
        Me.icgSQLBuilder.OnEditare = False
        Me.icgSQLBuilder.RowHeight = 25
        Me.icgSQLBuilder.Size = New System.Drawing.Size(471, 575)
        Me.icgSQLBuilder.TabIndex = 0
        Me.icgSQLBuilder.txtFindVizibil = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "1_132.ico")
        Me.ImageList1.Images.SetKeyName(1, "1_133.ico")
        Me.ImageList1.Images.SetKeyName(2, "1_135.ico")
        Me.ImageList1.Images.SetKeyName(3, "add.ico")
        Me.ImageList1.Images.SetKeyName(4, "add1.ico")
        Me.ImageList1.Images.SetKeyName(5, "AddMultiplu.ico")
        Me.ImageList1.Images.SetKeyName(6, "ad-in.ico")
        Me.ImageList1.Images.SetKeyName(7, "AD-out.ico")
        Me.ImageList1.Images.SetKeyName(8, "alarm.ico")
        Me.ImageList1.Images.SetKeyName(9, "alarm.png")
        Me.ImageList1.Images.SetKeyName(10, "alarm50.png")
        Me.ImageList1.Images.SetKeyName(11, "Align-center.ico")
        Me.ImageList1.Images.SetKeyName(12, "AlignLeft.ico")
        Me.ImageList1.Images.SetKeyName(13, "Align-left.ico")
        Me.ImageList1.Images.SetKeyName(14, "Align-left2.ico")
        Me.ImageList1.Images.SetKeyName(15, "AlignRight.ico")
        Me.ImageList1.Images.SetKeyName(16, "Align-right.ico")
        Me.ImageList1.Images.SetKeyName(17, "Align-top.ico")
        Me.ImageList1.Images.SetKeyName(18, "AlignTop.png")
        Me.ImageList1.Images.SetKeyName(19, "arrowRight.png")
        Me.ImageList1.Images.SetKeyName(20, "arrowStg.ico")
        Me.ImageList1.Images.SetKeyName(21, "Aspect.ico")
        Me.ImageList1.Images.SetKeyName(22, "back.ico")
        Me.ImageList1.Images.SetKeyName(23, "ball.ico")
        Me.ImageList1.Images.SetKeyName(24, "BO-in.ico")
        Me.ImageList1.Images.SetKeyName(25, "bold.ico")
        Me.ImageList1.Images.SetKeyName(26, "BO-out.ico")
        Me.ImageList1.Images.SetKeyName(27, "btnPanImplementare.ico")
        Me.ImageList1.Images.SetKeyName(28, "bullet_black.ico")
        Me.ImageList1.Images.SetKeyName(29, "caculator.ico")
        Me.ImageList1.Images.SetKeyName(30, "calendar.ico")
        Me.ImageList1.Images.SetKeyName(31, "calendar2.ico")
        Me.ImageList1.Images.SetKeyName(32, "cancel.ico")
        Me.ImageList1.Images.SetKeyName(33, "cancel_16.png")
        Me.ImageList1.Images.SetKeyName(34, "CC-in.ico")
        Me.ImageList1.Images.SetKeyName(35, "CC-out.ico")
        Me.ImageList1.Images.SetKeyName(36, "checklist (1).ico")
        Me.ImageList1.Images.SetKeyName(37, "ck.ico")
        Me.ImageList1.Images.SetKeyName(38, "CkBoxDa.ico")
        Me.ImageList1.Images.SetKeyName(39, "CkBoxNu.ico")
        Me.ImageList1.Images.SetKeyName(40, "ClearIcon.ico")
        Me.ImageList1.Images.SetKeyName(41, "CO-in.ico")
        Me.ImageList1.Images.SetKeyName(42, "collapse.ico")
        Me.ImageList1.Images.SetKeyName(43, "Components.ico")
        Me.ImageList1.Images.SetKeyName(44, "comportament.ico")
        Me.ImageList1.Images.SetKeyName(45, "configure.ico")
        Me.ImageList1.Images.SetKeyName(46, "ContractMunca.ico")
        Me.ImageList1.Images.SetKeyName(47, "ContribA.ico")
        Me.ImageList1.Images.SetKeyName(48, "ContribS.ico")
        Me.ImageList1.Images.SetKeyName(49, "CO-out.ico")
        Me.ImageList1.Images.SetKeyName(50, "Copy.ico")
        Me.ImageList1.Images.SetKeyName(51, "CR-in.ico")
        Me.ImageList1.Images.SetKeyName(52, "CR-inA.ico")
        Me.ImageList1.Images.SetKeyName(53, "CR-oUT.ico")
        Me.ImageList1.Images.SetKeyName(54, "CR-outA.ico")
        Me.ImageList1.Images.SetKeyName(55, "DB.ico")
        Me.ImageList1.Images.SetKeyName(56, "deducere.ico")
        Me.ImageList1.Images.SetKeyName(57, "delete.ico")
        Me.ImageList1.Images.SetKeyName(58, "diurn.ico")
        Me.ImageList1.Images.SetKeyName(59, "down.ico")
        Me.ImageList1.Images.SetKeyName(60, "DP-in.ico")
        Me.ImageList1.Images.SetKeyName(61, "DP-out.ico")
        Me.ImageList1.Images.SetKeyName(62, "edit.ico")
        Me.ImageList1.Images.SetKeyName(63, "err 64.ico")
        Me.ImageList1.Images.SetKeyName(64, "err 64.png")
        Me.ImageList1.Images.SetKeyName(65, "err 128.ico")
        Me.ImageList1.Images.SetKeyName(66, "err.ico")
        Me.ImageList1.Images.SetKeyName(67, "error.ico")
        Me.ImageList1.Images.SetKeyName(68, "expand.ico")
        Me.ImageList1.Images.SetKeyName(69, "favorite.ico")
        Me.ImageList1.Images.SetKeyName(70, "FF-in.ico")
        Me.ImageList1.Images.SetKeyName(71, "FF-out.ico")
        Me.ImageList1.Images.SetKeyName(72, "Filter.ico")
        Me.ImageList1.Images.SetKeyName(73, "FindClose.ico")
        Me.ImageList1.Images.SetKeyName(74, "32 Folder.png")
        Me.ImageList1.Images.SetKeyName(75, "32 Folder.png")
        Me.ImageList1.Images.SetKeyName(76, "FonDw.ico")
        Me.ImageList1.Images.SetKeyName(77, "Font_less.ico")
        Me.ImageList1.Images.SetKeyName(78, "Font_more.ico")
        Me.ImageList1.Images.SetKeyName(79, "Fonts.ico")
        Me.ImageList1.Images.SetKeyName(80, "FontUp.ico")
        Me.ImageList1.Images.SetKeyName(81, "funct.ico")
        Me.ImageList1.Images.SetKeyName(82, "Generate.ico")
        Me.ImageList1.Images.SetKeyName(83, "Get.ico")
        Me.ImageList1.Images.SetKeyName(84, "gigi.gif")
        Me.ImageList1.Images.SetKeyName(85, "grid.ico")
        Me.ImageList1.Images.SetKeyName(86, "Home.ico")
        Me.ImageList1.Images.SetKeyName(87, "Homme.ico")
        Me.ImageList1.Images.SetKeyName(88, "hyperlink.ico")
        Me.ImageList1.Images.SetKeyName(89, "indentLeft.ico")
        Me.ImageList1.Images.SetKeyName(90, "indentRight.ico")
        Me.ImageList1.Images.SetKeyName(91, "italic.ico")
        Me.ImageList1.Images.SetKeyName(92, "mergecell.ico")
        Me.ImageList1.Images.SetKeyName(93, "MS_word2.ico")
        Me.ImageList1.Images.SetKeyName(94, "OD-in.ico")
        Me.ImageList1.Images.SetKeyName(95, "OD-out.ico")
        Me.ImageList1.Images.SetKeyName(96, "OK_16.png")
        Me.ImageList1.Images.SetKeyName(97, "open_folder_yellow.ico")
        Me.ImageList1.Images.SetKeyName(98, "openFile.ico")
        Me.ImageList1.Images.SetKeyName(99, "out2.ico")
        Me.ImageList1.Images.SetKeyName(100, "Paste.ico")
        Me.ImageList1.Images.SetKeyName(101, "Paste.png")
        Me.ImageList1.Images.SetKeyName(102, "Print.ico")
        Me.ImageList1.Images.SetKeyName(103, "proceseUndo.ico")
        Me.ImageList1.Images.SetKeyName(104, "Produse.ico")
        Me.ImageList1.Images.SetKeyName(105, "Redo.ico")
        Me.ImageList1.Images.SetKeyName(106, "refresh.ico")
        Me.ImageList1.Images.SetKeyName(107, "refresh2.ico")
        Me.ImageList1.Images.SetKeyName(108, "ReplaceRow.ico")
        Me.ImageList1.Images.SetKeyName(109, "RF-in.ico")
        Me.ImageList1.Images.SetKeyName(110, "RF-out.ico")
        Me.ImageList1.Images.SetKeyName(111, "RP-in.ico")
        Me.ImageList1.Images.SetKeyName(112, "RP-out.ico")
        Me.ImageList1.Images.SetKeyName(113, "Salariat.ico")
        Me.ImageList1.Images.SetKeyName(114, "save.ico")
        Me.ImageList1.Images.SetKeyName(115, "Save1.ico")
        Me.ImageList1.Images.SetKeyName(116, "SaveAs.ico")
        Me.ImageList1.Images.SetKeyName(117, "SaveAs2.ico")
        Me.ImageList1.Images.SetKeyName(118, "SaveFile.ico")
        Me.ImageList1.Images.SetKeyName(119, "search.ico")
        Me.ImageList1.Images.SetKeyName(120, "SIG24.png")
        Me.ImageList1.Images.SetKeyName(121, "SIG32.png")
        Me.ImageList1.Images.SetKeyName(122, "SIG242.png")
        Me.ImageList1.Images.SetKeyName(123, "sigla.jpg")
        Me.ImageList1.Images.SetKeyName(124, "sigrid.PNG")
        Me.ImageList1.Images.SetKeyName(125, "sigridMIC.png")
        Me.ImageList1.Images.SetKeyName(126, "sigridMIC2.png")
        Me.ImageList1.Images.SetKeyName(127, "sortascend 16.png")
        Me.ImageList1.Images.SetKeyName(128, "sortascend 24.png")
        Me.ImageList1.Images.SetKeyName(129, "sortascend32.png")
        Me.ImageList1.Images.SetKeyName(130, "sortascend64.png")
        Me.ImageList1.Images.SetKeyName(131, "sortdescend 64.png")
        Me.ImageList1.Images.SetKeyName(132, "sortdescend24.png")
        Me.ImageList1.Images.SetKeyName(133, "sortdescend32.png")
        Me.ImageList1.Images.SetKeyName(134, "SortDw.ico")
        Me.ImageList1.Images.SetKeyName(135, "SortUp.ico")
        Me.ImageList1.Images.SetKeyName(136, "spellCancel.ico")
        Me.ImageList1.Images.SetKeyName(137, "spellchecker.ico")
        Me.ImageList1.Images.SetKeyName(138, "spelling.ico")
        Me.ImageList1.Images.SetKeyName(139, "spellOK.ico")
        Me.ImageList1.Images.SetKeyName(140, "spor retinere.ico")
        Me.ImageList1.Images.SetKeyName(141, "SqlEdit.ico")
        Me.ImageList1.Images.SetKeyName(142, "sqlFile (2).ico")
        Me.ImageList1.Images.SetKeyName(143, "StatPlata.ico")
        Me.ImageList1.Images.SetKeyName(144, "success.ico")
        Me.ImageList1.Images.SetKeyName(145, "sum.ico")
        Me.ImageList1.Images.SetKeyName(146, "taskAlerMare.gif")
        Me.ImageList1.Images.SetKeyName(147, "taskAlerMediu.gif")
        Me.ImageList1.Images.SetKeyName(148, "taskAlert.gif")
        Me.ImageList1.Images.SetKeyName(149, "text_spelling.ico")
        Me.ImageList1.Images.SetKeyName(150, "TopAlign.png")
        Me.ImageList1.Images.SetKeyName(151, "Undo.ico")
        Me.ImageList1.Images.SetKeyName(152, "up.ico")
        Me.ImageList1.Images.SetKeyName(153, "upload.ico")
        Me.ImageList1.Images.SetKeyName(154, "Word.ico")
        Me.ImageList1.Images.SetKeyName(155, "Xml-tool.ico")
        Me.ImageList1.Images.SetKeyName(156, "zoom_in.ico")
        '
        'frmSQLBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1103, 660)
        Me.Controls.Add(Me.spanSQLBuilder)
        Me.Controls.Add(Me.bara)
        Me.Name = "frmSQLBuilder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmSQLBuilder"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.bara.ResumeLayout(False)
        Me.bara.PerformLayout()
        Me.tabSQLBuilder.ResumeLayout(False)
        Me.pagGrid.ResumeLayout(False)
        Me.spanSQLBuilder.Panel1.ResumeLayout(False)
        Me.spanSQLBuilder.Panel2.ResumeLayout(False)
        CType(Me.spanSQLBuilder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spanSQLBuilder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ExpressionEditor1 As ActiveDatabaseSoftware.ExpressionEditor.ExpressionEditor
    Friend WithEvents MssqlMetadataProvider1 As ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLMetadataProvider
    Friend WithEvents SqlConnection1 As System.Data.SqlClient.SqlConnection
    Friend WithEvents MssqlSyntaxProvider1 As ActiveDatabaseSoftware.ActiveQueryBuilder.MSSQLSyntaxProvider
    Friend WithEvents PlainTextSQLBuilder1 As ActiveDatabaseSoftware.ActiveQueryBuilder.PlainTextSQLBuilder
    Friend WithEvents bara As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpenFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSalvare As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveAs As System.Windows.Forms.ToolStripButton
    Friend WithEvents QueryBuilder1 As ActiveDatabaseSoftware.ActiveQueryBuilder.QueryBuilder
    Friend WithEvents miniToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents tabSQLBuilder As System.Windows.Forms.TabControl
    Friend WithEvents spanSQLBuilder As System.Windows.Forms.SplitContainer
    Friend WithEvents icgSQLBuilder As torvaTia.isGrid
    Friend WithEvents btnHideInterogari As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditInterogare As System.Windows.Forms.ToolStripButton
    Friend WithEvents pagGrid As System.Windows.Forms.TabPage
    Friend WithEvents icgPreview As torvaTia.isGrid
    Friend WithEvents btnReplaceID As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFiledProp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
