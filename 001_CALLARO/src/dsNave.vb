''' <summary>
''' Typed DataSet of the vessels planning charts (frmNavePontaj, frmPersonalPontaj, frnTest).
''' Each table is named as its database table, so Utile.FillTable / UpdateDataTable read and write
''' it through "Select * FROM TableName". The relations give the child views that the charts bind:
''' sub-nodes of a node (IdParent) and the time items of a node (IdNod). They carry no constraints,
''' so rows can be filled, cleared and added in any order.
''' </summary>
Partial Public Class dsNave
    Inherits DataSet

    Private ReadOnly tblNaveNoduri As navGanttNaveNoduriDataTable
    Private ReadOnly tblNaveTimeItems As navGanttNaveTimeItemsDataTable
    Private ReadOnly tblNavigatoriNoduri As navGanttNavigatoriNoduriDataTable
    Private ReadOnly tblNavigatoriTimeItems As navGanttNavigatoriTimeItemsDataTable

    Public Sub New()
        DataSetName = "dsNave"
        tblNaveNoduri = New navGanttNaveNoduriDataTable()
        tblNaveTimeItems = New navGanttNaveTimeItemsDataTable()
        tblNavigatoriNoduri = New navGanttNavigatoriNoduriDataTable()
        tblNavigatoriTimeItems = New navGanttNavigatoriTimeItemsDataTable()
        Tables.AddRange(New DataTable() {tblNaveNoduri, tblNaveTimeItems, tblNavigatoriNoduri, tblNavigatoriTimeItems})

        Relations.Add(New DataRelation("LinkNoduriNave", tblNaveNoduri.Columns("Id"), tblNaveNoduri.Columns("IdParent"), False))
        Relations.Add(New DataRelation("LinkNodTimeItemNave", tblNaveNoduri.Columns("Id"), tblNaveTimeItems.Columns("IdNod"), False))
        Relations.Add(New DataRelation("LinkNoduriNavigatori", tblNavigatoriNoduri.Columns("Id"), tblNavigatoriNoduri.Columns("IdParent"), False))
        Relations.Add(New DataRelation("LinkNodTimeItemNavigatori", tblNavigatoriNoduri.Columns("Id"), tblNavigatoriTimeItems.Columns("IdNod"), False))
    End Sub

    Public ReadOnly Property navGanttNaveNoduri As navGanttNaveNoduriDataTable
        Get
            Return tblNaveNoduri
        End Get
    End Property

    Public ReadOnly Property navGanttNaveTimeItems As navGanttNaveTimeItemsDataTable
        Get
            Return tblNaveTimeItems
        End Get
    End Property

    Public ReadOnly Property navGanttNavigatoriNoduri As navGanttNavigatoriNoduriDataTable
        Get
            Return tblNavigatoriNoduri
        End Get
    End Property

    Public ReadOnly Property navGanttNavigatoriTimeItems As navGanttNavigatoriTimeItemsDataTable
        Get
            Return tblNavigatoriTimeItems
        End Get
    End Property

    ''' <summary>
    ''' Adds the columns to a table and makes Id its primary key, which Rows.Find needs.
    ''' </summary>
    Private Shared Sub AddColumns(table As DataTable, ParamArray columns() As Object)
        For i As Integer = 0 To columns.Length - 1 Step 2
            table.Columns.Add(CStr(columns(i)), CType(columns(i + 1), Type))
        Next
        table.PrimaryKey = New DataColumn() {table.Columns("Id")}
    End Sub

    ''' <summary>
    ''' Vessel chart tree: a level 1 node per vessel (Id = vessel Id, IdParent null) and a level 2
    ''' node per post of its category.
    ''' </summary>
    Partial Public Class navGanttNaveNoduriDataTable
        Inherits TypedTableBase(Of navGanttNaveNoduriRow)

        Public Sub New()
            TableName = "navGanttNaveNoduri"
            AddColumns(Me, "Id", GetType(Integer), "IdParent", GetType(Integer), "Nivel", GetType(Integer),
                       "Denumire", GetType(String), "IdCatNav", GetType(Integer), "IdCatNavPost", GetType(Integer),
                       "IdFunctieNavigator", GetType(Integer), "NrOrdine", GetType(Integer))
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New navGanttNaveNoduriRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(navGanttNaveNoduriRow)
        End Function
    End Class

    Partial Public Class navGanttNaveNoduriRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    ''' <summary>
    ''' Vessel chart items: states of a vessel (IdCatNavStare &gt; 0, chained by IdPredecesor /
    ''' IdSuccesor) and post intervals under a state (IdParentItem), with the crew member in IdSalariat.
    ''' </summary>
    Partial Public Class navGanttNaveTimeItemsDataTable
        Inherits TypedTableBase(Of navGanttNaveTimeItemsRow)

        Public Sub New()
            TableName = "navGanttNaveTimeItems"
            AddColumns(Me, "Id", GetType(Integer), "IdNod", GetType(Integer), "IdParentItem", GetType(Integer),
                       "IdPredecesor", GetType(Integer), "IdSuccesor", GetType(Integer), "Denumire", GetType(String),
                       "DataStart", GetType(DateTime), "DataStop", GetType(DateTime),
                       "IdCatNavStare", GetType(Integer), "IdSalariat", GetType(Integer))
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New navGanttNaveTimeItemsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(navGanttNaveTimeItemsRow)
        End Function
    End Class

    Partial Public Class navGanttNaveTimeItemsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    ''' <summary>
    ''' Crew chart tree, built by code: a function node (IdParent null) and under it its members.
    ''' </summary>
    Partial Public Class navGanttNavigatoriNoduriDataTable
        Inherits TypedTableBase(Of navGanttNavigatoriNoduriRow)

        Public Sub New()
            TableName = "navGanttNavigatoriNoduri"
            AddColumns(Me, "Id", GetType(Integer), "IdParent", GetType(Integer), "Denumire", GetType(String))
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New navGanttNavigatoriNoduriRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(navGanttNavigatoriNoduriRow)
        End Function
    End Class

    Partial Public Class navGanttNavigatoriNoduriRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    ''' <summary>
    ''' Crew chart items: the mirror of an occupied post interval, under the same Id, with the crew
    ''' member as IdNod and the vessel name as Denumire.
    ''' </summary>
    Partial Public Class navGanttNavigatoriTimeItemsDataTable
        Inherits TypedTableBase(Of navGanttNavigatoriTimeItemsRow)

        Public Sub New()
            TableName = "navGanttNavigatoriTimeItems"
            AddColumns(Me, "Id", GetType(Integer), "IdNod", GetType(Integer), "IdTipPontaj", GetType(Integer),
                       "Denumire", GetType(String), "DataStart", GetType(DateTime), "DataStop", GetType(DateTime))
        End Sub

        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New navGanttNavigatoriTimeItemsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(navGanttNavigatoriTimeItemsRow)
        End Function
    End Class

    Partial Public Class navGanttNavigatoriTimeItemsRow
        Inherits DataRow

        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property Id As Integer
            Get
                Return CInt(Me("Id"))
            End Get
            Set(value As Integer)
                Me("Id") = value
            End Set
        End Property

        Public Property IdNod As Integer
            Get
                Return CInt(Me("IdNod"))
            End Get
            Set(value As Integer)
                Me("IdNod") = value
            End Set
        End Property

        Public Property IdTipPontaj As Integer
            Get
                Return CInt(Me("IdTipPontaj"))
            End Get
            Set(value As Integer)
                Me("IdTipPontaj") = value
            End Set
        End Property
    End Class

End Class
