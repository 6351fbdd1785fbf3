' Loads a query-driven grid and handles its edits. SetGrid checks the role's rights, builds the
' query object, pages the rows into a DataTable bound through a DataView, builds the columns from
' the table schema and saved field properties, and applies the saved sort. Edits go through shared
' lists: InsertGrid records each new row's id in arrModifRows and its cells in arrModifCells,
' ValidareDateImputTabel checks those cells, and UpdateGrid writes back every recorded row. While
' SuspentEvent is True, CrrCellChanged does nothing; it tracks the current column, data row and
' state buttons and raises _CurrentRowChanged.
Option Explicit On
Imports torvaTia.IST_PUB.FormsUtils.FormsUtils
Imports System.Data.SqlClient
Imports torvaTia.IST_PUB
Imports torvaTia.GT.GT
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports torvaTia.Connections.Methods
Imports torvaTia.IST_PUB.my
Imports appShared

Partial Public Class isGrid
    Inherits System.Windows.Forms.UserControl
#Region "|----------------------------------------------Proceduri de CREARE Grid---------------------------------------------|"
    ''' <summary>
    ''' If the role lacks rights, shows the glass panel message instead of loading. An id of -1
    ''' unbinds the grid. Otherwise the grid is rebuilt from a new query object. On the -1 path, and
    ''' when the query string is empty, SuspentEvent is left True.
    ''' </summary>
    Public Sub SetGrid()
        lblDenumireGrid.AutoSize = False
        lblDenumireGrid.Width = 150
        If VerificareDrepturi(IdStringInterogare) = True Then
            SuspentEvent = True
            GlassPanel1.Visible = False
            If IdStringInterogare = -1 Then
                Grid.DataSource = Nothing
            Else

                ' The query object supplies the query text, key name, main table name and data
                ' adapter used below.
                icgInterogare = New isInterog(IdStringInterogare, FiltruGrid)

                StringInterogare = icgInterogare.ispStringInterogare
                If StringInterogare <> "" Then
                    NumePKint = icgInterogare.ispPKName
                    DataTableName = icgInterogare.ispMainTableName
                    ' Runs before dtGrid is replaced, so pending edits to the old table can still
                    ' be saved or cancelled.
                    VerificareStareGrid()
                    adpGrid = icgInterogare.ispDataAdapter
                    ' Windows Forms scrolls back to the first column when the columns are cleared;
                    ' Mono keeps the grid scrolled, then paints and selects past the new columns. Its
                    ' grid takes the position from the scroll bar when resized.
                    Dim bara = Grid.Controls.OfType(Of HScrollBar).FirstOrDefault
                    If Environment.OSVersion.Platform = PlatformID.Unix AndAlso Not IsNothing(bara) AndAlso bara.Value > 0 Then
                        bara.Value = 0
                        Grid.Width -= 1
                        Grid.Width += 1
                    End If
                    ' The table is named after the query id, so id 12 gives table "12", which the
                    ' delete prompts show.
                    dtGrid = New DataTable(IdStringInterogare.ToString)
                    dvGrid.Table = dtGrid
                    ' With no columns left, FillGridDataTable calls AddColumns, because it builds
                    ' columns only when the grid has none.
                    Grid.Columns.Clear()

                    HidePanelCkColumns()
                    Me.Visible = True
                    FillGridDataTable()
                    SuspentEvent = False
                End If

            End If
        Else
            GlassPanel1.Text = "Rolul """ & ISS.RolName & """ nu are drepturi de vizualizare a acestei componente"
            GlassPanel1.Visible = True
            GlassPanel1.BringToFront()
            bara.Visible = False
            Me.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Order matters: properties are set before the reload, and the WHERE text and filter lists are
    ''' rebuilt from the freshly loaded query and view.
    ''' </summary>
    Public Sub ResetGrid()
        Ini()
        SetGridProp()
        SetGrid()
        SetWhereTotal()
        'Refresh valori filtre
        With Grid
            For Each icCol As isColumn In .Columns
                If icCol.ispFiltru Then
                    With icCol.FilterBox
                        ' Each filter column's check list gets the distinct values of that column
                        ' as the view currently shows them, sorted by value.
                        .dtCkList = .ParentGrid.dvGrid.ToTable(True, icCol.Name)
                        .dvCkList.Table = .dtCkList
                        .dvCkList.Sort = icCol.Name
                        .cklLista.DisplayMember = icCol.Name
                    End With
                End If
            Next
        End With
        RaiseEvent _Refreshed()
    End Sub

    ''' <summary>
    ''' User id -1 passes every check. The rights row is matched on role and scope: role 3 and id 12
    ''' give "IdRol=3 AND IdScop=12". Only the first match is read. With no match, access is granted
    ''' and button visibility stays unchanged. A match with UserView 0 or less denies access.
    ''' </summary>
    Public Function VerificareDrepturi(ByVal idInt As Integer) As Boolean
        If ISS.idUser = -1 Then Return True
        Dim dr() As DataRow = ISS.dtUserRolKey.Select("IdRol=" & ISS.idRol & " AND IdScop=" & idInt)
        If dr.Length > 0 Then
            If dr(0)("UserView") > 0 Then
                btnAddVizibil = dr(0)("UserAdd")
                btnEditVizibil = dr(0)("UserUp")
                btnPrintVizibil = dr(0)("UserUp")
                btnDeleteVizibil = dr(0)("UserDel")
            Else
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' In design mode, asks whether to keep the layout. While editing, it prompts once, at the
    ''' first Modified row, then stops. With no Modified rows it cancels the edit without asking;
    ''' rows that are only Added do not trigger the prompt.
    ''' </summary>
    Private Sub VerificareStareGrid()
        Dim r As MsgBoxResult
        If GridOnImplementare = True Then
            r = MsgBox("Salvezi modificările asupra gridului?", MsgBoxStyle.YesNo)
            If r = MsgBoxResult.Yes Then
                SetOnImplementare(False, True)
            Else
                SetOnImplementare(False, False)
            End If
        ElseIf OnEditare = True Then
            For Each drv As DataRow In dtGrid.Rows
                If drv.RowState = DataRowState.Modified Then
                    r = MsgBox("Salvezi modificările asupra gridului?", MsgBoxStyle.YesNo)
                    If r = MsgBoxResult.Yes Then
                        UpdateGrid(True)
                    Else
                        CancelEdit(True)
                    End If
                    Exit Sub
                End If
            Next
            CancelEdit(True)
        End If
    End Sub

#End Region

#Region "|-----------------------------------------------End-Proceduri de CREARE Grid----------------------------------------|"

    ''' <summary>
    ''' Clears icColCrr when there is no current row, the grid is empty or events are suspended.
    ''' </summary>
    Private Sub SetCurrentColumn()
        If IsNothing(Grid.CurrentRow) = True Or Grid.RowCount = 0 Or SuspentEvent = True Then
            icColCrr = Nothing
            Exit Sub
        End If
        icColCrr = Grid.CurrentCell.OwningColumn
        ' Key dots become underscores, so "Doc.Id" reads column "Doc_Id". Any failure leaves
        ' IdLinie unchanged.
        If Not IsNothing(Grid.CurrentRow) Then Try : IdLinie = Grid.CurrentRow.Cells(icgInterogare.ispPKName.Replace(".", "_")).Value : Catch ex As Exception : End Try
        ' In design mode the current column is selected and shown in the property grid, limited to
        ' the "Aspect" category. When several columns are selected they are edited together.
        If GridOnImplementare = True Then
            icColCrr.Selected = True
            If Grid.SelectedColumns.Count > 1 Then
                Dim arrCol(Grid.SelectedColumns.Count - 1) As isColumn
                Dim i As Integer = 0
                For Each c As isColumn In Grid.SelectedColumns
                    arrCol(i) = c
                    i += 1
                Next
                propColGrid.SelectedObjects = arrCol
            Else
                propColGrid.SelectedObject = icColCrr
            End If
            propColGrid.BrowsableAttributes = New AttributeCollection(New System.Attribute() {New System.ComponentModel.CategoryAttribute("Aspect")})

            lblDenCol.Text = icColCrr.Name
        End If
    End Sub

    Private Sub HidePanelCkColumns()
        Panel2.Visible = False
        Splitter1.Visible = Panel2.Visible
        panShowColumn.Visible = Panel2.Visible
        ClearControls(panShowColumn.Controls)
    End Sub

