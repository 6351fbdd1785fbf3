''' <summary>
''' Shows, for the ship category selected in icgNaveCat, a crew grid with one numeric column per
''' state of that category, whose cells are per-post values kept in a link table. Selecting a
''' category stores IdNaveCat and rebuilds the columns, then FillEchipaj loads the values. Saving
''' writes them back through SalvareEchipaj, and saving or cancelling reloads them. Saving the
''' states rebuilds the grid and refreshes the Gantt layout rows. ColoaneStari and IdNaveCat are
''' shared state, so SetEchipaj must run before FillEchipaj or SalvareEchipaj, which read
''' ColoaneStari.
''' </summary>
Public Class frmConfigNave
    Dim ist As New torvaTia.IST_PUB.Utile

#Region "ini"
    Public Sub ini()
        icgNaveCat.ispDenInterogare = "navCatNav"
        icgNaveCat.Dock = DockStyle.Fill
        icgEchipaj.Dock = DockStyle.Fill
        icgStari.Dock = DockStyle.Fill
    End Sub

    Private Sub SetEchipaj()
        ' Both grid filters use IdNaveCat, so a category row must have been selected first.
        icgEchipaj.ispWhereInterogare = "navCatNavPosturi_IdCatNav=" & IdNaveCat
        icgEchipaj.ispDenInterogare = "navCatNavPosturi"

        icgStari.ispWhereInterogare = "navCatNavStari_IdCatNav=" & IdNaveCat
        icgStari.ispDenInterogare = "navCatNavStari"

        Dim dtStari As DataTable
        dtStari = ist.GetFilledTable("navCatNavStari", "IdCatNav=" & IdNaveCat)

        ' The list is replaced on each call, and FillEchipaj and SalvareEchipaj walk only the
        ' columns collected here.
        ColoaneStari = New List(Of DataColumn)
        Dim dc As DataColumn
        ' Columns follow NrOrd, and each is named by the state Id, so state 7 gives column "7".
        For Each dr As DataRow In dtStari.Select("", "NrOrd")
            dc = New DataColumn(dr("Id"), GetType(Integer))
            ColoaneStari.Add(dc)
            icgEchipaj.dtGrid.Columns.Add(dc)
            Dim col As New torvaTia.isColumn(torvaTia.IST_PUB.Utile._CellTemplate.TextBoxNumericCellTemplate, icgEchipaj, dc.ColumnName)
            With col
                .ispLabelText = dr("Simbol")
                .ToolTipText = dr("Denumire")
                .ispAliniere = DataGridViewContentAlignment.MiddleRight
                .ispFormatare = "N0"
                icgEchipaj.Grid.Columns.Add(col)
            End With
        Next

        FillEchipaj()
    End Sub

    Private Sub FillEchipaj()
        Dim dtEchipaj As DataTable
        dtEchipaj = ist.GetFilledTable("navLinkCatNavStareCatNavPost", "")
        For Each dc As DataColumn In ColoaneStari
            ' The column name is turned back into the state Id used as the link key.
            Dim IdStare As Integer = dc.ColumnName
            For Each drEchipaj As Object In icgEchipaj.dtGrid.Rows
                Dim IdPost As Integer = drEchipaj("navCatNavPosturi_Id")
                Dim drNewData As DataRow = LinieEchipaj(dtEchipaj, IdStare, IdPost)
                ' A default row made by LinieEchipaj is written at once, so the pair exists before
                ' the user edits it.
                If drNewData.RowState = DataRowState.Added Then ist.UpdateDataTable(dtEchipaj)

                '** set value
                drEchipaj(IdStare.ToString) = drNewData("Valoare")
            Next
        Next
    End Sub

    ''' <summary>
    ''' The link row of a state and post pair. A missing pair gets a link row with Valoare 0, so every
    ''' visible cell then has a row to save into.
    ''' </summary>
    Private Function LinieEchipaj(ByVal dtEchipaj As DataTable, ByVal IdStare As Integer, ByVal IdPost As Integer) As DataRow
        ' A pair matches on both ids, and only the first match is used.
        Dim Filter As String = "IdCatNavStare =" & IdStare & "  and IdCatNavPost =" & IdPost
        Dim drData() As DataRow = dtEchipaj.Select(Filter)
        If drData.Count > 0 Then Return drData(0)
        Dim drNewData As DataRow = dtEchipaj.NewRow
        ' New link rows take their Id from GetNewId("StareEchipaj"), not from the table.
        drNewData("Id") = ist.GetNewId("StareEchipaj")
        drNewData("IdCatNavStare") = IdStare
        drNewData("IdCatNavPost") = IdPost
        drNewData("Valoare") = 0
        dtEchipaj.Rows.Add(drNewData)
        Return drNewData
    End Function

    Private Sub SalvareEchipaj()
        Dim dtEchipaj As DataTable
        dtEchipaj = ist.GetFilledTable("navLinkCatNavStareCatNavPost", "")
        For Each dc As DataColumn In ColoaneStari
            Dim IdStare As Integer = dc.ColumnName
            For Each drEchipaj As Object In icgEchipaj.dtGrid.Rows
                Dim IdPost As Integer = drEchipaj("navCatNavPosturi_Id")

                '** correct value
                If Not IsNumeric(drEchipaj(IdStare.ToString)) OrElse drEchipaj(IdStare.ToString) = 0 Then
                    ' Zero or non-numeric cells are stored as DBNull, so a cell showing 0 saves a
                    ' null Valoare.
                    drEchipaj(IdStare.ToString) = DBNull.Value
                End If

                ' Takes the row that FillEchipaj created for this pair; a post added since has none
                ' yet and gets it here.
                Dim drNewData As DataRow = LinieEchipaj(dtEchipaj, IdStare, IdPost)
                drNewData("Valoare") = drEchipaj(IdStare.ToString)
            Next
        Next
        ' All pairs are written in one update after every cell has been copied.
        ist.UpdateDataTable(dtEchipaj)
    End Sub
#End Region

#Region "events"
    Private Sub frmConfigNave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ini()
    End Sub

    Dim IdNaveCat As Integer
    Private Sub icgCategoriiNave_CurrentRowChanged(ByRef dgvRow As System.Windows.Forms.DataGridViewRow) Handles icgNaveCat._CurrentRowChanged
        ' The Id is stored before SetEchipaj, whose queries filter on it.
        IdNaveCat = dgvRow.Cells("navCatNav_Id").Value
        SetEchipaj()
    End Sub

    Private Sub icgEchipaj_Saving(ByRef Cancel As Boolean) Handles icgEchipaj._Saving
        ' Runs on the grid's saving event, so the link table is written during the grid's save;
        ' Cancel is left unchanged.
        SalvareEchipaj()
    End Sub

    Private Sub icgEchipaj_Saved(ByVal Sender As torvaTia.isGrid) Handles icgEchipaj._Saved
        ' Reloads values after a save so the cells show the stored data.
        FillEchipaj()
    End Sub
    Private Sub icgEchipaj_Canceled(ByVal Sender As torvaTia.isGrid) Handles icgEchipaj._Canceled
        FillEchipaj()
    End Sub

    Private ColoaneStari As List(Of DataColumn)
    Private Sub icgStari_Saved(ByVal Sender As torvaTia.isGrid) Handles icgStari._Saved
        ' A change to the states changes the column set, so the crew grid and the layout rows are
        ' rebuilt.
        SetEchipaj()
        SetGantLayout()
    End Sub

    Private Sub SetGantLayout()
        Dim dtStari As DataTable
        dtStari = ist.GetFilledTable("navCatNavStari", "IdCatNav=" & IdNaveCat)
        Dim dtLayout As DataTable
        dtLayout = ist.GetFilledTable("navGanttNaveTimeItemsLayout", "")
        Dim drLayout As DataRow = Nothing
        For Each dr As DataRow In dtStari.Rows
            Dim Id As Integer = dr("Id")
            Dim drLayoutes As DataRow()
            ' Layout rows are matched by IdCorespondent, and a new row also takes the state Id as
            ' its own Id.
            drLayoutes = dtLayout.Select("IdCorespondent=" & Id)
            If drLayoutes.Count > 0 Then
                drLayout = drLayoutes(0)
            Else
                drLayout = dtLayout.NewRow
                drLayout("Id") = Id
                drLayout("IdCorespondent") = Id
                dtLayout.Rows.Add(drLayout)
            End If
            ' Style and colour are set on found and new rows alike, so the layout always follows
            ' the state's Color.
            drLayout("Style") = PlexityHide.GTP.TimeItemStyle.Rectangle
            drLayout("Color") = dr("Color")
        Next

        ist.UpdateDataTable(dtLayout)
    End Sub
#End Region

End Class
