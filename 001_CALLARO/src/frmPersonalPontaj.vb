' Shows a tree of employees grouped by function in a Gantt chart and lets the user double-click a
' row to return its id through IdNavigator. On load, ini adds function header rows and employee
' rows to the node table held in dsNave, styles the chart, and binds the grid through a DataView
' filtered to root rows. Sub-rows and each row's time items are attached in the per-node
' data-binding event through two named relations. An optional TimeItem passed to the constructor
' preselects its function and is redrawn as a marked interval. Ctrl+wheel and double-click change
' the zoom, and the plain wheel shifts the visible range.
Imports PlexityHide.GTP
Imports torvaTia.IST_PUB
Imports Vb = Microsoft.VisualBasic

Public Class frmPersonalPontaj
    Private ist As New torvaTia.IST_PUB.Utile
    ''' <summary>
    ''' Supplied by the constructor and read by ini, so the form must be built with the constructor
    ''' that takes it.
    ''' </summary>
    Private dsNave As dsNave
    ''' <summary>
    ''' Result of the form; set just before Close by a grid double-click.
    ''' </summary>
    Public IdNavigator As Integer
#Region " dScaler & GridGantt "

    Private WithEvents dScaler As DateScaler

    Private Sub dScaler_OnBeforeScaleOrSpanChange(ByVal dateScaler As PlexityHide.GTP.DateScaler, ByVal e As PlexityHide.GTP.BeforeScaleOrSpanChangeArgs) Handles dScaler.OnBeforeScaleOrSpanChange
        ' Scroll changes are given back the current start and stop, so they leave the visible
        ' range unchanged; the wheel handler moves the range itself.
        If e.DateScalerChangeKind = DateScalerChangeKind.Scroll Then
            e.NewStartTime = dScaler.StartTime
            e.NewStopTime = dScaler.StopTime
        End If
    End Sub

    Private Sub dScaler_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dScaler.MouseDoubleClick
        ' Doubles the zoom and wraps back to 5 once it would pass 80: from 20 the cycle is 40, 80,
        ' 5, 10, 20. The range is then recomputed from the control width.
        If zoom * 2 > 80 Then
            zoom = 5
        Else
            zoom *= 2
        End If
        dScaler.StopTime = GanttPersonal.DateScaler.StartTime.AddDays(GanttPersonal.DateScaler.Width / zoom)
    End Sub
    ''' <summary>
    ''' zoom is pixels per day: the visible span is Width / zoom days, so a width of 800 at zoom 20
    ''' shows 40 days. FormatGantt sets the limits to 7 and 80.
    ''' </summary>
    Dim zoom, zoomMin, zoomMax As Integer
    Private Sub dScaler_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dScaler.MouseWheel
        Dim sens As Integer
        If e.Delta < 0 Then
            sens = -1
        Else
            sens = 1
        End If
        ' With Ctrl held, each wheel notch changes zoom by one, kept between zoomMin and zoomMax.
        ' Without Ctrl the range slides by 200 / zoom days, rounded by CInt: 10 days at zoom 20,
        ' and 2 days at zoom 80 because 2.5 rounds to even.
        If Control.ModifierKeys = Keys.Control Then
            zoom = zoom + sens
            If zoom <= zoomMin Then zoom = zoomMin
            If zoom >= zoomMax Then zoom = zoomMax
            dScaler.StopTime = dScaler.StartTime.AddDays(dScaler.Width / zoom)
        Else
            dScaler.AnimateScaleTransition(dScaler.StartTime.AddDays(CInt(sens * 200 / zoom)), dScaler.StopTime.AddDays(CInt(sens * 200 / zoom)), 10)
        End If
        Me.Text = zoom & " - " & CInt(sens * 200 / zoom)
    End Sub

    ''' <summary>
    ''' Keeps the same pixels per day when the control is resized, so a wider chart shows more days.
    ''' </summary>
    Private Sub dScaler_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dScaler.Resize
        dScaler.StopTime = dScaler.StartTime.AddDays(dScaler.Width / zoom)
    End Sub
    Private WithEvents GridGantt As Grid
    Dim dtGanttNavigatoriNoduri As dsNave.navGanttNavigatoriNoduriDataTable
    Dim dtGanttNavigatoriPontaj As dsNave.navGanttNavigatoriTimeItemsDataTable
    Dim drNod As dsNave.navGanttNaveNoduriRow
    Dim dtSalariati, dtFunctii As DataTable