#End Region

#Region "|--------------------------------------------Proceduri de POPULARE Grid----------------------------------|"

    ''' <summary>
    ''' Events stay suspended for the whole reload so cell-change handling never sees a half-filled
    ''' table.
    ''' </summary>
    Public Sub FillGridDataTable()
        SuspentEvent = True

        ResetCurrentCell(False)
        dtGrid.Clear()
        Try
            'IAU schema tabelului si o mapez
            adpGrid.FillSchema(dtGrid, SchemaType.Mapped)
            FillGrid()
            ' Rows.Find, used by CrrCellChanged, UpdateGrid and DelJoin, needs this key. A key
            ' name containing "#" gets no key, and its constraints are cleared so duplicate rows
            ' are accepted.
            If NumePKint.Contains("#") = False Then
                dtGrid.PrimaryKey = New DataColumn() {dtGrid.Columns(NumePKint.Replace(".", "_"))}
            Else
                dtGrid.Constraints.Clear()
            End If

            NrRows = dtGrid.Rows.Count

            ' Setting the text to empty and back raises the text-change handling again even when
            ' the search text is unchanged.
            Dim txt = txtFind.Text
            txtFind.Text = ""
            txtFind.Text = txt
        Catch ex As Exception
            ' Load errors are shown, and the method still goes on to build columns and apply the
            ' sort.
            MsgBox(ex.Message)
        End Try
        If Grid.Columns.Count = 0 Then AddColumns()
        SetOrderGrid()

        ResetCurrentCell(True)
        SuspentEvent = False
        ' The row made current by the reload is taken as a move to it: IdLinie, its data row as
        ' CurrentDataRow with its states' buttons, and _CurrentRowChanged (the rows before left the
        ' table with Clear).
        crRow = Nothing
        CrrCellChanged()
    End Sub

    Private Sub bkw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bkw.DoWork

    End Sub

    Private Sub bkw_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bkw.ProgressChanged

    End Sub

    Private Sub bkw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkw.RunWorkerCompleted

    End Sub

    ''' <summary>
    ''' Fetches rows in pages of 100. With Nr = 250, i takes the values 0, 100 and 200, giving
    ''' OFFSET 0, 100 and 200 with FETCH NEXT 100. Each page is ordered by the key so pages do not
    ''' overlap. The base query must not already end in ORDER BY.
    ''' </summary>
    Private Sub FillGrid()
        Dim sc As String = adpGrid.SelectCommand.CommandText
        Dim i As Integer = 0
        Dim piese As Integer = 100
        Dim StrOrder = " ORD ER BY Id OFFSET " & i & " ROWS FETCH NEXT " & piese & " ROWS ONLY"
        Dim NumeTabelaSursa = icgInterogare.ispPKName.Replace(DataTableName, "").Replace(".", "")
        NumeTabelaSursa = icgInterogare.ispPKName
        Dim Nr As Integer = icgInterogare("")
        prb.Visible = True
        prb.Value = 0
        ' The progress bar's maximum is the row count, and each page adds 100, which the bar caps
        ' at its maximum.
        prb.Maximum = Nr
        For i = 0 To Nr - 1 Step piese
            prb.Increment(piese)
            StrOrder = " ORDER BY " & NumeTabelaSursa & " OFFSET " & i & " ROWS FETCH NEXT " & piese & " ROWS ONLY"
            adpGrid.SelectCommand.CommandText = sc & StrOrder
            adpGrid.Fill(dtGrid)
            ' Repaints between pages so the progress stays visible during a long load.
            Me.Refresh()
        Next
        ' Restores the unpaged query text for later use of the adapter.
        adpGrid.SelectCommand.CommandText = sc
        prb.Visible = False
    End Sub

    ''' <summary>
    ''' ispStrImput holds a direction, optionally followed by a priority: "0" means ascending and
    ''' any other value descending. For column A "1 2" and column B "0 1", the rows are (2, DESC, A)
    ''' and (1, ASC, B). These give GridSort "B ASC, A DESC" and label text built from the header
    ''' texts.
    ''' </summary>
    Private Sub SetOrderGrid()
        Dim tbl As New DataTable
        Dim cIdx As New DataColumn("Index")
        Dim cOrder As New DataColumn("Order")
        Dim cColN As New DataColumn("ColName")

        ' These columns are String-typed by default, so "Index ASC" sorts as text, and priority
        ' "10" comes before "2".
        tbl.Columns.AddRange(New DataColumn() {cIdx, cOrder, cColN})

        GridSort = ""
        For Each icCol As isColumn In Grid.Columns
            If icCol.ispSort = True Then
                Dim drw As DataRow = tbl.NewRow
                Dim str() As String = icCol.ispStrImput.Split
                If str.Length = 1 Then
                    drw("Index") = 0
                    If icCol.ispStrImput = "0" Then
                        drw("Order") = "ASC"
                    Else
                        drw("Order") = "DESC"
                    End If
                    drw("ColName") = icCol.Name
                Else
                    drw("Index") = str(1)
                    If str(0) = "0" Then
                        drw("Order") = "ASC"
                    Else
                        drw("Order") = "DESC"
                    End If
                    drw("ColName") = icCol.Name
                End If
                tbl.Rows.Add(drw)
            End If
        Next

        ' GridSortText is rebuilt only when at least one column sorts; otherwise the label keeps
        ' its previous text while the view sort is cleared.
        If tbl.Rows.Count > 0 Then
            GridSort = ""
            Dim arrDrw() As DataRow = tbl.Select("", "Index ASC")
            For Each drw As DataRow In arrDrw
                If GridSort = "" Then
                    GridSort = drw("ColName").ToString & " " & drw("Order").ToString
                Else
                    GridSort = GridSort & ", " & drw("ColName").ToString & " " & drw("Order").ToString
                End If
            Next
            Dim arrS() As String = GridSort.Split(",")
            GridSortText = ""
            For Each Strr In arrS
                Dim ss() As String = Strr.Trim.Split()
                If GridSortText = "" Then
                    GridSortText = Grid.Columns(ss(0)).HeaderText & " " & ss(1)
                Else
                    GridSortText = GridSortText & ", " & Grid.Columns(ss(0)).HeaderText & " " & ss(1)
                End If
            Next
        End If
        dvGrid.Sort = GridSort
        lblSort.Text = "Sort: " & GridSortText
    End Sub

    ''' <summary>
    ''' Takes everything from the first WHERE, in any case, to the end and removes every WHERE word.
    ''' "SELECT * FROM Doc WHERE IdP = 5" with ispWhereInterogare "Stare = 1" gives " IdP = 5 AND
    ''' Stare = 1". Any clause after the WHERE stays in the text.
    ''' </summary>
    Private Sub SetWhereTotal()
        Dim WhereTotalInterogare As String
        Dim idxWhere = StringInterogare.IndexOf("WHERE", StringComparison.CurrentCultureIgnoreCase)
        If idxWhere = -1 Then
            WhereTotalInterogare = ""
        Else
            WhereTotalInterogare = Regex.Replace(StringInterogare.Substring(idxWhere, StringInterogare.Length - idxWhere), "WHERE", "", RegexOptions.IgnoreCase)
        End If


        Dim WhereRowPredefinit As String
        If ispWhereInterogare = "" Then
            WhereRowPredefinit = ""
        Else
            WhereRowPredefinit = ispWhereInterogare
        End If

        If WhereTotalInterogare <> "" And WhereRowPredefinit <> "" Then
            WhereTotal = WhereTotalInterogare & " AND " & WhereRowPredefinit
        ElseIf WhereTotalInterogare <> "" Then
            WhereTotal = WhereTotalInterogare
        ElseIf WhereRowPredefinit <> "" Then
            WhereTotal = WhereRowPredefinit
        Else
            WhereTotal = ""
        End If

    End Sub

    Public Sub AddColumns()
        Dim i As Integer
        Dim PozModificate As Boolean = False
        Dim FiltruVizibil As Boolean = False

        ' A LIKE pattern over saved field properties: control "isGrid1" with query 12 gives
        ' "isGrid1.12.%".
        Dim strParam = Me.Name & "." & ispIdInterogare & ".%"

        If ISS.dtFieldProp.Rows.Count = 0 Then ist.GetSchema(ISS.dtFieldProp)
        ' Loads this grid's properties from the database only when none are cached for the
        ' pattern.
        If ISS.dtFieldProp.Select("Id Like '" & strParam & "'", "").Length = 0 Then
            ist.FillTable(ISS.dtFieldProp, "Id Like '" & strParam & "'", False)
        End If


        For Each dc As DataColumn In dtGrid.Columns
            Dim icCol As isColumn
            ' Binary columns get the image cell template with a default image for nulls; all
            ' others use text cells.
            If dc.DataType.FullName = "System.Byte[]" Then
                icCol = New isColumn(Utile._CellTemplate.Ico, Me, dc.ColumnName)
                icCol.DefaultCellStyle.NullValue = ist.GetImageSql(1)
            Else
                icCol = New isColumn(Utile._CellTemplate.Text, Me, dc.ColumnName)
            End If
            Grid.Columns.Add(icCol)
            ' Columns without saved properties take their index as position, and the properties
            ' are saved at the end.
            If icCol.NewInTown Then
                icCol.ispPozitie = icCol.Index.ToString
                PozModificate = True
            End If
            icCol.DataPropertyName = icCol.Name

            i += 1
        Next

        For Each icCol As isColumn In Grid.Columns
            If icCol.ispFiltru Then FiltruVizibil = True
            Try
                ' If a saved position cannot be applied, every column's position is reset from its
                ' current display index and the loop stops. Columns after it keep their default
                ' visibility, and FiltruVizibil counts only the columns reached.
                icCol.DisplayIndex = icCol.ispPozitie
                icCol.Visible = icCol.ispVizibil
            Catch ex As Exception
                For Each icc As isColumn In Grid.Columns
                    icc.ispPozitie = icc.DisplayIndex
                Next
                PozModificate = True
                GoTo finish
            End Try
        Next

finish:
        If PozModificate Then ist.UpdateDataTable(ISS.dtFieldProp)
        btnFiltru.Visible = FiltruVizibil
    End Sub

#End Region

#Region "|--------------------End Proceduri de ADD, DEL, UPD in tabel---------------------------------------------------------------|"
    ''' <summary>
    ''' SuspendAdd and design mode block the insert; SuspendAdd suppresses exactly one call and is
    ''' cleared here.
    ''' </summary>
    Public Sub InsertGrid()

        If GridOnImplementare = True Then
            MsgBox("Grid în curs de impoementare")
            Exit Sub
        End If
        If SuspendAdd = True Then
            SuspendAdd = False
            Exit Sub
        End If
        Dim IdLineAdded As Integer = -1
        drAdded = Nothing

        ' The table is the part of the key name before the first dot: "Doc.Id" gives table "Doc"
        ' and key column "Doc_Id".
        Dim splitedValues() As String = NumePKint.Split(".")
        Dim numeTabel As String = splitedValues(0)
        IdLineAdded = ist.InsertNewLine(numeTabel, WhereTotal)

        ' InsertNewLine creates the row in the database; only a returned id above -1 adds it
        ' locally.
        If IdLineAdded > -1 Then
            drAdded = dtGrid.NewRow
            drAdded(NumePKint.Replace(".", "_")) = IdLineAdded
            'SOLUTIE PROVIZORIE
            If WhereTotal <> "" Then
                ' Assumes WhereTotal is a single "field = value" condition. For example "
                ' dbo.Doc.IdP = 5" gives column "Doc_IdP" and the value " 5", so the new row falls
                ' inside the grid's filter.
                ' A filter of several conditions gives each column the value of its first condition,
                ' as InsertNewLine does.
                For Each conditie As String In Regex.Split(WhereTotal, " AND | OR ", RegexOptions.IgnoreCase)
                    If Not conditie.Contains("=") Then Continue For
                    Dim NumeCampWhereTotal As String = conditie.Split("=")(0).Replace(".", "_").Replace("(", "").Trim

                    NumeCampWhereTotal = NumeCampWhereTotal.Replace("dbo_", "")

                    ' Only still-empty columns are filled. Quotes and closing parentheses are
                    ' removed, so "(Nume = 'abc')" gives column "Nume" the value "abc".
                    If IsDBNull(drAdded(NumeCampWhereTotal)) Then drAdded(NumeCampWhereTotal) = conditie.Split("=")(1).Replace("'", "").Replace(")", "").Trim
                Next
            End If
            dtGrid.Rows.Add(drAdded)
            If IsNothing(drAdded) Then
                MsgBox("Linia adaugata nu corespunde criteriului de filtrare, nu se regaseste in tabelul sursa")
                Exit Sub
            End If

            ist.SetStareIni(drAdded, DataTableName)

            ' Sorting descending on the table name plus "_Id" relies on the new id being the
            ' highest, so the new row lands at index 0 for the next line.
            SetOrderForAdd(numeTabel & "_Id")
            dataGridRowAdded = Grid.Rows(0)

            GetSerie(IdLineAdded)

            ' These cells are what ValidareDateImputTabel later checks: the first displayed cell
            ' and every visible cell of the new row.
            arrModifCells.Add(dataGridRowAdded.Cells(Grid.FirstDisplayedScrollingColumnIndex))
            For Each sc As isColumn In Grid.Columns
                ' Columns still empty after the filter values get their default value.
                If IsDBNull(drAdded(sc.Name)) Then
                    SetValoarePredefinita(IdLineAdded, sc)
                End If
                If sc.Visible Then
                    arrModifCells.Add(dataGridRowAdded.Cells(sc.Index))
                End If
            Next


            If OnEditare = False Then SetEditare(True)

            ' arrModifRows drives UpdateGrid's write-back; idNewAdded keeps the ids created in
            ' this edit session.
            arrModifRows.Add(IdLineAdded)
            idNewAdded.Add(IdLineAdded)
            Grid.CurrentCell = Grid.Rows(0).Cells(Grid.FirstDisplayedScrollingColumnIndex)
        End If

    End Sub

    ''' <summary>
    ''' Validates when asked and always ends the edit afterwards.
    ''' </summary>
    Public Sub UpdateGrid(ByVal validare As Boolean)
        UpdateGrid(validare, True)
    End Sub

    ''' <summary>
    ''' A failed validation sets EditValidatOK to False and writes nothing. Otherwise each recorded
    ''' id is found in dtGrid through its primary key and written back, then the edit ends unless
    ''' CancelEditare is False.
    ''' </summary>
    Public Sub UpdateGrid(ByVal validare As Boolean, ByVal CancelEditare As Boolean)

        If validare = True Then

            If ValidareDateImputTabel() = False Then
                EditValidatOK = False
                Exit Sub
            Else
                EditValidatOK = True
            End If
        End If

        Dim drv As DataRow

        For Each ModifRow As Integer In arrModifRows
            drv = dtGrid.Rows.Find(ModifRow)

            isi.UpdateDataRowInterogare(drv)

        Next

        If CancelEditare Then
            CancelEdit(False)
        End If

    End Sub

    ''' <summary>
    ''' Design mode blocks deletion. SuspendDel suppresses one call and is cleared, whether here or
    ''' in DelJoin.
    ''' </summary>
    Public Sub DelGrid()
        If GridOnImplementare = True Then
            Exit Sub
        End If
        If SuspendDel = True Then
            SuspendDel = False
            Exit Sub
        End If
        Dim r As MsgBoxResult
        Dim Mesaj As String = ""
        If Grid.Rows.Count = 0 Then
            MsgBox("Nu există linii în tabelul " & dtGrid.TableName)
            Exit Sub
        End If
        ResetCurrentCell(True)
        If Grid.SelectedRows.Count = 1 Then
            Mesaj = "Sunteți sigur că ștergeți linia selectată" & " din tabelul " & dtGrid.TableName & "?"
        Else
            Mesaj = "Sunteți sigur că ștergeți " & Grid.SelectedRows.Count & " linii selectate din tabelul " & dtGrid.TableName & "?"
        End If
        r = MsgBox(Mesaj, MsgBoxStyle.YesNo, "Stergere linii din tabelul " & dtGrid.TableName & ".")
        If r = MsgBoxResult.No Then Exit Sub

        For Each dgwr As DataGridViewRow In Grid.SelectedRows
            ' Reads the key from the grid cell named like the table's key column, which works
            ' because AddColumns names grid columns after table columns.
            Dim pkvalue = dgwr.Cells(dtGrid.PrimaryKey(0).ColumnName).Value
            DelJoin(pkvalue)
        Next
        ResetCurrentCell(False)
    End Sub

    ''' <summary>
    ''' Deletes by the "Id" column of the main table in the database, then marks the matching local
    ''' row as deleted.
    ''' </summary>
    Public Sub DelJoin(ByVal Id As Object)
        If SuspendDel = True Then
            SuspendDel = False
            Exit Sub
        End If
        ist.DeleteSQLByCod(icgInterogare.ispMainTableName, "Id", Id)
        dtGrid.Rows.Find(Id).Delete()
    End Sub

#End Region

#Region "|---------------------------------------EVENTS -------------------------------------------------|"

    ''' <summary>
    ''' Rebuilds the state-process buttons only when the current data row actually changes. Without
    ''' a current row, or with a "#" key, CurrentDataRow is cleared and the process button hidden.
    ''' Any exception ends the method silently, skipping the remaining steps.
    ''' </summary>
    Private Sub CrrCellChanged()
        If SuspentEvent Then Exit Sub
        SetCurrentColumn()
        txtMemoText.Visible = False
        panMem.Visible = False
        Try
            If Not IsNothing(Grid.CurrentRow) AndAlso
              NumePKint.Contains("#") = False AndAlso
              NumePKint.Contains("#") = False Then
                If Not CurrentDataRow Is dtGrid.Rows.Find(Grid.CurrentRow.Cells(NumePKint.Replace(".", "_")).Value) Then
                    CurrentDataRow = dtGrid.Rows.Find(Grid.CurrentRow.Cells(NumePKint.Replace(".", "_")).Value)
                    SetStare = New torvaTia.isSetConcept(btnProcese, DataTableName, CurrentDataRow)
                    If SetStare.EsteConcept = True Then
                        SetStare.SetBtnProcese(Me)
                    End If
                End If
            Else
                CurrentDataRow = Nothing
                btnProcese.Visible = False
            End If

            If Not SuspentEvent AndAlso Not IsNothing(Grid.CurrentRow) Then
                ' Compares against crRow so _CurrentRowChanged is raised once per row move;
                ' FillGridDataTable clears crRow to force it after a reload.
                If crRow IsNot Grid.CurrentRow Then
                    crRow = Grid.CurrentRow
                    RaiseEvent _CurrentRowChanged(Grid.CurrentRow)
                End If
            End If
            SetCountGridRows()


        Catch ex As Exception
        End Try
    End Sub

    Private Sub SetCuloareOnRows()

    End Sub
#End Region

#Region "-----------------------Widgets"


#End Region

#Region "-----VALIDARE-------"
    ''' <summary>
    ''' With a column name, the sort in force before the first add is saved, and all columns switch
    ''' to programmatic sorting so users cannot re-sort while the new rows are placed. With Nothing,
    ''' automatic sorting is restored along with the saved column and direction. An unsorted order
    ''' maps to ascending, and a failed restore, such as having no saved column, is ignored.
    ''' </summary>
    Private Sub SetOrderForAdd(ByVal columnName As String)
        If Not IsNothing(columnName) Then
            If IsNothing(colSortAnteAdd) Then
                colSortAnteAdd = Grid.SortedColumn
                colOrderAnteAdd = Grid.SortOrder
            End If

            For Each icCol As isColumn In Grid.Columns
                icCol.SortMode = DataGridViewColumnSortMode.Programmatic
            Next
            Grid.Sort(Grid.Columns(columnName), System.ComponentModel.ListSortDirection.Descending)
        Else
            For Each icCol As isColumn In Grid.Columns
                icCol.SortMode = DataGridViewColumnSortMode.Automatic
            Next
            Dim sO As System.ComponentModel.ListSortDirection = System.ComponentModel.ListSortDirection.Ascending
            Select Case colOrderAnteAdd
                Case SortOrder.Ascending
                    sO = System.ComponentModel.ListSortDirection.Ascending
                Case SortOrder.Descending
                    sO = System.ComponentModel.ListSortDirection.Descending
            End Select
            Try
                Grid.Sort(colSortAnteAdd, sO)
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Collects messages from all recorded cells and marks failing cells with the error color.
    ''' Missing required values are reported before constraint errors, and either makes validation
    ''' fail. An outside message is shown once and cleared, and still returns True.
    ''' </summary>
    Public Function ValidareDateImputTabel() As Boolean
        Dim msgCall As String = ""
        Dim msgConstr As String = ""
        For Each dgw As DataGridViewCell In arrModifCells
            ' Cells whose row has left the grid report RowIndex -1 and are skipped (under Mono such
            ' a cell keeps its index but no longer has a grid).
            If dgw.RowIndex <> -1 AndAlso dgw.DataGridView IsNot Nothing Then
                Dim cc As isColumn = dgw.OwningColumn
                If cc.ispObligatoriu AndAlso dgw.Value.ToString = "" Then
                    msgCall = msgCall & vbCrLf & "     - " & cc.ispLabelText
                    dgw.Style.BackColor = ISS.ColorImputErr
                End If
                msgConstr = msgConstr & ValidareConstr(dgw, dgw.Value.ToString)
            End If
        Next
        If msgCall <> "" Then
            MsgBox("Următoarele casete din tabel sunt obligatorii și trebuie completate:" & msgCall, vbInformation)
            Return False
        ElseIf msgConstr <> "" Then
            MsgBox("Următoarele casete din tabel sunt completate eronat :" & msgConstr, vbInformation)
            Return False
        ElseIf MesajValidareExterior <> "" Then
            MsgBox(MesajValidareExterior, vbInformation)
            MesajValidareExterior = ""
            Return True
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks the column's three constraints through ist.VerificareConstrangeri. If only the second
    ''' fails with text X, the result is CRLF, empty, CRLF, X, CRLF, empty, and the cell is colored.
    ''' If none fails, the result is empty.
    ''' </summary>
    Public Function ValidareConstr(ByVal dgvCell As DataGridViewCell, ByVal valoare As String) As String
        Dim s1 As String = ""
        Dim s2 As String = ""
        Dim s3 As String = ""
        Dim Col As isColumn = dgvCell.OwningColumn

        If s1 = "" Then
            s1 = ist.VerificareConstrangeri(Col.ispConstr_1, valoare, Col.HeaderText)
        Else
            s1 = s1 & vbCrLf & ist.VerificareConstrangeri(Col.ispConstr_1, dgvCell.Value.ToString, Col.HeaderText)
        End If

        If s2 = "" Then
            s2 = ist.VerificareConstrangeri(Col.ispConstr_2, valoare, Col.HeaderText)
        Else
            s2 = s2 & vbCrLf & ist.VerificareConstrangeri(Col.ispConstr_2, dgvCell.Value.ToString, Col.HeaderText)
        End If

        If s3 = "" Then
            s3 = ist.VerificareConstrangeri(Col.ispConstr_3, valoare, Col.HeaderText)
        Else
            s3 = s3 & vbCrLf & ist.VerificareConstrangeri(Col.ispConstr_3, dgvCell.Value.ToString, Col.HeaderText)
        End If

        If s1 & s2 & s3 <> "" Then
            dgvCell.Style.BackColor = ISS.ColorImputErr
            Return vbCrLf & s1 & vbCrLf & s2 & vbCrLf & s3
        Else
            Return ""
        End If
    End Function

#End Region

#Region "-----------------------COLUMN--EDIT------NEW AUTO (functie SET)"

#End Region

End Class
