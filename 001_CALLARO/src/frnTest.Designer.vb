<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frnTest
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
        Dim TimeItemLayout1 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout2 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Dim TimeItemLayout3 As PlexityHide.GTP.TimeItemLayout = New PlexityHide.GTP.TimeItemLayout()
        Me.GanttNave = New PlexityHide.GTP.Gantt(Me.components)
        Me.SuspendLayout()
        '
        'GanttNave
        '
        Me.GanttNave.AllowAreaSelect = False
        Me.GanttNave.AllowAreaSelectPartlyInside = False
        Me.GanttNave.AutoScrollGridEnable = True
        Me.GanttNave.AutoScrollTimeEnable = True
        Me.GanttNave.CollisionDetectionSyncron = False
        Me.GanttNave.ContextMenuStripTimeItemArea = Nothing
        Me.GanttNave.DateScalerHeight = 46
        Me.GanttNave.DateScalerProperties.ContextMenuStrip = Nothing
        Me.GanttNave.DateScalerProperties.FiscalYearStartMonth = 1
        Me.GanttNave.DateScalerProperties.FishEyeColor = System.Drawing.Color.AliceBlue
        Me.GanttNave.DateScalerProperties.FishEyeenabled = False
        Me.GanttNave.DateScalerProperties.FishEyeMagnification = CType(0, PlexityHide.GTP.FishEyeMagnification)
        Me.GanttNave.DateScalerProperties.LowerBound = New Date(1000, 1, 1, 0, 0, 0, 0)
        Me.GanttNave.DateScalerProperties.MarkerTextColor = System.Drawing.Color.Black
        Me.GanttNave.DateScalerProperties.ResizeType = CType(0, PlexityHide.GTP.ResizingType)
        Me.GanttNave.DateScalerProperties.ScaleMarkerColor = System.Drawing.Color.Black
        Me.GanttNave.DateScalerProperties.ShowWeekNumbers = False
        Me.GanttNave.DateScalerProperties.SpanTextColor = System.Drawing.Color.SlateGray
        Me.GanttNave.DateScalerProperties.StartOfWeek = System.DayOfWeek.Sunday
        Me.GanttNave.DateScalerProperties.StartTime = New Date(2007, 2, 5, 4, 40, 33, 773)
        Me.GanttNave.DateScalerProperties.StopTime = New Date(2007, 2, 25, 7, 13, 44, 862)
        Me.GanttNave.DateScalerProperties.UpperBound = New Date(8000, 1, 1, 0, 0, 0, 0)
        Me.GanttNave.DateScalerProperties.UseDayNumbersNotWeeks = True
        Me.GanttNave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GanttNave.DrawPyjamas = True
        Me.GanttNave.FocusedTimeItem = Nothing
        Me.GanttNave.GridProperties.AutoCreateColumnsFromDataset = False
        Me.GanttNave.GridProperties.BackColor = System.Drawing.SystemColors.Control
        Me.GanttNave.GridProperties.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.GanttNave.GridProperties.BottomColor = System.Drawing.Color.White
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
        Me.GanttNave.GridProperties.CellLayouts.Add(CellLayout1)
        Me.GanttNave.GridProperties.ContextMenuStrip = Nothing
        Me.GanttNave.GridProperties.DrawPyjamas = True
        Me.GanttNave.GridProperties.HasHeader = True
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
        Me.GanttNave.ScheduleMode = False
        Me.GanttNave.Size = New System.Drawing.Size(800, 450)
        Me.GanttNave.TabIndex = 3
        Me.GanttNave.Text = "Gantt1"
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
        TimeItemLayout3.BrushKind = CType(0, PlexityHide.GTP.BrushKind)
        TimeItemLayout3.Color = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        TimeItemLayout3.ConflictAreaColor = System.Drawing.Color.Red
        TimeItemLayout3.ConflictAreaDrawStyle = CType(0, PlexityHide.GTP.ConflictAreaDrawStyle)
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
        TimeItemLayout3.TimeItemStyle = CType(0, PlexityHide.GTP.TimeItemStyle)
        TimeItemLayout3.TopInset = 0
        Me.GanttNave.TimeItemLayouts.Add(TimeItemLayout1)
        Me.GanttNave.TimeItemLayouts.Add(TimeItemLayout2)
        Me.GanttNave.TimeItemLayouts.Add(TimeItemLayout3)
        Me.GanttNave.TimeMoveMarkerDate = True
        Me.GanttNave.TimeMoveMarkerRow = True
        Me.GanttNave.TodayLine = True
        Me.GanttNave.TodayLineColor = System.Drawing.Color.Black
        Me.GanttNave.TurnOffAllCollisionDetect = False
        Me.GanttNave.VerticalDayStripes = False
        Me.GanttNave.VerticalDayStripes_Days = New Boolean() {True, False, False, False, False, False, True}
        Me.GanttNave.VerticalDayStripesColor = System.Drawing.Color.LightGray
        Me.GanttNave.VerticalDayStripesHighestResolution = CType(11, PlexityHide.GTP.NonLinearTime.TimeResolution)
        Me.GanttNave.VerticalDayStripesLowestResolution = CType(11, PlexityHide.GTP.NonLinearTime.TimeResolution)
        Me.GanttNave.VerticalLines = True
        Me.GanttNave.VerticalLinesColor = System.Drawing.Color.Black
        '
        'frnTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.GanttNave)
        Me.Name = "frnTest"
        Me.Text = "frnTest"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GanttNave As PlexityHide.GTP.Gantt
End Class
