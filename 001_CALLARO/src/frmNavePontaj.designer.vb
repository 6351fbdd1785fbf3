<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNavePontaj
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNavePontaj))
        Dim CellLayout5 As PlexityHide.GTP.CellLayout = New PlexityHide.GTP.CellLayout()
        Dim LineOption13 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption14 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption15 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption16 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim TimeItemLayout4 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout5 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout6 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnAddStare = New System.Windows.Forms.ToolStripButton()
        Me.btnSalvare = New System.Windows.Forms.ToolStripButton()
        Me.btnPersonalGantt = New System.Windows.Forms.ToolStripButton()
        Me.btnTest = New System.Windows.Forms.ToolStripButton()
        Me.btnSetup = New System.Windows.Forms.ToolStripButton()
        Me.btnCollapseNodes = New System.Windows.Forms.ToolStripButton()
        Me.btnExpandNodes = New System.Windows.Forms.ToolStripButton()
        Me.cmbFunctii = New System.Windows.Forms.ToolStripComboBox()
        Me.lblTimeItem = New System.Windows.Forms.ToolStripLabel()
        Me.lblRow = New System.Windows.Forms.ToolStripLabel()
        Me.lblCell = New System.Windows.Forms.ToolStripLabel()
        Me.GanttNave = New PlexityHide.GTP.Gantt(Me.components)
        Me.cmnTItem = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.spcNaveNavigatori = New System.Windows.Forms.SplitContainer()
        Me.GanttNavigatori = New PlexityHide.GTP.Gantt(Me.components)
        Me.PropBrowser = New System.Windows.Forms.PropertyGrid()
        Me.cmbObjects = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1.SuspendLayout()
        Me.cmnTItem.SuspendLayout()
        CType(Me.spcMain,System.ComponentModel.ISupportInitialize).BeginInit
        Me.spcMain.Panel1.SuspendLayout
        Me.spcMain.Panel2.SuspendLayout
        Me.spcMain.SuspendLayout
        CType(Me.spcNaveNavigatori,System.ComponentModel.ISupportInitialize).BeginInit
        Me.spcNaveNavigatori.Panel1.SuspendLayout
        Me.spcNaveNavigatori.Panel2.SuspendLayout
        Me.spcNaveNavigatori.SuspendLayout
        Me.SuspendLayout
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddStare, Me.btnSalvare, Me.btnPersonalGantt, Me.btnTest, Me.btnSetup, Me.btnCollapseNodes, Me.btnExpandNodes, Me.cmbFunctii, Me.lblTimeItem, Me.lblRow, Me.lblCell})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(739, 35)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnAddStare
        '
        Me.btnAddStare.Image = CType(resources.GetObject("btnAddStare.Image"),System.Drawing.Image)
        Me.btnAddStare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddStare.Name = "btnAddStare"
        Me.btnAddStare.Size = New System.Drawing.Size(118, 32)
        Me.btnAddStare.Text = "Adăugare stare"
        '
        'btnSalvare
        '
        Me.btnSalvare.Image = CType(resources.GetObject("btnSalvare.Image"),System.Drawing.Image)
        Me.btnSalvare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSalvare.Name = "btnSalvare"
        Me.btnSalvare.Size = New System.Drawing.Size(76, 32)
        Me.btnSalvare.Text = "Salvare"
        '
        'btnPersonalGantt
        '
        Me.btnPersonalGantt.Image = CType(resources.GetObject("btnPersonalGantt.Image"),System.Drawing.Image)
        Me.btnPersonalGantt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPersonalGantt.Name = "btnPersonalGantt"
        Me.btnPersonalGantt.Size = New System.Drawing.Size(116, 32)
        Me.btnPersonalGantt.Text = "Gantt Personal"
        '
        'btnTest
        '
        Me.btnTest.Image = CType(resources.GetObject("btnTest.Image"),System.Drawing.Image)
        Me.btnTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(58, 32)
        Me.btnTest.Text = "test"
        '
        'btnSetup
        '
        Me.btnSetup.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSetup.Image = CType(resources.GetObject("btnSetup.Image"),System.Drawing.Image)
        Me.btnSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Size = New System.Drawing.Size(32, 32)
        Me.btnSetup.Text = "Adăugare star"
        '
        'btnCollapseNodes
        '
        Me.btnCollapseNodes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCollapseNodes.Image = CType(resources.GetObject("btnCollapseNodes.Image"),System.Drawing.Image)
        Me.btnCollapseNodes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCollapseNodes.Name = "btnCollapseNodes"
        Me.btnCollapseNodes.Size = New System.Drawing.Size(32, 32)
        Me.btnCollapseNodes.Text = "Restrânge noduri"
        '
        'btnExpandNodes
        '
        Me.btnExpandNodes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExpandNodes.Image = CType(resources.GetObject("btnExpandNodes.Image"),System.Drawing.Image)
        Me.btnExpandNodes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExpandNodes.Name = "btnExpandNodes"
        Me.btnExpandNodes.Size = New System.Drawing.Size(32, 32)
        Me.btnExpandNodes.Text = "Extinde noduri"
        '
        'cmbFunctii
        '
        Me.cmbFunctii.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFunctii.Name = "cmbFunctii"
        Me.cmbFunctii.Size = New System.Drawing.Size(92, 35)
        '
        'lblTimeItem
        '
        Me.lblTimeItem.BackColor = System.Drawing.Color.White
        Me.lblTimeItem.ForeColor = System.Drawing.Color.Red
        Me.lblTimeItem.Name = "lblTimeItem"
        Me.lblTimeItem.Size = New System.Drawing.Size(14, 32)
        Me.lblTimeItem.Text = "ti"
        '
        'lblRow
        '
        Me.lblRow.ForeColor = System.Drawing.Color.Green
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(27, 32)
        Me.lblRow.Text = "row"
        '
        'lblCell
        '
        Me.lblCell.ForeColor = System.Drawing.Color.Blue
        Me.lblCell.Name = "lblCell"
        Me.lblCell.Size = New System.Drawing.Size(25, 32)
        Me.lblCell.Text = "cell"
        '
        'GanttNave
        '
        Me.GanttNave.AllowAreaSelect = false
        Me.GanttNave.AllowAreaSelectPartlyInside = false
        Me.GanttNave.AutoScrollGridEnable = true
        Me.GanttNave.AutoScrollTimeEnable = true
        Me.GanttNave.CollisionDetectionSyncron = false
        Me.GanttNave.ContextMenuStrip = Me.cmnTItem
        Me.GanttNave.ContextMenuStripTimeItemArea = Nothing
        Me.GanttNave.DateScalerHeight = 46
        Me.GanttNave.DateScalerProperties.ContextMenuStrip = Nothing
        Me.GanttNave.DateScalerProperties.FiscalYearStartMonth = 1
        Me.GanttNave.DateScalerProperties.FishEyeColor = System.Drawing.Color.AliceBlue
        Me.GanttNave.DateScalerProperties.FishEyeenabled = false
        Me.GanttNave.DateScalerProperties.FishEyeMagnification = PlexityHide.GTP.FishEyeMagnification.None
        Me.GanttNave.DateScalerProperties.LowerBound = New Date(1000, 1, 1, 0, 0, 0, 0)
        Me.GanttNave.DateScalerProperties.MarkerTextColor = System.Drawing.Color.Black
        Me.GanttNave.DateScalerProperties.ResizeType = PlexityHide.GTP.ResizingType.None
        Me.GanttNave.DateScalerProperties.ScaleMarkerColor = System.Drawing.Color.Black
        Me.GanttNave.DateScalerProperties.ShowWeekNumbers = false
        Me.GanttNave.DateScalerProperties.SpanTextColor = System.Drawing.Color.SlateGray
        Me.GanttNave.DateScalerProperties.StartOfWeek = System.DayOfWeek.Sunday
        Me.GanttNave.DateScalerProperties.StartTime = New Date(2007, 2, 5, 4, 40, 33, 773)
        Me.GanttNave.DateScalerProperties.StopTime = New Date(2007, 2, 25, 7, 13, 44, 862)
        Me.GanttNave.DateScalerProperties.UpperBound = New Date(8000, 1, 1, 0, 0, 0, 0)
        Me.GanttNave.DateScalerProperties.UseDayNumbersNotWeeks = true
        Me.GanttNave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GanttNave.DrawPyjamas = true
        Me.GanttNave.FocusedTimeItem = Nothing
        Me.GanttNave.GridProperties.AutoCreateColumnsFromDataset = false
        Me.GanttNave.GridProperties.BackColor = System.Drawing.SystemColors.Control
        Me.GanttNave.GridProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GanttNave.GridProperties.BottomColor = System.Drawing.Color.White
        CellLayout5.BackgroundColor = System.Drawing.Color.White
        CellLayout5.BackgroundUse = false
        CellLayout5.DateTimeFormat = Nothing
        CellLayout5.DeSelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout5.EndEllipsis = false
        CellLayout5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        CellLayout5.FontColor = System.Drawing.SystemColors.ControlText
        CellLayout5.FontColorSelected = System.Drawing.SystemColors.HighlightText
        CellLayout5.HeaderBackgroundColor = System.Drawing.SystemColors.ControlDark
        CellLayout5.HeaderBackgroundGradiantColor = System.Drawing.SystemColors.ControlLight
        CellLayout5.HorzAlign = System.Drawing.StringAlignment.Near
        CellLayout5.ImageIndex_Select = -1
        CellLayout5.ImageIndex_UnSelect = -1
        LineOption13.Color = System.Drawing.Color.LightGray
        LineOption13.Use = true
        LineOption13.Width = 1
        CellLayout5.LineBottom = LineOption13
        LineOption14.Color = System.Drawing.Color.LightGray
        LineOption14.Use = false
        LineOption14.Width = 1
        CellLayout5.LineLeft = LineOption14
        LineOption15.Color = System.Drawing.Color.LightGray
        LineOption15.Use = true
        LineOption15.Width = 1
        CellLayout5.LineRight = LineOption15
        LineOption16.Color = System.Drawing.Color.LightGray
        LineOption16.Use = false
        LineOption16.Width = 1
        CellLayout5.LineTop = LineOption16
        CellLayout5.MinHeight = 19
        CellLayout5.Name = "Default"
        CellLayout5.Padding = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout5.SelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout5.Spacing = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout5.VertAlign = System.Drawing.StringAlignment.Near
        Me.GanttNave.GridProperties.CellLayouts.Add(CellLayout5)
        Me.GanttNave.GridProperties.ContextMenuStrip = Nothing
        Me.GanttNave.GridProperties.DrawPyjamas = true
        Me.GanttNave.GridProperties.HasHeader = true
        Me.GanttNave.GridProperties.ImageList = Nothing
        Me.GanttNave.GridProperties.PyjamasColor = System.Drawing.SystemColors.ControlLight
        Me.GanttNave.GridProperties.PyjamasGradientColor = System.Drawing.SystemColors.ControlLightLight
        Me.GanttNave.GridProperties.RootNodes_DataMember = Nothing
        Me.GanttNave.GridProperties.RootNodes_DataSource = Nothing
        Me.GanttNave.GridWidth = 100
        Me.GanttNave.ImageList = Nothing
        Me.GanttNave.Location = New System.Drawing.Point(0, 0)
        Me.GanttNave.Name = "GanttNave"
        Me.GanttNave.PyjamasColor = System.Drawing.SystemColors.ControlLightLight
        Me.GanttNave.PyjamasGradientColor = System.Drawing.SystemColors.ControlLight
        Me.GanttNave.ResizeAreaSize = 3
        Me.GanttNave.ScheduleMode = false
        Me.GanttNave.Size = New System.Drawing.Size(619, 391)
        Me.GanttNave.TabIndex = 2
        Me.GanttNave.Text = "Gantt1"
        TimeItemLayout4.AllowChangeRow = false
        TimeItemLayout4.AllowLinkReAssignStart = true
        TimeItemLayout4.AllowLinkReAssignTarget = true
        TimeItemLayout4.AllowLinkSelectionStart = true
        TimeItemLayout4.AllowLinkSelectionTarget = true
        TimeItemLayout4.AllowMove = true
        TimeItemLayout4.AllowResizeEast = true
        TimeItemLayout4.AllowResizeWest = true
        TimeItemLayout4.BlockedTimeCalculatedStop = false
        TimeItemLayout4.BlockedTimeCalendar = Nothing
        TimeItemLayout4.BlockedTimeShow = true
        TimeItemLayout4.BottomInset = 0
        TimeItemLayout4.BrushKind = PlexityHide.GTP.BrushKind.Solid
        TimeItemLayout4.Color = System.Drawing.Color.DeepSkyBlue
        TimeItemLayout4.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout4.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.MergeDrawX2
        TimeItemLayout4.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout4.DrawDetailsEvenForVerySmallTimeItems = true
        TimeItemLayout4.ExtraAddOnDraw = true
        TimeItemLayout4.FixedSize = 16
        TimeItemLayout4.FixedSizeUse = false
        TimeItemLayout4.FrameColor = System.Drawing.Color.Black
        TimeItemLayout4.GradientColor = System.Drawing.Color.White
        TimeItemLayout4.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout4.ImageIndex = 0
        TimeItemLayout4.Name = "nava"
        TimeItemLayout4.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout4.Shadow = false
        TimeItemLayout4.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout4.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout4.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout4.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout4.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.NotDefined
        TimeItemLayout4.TopInset = 0
        TimeItemLayout5.AllowChangeRow = true
        TimeItemLayout5.AllowLinkReAssignStart = true
        TimeItemLayout5.AllowLinkReAssignTarget = true
        TimeItemLayout5.AllowLinkSelectionStart = true
        TimeItemLayout5.AllowLinkSelectionTarget = true
        TimeItemLayout5.AllowMove = true
        TimeItemLayout5.AllowResizeEast = true
        TimeItemLayout5.AllowResizeWest = true
        TimeItemLayout5.BlockedTimeCalculatedStop = false
        TimeItemLayout5.BlockedTimeCalendar = Nothing
        TimeItemLayout5.BlockedTimeShow = true
        TimeItemLayout5.BottomInset = 0
        TimeItemLayout5.BrushKind = PlexityHide.GTP.BrushKind.Solid
        TimeItemLayout5.Color = System.Drawing.Color.White
        TimeItemLayout5.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout5.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.MergeDrawX2
        TimeItemLayout5.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout5.DrawDetailsEvenForVerySmallTimeItems = true
        TimeItemLayout5.ExtraAddOnDraw = false
        TimeItemLayout5.FixedSize = 16
        TimeItemLayout5.FixedSizeUse = false
        TimeItemLayout5.FrameColor = System.Drawing.Color.Black
        TimeItemLayout5.GradientColor = System.Drawing.Color.White
        TimeItemLayout5.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout5.ImageIndex = 0
        TimeItemLayout5.Name = "functie"
        TimeItemLayout5.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout5.Shadow = false
        TimeItemLayout5.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout5.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout5.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout5.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout5.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.Interval
        TimeItemLayout5.TopInset = 0
        TimeItemLayout6.AllowChangeRow = true
        TimeItemLayout6.AllowLinkReAssignStart = true
        TimeItemLayout6.AllowLinkReAssignTarget = true
        TimeItemLayout6.AllowLinkSelectionStart = true
        TimeItemLayout6.AllowLinkSelectionTarget = true
        TimeItemLayout6.AllowMove = true
        TimeItemLayout6.AllowResizeEast = true
        TimeItemLayout6.AllowResizeWest = true
        TimeItemLayout6.BlockedTimeCalculatedStop = false
        TimeItemLayout6.BlockedTimeCalendar = Nothing
        TimeItemLayout6.BlockedTimeShow = true
        TimeItemLayout6.BottomInset = 0
        TimeItemLayout6.BrushKind = PlexityHide.GTP.BrushKind.Solid
        TimeItemLayout6.Color = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        TimeItemLayout6.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout6.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.MergeDrawX2
        TimeItemLayout6.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout6.DrawDetailsEvenForVerySmallTimeItems = true
        TimeItemLayout6.ExtraAddOnDraw = false
        TimeItemLayout6.FixedSize = 16
        TimeItemLayout6.FixedSizeUse = false
        TimeItemLayout6.FrameColor = System.Drawing.Color.Black
        TimeItemLayout6.GradientColor = System.Drawing.Color.White
        TimeItemLayout6.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout6.ImageIndex = 0
        TimeItemLayout6.Name = "persoana"
        TimeItemLayout6.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout6.Shadow = false
        TimeItemLayout6.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout6.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout6.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout6.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout6.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.Interval
        TimeItemLayout6.TopInset = 0
        Me.GanttNave.TimeItemLayouts.Add(TimeItemLayout4)
        Me.GanttNave.TimeItemLayouts.Add(TimeItemLayout5)
        Me.GanttNave.TimeItemLayouts.Add(TimeItemLayout6)
        Me.GanttNave.TimeMoveMarkerDate = true
        Me.GanttNave.TimeMoveMarkerRow = true
        Me.GanttNave.TodayLine = true
        Me.GanttNave.TodayLineColor = System.Drawing.Color.Black
        Me.GanttNave.TurnOffAllCollisionDetect = false
        Me.GanttNave.VerticalDayStripes = false
        Me.GanttNave.VerticalDayStripes_Days = New Boolean() {true, false, false, false, false, false, true}
        Me.GanttNave.VerticalDayStripesColor = System.Drawing.Color.LightGray
        Me.GanttNave.VerticalDayStripesHighestResolution = PlexityHide.GTP.NonLinearTime.TimeResolution.None
        Me.GanttNave.VerticalDayStripesLowestResolution = PlexityHide.GTP.NonLinearTime.TimeResolution.None
        Me.GanttNave.VerticalLines = true
        Me.GanttNave.VerticalLinesColor = System.Drawing.Color.Black
        '
        'cmnTItem
        '
        Me.cmnTItem.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmnTItem.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem, Me.EstToolStripMenuItem, Me.WestToolStripMenuItem})
        Me.cmnTItem.Name = "cmnTItem"
        Me.cmnTItem.Size = New System.Drawing.Size(99, 70)
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.TestToolStripMenuItem.Text = "test"
        '
        'EstToolStripMenuItem
        '
        Me.EstToolStripMenuItem.Name = "EstToolStripMenuItem"
        Me.EstToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.EstToolStripMenuItem.Text = "est"
        '
        'WestToolStripMenuItem
        '
        Me.WestToolStripMenuItem.Name = "WestToolStripMenuItem"
        Me.WestToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.WestToolStripMenuItem.Text = "west"
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Location = New System.Drawing.Point(0, 35)
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.spcNaveNavigatori)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.PropBrowser)
        Me.spcMain.Panel2.Controls.Add(Me.cmbObjects)
        Me.spcMain.Size = New System.Drawing.Size(739, 391)
        Me.spcMain.SplitterDistance = 619
        Me.spcMain.TabIndex = 3
        '
        'spcNaveNavigatori
        '
        Me.spcNaveNavigatori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcNaveNavigatori.Location = New System.Drawing.Point(0, 0)
        Me.spcNaveNavigatori.Name = "spcNaveNavigatori"
        Me.spcNaveNavigatori.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcNaveNavigatori.Panel1
        '
        Me.spcNaveNavigatori.Panel1.Controls.Add(Me.GanttNave)
        '
        'spcNaveNavigatori.Panel2
        '
        Me.spcNaveNavigatori.Panel2.Controls.Add(Me.GanttNavigatori)
        Me.spcNaveNavigatori.Panel2Collapsed = true
        Me.spcNaveNavigatori.Size = New System.Drawing.Size(619, 391)
        Me.spcNaveNavigatori.SplitterDistance = 300
        Me.spcNaveNavigatori.TabIndex = 3
        '
        'GanttNavigatori
        '
        Me.GanttNavigatori.AllowAreaSelect = false
        Me.GanttNavigatori.AllowAreaSelectPartlyInside = false
        Me.GanttNavigatori.AutoScrollGridEnable = true
        Me.GanttNavigatori.AutoScrollTimeEnable = true
        Me.GanttNavigatori.CollisionDetectionSyncron = false
        Me.GanttNavigatori.ContextMenuStripTimeItemArea = Nothing
        Me.GanttNavigatori.DateScalerHeight = 46
        Me.GanttNavigatori.DateScalerProperties.ContextMenuStrip = Nothing
        Me.GanttNavigatori.DateScalerProperties.FiscalYearStartMonth = 1
        Me.GanttNavigatori.DateScalerProperties.FishEyeColor = System.Drawing.Color.AliceBlue
        Me.GanttNavigatori.DateScalerProperties.FishEyeenabled = false
        Me.GanttNavigatori.DateScalerProperties.FishEyeMagnification = PlexityHide.GTP.FishEyeMagnification.None
        Me.GanttNavigatori.DateScalerProperties.LowerBound = New Date(1000, 1, 1, 0, 0, 0, 0)
        Me.GanttNavigatori.DateScalerProperties.MarkerTextColor = System.Drawing.Color.Black
        Me.GanttNavigatori.DateScalerProperties.ResizeType = PlexityHide.GTP.ResizingType.None
        Me.GanttNavigatori.DateScalerProperties.ScaleMarkerColor = System.Drawing.Color.Black
        Me.GanttNavigatori.DateScalerProperties.ShowWeekNumbers = false
        Me.GanttNavigatori.DateScalerProperties.SpanTextColor = System.Drawing.Color.SlateGray
        Me.GanttNavigatori.DateScalerProperties.StartOfWeek = System.DayOfWeek.Sunday
        Me.GanttNavigatori.DateScalerProperties.StartTime = New Date(2007, 2, 5, 4, 40, 33, 773)
        Me.GanttNavigatori.DateScalerProperties.StopTime = New Date(2007, 2, 25, 7, 13, 44, 862)
        Me.GanttNavigatori.DateScalerProperties.UpperBound = New Date(8000, 1, 1, 0, 0, 0, 0)
        Me.GanttNavigatori.DateScalerProperties.UseDayNumbersNotWeeks = true
        Me.GanttNavigatori.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GanttNavigatori.DrawPyjamas = true
        Me.GanttNavigatori.FocusedTimeItem = Nothing
        Me.GanttNavigatori.GridProperties.AutoCreateColumnsFromDataset = false
        Me.GanttNavigatori.GridProperties.BackColor = System.Drawing.SystemColors.Control
        Me.GanttNavigatori.GridProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GanttNavigatori.GridProperties.BottomColor = System.Drawing.Color.White
        CellLayout1.BackgroundColor = System.Drawing.Color.White
        CellLayout1.BackgroundUse = false
        CellLayout1.DateTimeFormat = Nothing
        CellLayout1.DeSelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout1.EndEllipsis = false
        CellLayout1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        CellLayout1.FontColor = System.Drawing.SystemColors.ControlText
        CellLayout1.FontColorSelected = System.Drawing.SystemColors.HighlightText
        CellLayout1.HeaderBackgroundColor = System.Drawing.SystemColors.ControlDark
        CellLayout1.HeaderBackgroundGradiantColor = System.Drawing.SystemColors.ControlLight
        CellLayout1.HorzAlign = System.Drawing.StringAlignment.Near
        CellLayout1.ImageIndex_Select = -1
        CellLayout1.ImageIndex_UnSelect = -1
        LineOption1.Color = System.Drawing.Color.LightGray
        LineOption1.Use = true
        LineOption1.Width = 1
        CellLayout1.LineBottom = LineOption1
        LineOption2.Color = System.Drawing.Color.LightGray
        LineOption2.Use = false
        LineOption2.Width = 1
        CellLayout1.LineLeft = LineOption2
        LineOption3.Color = System.Drawing.Color.LightGray
        LineOption3.Use = true
        LineOption3.Width = 1
        CellLayout1.LineRight = LineOption3
        LineOption4.Color = System.Drawing.Color.LightGray
        LineOption4.Use = false
        LineOption4.Width = 1
        CellLayout1.LineTop = LineOption4
        CellLayout1.MinHeight = 19
        CellLayout1.Name = "Default"
        CellLayout1.Padding = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout1.SelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout1.Spacing = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout1.VertAlign = System.Drawing.StringAlignment.Near
        Me.GanttNavigatori.GridProperties.CellLayouts.Add(CellLayout1)
        GridColumn1.AllowMove = true
        GridColumn1.AllowResize = true
        GridColumn1.ColumnDerivedFromDS = false
        GridColumn1.CurrentSortState = PlexityHide.GTP.SortState.None
        GridColumn1.DataSourceColumn = "Denumire"
        GridColumn1.DataSourceColumnType = Nothing
        GridColumn1.DesiredSize = 0
        GridColumn1.Hide = false
        GridColumn1.LayoutName = "Default"
        GridColumn1.ReadOnly = true
        GridColumn1.SortEnable = false
        GridColumn1.Title = "Denumire"
        GridColumn1.Tree = true
        GridColumn1.Type = PlexityHide.GTP.CellType.Unknown
        GridColumn1.Width = 150
        GridColumn1.WrapHeaderText = false
        GridColumn2.AllowMove = true
        GridColumn2.AllowResize = true
        GridColumn2.ColumnDerivedFromDS = false
        GridColumn2.CurrentSortState = PlexityHide.GTP.SortState.None
        GridColumn2.DataSourceColumn = Nothing
        GridColumn2.DataSourceColumnType = Nothing
        GridColumn2.DesiredSize = 0
        GridColumn2.Hide = false
        GridColumn2.LayoutName = "Default"
        GridColumn2.ReadOnly = false
        GridColumn2.SortEnable = false
        GridColumn2.Title = "New Column"
        GridColumn2.Tree = false
        GridColumn2.Type = PlexityHide.GTP.CellType.Unknown
        GridColumn2.Width = 150
        GridColumn2.WrapHeaderText = false
        Me.GanttNavigatori.GridProperties.Columns.Add(GridColumn1)
        Me.GanttNavigatori.GridProperties.Columns.Add(GridColumn2)
        Me.GanttNavigatori.GridProperties.ContextMenuStrip = Nothing
        Me.GanttNavigatori.GridProperties.DrawPyjamas = true
        Me.GanttNavigatori.GridProperties.HasHeader = true
        Me.GanttNavigatori.GridProperties.ImageList = Nothing
        Me.GanttNavigatori.GridProperties.PyjamasColor = System.Drawing.SystemColors.ControlLight
        Me.GanttNavigatori.GridProperties.PyjamasGradientColor = System.Drawing.SystemColors.ControlLightLight
        Me.GanttNavigatori.GridProperties.RootNodes_DataMember = Nothing
        Me.GanttNavigatori.GridProperties.RootNodes_DataSource = Nothing
        Me.GanttNavigatori.GridWidth = 100
        Me.GanttNavigatori.ImageList = Nothing
        Me.GanttNavigatori.Location = New System.Drawing.Point(0, 0)
        Me.GanttNavigatori.Name = "GanttNavigatori"
        Me.GanttNavigatori.PyjamasColor = System.Drawing.SystemColors.ControlLightLight
        Me.GanttNavigatori.PyjamasGradientColor = System.Drawing.SystemColors.ControlLight
        Me.GanttNavigatori.ResizeAreaSize = 3
        Me.GanttNavigatori.ScheduleMode = false
        Me.GanttNavigatori.Size = New System.Drawing.Size(150, 46)
        Me.GanttNavigatori.TabIndex = 3
        Me.GanttNavigatori.Text = "Gantt1"
        TimeItemLayout1.AllowChangeRow = false
        TimeItemLayout1.AllowLinkReAssignStart = true
        TimeItemLayout1.AllowLinkReAssignTarget = true
        TimeItemLayout1.AllowLinkSelectionStart = true
        TimeItemLayout1.AllowLinkSelectionTarget = true
        TimeItemLayout1.AllowMove = true
        TimeItemLayout1.AllowResizeEast = true
        TimeItemLayout1.AllowResizeWest = true
        TimeItemLayout1.BlockedTimeCalculatedStop = false
        TimeItemLayout1.BlockedTimeCalendar = Nothing
        TimeItemLayout1.BlockedTimeShow = true
        TimeItemLayout1.BottomInset = 0
        TimeItemLayout1.BrushKind = PlexityHide.GTP.BrushKind.Solid
        TimeItemLayout1.Color = System.Drawing.Color.DeepSkyBlue
        TimeItemLayout1.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout1.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.MergeDrawX2
        TimeItemLayout1.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout1.DrawDetailsEvenForVerySmallTimeItems = true
        TimeItemLayout1.ExtraAddOnDraw = true
        TimeItemLayout1.FixedSize = 16
        TimeItemLayout1.FixedSizeUse = false
        TimeItemLayout1.FrameColor = System.Drawing.Color.Black
        TimeItemLayout1.GradientColor = System.Drawing.Color.White
        TimeItemLayout1.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout1.ImageIndex = 0
        TimeItemLayout1.Name = "nava"
        TimeItemLayout1.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout1.Shadow = false
        TimeItemLayout1.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout1.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout1.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout1.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout1.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.NotDefined
        TimeItemLayout1.TopInset = 0
        TimeItemLayout2.AllowChangeRow = true
        TimeItemLayout2.AllowLinkReAssignStart = true
        TimeItemLayout2.AllowLinkReAssignTarget = true
        TimeItemLayout2.AllowLinkSelectionStart = true
        TimeItemLayout2.AllowLinkSelectionTarget = true
        TimeItemLayout2.AllowMove = true
        TimeItemLayout2.AllowResizeEast = true
        TimeItemLayout2.AllowResizeWest = true
        TimeItemLayout2.BlockedTimeCalculatedStop = false
        TimeItemLayout2.BlockedTimeCalendar = Nothing
        TimeItemLayout2.BlockedTimeShow = true
        TimeItemLayout2.BottomInset = 0
        TimeItemLayout2.BrushKind = PlexityHide.GTP.BrushKind.Solid
        TimeItemLayout2.Color = System.Drawing.Color.White
        TimeItemLayout2.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout2.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.MergeDrawX2
        TimeItemLayout2.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout2.DrawDetailsEvenForVerySmallTimeItems = true
        TimeItemLayout2.ExtraAddOnDraw = false
        TimeItemLayout2.FixedSize = 16
        TimeItemLayout2.FixedSizeUse = false
        TimeItemLayout2.FrameColor = System.Drawing.Color.Black
        TimeItemLayout2.GradientColor = System.Drawing.Color.White
        TimeItemLayout2.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout2.ImageIndex = 0
        TimeItemLayout2.Name = "functie"
        TimeItemLayout2.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout2.Shadow = false
        TimeItemLayout2.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout2.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout2.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout2.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout2.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.Interval
        TimeItemLayout2.TopInset = 0
        TimeItemLayout3.AllowChangeRow = true
        TimeItemLayout3.AllowLinkReAssignStart = true
        TimeItemLayout3.AllowLinkReAssignTarget = true
        TimeItemLayout3.AllowLinkSelectionStart = true
        TimeItemLayout3.AllowLinkSelectionTarget = true
        TimeItemLayout3.AllowMove = true
        TimeItemLayout3.AllowResizeEast = true
        TimeItemLayout3.AllowResizeWest = true
        TimeItemLayout3.BlockedTimeCalculatedStop = false
        TimeItemLayout3.BlockedTimeCalendar = Nothing
        TimeItemLayout3.BlockedTimeShow = true
        TimeItemLayout3.BottomInset = 0
        TimeItemLayout3.BrushKind = PlexityHide.GTP.BrushKind.Solid
        TimeItemLayout3.Color = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(192,Byte),Integer))
        TimeItemLayout3.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout3.ConflictAreaDrawStyle = PlexityHide.GTP.ConflictAreaDrawStyle.MergeDrawX2
        TimeItemLayout3.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout3.DrawDetailsEvenForVerySmallTimeItems = true
        TimeItemLayout3.ExtraAddOnDraw = false
        TimeItemLayout3.FixedSize = 16
        TimeItemLayout3.FixedSizeUse = false
        TimeItemLayout3.FrameColor = System.Drawing.Color.Black
        TimeItemLayout3.GradientColor = System.Drawing.Color.White
        TimeItemLayout3.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout3.ImageIndex = 0
        TimeItemLayout3.Name = "persoana"
        TimeItemLayout3.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout3.Shadow = false
        TimeItemLayout3.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout3.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout3.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout3.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout3.TimeItemStyle = PlexityHide.GTP.TimeItemStyle.Interval
        TimeItemLayout3.TopInset = 0
        Me.GanttNavigatori.TimeItemLayouts.Add(TimeItemLayout1)
        Me.GanttNavigatori.TimeItemLayouts.Add(TimeItemLayout2)
        Me.GanttNavigatori.TimeItemLayouts.Add(TimeItemLayout3)
        Me.GanttNavigatori.TimeMoveMarkerDate = true
        Me.GanttNavigatori.TimeMoveMarkerRow = true
        Me.GanttNavigatori.TodayLine = true
        Me.GanttNavigatori.TodayLineColor = System.Drawing.Color.Black
        Me.GanttNavigatori.TurnOffAllCollisionDetect = false
        Me.GanttNavigatori.VerticalDayStripes = false
        Me.GanttNavigatori.VerticalDayStripes_Days = New Boolean() {true, false, false, false, false, false, true}
        Me.GanttNavigatori.VerticalDayStripesColor = System.Drawing.Color.LightGray
        Me.GanttNavigatori.VerticalDayStripesHighestResolution = PlexityHide.GTP.NonLinearTime.TimeResolution.None
        Me.GanttNavigatori.VerticalDayStripesLowestResolution = PlexityHide.GTP.NonLinearTime.TimeResolution.None
        Me.GanttNavigatori.VerticalLines = true
        Me.GanttNavigatori.VerticalLinesColor = System.Drawing.Color.Black
        '
        'PropBrowser
        '
        Me.PropBrowser.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.PropBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropBrowser.Font = New System.Drawing.Font("Consolas", 12!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238,Byte))
        Me.PropBrowser.LineColor = System.Drawing.SystemColors.ControlDark
        Me.PropBrowser.Location = New System.Drawing.Point(0, 21)
        Me.PropBrowser.Name = "PropBrowser"
        Me.PropBrowser.Size = New System.Drawing.Size(116, 370)
        Me.PropBrowser.TabIndex = 7
        Me.PropBrowser.ToolbarVisible = false
        '
        'cmbObjects
        '
        Me.cmbObjects.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbObjects.FormattingEnabled = true
        Me.cmbObjects.Location = New System.Drawing.Point(0, 0)
        Me.cmbObjects.Name = "cmbObjects"
        Me.cmbObjects.Size = New System.Drawing.Size(116, 21)
        Me.cmbObjects.TabIndex = 8
        '
        'frmNavePontaj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(739, 426)
        Me.Controls.Add(Me.spcMain)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmNavePontaj"
        Me.Text = "frmPontaj"
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        Me.cmnTItem.ResumeLayout(false)
        Me.spcMain.Panel1.ResumeLayout(false)
        Me.spcMain.Panel2.ResumeLayout(false)
        CType(Me.spcMain,System.ComponentModel.ISupportInitialize).EndInit
        Me.spcMain.ResumeLayout(false)
        Me.spcNaveNavigatori.Panel1.ResumeLayout(false)
        Me.spcNaveNavigatori.Panel2.ResumeLayout(false)
        CType(Me.spcNaveNavigatori,System.ComponentModel.ISupportInitialize).EndInit
        Me.spcNaveNavigatori.ResumeLayout(false)
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents GanttNave As PlexityHide.GTP.Gantt
    Friend WithEvents cmnTItem As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAddStare As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Public WithEvents PropBrowser As System.Windows.Forms.PropertyGrid
    Friend WithEvents btnPersonalGantt As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSalvare As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTest As System.Windows.Forms.ToolStripButton
    Friend WithEvents spcNaveNavigatori As System.Windows.Forms.SplitContainer
    Friend WithEvents GanttNavigatori As PlexityHide.GTP.Gantt
    Friend WithEvents btnCollapseNodes As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExpandNodes As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbFunctii As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cmbObjects As System.Windows.Forms.ComboBox
    Friend WithEvents lblTimeItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblRow As ToolStripLabel
    Friend WithEvents lblCell As System.Windows.Forms.ToolStripLabel
End Class