#End Region
    Dim TiLyInterval As TimeItemLayout
    ''' <summary>
    ''' Holds each time item passed to SetTimeItems while the chart binds.
    ''' </summary>
    Dim tito As New List(Of TimeItem)
    Dim crrCell As Cell


    ''' <summary>
    ''' Only stores the inputs; all chart setup waits until Load runs ini, after the controls exist.
    ''' </summary>
    Public Sub New(ByVal dsNave As dsNave, ByVal TI As TimeItem)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.dsNave = dsNave
        tiToFill = TI

    End Sub
    ''' <summary>
    ''' The order matters: the node table must be filled before SetGantt binds it, and FormatGantt
    ''' must create the layouts and TiLyInterval before binding and the preset item use them.
    ''' </summary>
    Private Sub ini()
        SplitContainer1.Panel2Collapsed = True
        GanttPersonal.RegisterRuntimeKey("", "")
        GanttPersonal.DateScaler.StartTime = DateTime.Today.AddMonths(-1)
        GanttPersonal.DateScaler.StopTime = DateTime.Today.AddMonths(1)
        GanttPersonal.ContextMenuStrip = Nothing
        Dim ispSal As New torvaTia.isInterog("navLinkSalariatiFunctii")
        dtSalariati = ispSal.ispDataTable


        dtGanttNavigatoriNoduri = dsNave.navGanttNavigatoriNoduri
        dtGanttNavigatoriPontaj = dsNave.navGanttNavigatoriTimeItems
        FillGantNavigatoriNodes()
        SplitContainer1.Panel2Collapsed = True
        FormatGantt()
        SetGantt()
        ContextMenuStrip = Nothing
        dScaler = GanttPersonal.DateScaler

        dScaler.ResizeType = 1
        dtFunctii = ist.GetFilledTable("navxFunctiiNavigatori", "")
        If Not Vb.IsNothing(tiToFill) Then
            ' Reads the node row of the row that holds the passed item, then selects its function
            ' in the combo. Setting the selection runs cmbFunctii_SelectedIndexChanged, which
            ' filters the tree to that function. Rows.Find needs a primary key on the function
            ' table and a matching id.
            drNod = tiToFill.GanttRow.GridNode.UserReference
            cmbFunctii.SelectedItem = dtFunctii.Rows.Find(drNod("IdFunctieNavigator"))("Denumire")
            Dim ti As New TimeItem
            ' Copies the passed item onto the first grid node's row, two seconds inside each end,
            ' with the interval layout. The identity "titi" lets the after-move handler recognise
            ' it.
            ti = GanttRow.FromGridNode(GanttPersonal.Grid.GridStructure.TopNode).Layers(0).AddNewTimeItem
            ti.Start = tiToFill.Start.AddSeconds(2)
            ti.Stop = tiToFill.Stop.AddSeconds(-2)
            ti.TimeItemLayout = TiLyInterval
            ti.Identity = "titi"
            dScaler.StartTime = Today.AddMonths(-1)
        Else
            dScaler.StartTime = Today.AddMonths(-1)
        End If
        zoom = 20

        ' With zoom 20 and a 1000-pixel scaler, the chart shows 50 days starting a month before
        ' today.
        dScaler.StopTime = GanttPersonal.DateScaler.StartTime.AddDays(GanttPersonal.DateScaler.Width / zoom)
    End Sub
    Private Sub FormatGantt()
        SplitContainer1.Panel2Collapsed = True
        dScaler = GanttPersonal.DateScaler
        zoom = 20
        zoomMax = 80
        zoomMin = 7
        With dScaler

            .ScrollButtonsVisible = False
            .ResizeType = 1
            ' ini later replaces this start with a month before today.
            .StartTime = New Date(2020, 1, 1)
            .StopTime = .StartTime.AddDays(.Width / zoom)
            .SpanTextColor = Color.White
            .Font = New Font("Calibri", 12)
            .ScaleMarkerColor = Color.Gray
        End With
        WindowState = FormWindowState.Maximized


        With GanttPersonal
            .BackColor = Color.Black
            .Font = New Font("Calibri", 12)
            .DrawPyjamas = False
            .GridWidth = 200

            With .GridProperties
                .DrawPyjamas = False
                .BackColor = Color.Black
                .CellLayouts(0).HeaderBackgroundColor = Color.Black
                .CellLayouts(0).HeaderBackgroundGradiantColor = Color.Black
                .CellLayouts(0).FontColor = Color.White
                .CellLayouts(0).FontColorSelected = Color.White
            End With
            ' Function rows (top level) get the bold light-blue layout and employee rows get the
            ' regular white one; SetTreeNodes assigns them by node level.
            cellLayoutNave = New CellLayout
            cellLayoutPosturi = New CellLayout
            With cellLayoutNave

                .Font = New Font("Calibri", 16, FontStyle.Bold)
                .FontColor = Color.LightBlue
                .FontColorSelected = Color.LightBlue
                .LineBottom.Color = Color.Gray
                .LineTop.Color = Color.Gray
                .LineLeft.Color = Color.Gray
                .LineRight.Color = Color.Gray


                .MinHeight = 25
            End With
            With cellLayoutPosturi

                .Font = New Font("Calibri", 12, FontStyle.Regular)
                .FontColor = Color.White
                .FontColorSelected = Color.White
                .LineBottom.Color = Color.Gray
                .LineTop.Color = Color.Gray
                .LineLeft.Color = Color.Gray
                .LineRight.Color = Color.Gray


                .MinHeight = 25
            End With

            TiLyInterval = New TimeItemLayout
            With TiLyInterval
                .Color = Color.GreenYellow
                .TimeItemStyle = 0
                .AllowMove = True
                ' Start and stop snap to whole days. East and west resizing are off, so the item
                ' can only be dragged, not stretched.
                .SnapStartTime = New TimeSpan(1, 0, 0, 0)
                .SnapStopTime = New TimeSpan(1, 0, 0, 0)
                .AllowResizeWest = False
                .AllowResizeEast = False
                .FrameColor = Color.Green
            End With

        End With
    End Sub
    ''' <summary>
    ''' Rows come sorted by function order, then employee, so each function's employees are
    ''' contiguous. A function row is added once per group, followed by its employees with IdParent
    ''' set to the function row's Id, the function id negated so that it never equals an employee's.
    ''' </summary>
    Private Sub FillGantNavigatoriNodes()
        Dim functieCurenta As Integer
        Dim dr, dra As DataRow
        Dim IdSalariat, IdFunctie As Integer
        Dim DenSal, DenFunctie As String

        ' functieCurenta starts at 0, so the first group gets a header unless its function id is
        ' 0. Example: function 3 with employees 10 and 12 gives rows -3, 10 and 12, both with
        ' IdParent -3.
        For Each dr In dtSalariati.Select("", "navxFunctiiNavigatori_NrOrdine, navLinkSalariatiFunctii_IdSalariat")
            IdSalariat = dr.Item("navLinkSalariatiFunctii_IdSalariat")
            IdFunctie = dr.Item("navLinkSalariatiFunctii_IdFunctie")
            DenSal = dr.Item("Salariat_Denumire")
            DenFunctie = dr.Item("navxFunctiiNavigatori_Denumire")
            ' An employee already in the table, for example one listed under two functions, is
            ' kept only under the first function in sort order. A function whose employees are all
            ' already present gets no header row.
            If (dtGanttNavigatoriNoduri.Rows.Find(IdSalariat) Is Nothing) Then
                If IdFunctie <> functieCurenta Then
                    functieCurenta = IdFunctie
                    dra = dtGanttNavigatoriNoduri.NewRow
                    dra("Id") = -IdFunctie
                    dra("Denumire") = DenFunctie
                    dtGanttNavigatoriNoduri.Rows.Add(dra)
                End If
                dra = dtGanttNavigatoriNoduri.NewRow
                dra("Id") = IdSalariat
                dra("IdParent") = -IdFunctie
                dra("Denumire") = DenSal
                dtGanttNavigatoriNoduri.Rows.Add(dra)

            End If

        Next
        ' This local table lists combo entries after the "all functions" entry at index 0, in the
        ' table's own row order; ini loads the field of the same name separately.
        Dim dtFunctii As DataTable = ist.GetFilledTable("navxFunctiiNavigatori", "")
        cmbFunctii.Items.Add("Toate Funcțiile")
        For Each dr In dtFunctii.Rows
            cmbFunctii.Items.Add(dr("Denumire"))
        Next
        ' The handler is detached while index 0 is selected because dvNoduri is created only later
        ' in SetGantt, and the handler writes its filter.
        RemoveHandler cmbFunctii.SelectedIndexChanged, AddressOf cmbFunctii_SelectedIndexChanged
        cmbFunctii.SelectedIndex = 0
        AddHandler cmbFunctii.SelectedIndexChanged, AddressOf cmbFunctii_SelectedIndexChanged
    End Sub

#Region " Grid "
    Dim dvNoduri, dvTime As DataView

    Public Sub SetGantt()

        GridGantt = GanttPersonal.Grid
        ' Adds one read-only tree column for each data column, but only Denumire is visible. The
        ' others stay bound so values such as Id can be read from the bound item.
        For Each col As DataColumn In dtGanttNavigatoriNoduri.Columns
            Dim ColG As New GridColumn
            ColG.Hide = Not (col.ColumnName = "Denumire")
            ColG.DataSourceColumn = col.ColumnName
            ColG.Title = col.ColumnName
            ColG.ReadOnly = True
            ColG.Width = 200
            ColG.Tree = True
            GridGantt.Columns.Add(ColG)
        Next
        dvNoduri = New DataView(dtGanttNavigatoriNoduri)
        ' Only rows without a parent become roots, which here are the function header rows;
        ' employee rows appear as sub-nodes through SetTreeNodes.
        dvNoduri.RowFilter = "IdParent is null"
        GanttPersonal.GridProperties.RootNodes_DataSource = dvNoduri

        GridGantt.Columns(0).ReadOnly = True
    End Sub
    Dim cellLayoutPosturi As CellLayout
    Dim cellLayoutNave As CellLayout
    Private Sub SetTreeNodes(ByVal Node As GridNode)
        Try

            ' Runs for every bound node. It keeps the table row as UserReference, which ini reads
            ' back as a node row, and binds the children through the LinkNoduriNavigatori relation
            ' of the same table.
            Node.UserReference = dtGanttNavigatoriNoduri.Rows.Find(Node.ListItemWhenDataBound("Id"))

            Node.SubNodes_DataSource = CType(Node.ListItemWhenDataBound, DataRowView).CreateChildView("LinkNoduriNavigatori")
            If Node.SubLevel = 0 Then
                For Each col As GridColumn In GanttPersonal.Grid.Columns
                    Node.GetCell(col.Index).Layout = cellLayoutNave
                Next
                ' Only top-level (function) nodes are expanded as they bind.
                Node.Expanded = True
            Else
                For Each col As PlexityHide.GTP.GridColumn In GanttPersonal.Grid.Columns
                    Node.GetCell(col.Index).Layout = cellLayoutPosturi
                Next
            End If
            ' Layer 0 of the row is bound to the node's child rows through
            ' LinkNodTimeItemNavigatori, taking the identity, start and stop from the Id,
            ' DataStart and DataStop columns.
            With GanttRow.FromGridNode(Node).Layers(0)
                .NameInDS_Identity = "Id"
                .NameInDS_Start = "DataStart"
                .NameInDS_Stop = "DataStop"
                .DataSource = Node.ListItemWhenDataBound.CreateChildView("LinkNodTimeItemNavigatori")
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub
    Private Sub SetTimeItems(ByVal ti As TimeItem)
        Try

            tito.Add(ti)
            Dim dr As dsNave.navGanttNavigatoriTimeItemsRow


            n += 1
            dr = ti.ListItemWhenDataBound.row

            SetTextTimeItem(ti, dr("Denumire"), Color.Black)

            ' Items whose data row has Id -1 get the draggable green interval layout; others keep
            ' the default layout.
            If dr("Id") = -1 Then
                ti.TimeItemLayout = TiLyInterval
            End If
            ti.UserReference = dr

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Public Sub SetTextTimeItem(ByVal ti As TimeItem, ByVal text As String, ByVal color As Color)
        ' Only the first text of the item is used; it is created on first call and restyled on
        ' every call.
        If ti.TimeItemTexts.Count = 0 Then ti.TimeItemTexts.Add(New TimeItemText)
        ti.TimeItemTexts(0).TimeItemTextLayout.Color = color
        ti.TimeItemTexts(0).Text = text
        ti.TimeItemTexts(0).TimeItemTextLayout.Font = New Font("Calibri", 12, FontStyle.Regular)
        ti.TimeItemTexts(0).TimeItemTextLayout.HorzAlign = StringAlignment.Center
        ti.TimeItemTexts(0).TimeItemTextLayout.VertAlign = StringAlignment.Center

    End Sub
#End Region

    Private Function GetTimeItemFromNode(ByVal gnNava As GridNode, ByVal dataStart As Date) As TimeItem

        ' Linear scan of layer 0 that returns the first item starting exactly at dataStart, or
        ' Nothing when none does.
        For Each ti As TimeItem In GanttRow.FromGridNode(gnNava).Layers(0)
            If ti.Start = dataStart Then
                Return ti
            End If
        Next

        Return Nothing
    End Function

#Region " Events "

    ''' <summary>
    ''' Item passed to the constructor; Nothing means ini adds no preset interval.
    ''' </summary>
    Dim tiToFill As TimeItem
    Dim dMouse As Date
    Dim MouseX, MouseY As Integer
    Dim n As Integer = 0
    Private Sub DataBound_GridNode(ByVal GTPComponent As Object, ByVal e As PlexityHide.GTP.EachListItemWhenDataBoundArgs) Handles GanttPersonal.OnEachListItemWhenDataBound_GridNode
        Dim gn As GridNode = CType(e.GTPObject, GridNode)
        SetTreeNodes(gn)
    End Sub
    Private Sub DataBound_TimeItem(ByVal GTPComponent As Object, ByVal e As PlexityHide.GTP.EachListItemWhenDataBoundArgs) Handles GanttPersonal.OnEachListItemWhenDataBound_TimeItem
        Dim ti As TimeItem = CType(e.GTPObject, TimeItem)
        SetTimeItems(ti)
    End Sub


    Private Sub MyGantt_OnTimeItem_BeforeMove(ByVal aGantt As PlexityHide.GTP.Gantt, ByVal e As PlexityHide.GTP.TimeItemEventArgs) Handles GanttPersonal.OnTimeItem_BeforeMove
    End Sub


    Private Sub GanttPersonal_OnTimeItem_Move(ByVal aGantt As PlexityHide.GTP.Gantt, ByVal e As PlexityHide.GTP.TimeItemEventArgs) Handles GanttPersonal.OnTimeItem_Move
        ' Sets Allow to False on every move event of the chart.
        e.Allow = False
    End Sub

    Dim suspendOnTimeItem_StartChange As Boolean = True
