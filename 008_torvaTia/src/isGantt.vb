' A user control that shows a tree of node rows in a PlexityHide Gantt grid, with each node's time
' items drawn on its Gantt row, and handles mouse-wheel zoom and scroll, drag tooltips, selection
' styling and a marker for today. DataTableNoduri must be set before ini runs, because SetGantt
' does nothing while dtNoduri is Nothing. Data binding then fires SetTreeNodes for each grid node
' and SetTimeItems for each time item. Cell selection fills the current row, cell and node fields,
' which the paint and time item selection handlers read.
Imports torvaTia.IST_PUB
Imports System
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Drawing2D

Imports PlexityHide.GTP

Public Class isGantt


  Private ist As New torvaTia.IST_PUB.Utile
  Private WithEvents dScalerNave As DateScaler
  ''' <summary>
  ''' zoom is pixels per day: the visible span is Width / zoom days, so an 800 pixel scaler at zoom
  ''' 20 shows 40 days; the wheel handler keeps zoom between zoomMin and zoomMax.
  ''' </summary>
  Dim zoom As Integer = 20, zoomMin As Integer = 7, zoomMax As Integer = 80
  Dim crrTimeItem As TimeItem
  Dim crrNode As GridNode
  Dim CrrGanttRow As GanttRow
  Dim CrrCell As Cell
  Dim dMouse As DateTime
  Dim toolTip As System.Windows.Forms.ToolTip
  Dim dvNoduri As DataView
  Dim dtNoduri, dtTimeitems As DataTable
  Private WithEvents GridGantt As Grid

#Region "proprietati"

  Private suspendOnTimeItem_StartChange As Boolean = True

  ''' <summary>
  ''' The zoom properties are exposed as String but stored as Integer, so a value such as "25" is
  ''' converted to 25 when set.
  ''' </summary>
  Public Property dScalerZoom() As String
    Get
      Return zoom
    End Get
    Set(ByVal value As String)
      zoom = value
    End Set
  End Property
  Public Property dScalerZoomMin() As String
    Get
      Return zoomMin
    End Get
    Set(ByVal value As String)
      zoomMin = value
    End Set
  End Property
  Public Property dScalerZoomMax() As String
    Get
      Return zoomMax
    End Get
    Set(ByVal value As String)
      zoomMax = value
    End Set
  End Property

  Public ReadOnly Property CurrentTimeItem() As TimeItem
    Get
      CurrentTimeItem = crrTimeItem
    End Get
  End Property

  Public ReadOnly Property CurrentNode() As GridNode
    Get
      CurrentNode = crrNode
    End Get
  End Property

  Public ReadOnly Property CurrentGanttRow() As GanttRow
    Get
      CurrentGanttRow = CrrGanttRow
    End Get
  End Property

  Public ReadOnly Property CurrentCell() As Cell
    Get
      CurrentCell = CrrCell
    End Get
  End Property

  Property DataTableNoduri() As DataTable
    Get
      DataTableNoduri = dtNoduri

    End Get
    Set(ByVal Value As DataTable)
      dtNoduri = Value
    End Set
  End Property
  Public ReadOnly Property DataViewNoduri() As DataView
    Get
      DataViewNoduri = dvNoduri
    End Get
  End Property

  Property DataTableTimeItems() As DataTable
    Get
      DataTableTimeItems = dtTimeitems

    End Get
    Set(ByVal Value As DataTable)
      dtTimeitems = Value
    End Set
  End Property

#End Region

