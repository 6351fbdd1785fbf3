<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPersonalPontaj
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
        Dim CellLayout1 As PlexityHide.GTP.CellLayout = New PlexityHide.GTP.CellLayout()
        Dim LineOption1 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption2 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption3 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption4 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim GridColumn1 As PlexityHide.GTP.GridColumn = New PlexityHide.GTP.GridColumn()
        Dim GridColumn2 As PlexityHide.GTP.GridColumn = New PlexityHide.GTP.GridColumn()
        Dim TimeItemLayout1 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout2 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout3 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPersonalPontaj))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GanttPersonal = New PlexityHide.GTP.Gantt(Me.components)
        Me.PropBrowser = New System.Windows.Forms.PropertyGrid()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.btnSetup = New System.Windows.Forms.ToolStripButton()
        Me.cmbFunctii = New System.Windows.Forms.ToolStripComboBox()
        Me.btnCollapseNodes = New System.Windows.Forms.ToolStripButton()
        Me.btnExpandNodes = New System.Windows.Forms.ToolStripButton()
        Me.cmnTItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.cmnTItem.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 35)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GanttPersonal)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PropBrowser)
        Me.SplitContainer1.Size = New System.Drawing.Size(1301, 623)
        Me.SplitContainer1.SplitterDistance = 914
        Me.SplitContainer1.TabIndex = 4
        '
        'GanttPersonal
        '
        Me.GanttPersonal.AllowAreaSelect = False
        Me.GanttPersonal.AllowAreaSelectPartlyInside = False
        Me.GanttPersonal.AutoScrollGridEnable = True
        Me.GanttPersonal.AutoScrollTimeEnable = True
        Me.GanttPersonal.CollisionDetectionSyncron = False
        Me.GanttPersonal.ContextMenuStripTimeItemArea = Nothing
        Me.GanttPersonal.DateScalerHeight = 46
        Me.GanttPersonal.DateScalerProperties.ContextMenuStrip = Nothing
        Me.GanttPersonal.DateScalerProperties.FiscalYearStartMonth = 1
        Me.GanttPersonal.DateScalerProperties.FishEyeColor = System.Drawing.Color.AliceBlue
        Me.GanttPersonal.DateScalerProperties.FishEyeenabled = False
        Me.GanttPersonal.DateScalerProperties.FishEyeMagnification = PlexityHide.GTP.FishEyeMagnification.Level0
        Me.GanttPersonal.DateScalerProperties.LowerBound = New Date(1000, 1, 1, 0, 0, 0, 0)
        Me.GanttPersonal.DateScalerProperties.MarkerTextColor = System.Drawing.Color.Black
        Me.GanttPersonal.DateScalerProperties.ResizeType = PlexityHide.GTP.ResizingType.NoResizing
        Me.GanttPersonal.DateScalerProperties.ScaleMarkerColor = System.Drawing.Color.Black
        Me.GanttPersonal.DateScalerProperties.ShowWeekNumbers = False
        Me.GanttPersonal.DateScalerProperties.SpanTextColor = System.Drawing.Color.SlateGray
        Me.GanttPersonal.DateScalerProperties.StartOfWeek = System.DayOfWeek.Sunday
        Me.GanttPersonal.DateScalerProperties.StartTime = New Date(2007, 2, 5, 4, 40, 33, 773)
        Me.GanttPersonal.DateScalerProperties.StopTime = New Date(2007, 2, 25, 7, 13, 44, 862)
        Me.GanttPersonal.DateScalerProperties.UpperBound = New Date(8000, 1, 1, 0, 0, 0, 0)
        Me.GanttPersonal.DateScalerProperties.UseDayNumbersNotWeeks = True
        Me.GanttPersonal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GanttPersonal.DrawPyjamas = True
        Me.GanttPersonal.FocusedTimeItem = Nothing
        Me.GanttPersonal.GridProperties.AutoCreateColumnsFromDataset = False
        Me.GanttPersonal.GridProperties.BackColor = System.Drawing.SystemColors.Control
        Me.GanttPersonal.GridProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GanttPersonal.GridProperties.BottomColor = System.Drawing.Color.White
        CellLayout1.BackgroundColor = System.Drawing.Color.White
        CellLayout1.BackgroundUse = False
        CellLayout1.DateTimeFormat = Nothing
        CellLayout1.DeSelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout1.EndEllipsis = False
        CellLayout1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CellLayout1.FontColor = System.Drawing.SystemColors.ControlText
        CellLayout1.FontColorSelected = System.Drawing.SystemColors.HighlightText
        CellLayout1.HeaderBackgroundColor = System.Drawing.SystemColors.ControlDark
        CellLayout1.HeaderBackgroundGradiantColor = System.Drawing.SystemColors.ControlLight
        CellLayout1.HorzAlign = System.Drawing.StringAlignment.Near
        CellLayout1.ImageIndex_Select = -1
        CellLayout1.ImageIndex_UnSelect = -1
        LineOption1.Color = System.Drawing.Color.LightGray
        LineOption1.Use = True
        LineOption1.Width = 1
        CellLayout1.LineBottom = LineOption1
        LineOption2.Color = System.Drawing.Color.LightGray
        LineOption2.Use = False
        LineOption2.Width = 1
        CellLayout1.LineLeft = LineOption2
        LineOption3.Color = System.Drawing.Color.LightGray
        LineOption3.Use = True
        LineOption3.Width = 1
        CellLayout1.LineRight = LineOption3
        LineOption4.Color = System.Drawing.Color.LightGray
        LineOption4.Use = False
        LineOption4.Width = 1
        CellLayout1.LineTop = LineOption4
        CellLayout1.MinHeight = 19
        CellLayout1.Name = "Default"
        CellLayout1.Padding = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout1.SelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout1.Spacing = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout1.VertAlign = System.Drawing.StringAlignment.Near
        Me.GanttPersonal.GridProperties.CellLayouts.Add(CellLayout1)
        GridColumn1.AllowMove = True
        GridColumn1.AllowResize = True
        GridColumn1.ColumnDerivedFromDS = False
        GridColumn1.CurrentSortState = PlexityHide.GTP.ColumnSortState.NotSorted
        GridColumn1.DataSourceColumn = "Denumire"
        GridColumn1.DataSourceColumnType = Nothing
        GridColumn1.DesiredSize = 0
        GridColumn1.Hide = False
        GridColumn1.LayoutName = "Default"
        GridColumn1.ReadOnly = True
        GridColumn1.SortEnable = False
        GridColumn1.Title = "Denumire"
        GridColumn1.Tree = True
        GridColumn1.Type = PlexityHide.GTP.CellType.String
        GridColumn1.Width = 150
        GridColumn1.WrapHeaderText = False
        GridColumn2.AllowMove = True
        GridColumn2.AllowResize = True
        GridColumn2.ColumnDerivedFromDS = False
        GridColumn2.CurrentSortState = PlexityHide.GTP.ColumnSortState.NotSorted
        GridColumn2.DataSourceColumn = Nothing
        GridColumn2.DataSourceColumnType = Nothing
        GridColumn2.DesiredSize = 0
        GridColumn2.Hide = False
        GridColumn2.LayoutName = "Default"
        GridColumn2.ReadOnly = False
        GridColumn2.SortEnable = False
        GridColumn2.Title = "New Column"
        GridColumn2.Tree = False
        GridColumn2.Type = PlexityHide.GTP.CellType.String
        GridColumn2.Width = 150
        GridColumn2.WrapHeaderText = False
        Me.GanttPersonal.GridProperties.Columns.Add(GridColumn1)
        Me.GanttPersonal.GridProperties.Columns.Add(GridColumn2)
        Me.GanttPersonal.GridProperties.ContextMenuStrip = Nothing
        Me.GanttPersonal.GridProperties.DrawPyjamas = True
        Me.GanttPersonal.GridProperties.HasHeader = True
        Me.GanttPersonal.GridProperties.ImageList = Nothing
        Me.GanttPersonal.GridProperties.PyjamasColor = System.Drawing.SystemColors.ControlLight
        Me.GanttPersonal.GridProperties.PyjamasGradientColor = System.Drawing.SystemColors.ControlLightLight
        Me.GanttPersonal.GridProperties.RootNodes_DataMember = Nothing
        Me.GanttPersonal.GridProperties.RootNodes_DataSource = Nothing
        Me.GanttPersonal.GridWidth = 100
        Me.GanttPersonal.ImageList = Nothing
        Me.GanttPersonal.Location = New System.Drawing.Point(0, 0)
        Me.GanttPersonal.Name = "GanttPersonal"
        Me.GanttPersonal.PyjamasColor = System.Drawing.SystemColors.ControlLightLight
        Me.GanttPersonal.PyjamasGradientColor = System.Drawing.SystemColors.ControlLight
        Me.GanttPersonal.ResizeAreaSize = 3
        Me.GanttPersonal.ScheduleMode = False
        Me.GanttPersonal.Size = New System.Drawing.Size(914, 623)
        Me.GanttPersonal.TabIndex = 2
        Me.GanttPersonal.Text = "Gantt1"
        TimeItemLayout1.AllowChangeRow = False
        TimeItemLayout1.AllowLinkReAssignStart = True
        TimeItemLayout1.AllowLinkReAssignTarget = True
        TimeItemLayout1.AllowLinkSelectionStart = True
        TimeItemLayout1.AllowLinkSelectionTarget = True
        TimeItemLayout1.AllowMove = True
        TimeItemLayout1.AllowResizeEast = True
        TimeItemLayout1.AllowResizeWest = True
        TimeItemLayout1.BlockedTimeCalculatedStop = False
        TimeItemLayout1.BlockedTimeCalendar = Nothing
        TimeItemLayout1.BlockedTimeShow = True
        TimeItemLayout1.BottomInset = 0
        TimeItemLayout1.BrushKind = PlexityHide.GTP.BrushKind.Color
        TimeItemLayout1.Color = System.Drawing.Color.DeepSkyBlue
        TimeItemLayout1.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout1.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.HatchPattern
        TimeItemLayout1.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout1.DrawDetailsEvenForVerySmallTimeItems = True
        TimeItemLayout1.ExtraAddOnDraw = True
        TimeItemLayout1.FixedSize = 16
        TimeItemLayout1.FixedSizeUse = False
        TimeItemLayout1.FrameColor = System.Drawing.Color.Black
        TimeItemLayout1.GradientColor = System.Drawing.Color.White
        TimeItemLayout1.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout1.ImageIndex = 0
        TimeItemLayout1.Name = "nava"
        TimeItemLayout1.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout1.Shadow = False
        TimeItemLayout1.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout1.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout1.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout1.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout1.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.ButtonFromStartIfMoreSpace
        TimeItemLayout1.TopInset = 0
        TimeItemLayout2.AllowChangeRow = True
        TimeItemLayout2.AllowLinkReAssignStart = True
        TimeItemLayout2.AllowLinkReAssignTarget = True
        TimeItemLayout2.AllowLinkSelectionStart = True
        TimeItemLayout2.AllowLinkSelectionTarget = True
        TimeItemLayout2.AllowMove = True
        TimeItemLayout2.AllowResizeEast = True
        TimeItemLayout2.AllowResizeWest = True
        TimeItemLayout2.BlockedTimeCalculatedStop = False
        TimeItemLayout2.BlockedTimeCalendar = Nothing
        TimeItemLayout2.BlockedTimeShow = True
        TimeItemLayout2.BottomInset = 0
        TimeItemLayout2.BrushKind = PlexityHide.GTP.BrushKind.Color
        TimeItemLayout2.Color = System.Drawing.Color.White
        TimeItemLayout2.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout2.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.HatchPattern
        TimeItemLayout2.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout2.DrawDetailsEvenForVerySmallTimeItems = True
        TimeItemLayout2.ExtraAddOnDraw = False
        TimeItemLayout2.FixedSize = 16
        TimeItemLayout2.FixedSizeUse = False
        TimeItemLayout2.FrameColor = System.Drawing.Color.Black
        TimeItemLayout2.GradientColor = System.Drawing.Color.White
        TimeItemLayout2.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout2.ImageIndex = 0
        TimeItemLayout2.Name = "functie"
        TimeItemLayout2.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout2.Shadow = False
        TimeItemLayout2.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout2.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout2.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout2.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout2.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.Simple
        TimeItemLayout2.TopInset = 0
        TimeItemLayout3.AllowChangeRow = True
        TimeItemLayout3.AllowLinkReAssignStart = True
        TimeItemLayout3.AllowLinkReAssignTarget = True
        TimeItemLayout3.AllowLinkSelectionStart = True
        TimeItemLayout3.AllowLinkSelectionTarget = True
        TimeItemLayout3.AllowMove = True
        TimeItemLayout3.AllowResizeEast = True
        TimeItemLayout3.AllowResizeWest = True
        TimeItemLayout3.BlockedTimeCalculatedStop = False
        TimeItemLayout3.BlockedTimeCalendar = Nothing
        TimeItemLayout3.BlockedTimeShow = True
        TimeItemLayout3.BottomInset = 0
        TimeItemLayout3.BrushKind = PlexityHide.GTP.BrushKind.Color
        TimeItemLayout3.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TimeItemLayout3.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout3.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.HatchPattern
        TimeItemLayout3.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout3.DrawDetailsEvenForVerySmallTimeItems = True
        TimeItemLayout3.ExtraAddOnDraw = False
        TimeItemLayout3.FixedSize = 16
        TimeItemLayout3.FixedSizeUse = False
        TimeItemLayout3.FrameColor = System.Drawing.Color.Black
        TimeItemLayout3.GradientColor = System.Drawing.Color.White
        TimeItemLayout3.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout3.ImageIndex = 0
        TimeItemLayout3.Name = "persoana"
        TimeItemLayout3.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout3.Shadow = False
        TimeItemLayout3.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout3.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout3.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout3.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout3.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.Simple
        TimeItemLayout3.TopInset = 0
        Me.GanttPersonal.TimeItemLayouts.Add(TimeItemLayout1)
        Me.GanttPersonal.TimeItemLayouts.Add(TimeItemLayout2)
        Me.GanttPersonal.TimeItemLayouts.Add(TimeItemLayout3)
        Me.GanttPersonal.TimeMoveMarkerDate = True
        Me.GanttPersonal.TimeMoveMarkerRow = True
        Me.GanttPersonal.TodayLine = True
        Me.GanttPersonal.TodayLineColor = System.Drawing.Color.Black
        Me.GanttPersonal.TurnOffAllCollisionDetect = False
        Me.GanttPersonal.VerticalDayStripes = False
        Me.GanttPersonal.VerticalDayStripes_Days = New Boolean() {True, False, False, False, False, False, True}
        Me.GanttPersonal.VerticalDayStripesColor = System.Drawing.Color.LightGray
        Me.GanttPersonal.VerticalDayStripesHighestResolution = PlexityHide.GTP.NonLinearTime.TimeResolution.Day
        Me.GanttPersonal.VerticalDayStripesLowestResolution = PlexityHide.GTP.NonLinearTime.TimeResolution.Day
        Me.GanttPersonal.VerticalLines = True
        Me.GanttPersonal.VerticalLinesColor = System.Drawing.Color.Black
        '
        'PropBrowser
        '
        Me.PropBrowser.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.PropBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropBrowser.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.PropBrowser.LineColor = System.Drawing.SystemColors.ControlDark
        Me.PropBrowser.Location = New System.Drawing.Point(0, 0)
        Me.PropBrowser.Name = "PropBrowser"
        Me.PropBrowser.Size = New System.Drawing.Size(383, 623)
        Me.PropBrowser.TabIndex = 7
        Me.PropBrowser.ToolbarVisible = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.btnSetup, Me.cmbFunctii, Me.btnCollapseNodes, Me.btnExpandNodes})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1301, 35)
        Me.ToolStrip2.TabIndex = 5
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripButton2.Text = "Refresh"
        '
        'btnSetup
        '
        Me.btnSetup.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetup.Image = CType(resources.GetObject("btnSetup.Image"), System.Drawing.Image)
        Me.btnSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(32, 32)
        Me.btnSetup.Text = "Adăugare star"
        '
        'cmbFunctii
        '
        Me.cmbFunctii.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFunctii.Name = "cmbFunctii"
        Me.cmbFunctii.Size = New System.Drawing.Size(92, 35)
        '
        'btnCollapseNodes
        '
        Me.btnCollapseNodes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCollapseNodes.Image = CType(resources.GetObject("btnCollapseNodes.Image"), System.Drawing.Image)
        Me.btnCollapseNodes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCollapseNodes.Name = "btnCollapseNodes"
        Me.btnCollapseNodes.Size = New System.Drawing.Size(32, 32)
        Me.btnCollapseNodes.Text = "Restrânge noduri"
        '
        'btnExpandNodes
        '
        Me.btnExpandNodes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExpandNodes.Image = CType(resources.GetObject("btnExpandNodes.Image"), System.Drawing.Image)
        Me.btnExpandNodes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExpandNodes.Name = "btnExpandNodes"
        Me.btnExpandNodes.Size = New System.Drawing.Size(32, 32)
        Me.btnExpandNodes.Text = "Extinde noduri"
        '
        'cmnTItem
        '
        Me.cmnTItem.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnTItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem, Me.EstToolStripMenuItem, Me.WestToolStripMenuItem})
        Me.cmnTItem.Name = "cmnTItem"
        Me.cmnTItem.Size = New System.Drawing.Size(181, 92)
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.TestToolStripMenuItem.Text = "test"
        '
        'EstToolStripMenuItem
        '
        Me.EstToolStripMenuItem.Name = "EstToolStripMenuItem"
        Me.EstToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.EstToolStripMenuItem.Text = "est"
        '
        'WestToolStripMenuItem
        '
        Me.WestToolStripMenuItem.Name = "WestToolStripMenuItem"
        Me.WestToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.WestToolStripMenuItem.Text = "west"
        '
        'frmPersonalPontaj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1301, 658)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Name = "frmPersonalPontaj"
        Me.Text = "frmGraficPersonal"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.cmnTItem.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GanttPersonal As PlexityHide.GTP.Gantt
    Public WithEvents PropBrowser As System.Windows.Forms.PropertyGrid
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbFunctii As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnCollapseNodes As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExpandNodes As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnTItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