#End Region
    Private Sub btnCollapseNodes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCollapseNodes.Click, btnExpandNodes.Click
        ' One handler serves both buttons and tells them apart by control name, read late-bound
        ' from sender.
        Select Case sender.name
            Case "btnCollapseNodes"
                GanttPersonal.Grid.RootNodes.ExpandAll(False)
            Case "btnExpandNodes"
                GanttPersonal.Grid.RootNodes.ExpandAll(True)
        End Select
    End Sub
    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Toggles the lower panel and points the property browser at the chart.
        SplitContainer1.Panel2Collapsed = Not SplitContainer1.Panel2Collapsed
        PropBrowser.SelectedObject = GanttPersonal
    End Sub
    Private Sub frmGraficPersonal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ini()
    End Sub

    Private Sub cmbFunctii_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFunctii.SelectedIndexChanged
        ' The first combo entry brings back the root filter. Any other entry filters by name,
        ' doubling single quotes so a name containing an apostrophe still forms a valid filter
        ' string.
        If CType(sender, ToolStripComboBox).SelectedItem.ToString = "Toate Funcțiile" Then
            dvNoduri.RowFilter = "IdParent is null"
        Else
            dvNoduri.RowFilter = "Denumire = '" & CType(sender, ToolStripComboBox).SelectedItem.ToString.Replace("'", "''") & "'"
        End If
    End Sub

    Private Sub GridGantt_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridGantt.MouseDoubleClick
        ' This gives the employee id, or the negated function id when a function row is double-clicked.
        ' The caller reads IdNavigator after Close.
        IdNavigator = GridGantt.FocusedCell.Node.ListItemWhenDataBound("Id")
        Me.Close()
    End Sub

    Private Sub GanttPersonal_OnTimeItem_AfterMove(ByVal aGantt As PlexityHide.GTP.Gantt, ByVal e As PlexityHide.GTP.TimeItemEventArgs) Handles GanttPersonal.OnTimeItem_AfterMove
        Dim aaa As TimeItem
        For Each aaa In tito
            ' The window title shows the moved item's new start.
            Me.Text = e.TimeItem.Start.ToString
        Next
        ' For the preset item, the label becomes the first cell text of the row it now sits on.
        If e.TimeItem.Identity = "titi" Then
            SetTextTimeItem(e.TimeItem, e.TimeItem.GanttRow.GridNode.CellValueAsString(0), System.Drawing.Color.Black)
        End If
    End Sub

    Private Sub GridGantt_OnCellSelectChanged(ByVal cell As PlexityHide.GTP.Cell, ByVal cellSelectChanged As PlexityHide.GTP.CellSelectChangedEventArgs) Handles GridGantt.OnCellSelectChanged
        ' Keeps the last cell whose selection changed.
        crrCell = cell

    End Sub

    Private Sub GridGantt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridGantt.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Rebuilding the menu on each right-click keeps it at a single item instead of adding
            ' one more each time.
            Me.cmnTItem.Items.Clear()
            Dim AddLib As New ToolStripMenuItem("Add Libere")
            Me.cmnTItem.Items.Add(AddLib)
            AddHandler AddLib.Click, AddressOf cmnCellGrid_Click
            GridGantt.ContextMenuStrip = Me.cmnTItem
        End If

    End Sub
    Private Sub cmnCellGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub


End Class