#Region "Gantt Setup"
  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Sets up the tooltip and the grid reference, builds the columns and the binding, then opens a
  ''' window from one month before today to three months after.
  ''' </summary>
  Public Sub ini()
    Gantt.RegisterRuntimeKey("YOUR-RUNTIME-KEY", "YOUR-LICENSE-ID")
    toolTip = New System.Windows.Forms.ToolTip()
    GridGantt = Gantt.Grid
    Call SetGantt()
    dScalerNave = Gantt.DateScaler
    dScalerNave.StartTime = Date.Today.AddMonths(-1)
    dScalerNave.StopTime = Date.Today.AddMonths(3)
  End Sub

  Public Sub SetGantt()
    If Not IsNothing(dtNoduri) Then
      Dim colNod As DataColumn
      GridGantt.Columns.Clear()
      For Each colNod In dtNoduri.Columns
        Dim gCol As New GridColumn
        With gCol
          ' Every node column is bound, but only "Denumire" is shown.
          .Hide = colNod.ColumnName <> "Denumire"
          .DataSourceColumn = colNod.ColumnName
          .Title = colNod.ColumnName
          .ReadOnly = True
          .Width = 200
          .Tree = True
        End With
        GridGantt.Columns.Add(gCol)
      Next
      dvNoduri = New DataView(dtNoduri)
      ' Only rows with a null IdParent become roots; their children come through the relation in
      ' SetTreeNodes.
      dvNoduri.RowFilter = "IdParent is null"
      Gantt.GridProperties.RootNodes_DataSource = dvNoduri
      ' Needs at least one root row, otherwise RootNodes(0) has nothing to index.
      GridGantt.RootNodes(0).RowSelected = True
    End If
  End Sub
  Private Sub SetTreeNodes(ByVal gn As GridNode)
    ' Rows.Find needs a primary key on dtNoduri and matches on the bound row's Id.
    gn.UserReference = dtNoduri.Rows.Find(gn.ListItemWhenDataBound!Id)
    ' Children are bound through the "LinkNoduriNave" relation, so the DataSet must define it with
    ' this name.
    gn.SubNodes_DataSource = CType(gn.ListItemWhenDataBound, DataRowView).CreateChildView("LinkNoduriNave")
    ' Top-level nodes get the nave layout and are expanded at 50 pixels high; deeper nodes get the
    ' posturi layout.
    If gn.SubLevel = 0 Then
      For Each c As GridColumn In Gantt.Grid.Columns
        gn.GetCell(c.Index).Layout = cellLayoutNave
      Next
      gn.Expanded = True
      gn.UserRowHeight = 50
    Else
      For Each c As GridColumn In Gantt.Grid.Columns
        gn.GetCell(c.Index).Layout = cellLayoutPosturi
      Next
    End If
    ' The row's first layer takes its items from the "LinkNodTimeItemNave" child rows, which must
    ' have Id, DataStart and DataStop columns.
    Dim li As Layer = GanttRow.FromGridNode(gn).Layers(0)
    li.NameInDS_Identity = "Id"
    li.NameInDS_Start = "DataStart"
    li.NameInDS_Stop = "DataStop"
    li.DataSource = gn.ListItemWhenDataBound.CreateChildView("LinkNodTimeItemNave")
  End Sub

  Private Sub SetTimeItems(ByVal ti As TimeItem)
    ' Keeps the source DataRow on the time item so later handlers can reach its data.
    ti.UserReference = ti.ListItemWhenDataBound.row
    Exit Sub
  End Sub


#End Region

#Region "pregatire obiecte grafice"

  Dim LayoutList As New List(Of Object)
  Public TiLyStariNave As New TimeItemLayouts
  Dim TiLyPost, TiLyPostOcupat, TiLyPostAlocare As TimeItemLayout
  Dim TiTxtLy_Nave As TimeItemTextLayout
  Dim cellLayoutPosturi As CellLayout
  Dim cellLayoutNave As CellLayout
  Dim cellLayoutPosturiSelected As CellLayout
  Dim cellLayoutNaveSelected As CellLayout


#End Region

  Private TodayBrush As New SolidBrush(Color.Black)

