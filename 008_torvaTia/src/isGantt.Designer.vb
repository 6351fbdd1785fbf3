<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isGantt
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
        Dim CellLayout2 As PlexityHide.GTP.CellLayout = New PlexityHide.GTP.CellLayout()
        Dim LineOption2 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption3 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption5 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim LineOption6 As PlexityHide.GTP.LineOption = New PlexityHide.GTP.LineOption()
        Dim TimeItemLayout1 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout2 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout4 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isGantt))
        Me.spcGantt = New System.Windows.Forms.SplitContainer()
        Me.Gantt = New PlexityHide.GTP.Gantt(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnSetup = New System.Windows.Forms.ToolStripButton()
        Me.btnCollapseNodes = New System.Windows.Forms.ToolStripButton()
        Me.btnExpandNodes = New System.Windows.Forms.ToolStripButton()
        Me.btnTest = New System.Windows.Forms.ToolStripButton()
        Me.cmbFunctii = New System.Windows.Forms.ToolStripComboBox()
        Me.lblTest1 = New System.Windows.Forms.ToolStripLabel()
        Me.lblTest2 = New System.Windows.Forms.ToolStripLabel()
        Me.lblTest3 = New System.Windows.Forms.ToolStripLabel()
        CType(Me.spcGantt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcGantt.Panel1.SuspendLayout()
        Me.spcGantt.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcGantt
        '
        Me.spcGantt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcGantt.Location = New System.Drawing.Point(0, 0)
        Me.spcGantt.Name = "spcGantt"
        '
        'spcGantt.Panel1
        '
        Me.spcGantt.Panel1.Controls.Add(Me.Gantt)
        Me.spcGantt.Panel1.Controls.Add(Me.ToolStrip1)
        Me.spcGantt.Size = New System.Drawing.Size(796, 589)
        Me.spcGantt.SplitterDistance = 588
        Me.spcGantt.TabIndex = 0
        '
        'Gantt
        '
        Me.Gantt.AllowAreaSelect = False
        Me.Gantt.AllowAreaSelectPartlyInside = False
        Me.Gantt.AutoScrollGridEnable = True
        Me.Gantt.AutoScrollTimeEnable = True
        Me.Gantt.CollisionDetectionSyncron = False
        Me.Gantt.ContextMenuStripTimeItemArea = Nothing
        Me.Gantt.DateScalerHeight = 46
        Me.Gantt.DateScalerProperties.ContextMenuStrip = Nothing
        Me.Gantt.DateScalerProperties.FiscalYearStartMonth = 1
        Me.Gantt.DateScalerProperties.FishEyeColor = System.Drawing.Color.AliceBlue
        Me.Gantt.DateScalerProperties.FishEyeenabled = False
        Me.Gantt.DateScalerProperties.FishEyeMagnification = CType(0, PlexityHide.GTP.FishEyeMagnification)
        Me.Gantt.DateScalerProperties.LowerBound = New Date(1000, 1, 1, 0, 0, 0, 0)
        Me.Gantt.DateScalerProperties.MarkerTextColor = System.Drawing.Color.Black
        Me.Gantt.DateScalerProperties.ResizeType = CType(0, PlexityHide.GTP.ResizingType)
        Me.Gantt.DateScalerProperties.ScaleMarkerColor = System.Drawing.Color.Black
        Me.Gantt.DateScalerProperties.ShowWeekNumbers = False
        Me.Gantt.DateScalerProperties.SpanTextColor = System.Drawing.Color.SlateGray
        Me.Gantt.DateScalerProperties.StartOfWeek = System.DayOfWeek.Sunday
        Me.Gantt.DateScalerProperties.StartTime = New Date(2007, 2, 5, 4, 40, 33, 773)
        Me.Gantt.DateScalerProperties.StopTime = New Date(2007, 2, 25, 7, 13, 44, 862)
        Me.Gantt.DateScalerProperties.UpperBound = New Date(8000, 1, 1, 0, 0, 0, 0)
        Me.Gantt.DateScalerProperties.UseDayNumbersNotWeeks = True
        Me.Gantt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Gantt.DrawPyjamas = True
        Me.Gantt.FocusedTimeItem = Nothing
        '
        'Me.Gantt.GridProperties
        '
        Me.Gantt.GridProperties.AutoCreateColumnsFromDataset = False
        Me.Gantt.GridProperties.BackColor = System.Drawing.SystemColors.Control
        Me.Gantt.GridProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Gantt.GridProperties.BottomColor = System.Drawing.Color.White
        CellLayout2.BackgroundColor = System.Drawing.Color.White
        CellLayout2.BackgroundUse = False
        CellLayout2.DateTimeFormat = Nothing
        CellLayout2.DeSelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout2.EndEllipsis = False
        CellLayout2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        CellLayout2.FontColor = System.Drawing.SystemColors.ControlText
        CellLayout2.FontColorSelected = System.Drawing.SystemColors.HighlightText
        CellLayout2.HeaderBackgroundColor = System.Drawing.SystemColors.ControlDark
        CellLayout2.HeaderBackgroundGradiantColor = System.Drawing.SystemColors.ControlLight
        CellLayout2.HorzAlign = System.Drawing.StringAlignment.Near
        CellLayout2.ImageIndex_Select = -1
        CellLayout2.ImageIndex_UnSelect = -1
        LineOption2.Color = System.Drawing.Color.LightGray
        LineOption2.Use = True
        LineOption2.Width = 1
        CellLayout2.LineBottom = LineOption2
        LineOption3.Color = System.Drawing.Color.LightGray
        LineOption3.Use = False
        LineOption3.Width = 1
        CellLayout2.LineLeft = LineOption3
        LineOption5.Color = System.Drawing.Color.LightGray
        LineOption5.Use = True
        LineOption5.Width = 1
        CellLayout2.LineRight = LineOption5
        LineOption6.Color = System.Drawing.Color.LightGray
        LineOption6.Use = False
        LineOption6.Width = 1
        CellLayout2.LineTop = LineOption6
        CellLayout2.MinHeight = 19
        CellLayout2.Name = "Default"
        CellLayout2.Padding = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout2.SelectedColor = System.Drawing.SystemColors.Highlight
        CellLayout2.Spacing = New System.Drawing.Rectangle(0, 0, 0, 0)
        CellLayout2.VertAlign = System.Drawing.StringAlignment.Near
        Me.Gantt.GridProperties.CellLayouts.Add(CellLayout2)
        Me.Gantt.GridProperties.ContextMenuStrip = Nothing
        Me.Gantt.GridProperties.DrawPyjamas = True
        Me.Gantt.GridProperties.HasHeader = True
        Me.Gantt.GridProperties.ImageList = Nothing
        Me.Gantt.GridProperties.PyjamasColor = System.Drawing.SystemColors.ControlLight
        Me.Gantt.GridProperties.PyjamasGradientColor = System.Drawing.SystemColors.ControlLightLight
        Me.Gantt.GridProperties.RootNodes_DataMember = Nothing
        Me.Gantt.GridProperties.RootNodes_DataSource = Nothing
        Me.Gantt.GridWidth = 100
        Me.Gantt.ImageList = Nothing
        Me.Gantt.Location = New System.Drawing.Point(0, 35)
        Me.Gantt.Name = "Gantt"
        Me.Gantt.PyjamasColor = System.Drawing.SystemColors.ControlLightLight
        Me.Gantt.PyjamasGradientColor = System.Drawing.SystemColors.ControlLight
        Me.Gantt.ResizeAreaSize = 3
        Me.Gantt.ScheduleMode = False
        Me.Gantt.Size = New System.Drawing.Size(588, 554)
        Me.Gantt.TabIndex = 3
        Me.Gantt.Text = "Gantt1"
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
        TimeItemLayout1.BrushKind = CType(0, PlexityHide.GTP.BrushKind)
        TimeItemLayout1.Color = System.Drawing.Color.DeepSkyBlue
        TimeItemLayout1.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout1.ConflictAreaDrawStyle = CType(0, PlexityHide.GTP.ConflictAreaDrawStyle)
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
        TimeItemLayout1.TimeItemStyle = CType(8, PlexityHide.GTP.TimeItemStyle)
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
        TimeItemLayout2.BrushKind = CType(0, PlexityHide.GTP.BrushKind)
        TimeItemLayout2.Color = System.Drawing.Color.White
        TimeItemLayout2.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout2.ConflictAreaDrawStyle = CType(0, PlexityHide.GTP.ConflictAreaDrawStyle)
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
        TimeItemLayout2.TimeItemStyle = CType(0, PlexityHide.GTP.TimeItemStyle)
        TimeItemLayout2.TopInset = 0
        TimeItemLayout4.AllowChangeRow = True
        TimeItemLayout4.AllowLinkReAssignStart = True
        TimeItemLayout4.AllowLinkReAssignTarget = True
        TimeItemLayout4.AllowLinkSelectionStart = True
        TimeItemLayout4.AllowLinkSelectionTarget = True
        TimeItemLayout4.AllowMove = True
        TimeItemLayout4.AllowResizeEast = True
        TimeItemLayout4.AllowResizeWest = True
        TimeItemLayout4.BlockedTimeCalculatedStop = False
        TimeItemLayout4.BlockedTimeCalendar = Nothing
        TimeItemLayout4.BlockedTimeShow = True
        TimeItemLayout4.BottomInset = 0
        TimeItemLayout4.BrushKind = CType(0, PlexityHide.GTP.BrushKind)
        TimeItemLayout4.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TimeItemLayout4.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout4.ConflictAreaDrawStyle = CType(0, PlexityHide.GTP.ConflictAreaDrawStyle)
        TimeItemLayout4.ConflictAreaHatchStyle = System.Drawing.Drawing2D.HatchStyle.LightDownwardDiagonal
        TimeItemLayout4.DrawDetailsEvenForVerySmallTimeItems = True
        TimeItemLayout4.ExtraAddOnDraw = False
        TimeItemLayout4.FixedSize = 16
        TimeItemLayout4.FixedSizeUse = False
        TimeItemLayout4.FrameColor = System.Drawing.Color.Black
        TimeItemLayout4.GradientColor = System.Drawing.Color.White
        TimeItemLayout4.HatchStyle = System.Drawing.Drawing2D.HatchStyle.Horizontal
        TimeItemLayout4.ImageIndex = 0
        TimeItemLayout4.Name = "persoana"
        TimeItemLayout4.SelectHandles = System.Drawing.Color.Empty
        TimeItemLayout4.Shadow = False
        TimeItemLayout4.ShadowColor = System.Drawing.Color.Gray
        TimeItemLayout4.ShadowFrameColor = System.Drawing.Color.Black
        TimeItemLayout4.SnapStartTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout4.SnapStopTime = System.TimeSpan.Parse("00:00:00")
        TimeItemLayout4.TimeItemStyle = CType(0, PlexityHide.GTP.TimeItemStyle)
        TimeItemLayout4.TopInset = 0
        Me.Gantt.TimeItemLayouts.Add(TimeItemLayout1)
        Me.Gantt.TimeItemLayouts.Add(TimeItemLayout2)
        Me.Gantt.TimeItemLayouts.Add(TimeItemLayout4)
        Me.Gantt.TimeMoveMarkerDate = True
        Me.Gantt.TimeMoveMarkerRow = True
        Me.Gantt.TodayLine = True
        Me.Gantt.TodayLineColor = System.Drawing.Color.Black
        Me.Gantt.TurnOffAllCollisionDetect = False
        Me.Gantt.VerticalDayStripes = False
        Me.Gantt.VerticalDayStripes_Days = New Boolean() {True, False, False, False, False, False, True}
        Me.Gantt.VerticalDayStripesColor = System.Drawing.Color.LightGray
        Me.Gantt.VerticalDayStripesHighestResolution = CType(11, PlexityHide.GTP.NonLinearTime.TimeResolution)
        Me.Gantt.VerticalDayStripesLowestResolution = CType(11, PlexityHide.GTP.NonLinearTime.TimeResolution)
        Me.Gantt.VerticalLines = True
        Me.Gantt.VerticalLinesColor = System.Drawing.Color.Black
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSetup, Me.btnCollapseNodes, Me.btnExpandNodes, Me.btnTest, Me.cmbFunctii, Me.lblTest1, Me.lblTest2, Me.lblTest3})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(588, 35)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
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
        'btnTest
        '
        Me.btnTest.Image = CType(resources.GetObject("btnTest.Image"), System.Drawing.Image)
        Me.btnTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(58, 32)
        Me.btnTest.Text = "test"
        '
        'cmbFunctii
        '
        Me.cmbFunctii.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFunctii.Name = "cmbFunctii"
        Me.cmbFunctii.Size = New System.Drawing.Size(92, 35)
        '
        'lblTest1
        '
        Me.lblTest1.AutoSize = False
        Me.lblTest1.BackColor = System.Drawing.Color.White
        Me.lblTest1.ForeColor = System.Drawing.Color.Red
        Me.lblTest1.Name = "lblTest1"
        Me.lblTest1.Size = New System.Drawing.Size(100, 32)
        Me.lblTest1.Text = "ti"
        '
        'lblTest2
        '
        Me.lblTest2.AutoSize = False
        Me.lblTest2.ForeColor = System.Drawing.Color.Green
        Me.lblTest2.Name = "lblTest2"
        Me.lblTest2.Size = New System.Drawing.Size(100, 32)
        Me.lblTest2.Text = "row"
        '
        'lblTest3
        '
        Me.lblTest3.AutoSize = False
        Me.lblTest3.ForeColor = System.Drawing.Color.Blue
        Me.lblTest3.Name = "lblTest3"
        Me.lblTest3.Size = New System.Drawing.Size(100, 32)
        Me.lblTest3.Text = "cell"
        '
        'isGantt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcGantt)
        Me.Name = "isGantt"
        Me.Size = New System.Drawing.Size(796, 589)
        Me.spcGantt.Panel1.ResumeLayout(False)
        Me.spcGantt.Panel1.PerformLayout()
        CType(Me.spcGantt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcGantt.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcGantt As System.Windows.Forms.SplitContainer
    Friend WithEvents Gantt As PlexityHide.GTP.Gantt
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCollapseNodes As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExpandNodes As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnTest As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbFunctii As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblTest1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblTest2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblTest3 As System.Windows.Forms.ToolStripLabel

End Class
