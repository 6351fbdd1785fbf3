''' <summary>
''' Shows the ships of a dsNave dataset in a Gantt chart as a tree grid with time bars. The
''' constructor builds one grid column per column of the node table and binds the root nodes. As the
''' Gantt binds each node, SetTreeNodes maps the node's first layer to the Id, DataStart and
''' DataStop fields and feeds it the node's related time rows. As each time item is bound,
''' SetTimeItems stores its typed data row in UserReference so later handlers can reach the data.
''' The move and click handlers are empty.
''' </summary>
Public Class frnTest

    Private dsNave As dsNave

    Private Sub SetTreeNodes(ByVal Node As PlexityHide.GTP.GridNode)
        Try

            ' Assumes the row has at least one layer; any failure here, including a missing
            ' relation, is caught and shown in a message box instead of stopping the binding.
            Dim Layer As PlexityHide.GTP.Layer = PlexityHide.GTP.GanttRow.FromGridNode(Node).Layers(0)
            Layer.NameInDS_Identity = "Id"
            Layer.NameInDS_Start = "DataStart"
            Layer.NameInDS_Stop = "DataStop"


            ' Utilizez relatia creata intre tabela layer cu cea in care sunt legate tabele de timpi
            Layer.DataSource = Node.ListItemWhenDataBound.CreateChildView("LinkNodTimeItemNavigatori")


        Catch e As Exception
            MsgBox(e.Message)
        End Try
    End Sub

    Private Sub SetTimeItems(ByVal ti As PlexityHide.GTP.TimeItem)
        Try
            Dim aRow As dsNave.navGanttNavigatoriTimeItemsRow
            ' The bound row must come from the navGanttNavigatoriTimeItems table; otherwise the
            ' cast throws and the error is only shown as a message.
            aRow = ti.ListItemWhenDataBound.row
            ti.UserReference = aRow
        Catch e As Exception
            MsgBox(e.Message)
        End Try
    End Sub

    Private Sub DataBound_GridNode(ByVal GTPComponent As Object, ByVal e As PlexityHide.GTP.EachListItemWhenDataBoundArgs) Handles GanttNave.OnEachListItemWhenDataBound_GridNode
        Dim Node As PlexityHide.GTP.GridNode : Node = e.GTPObject
        SetTreeNodes(Node)
    End Sub

    Private Sub DataBound_TimeItem(ByVal GTPComponent As Object, ByVal e As PlexityHide.GTP.EachListItemWhenDataBoundArgs) Handles GanttNave.OnEachListItemWhenDataBound_TimeItem
        Dim ti As PlexityHide.GTP.TimeItem : ti = e.GTPObject
        SetTimeItems(ti)
    End Sub

    Public Sub New(ByVal dsNave As dsNave)

        ' Acest apel este cerut de catre designer.
        InitializeComponent()

        ' Adaugati orice cod de initializare in continuare dupa apelul InitializeComponent().
        Me.dsNave = dsNave
        ' assign the columns to the grid 
        For Each myColumn As System.Data.DataColumn In dsNave.navGanttNavigatoriNoduri.Columns
            Dim GridColumn As PlexityHide.GTP.GridColumn = New PlexityHide.GTP.GridColumn()
            ' Every column is added but only "Denumire" stays visible, so a table with Id,
            ' IdParent and Denumire shows a single tree column.
            GridColumn.Hide = (myColumn.ColumnName <> "Denumire")
            GridColumn.DataSourceColumn = myColumn.ColumnName
            GridColumn.Title = myColumn.ColumnName
            GridColumn.ReadOnly = True
            GridColumn.Width = 200
            GridColumn.Tree = True
            GanttNave.Grid.Columns.Add(GridColumn)
        Next


        ' Acum:
        Dim dvRoot As DataView = New DataView(dsNave.navGanttNavigatoriNoduri)
        ' Only parentless rows become roots; a row with IdParent 3 is left out of this view.
        dvRoot.RowFilter = "IdParent is null"

        ' si acum setez dataview-ul root:
        Me.GanttNave.GridProperties.RootNodes_DataSource = dvRoot

        'OPRIM EDITAREA IN GRID.
        GanttNave.Grid.Columns(0).ReadOnly = True

    End Sub

    Private Sub MyGantt_OnTimeItem_AfterMove(ByVal aGantt As PlexityHide.GTP.Gantt, ByVal e As PlexityHide.GTP.TimeItemEventArgs) Handles GanttNave.OnTimeItem_AfterMove

    End Sub

    Private Sub MyGantt_OnTimeItem_BeforeMove(ByVal aGantt As PlexityHide.GTP.Gantt, ByVal e As PlexityHide.GTP.TimeItemEventArgs) Handles GanttNave.OnTimeItem_BeforeMove

    End Sub

    Private Sub MyGantt_OnTimeItemAreaClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GanttNave.OnTimeItemAreaClick

    End Sub


End Class