#Region "evenimente"

  Private Sub DataBound_GridNode(ByVal GTPComponent As Object, ByVal e As EachListItemWhenDataBoundArgs) Handles Gantt.OnEachListItemWhenDataBound_GridNode
    Call SetTreeNodes(e.GTPObject)
  End Sub
  Private Sub DataBound_TimeItem(ByVal GTPComponent As Object, ByVal e As EachListItemWhenDataBoundArgs) Handles Gantt.OnEachListItemWhenDataBound_TimeItem
    Call SetTimeItems(e.GTPObject)
  End Sub

  Private Sub frmTestGantt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
  End Sub

  ''' <summary>
  ''' The wheel step is +1 or -1 whatever the wheel delta is.
  ''' </summary>
  Private Sub dScalerNave_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dScalerNave.MouseWheel

    Dim AddValue As Integer
    If e.Delta < 0 Then
      AddValue = -1
    Else
      AddValue = 1
    End If
    ' This compares for equality, so only Ctrl on its own zooms; Ctrl+Shift falls through to the
    ' plain scroll.
    If Control.ModifierKeys = Keys.Control Then
      zoom = zoom + AddValue
      If zoom <= zoomMin Then zoom = zoomMin
      If zoom >= zoomMax Then zoom = zoomMax
      ' The start stays fixed and the stop moves, e.g. width 800 at zoom 21 gives about 38.1 days.
      dScalerNave.StopTime = dScalerNave.StartTime.AddDays(dScalerNave.Width / zoom)
    ElseIf Control.ModifierKeys = Keys.Alt Then  'shift left - right
      ' Alt moves the window by one day.
      dScalerNave.AnimateScaleTransition(dScalerNave.StartTime.AddDays(AddValue), dScalerNave.StopTime.AddDays(AddValue), 10)
    Else   'shift left - right
      ' A plain wheel scroll moves 200 / zoom days: 10 days at zoom 20, CInt(28.57) = 29 at zoom
      ' 7, and CInt(2.5) = 2 at zoom 80 because CInt rounds to even.
      dScalerNave.AnimateScaleTransition(dScalerNave.StartTime.AddDays(CInt(AddValue * 200 / zoom)), dScalerNave.StopTime.AddDays(CInt(AddValue * 200 / zoom)), 10)
    End If
  End Sub

  Private Sub dScalerNave_OnBeforeScaleOrSpanChange(ByVal dateScaler As DateScaler, ByVal e As PlexityHide.GTP.BeforeScaleOrSpanChangeArgs) Handles dScalerNave.OnBeforeScaleOrSpanChange
    ' A resize by dragging keeps the current times, so the span only changes through the Resize
    ' handler and the wheel.
    If e.DateScalerChangeKind = DateScalerChangeKind.ScalerSpanChangeByResizing Then  'anulare redimensionare prin drag al dScaler
      e.NewStartTime = dScalerNave.StartTime
      e.NewStopTime = dScalerNave.StopTime
    End If
  End Sub

  Private Sub dScalerNave_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dScalerNave.Resize
    ' The start stays put and the span follows the new width, so the pixels per day stay the same.
    dScalerNave.StopTime = dScalerNave.StartTime.AddDays(dScalerNave.Width / zoom)
  End Sub

  Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
    spcGantt.Panel2Collapsed = Not spcGantt.Panel2Collapsed
  End Sub

  Private Sub btnTest_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
    Call ini()
  End Sub

  Private Sub btnCollapseNodes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCollapseNodes.Click, btnExpandNodes.Click
    ' Both buttons share this handler, and the button is picked by its control name.
    Select Case sender.name
      Case "btnCollapseNodes"
        Gantt.Grid.RootNodes.ExpandAll(False)
      Case "btnExpandNodes"
        Gantt.Grid.RootNodes.ExpandAll(True)
    End Select
  End Sub

  Private Sub BeforeMouseModeUse(ByVal aGantt As Gantt, ByVal e As TimeItemEventArgs) Handles Gantt.OnTimeItem_OnBeforeMouseModeUse
    suspendOnTimeItem_StartChange = False
  End Sub

  Dim MouseX, MouseY As Integer
  Dim showTT As Boolean
  Private Sub TimeItem_Hoover(ByVal aGantt As Gantt, ByVal e As TimeItemEventArgs) Handles Gantt.OnTimeItem_Hoover
    ' The position is saved here because MouseDown reads these values instead of its own
    ' coordinates.
    MouseX = e.x : MouseY = e.y
    dMouse = Gantt.DateScaler.PixelToTime(MouseX)
    ' The time is cut back to midnight of the day under the cursor.
    dMouse = dMouse.AddHours(-dMouse.Hour).AddMinutes(-dMouse.Minute).AddSeconds(-dMouse.Second)
    If showTT AndAlso Not IsNothing(e.TimeItem) Then
      Dim sp As TimeSpan
      sp = dMouse.Subtract(e.TimeItem.Start)
      ' The day count includes both ends: an item starting at midnight on day 1 with the cursor on
      ' day 3 gives sp.Days 2, so the text ends in "3 zile".
      toolTip.SetToolTip(Me.Gantt.TimeItemArea, ist.GetDataText(dMouse, True) + "-" + CStr(sp.Days + 1) + " zile")
    End If
  End Sub

  ''' <summary>
  ''' A left press on a time item turns on drag tooltips and starts a new ToolTip showing the
  ''' hovered date.
  ''' </summary>
  Private Sub TimeItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gantt.OnTimeItemAreaMouseDown
    Select Case e.Button
      Case MouseButtons.Left
        If Not IsNothing(Gantt.TimeItemFromPoint(MouseX, MouseY)) Then
          showTT = True
          If Not IsNothing(toolTip) Then toolTip.Dispose()
          toolTip = New ToolTip
          toolTip.SetToolTip(Me.Gantt.TimeItemArea, ist.GetDataText(dMouse, True))
        End If
    End Select
  End Sub

  Private Sub TimeItem_AreaMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Gantt.OnTimeItemAreaMouseUp
    ' On release the context menu is cleared and the tooltip is turned off and disposed until the
    ' next press over an item.
    Gantt.ContextMenuStrip = Nothing
    showTT = False
    toolTip.Dispose()
  End Sub

  Private Sub OnTimeItem_SelectionChanged(ByVal aGantt As Gantt, ByVal e As TimeItemEventArgs) Handles Gantt.OnTimeItem_SelectionChanged
    ' When a current row exists and the selected item belongs to another row, the grid selection
    ' moves to the item's row.
    If Not IsNothing(CrrGanttRow) Then
      If CrrGanttRow IsNot e.TimeItem.GanttRow Then
        CrrGanttRow.GridNode.RowSelected = False
        e.TimeItem.GanttRow.GridNode.RowSelected = True
      End If
    End If
  End Sub
#Region "evenimente draw"

  ''' <summary>
  ''' Handles both background events: it outlines the current row and fills today's column, one day
  ''' wide in pixels, with TodayBrush.
  ''' </summary>
  Private Sub GanttNave_OnTimeItemAreaPaintForeground(ByVal aOffscreenDraw As OffscreenDraw, ByVal e As OffscreenDrawArgs) Handles Gantt.OnTimeItemAreaPaintBackground, Gantt.OnDateScalerPaintBackground
    If Not IsNothing(crrNode) Then
      e.G.DrawRectangle(Pens.Black, CrrGanttRow.Rect)
    End If
    Dim pt As New Point(Gantt.DateScaler.TimeToPixel_double(Today), 0)
    Dim wd As Integer = Gantt.DateScaler.TimeToPixel_double(Today.addDays(1)) - Gantt.DateScaler.TimeToPixel_double(Today)
    Dim re As Rectangle = New Rectangle(pt, New Size(wd, Gantt.Height))

    e.G.FillRectangle(TodayBrush, re)

  End Sub

  Private Sub GanttNave_OnDateScalerPaintForeground(ByVal aOffscreenDraw As OffscreenDraw, ByVal e As OffscreenDrawArgs) Handles Gantt.OnDateScalerPaintForeground

  End Sub

#End Region
#Region "events grid"
  Private Sub GridGanttNave_OnCellSelectChanged(ByVal cell As Cell, ByVal cellSelectChanged As CellSelectChangedEventArgs) Handles GridGantt.OnCellSelectChanged
    ' This only runs when the row changes; it switches the cell to the selected variant of its
    ' layout, found by layout name.
    If GanttRow.FromGridNode(cell.Node) IsNot CrrGanttRow Then
      CrrGanttRow = GanttRow.FromGridNode(cell.Node)
      CrrCell = cell
      crrNode = cell.Node
      Select Case cell.Layout.Name
        Case "cellLayoutNave"
          cell.Layout = cellLayoutNaveSelected
        Case "cellLayoutPosturi"
          cell.Layout = cellLayoutPosturiSelected
      End Select
    End If
  End Sub
  Private Sub GridGanttNave_OnBeforeFocusedCellChange(ByVal grid As Grid, ByVal beforeFocusChange As BeforeFocusedCellChangeEventArgs) Handles GridGantt.OnBeforeFocusedCellChange
    ' Before focus leaves a cell, its selected layout goes back to the normal one, so at most one
    ' cell keeps the selected style through focus changes.
    Dim cellOld As Cell = beforeFocusChange.OldFocusedCell
    If Not IsNothing(cellOld) Then
      Select Case cellOld.Layout.Name
        Case "cellLayoutNaveSelected"
          cellOld.Layout = cellLayoutNave
        Case "cellLayoutPosturiSelected"
          cellOld.Layout = cellLayoutPosturi
      End Select
    End If
  End Sub
#End Region
#End Region
End Class
