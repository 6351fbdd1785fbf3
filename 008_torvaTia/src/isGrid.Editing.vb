' Handles the edit cycle of the isGrid control: entering and leaving edit mode, filling default
' values into rows, opening an input editor for the current cell, and accepting or rejecting
' changes. SetEditare switches the toolbar, selection mode and columns between browse and edit
' states. SetEditedCell brackets each value change, recording changed cells in arrModifCells and
' their row keys in arrModifRows and painting them PaleGoldenrod. SetImput chooses an editor from
' the column's ispModImput, and list-based input and the "drant" default both write cells through
' SetTableImput. CancelEdit rejects or accepts the table's changes, clears the tracking lists and
' returns to browse mode, while ResetCurrentCell saves and later restores the current row.
Imports torvaTia.IST_PUB.Utile

Partial Public Class isGrid
    Inherits System.Windows.Forms.UserControl

#Region "Shared"

    ''' <summary>
    ''' The Handles clauses below bind to these buttons; SetEditare enables btnEdit and btnDelete
    ''' only outside edit mode, and btnCancelEdit and btnUpdate only inside it.
    ''' </summary>
    Public WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Public WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Public WithEvents btnCancelEdit As System.Windows.Forms.ToolStripButton
    Public WithEvents Grid As System.Windows.Forms.DataGridView
    Public WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Public WithEvents lblCount As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Editors opened by SetImput are added to this control rather than to the grid, so their
    ''' positions add spcGrid's location to the cell rectangle.
    ''' </summary>
    Public WithEvents spcGrid As System.Windows.Forms.SplitContainer

#End Region

    ''' <summary>
    ''' Works only for the "Registratura" table; the row is looked up by primary key, so Idadd must
    ''' be a key value present in dtGrid.
    ''' </summary>
    Public Sub GetSerie(ByVal Idadd As Integer)
        If DataTableName = "Registratura" Then
            Dim dr As DataRow = dtGrid.Rows.Find(Idadd)
            ist.GetSerie(dr, DataTableName, Today)
        End If
    End Sub
    Public Sub UndoSerie(ByVal Idadd As Integer)
        ' The table name is the part of NumePKint before its first dot, so "Registratura.id" gives
        ' "Registratura"; without a dot, IndexOf returns -1 and Substring throws.
        Dim TableName As String = NumePKint.Substring(0, NumePKint.IndexOf("."))
        If TableName = "Registratura" Then
            Dim dr As DataRow = dtGrid.Rows.Find(Idadd)
            ' Called from CancelEdit before RejectChanges, while the newly added row can still be
            ' found by key.
            ist.UndoSerie(dr, TableName, Today)
        End If
    End Sub
    ''' <summary>
    ''' Fills one column of the row keyed idRow from the column's ispValoarePredefinita: empty means
    ''' a type default, a leading "#" means a directive, and anything else is a literal converted to
    ''' the column's data type.
    ''' </summary>
    Public Sub SetValoarePredefinita(ByVal idRow As Integer, _
                                     ByVal iCol As isColumn)
        Dim dr As DataRow = dtGrid.Rows.Find(idRow)
        ' Unhandled data types only show a message and leave the row's value as it was.
        If iCol.ispValoarePredefinita = "" Then
            'Default value for column data type
            Dim icType As Type = dtGrid.Columns(iCol.Name).DataType
            If icType = GetType(Date) Then
                dr(iCol.Name) = DBNull.Value
            ElseIf icType = GetType(System.DateTime) Then
                dr(iCol.Name) = DBNull.Value
            ElseIf icType = GetType(String) Then
                dr(iCol.Name) = ""
            ElseIf icType = GetType(Integer) Then
                dr(iCol.Name) = 0
            ElseIf icType = GetType(Double) OrElse icType = GetType(Decimal) Then
                dr(iCol.Name) = 0
            ElseIf icType = GetType(Boolean) Then
                dr(iCol.Name) = False
            ElseIf icType = GetType(DBNull) Then
                dr(iCol.Name) = DBNull.Value
            ElseIf icType = GetType(Byte()) Then
                dr(iCol.Name) = DBNull.Value
            Else
                MsgBox(dtGrid.Columns(iCol.Name).GetType.ToString & " nu este tratată în UpdateDataRow()")
            End If
        ElseIf iCol.ispValoarePredefinita.Substring(0, 1) = "#" Then
            ' Every "#" is removed and a ";" is appended when missing, so Split always yields at
            ' least two parts; "#drant;+1" gives operation "drant" and operand "+1", while
            ' "#drant" gives an empty operand.
            Dim strValPrdf As String = iCol.ispValoarePredefinita.Replace("#", "")
            If Not strValPrdf.Contains(";") Then
                strValPrdf = strValPrdf & ";"
            End If
            Dim operatie As String = strValPrdf.Split(";")(0)
            Dim OperandDelta As String = strValPrdf.Split(";")(1)
            Select Case operatie
                Case "drant"
                    ' Needs at least two rows, since the previous row is taken at index 1 of the
                    ' list sorted by the first key column descending, that is, the row with the
                    ' second-highest key.
                    If dtGrid.Rows.Count > 1 Then
                        Dim drAnt As DataRow = dtGrid.Select("", dtGrid.PrimaryKey(0).ColumnName & " desc")(1)
                        With drAnt
                            If iCol.ispModImput = _ModImput.Tabel Then
                                ' For list-filled columns, the previous row's values are copied
                                ' under the same field names listed in ispStrImput, because
                                ' dinLista is False.
                                SetTableImput(iCol.ispStrImput, drAnt, False)
                            Else
                                If OperandDelta = "" Then
                                    dr(iCol.Name) = .Item(iCol.Name)
                                Else
                                    Select Case iCol.ispModImput
                                        Case _ModImput.Data, _ModImput.DataLuna

                                            ' The operand shifts the previous date by whole days,
                                            ' so a previous date with "-7" gives one week earlier;
                                            ' a first character other than + or - leaves the cell
                                            ' unset.
                                            Select Case OperandDelta.Substring(0, 1)
                                                Case "+"
                                                    dr(iCol.Name) = CDate(.Item(iCol.Name)).AddDays(CDbl(OperandDelta.Replace("+", "")))
                                                Case "-"
                                                    dr(iCol.Name) = CDate(.Item(iCol.Name)).AddDays(-1 * CDbl(OperandDelta.Replace("-", "")))
                                            End Select
                                        Case _ModImput.Editable
                                            ' Numeric operands combine with the previous value;
                                            ' with previous value 10, "+5" gives 15 and "*2" gives
                                            ' 20. Replace strips every copy of the sign, and other
                                            ' first characters set nothing.
                                            Select Case OperandDelta.Substring(0, 1)
                                                Case "+"
                                                    dr(iCol.Name) = CDec(.Item(iCol.Name)) + CDec(OperandDelta.Replace("+", ""))
                                                Case "-"
                                                    dr(iCol.Name) = .Item(iCol.Name) - OperandDelta.Replace("-", "")
                                                Case "*"
                                                    dr(iCol.Name) = .Item(iCol.Name) * OperandDelta.Replace("*", "")
                                                Case "/"
                                                    dr(iCol.Name) = .Item(iCol.Name) / OperandDelta.Replace("/", "")
                                            End Select
                                    End Select
                                End If
                            End If
                        End With
                    End If
                Case "set"
                    Select Case iCol.ispModImput
                        Case _ModImput.Data, _ModImput.DataLuna
                            ' For date columns only "today", in any case, is recognized; any other
                            ' operand sets nothing. Other input modes receive the operand string
                            ' and the DataRow converts it to the column type.
                            Select Case OperandDelta.ToLower
                                Case "today"
                                    dr(iCol.Name) = Today
                            End Select
                        Case Else
                            dr(iCol.Name) = OperandDelta
                    End Select
            End Select
        Else
            ' Conversion errors, such as a non-numeric default on an Integer column, are caught
            ' and shown with the default text and the column name, and the row is left unchanged.
            Try
                Dim varVPrdf = iCol.ispValoarePredefinita
                Dim icType As Type = dtGrid.Columns(iCol.Name).DataType
                If icType = GetType(Date) Then
                    ' Unlike the "#set;today" directive, this literal match is case-sensitive.
                    If varVPrdf = "Today" Then
                        dr(iCol.Name) = Today
                    Else
                        dr(iCol.Name) = CDate(iCol.ispValoarePredefinita)
                    End If
                ElseIf icType = GetType(System.DateTime) Then
                    If varVPrdf = "Today" Then
                        dr(iCol.Name) = Today
                    Else
                        dr(iCol.Name) = CDate(iCol.ispValoarePredefinita)
                    End If
                ElseIf icType = GetType(String) Then
                    dr(iCol.Name) = varVPrdf
                ElseIf icType = GetType(Integer) Then
                    dr(iCol.Name) = CInt(varVPrdf)
                ElseIf icType = GetType(Double) OrElse icType = GetType(Decimal) Then
                    dr(iCol.Name) = CDec(varVPrdf)
                ElseIf icType = GetType(Boolean) Then
                    dr(iCol.Name) = CBool(varVPrdf)
                ElseIf icType = GetType(DBNull) Then
                    dr(iCol.Name) = CDate(varVPrdf)
                ElseIf icType = GetType(Byte()) Then
                    dr(iCol.Name) = CDate(varVPrdf)
                Else
                    MsgBox(dtGrid.Columns(iCol.Name).GetType.ToString & " nu este tratată în UpdateDataRow()")
                End If
            Catch ex As Exception
                MsgBox("ispValoarePredefinita """ & iCol.ispValoarePredefinita & """ " & vbCrLf & _
                       "                la coloana " & iCol.Name & vbCrLf & vbCrLf & _
                       ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Does nothing while GridOnImplementare is set, so edit state, buttons and columns stay as
    ''' they were.
    ''' </summary>
    Public Sub SetEditare(ByVal InEdiare As Boolean)
        If Not GridOnImplementare Then
            OnEditare = InEdiare
            ' While editing, the flag on appShared.ISS is held True and released only when edit
            ' mode is left.
            appShared.ISS.PreventClosig = OnEditare
            Grid.ReadOnly = Not OnEditare
            btnEdit.Enabled = Not OnEditare
            btnDelete.Enabled = Not OnEditare
            btnCancelEdit.Enabled = OnEditare
            btnUpdate.Enabled = OnEditare
            cmnFindReplace.Visible = OnEditare
            If OnEditare Then
                ' Windows Forms clears the selection when SelectionMode changes; Mono keeps the
                ' whole row selected, and each selected cell would get the edited value.
                Grid.ClearSelection()
                Grid.SelectionMode = DataGridViewSelectionMode.CellSelect
                Grid.ContextMenuStrip = cmnGrid
            Else
                ' Leaving edit mode restores every tracked cell's Tag and column background, then
                ' empties both tracking lists.
                Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                For Each cell As DataGridViewCell In arrModifCells
                    ' A cell whose row has left the grid (its table's changes accepted or rejected) has no column.
                    If IsNothing(cell.DataGridView) Then Continue For
                    cell.Tag = Nothing
                    Dim clm As isColumn = Grid.Columns(cell.ColumnIndex)
                    cell.Style.BackColor = clm.ispBackColor
                Next
                ' Reselects the current row because full-row selection was dropped on entering
                ' cell-select mode.
                If Grid.Rows.Count > 0 Then
                    Grid.CurrentRow.Selected = True
                End If
                arrModifCells.Clear()
                arrModifRows.Clear()
            End If
            ' Each column gets the new state so its own behaviour can follow edit mode.
            For Each cl As isColumn In Grid.Columns
                cl.ispOnEditare = InEdiare
            Next
        End If
    End Sub
    ''' <summary>
    ''' RejectChanges True undoes everything since the last accept; False keeps the changes by
    ''' accepting them in dtGrid only, with no save to storage here.
    ''' </summary>
    Public Sub CancelEdit(ByVal RejectChanges As Boolean)
        If RejectChanges Then
            ' Each new row's series is undone and its joins removed before RejectChanges, since
            ' after it those rows can no longer be found by key.
            For Each nvID As Integer In idNewAdded
                UndoSerie(nvID)
                DelJoin(nvID)
            Next
            dtGrid.RejectChanges()
            dataGridRowAdded = Nothing
        Else
            dtGrid.AcceptChanges()
        End If
        idNewAdded.Clear()
        ' SetEditare runs before the lists are cleared so it can still restore the colours of the
        ' tracked cells; the clears that follow matter when GridOnImplementare makes SetEditare do
        ' nothing.
        SetEditare(False)
        arrModifRows.Clear()
        arrModifCells.Clear()
        SetOrderForAdd(Nothing)
        dataGridRowAdded = Nothing
        If Grid.Rows.Count > 0 Then
            ' Moves to the first row at the first displayed scrolling column, then refreshes state
            ' that depends on the current cell.
            Grid.CurrentCell = Grid.Rows(0).Cells(Grid.FirstDisplayedScrollingColumnIndex)
        End If
        CrrCellChanged()
    End Sub
    Private Sub SetCountGridRows()
        ' With 3 selected rows out of 40, the label reads "Count=3/40".
        lblCount.Text = "Count=" & Grid.SelectedRows.Count.ToString & "/" & Grid.Rows.Count
    End Sub
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        SetEditare(True)


    End Sub
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        InsertGrid()
    End Sub
    Private Sub btnUpdate_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' cancel is handed to the _Saving handlers and checked afterwards; UpdateGrid runs only if
        ' it is still False, and _Saved is raised either way.
        Dim cancel As Boolean = False
        RaiseEvent _Saving(cancel)
        If Not cancel Then
            UpdateGrid(True)
        End If
        RaiseEvent _Saved(Me)
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DelGrid()
    End Sub

    Private Sub btnCancelEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelEdit.Click
        ' Rejects every pending change, including added rows, before notifying listeners.
        CancelEdit(True)
        RaiseEvent _Canceled(Me)
    End Sub

    Dim WithEvents imputDataOra As isImputDataOra
    ''' <summary>
    ''' Opens the editor that suits the current column's ispModImput over or near the current cell,
    ''' and exits when there is no current column.
    ''' </summary>
    Public Sub SetImput()
        Dim cRectangle As Rectangle
        Dim xDGV, yDGV, HDGV, WDGV As Integer
        If IsNothing(icColCrr) Then Exit Sub
        cRectangle = Grid.GetCellDisplayRectangle(Grid.CurrentCell.ColumnIndex, Grid.CurrentCell.RowIndex, False)
        xDGV = cRectangle.X
        yDGV = cRectangle.Y
        HDGV = cRectangle.Height
        WDGV = cRectangle.Width
        txtMemoText.Visible = False
        cellDGV = Grid.CurrentCell
        cellDGV.Style.Format = icColCrr.DefaultCellStyle.Format
        Dim x0 As Integer = spcGrid.Location.X
        Dim y0 As Integer = spcGrid.Location.Y
        Select Case icColCrr.ispModImput
            ' These modes use the grid's own cell editing, so no extra control is opened.
            Case _ModImput.Editable, _
                 _ModImput.NotEditable, _
                 _ModImput.BoolReadOnly

            Case _ModImput.DataOra
                ' Records the original value before the popup can change the cell; the popup keeps
                ' the cell in its Tag, and impDtOra_Close handles its closing.
                SetEditedCell(True, Grid.CurrentCell)
                imputDataOra = New isImputDataOra
                imputDataOra.Tag = Grid.CurrentCell
                Dim xImputDataOra = xDGV + x0
                Dim yImputDataOra = yDGV + y0 + HDGV
                ' Keeps a 570 by 250 area inside spcGrid; if spcGrid ends at 400 and the popup
                ' would start at 300, it is moved up to 150.
                If spcGrid.Top + spcGrid.Height < 250 + yImputDataOra Then
                    yImputDataOra = spcGrid.Top + spcGrid.Height - 250
                End If
                If spcGrid.Left + spcGrid.Width < 570 + xImputDataOra Then
                    xImputDataOra = spcGrid.Left + spcGrid.Width - 570
                End If
                imputDataOra.Location = New Point(xImputDataOra, yImputDataOra)
                imputDataOra.Name = "MyControl"
                If IsDBNull(Grid.CurrentCell.Value) Then
                    ' An empty cell starts at the current time plus 30 minutes.
                    imputDataOra.Value = Now.AddMinutes(30)
                Else
                    imputDataOra.Value = CDate(Grid.CurrentCell.Value)
                End If
                Controls.Add(imputDataOra)
                imputDataOra.BringToFront()
                imputDataOra.Focus()
                AddHandler imputDataOra.Close, AddressOf impDtOra_Close

            Case _ModImput.Data, _
                 _ModImput.Ora, _
                 _ModImput.DataLuna
                SetEditedCell(True, Grid.CurrentCell)
                ' The picker covers the cell exactly and takes the column's format, font and
                ' colour; an empty cell starts at dataini, and time-only columns use an up-down
                ' spinner instead of a calendar.
                dtpkDGV = New DateTimePicker
                dtpkDGV.Location = New Point(xDGV + x0, yDGV + y0)
                dtpkDGV.Name = "MyControl"
                dtpkDGV.Size = New Size(WDGV, HDGV)
                dtpkDGV.Font = Grid.DefaultCellStyle.Font
                If IsDBNull(Grid.CurrentCell.Value) Then
                    Select Case icColCrr.ispModImput
                        Case _ModImput.Data, _
                             _ModImput.DataLuna
                            dtpkDGV.Value = dataini
                        Case _ModImput.Ora
                            dtpkDGV.Value = dataini
                            dtpkDGV.ShowUpDown = True
                        Case Else

                    End Select
                Else
                    Select Case icColCrr.ispModImput
                        Case _ModImput.Data, _
                             _ModImput.DataLuna
                            dtpkDGV.Value = CDate(Grid.CurrentCell.Value)
                        Case _ModImput.Ora
                            dtpkDGV.Value = CDate(Grid.CurrentCell.Value)
                            dtpkDGV.ShowUpDown = True
                    End Select
                End If
                dtpkDGV.Format = DateTimePickerFormat.Custom
                dtpkDGV.CustomFormat = Grid.Columns(Grid.CurrentCell.ColumnIndex).DefaultCellStyle.Format
                dtpkDGV.Font = Grid.Columns(Grid.CurrentCell.ColumnIndex).DefaultCellStyle.Font
                dtpkDGV.CalendarForeColor = Grid.Columns(Grid.CurrentCell.ColumnIndex).DefaultCellStyle.ForeColor
                Me.Controls.Add(dtpkDGV)
                dtpkDGV.BringToFront()
                dtpkDGV.Focus()
                'Folosesc urmatoarele 2 linii daca shortkey in coloana sunt configurate cu N= 
                If icColCrr.ispModImput <> _ModImput.Ora Then
                    ' F4 drops down the calendar of a focused DateTimePicker, so date columns open
                    ' with the calendar shown.
                    SendKeys.Send("{F4}")
                End If
            Case _ModImput.Tabel, _ModImput.TabelEditabil
                Dim cod_lista = -1
                Dim sqlWhereUserImput = ""
                ' ispCodImput is either a list code alone or "code;where", where the where part
                ' either contains quotes with @1, @2 placeholders or has the form
                ' "field=rowColumn".
                If IsNumeric(icColCrr.ispCodImput) Then
                    cod_lista = CInt(icColCrr.ispCodImput)
                Else
                    cod_lista = CInt(icColCrr.ispCodImput.Split(";"c)(0))
                    sqlWhereUserImput = icColCrr.ispCodImput.Split(";"c)(1)
                    If sqlWhereUserImput.Contains("'") Then
                        ' Splitting ispWhereInterogare "a=5 and b=7" on "=" gives "a", "5 and b",
                        ' "7", so @1 becomes "5" and @2 becomes "7".
                        Dim all As String() = Me.ispWhereInterogare.Split(New Char() {"="c})
                        For i As Integer = 0 To all.Length - 1
                            If i > 0 Then
                                sqlWhereUserImput = sqlWhereUserImput.Replace("@" & i, all(i).Split(" "c)(0).Trim)
                            End If
                        Next
                    Else
                        Dim flds As String() = sqlWhereUserImput.Split(New Char() {"="c})
                        ' "id_firma=firma" becomes "id_firma=" followed by the current row's value
                        ' in column "firma".
                        sqlWhereUserImput = flds(0) & "=" & CurrentDataRow(flds(1).Trim)
                    End If
                End If
                Dim afList = New frmAddFromList(cod_lista, sqlWhereUserImput)
                Dim elmDinLista = icColCrr.ispStrImput
                ' AndAlso means the list dialog is shown only when ispStrImput is set; a cancelled
                ' dialog writes nothing.
                If elmDinLista <> "" AndAlso Not _
                    afList.ShowDialog = DialogResult.Cancel Then
                    SetTableImput(elmDinLista, afList.drElementDinLista, True)
                End If
                afList.Dispose()

            Case _ModImput.Bool
                ' The current cell's value decides the new state for every selected cell; an empty
                ' cell becomes False, not True.
                Dim boolval As Object = If(IsDBNull(cellDGV.Value), _
                                           False, _
                                           Not cellDGV.Value)
                For Each cell As DataGridViewCell In Grid.SelectedCells
                    ' Each cell is bracketed by SetEditedCell so the change is tracked and
                    ' coloured.
                    SetEditedCell(True, cell)
                    cell.Value = boolval
                    SetEditedCell(False, cell)
                Next

            Case _ModImput.Path
                Dim fd As OpenFileDialog = New OpenFileDialog()
                If fd.ShowDialog = DialogResult.OK Then
                    Dim fileName As String = fd.FileName
                    Dim folder_pattern = ""
                    Try
                        ' The file is copied into the Documente folder under the startup path,
                        ' prefixed by the value of the ispStrImput cell in the same row; with
                        ' prefix value 12 and file "a.pdf" the cell receives that folder's path
                        ' ending in "12_a.pdf".
                        If icColCrr.ispStrImput <> "" Then
                            folder_pattern = _
                                cellDGV.OwningRow.Cells(icColCrr.ispStrImput).Value.ToString & "_"
                        End If
                        Dim destination As String = _
                            Application.StartupPath & "\Documente\" & _
                            folder_pattern & fd.SafeFileName
                        ' Copy or lookup failures are reported and leave the cell unchanged.
                        FileCopy(fileName, destination)
                        SetEditedCell(True, cellDGV)
                        cellDGV.Value = destination
                        SetEditedCell(False, cellDGV)
                    Catch exc As Exception
                        MsgBox(exc.Message)
                    End Try
                End If
            Case _ModImput.Culoare
                Dim cd As New ColorDialog()
                cd.Color = cellDGV.Style.BackColor
                If cd.ShowDialog() = DialogResult.OK Then
                    cellDGV.Style.BackColor = cd.Color
                    Try
                        ' The cell shows the chosen colour as its background and stores it as its
                        ' ARGB integer.
                        Dim valColor As Integer = cd.Color.ToArgb
                        SetEditedCell(True, cellDGV)
                        cellDGV.Value = valColor
                        SetEditedCell(False, cellDGV)
                    Catch exc As Exception
                        MsgBox(exc.Message)
                    End Try
                End If
            Case _ModImput.MemoText
                ' The memo box opens with the cell's text, or empty for a null value, styled like
                ' the column.
                If IsDBNull(cellDGV.Value) Then
                    txtMemoText.Text = ""
                Else
                    txtMemoText.Text = cellDGV.Value
                End If
                txtMemoText.BackColor = icColCrr.ispBackColor
                txtMemoText.ForeColor = icColCrr.ispFontColor
                txtMemoText.Font = icColCrr.ispFont
                txtMemoText.Visible = True
            Case Else
                MsgBox("Nu am comportament pentru " & icColCrr.ispModImput)
        End Select

    End Sub
    ''' <summary>
    ''' stringUpdate is a ";"-separated list of entries, each a direction letter followed by
    ''' "target=source"; from a list the source column follows "=", otherwise the target name is
    ''' also the source column.
    ''' </summary>
    Private Sub SetTableImput(ByVal stringUpdate As String, _
                              ByVal drLista As DataRow, _
                              ByVal dinLista As Boolean)
        Dim sFldUpdate As String() = stringUpdate.Split(New [Char]() {";"c})
        For Each updFld As String In sFldUpdate
            ' Empty entries, such as one left by a trailing ";", are skipped.
            If updFld.Trim.Length > 0 Then
                Dim directie = updFld.Substring(0, 1)
                updFld = updFld.Substring(1, updFld.Length - 1)
                Dim fieldTitle = updFld.Split(New [Char]() {"="c})(0)
                Dim colSursa As String
                If dinLista Then
                    colSursa = updFld.Split(New [Char]() {"="c})(1)
                Else
                    colSursa = fieldTitle
                End If
                ' "d" writes directly, paints the cell and adds it to arrModifCells but not to
                ' arrModifRows; "u" goes through SetEditedCell, which tracks the row key and tags
                ' the cell only when its text changed. Other letters write nothing.
                Select Case directie
                    Case "d"
                        ' Every selected cell's row is written, so a multi-row selection all
                        ' receives the same source values.
                        For Each cell As DataGridViewCell In Grid.SelectedCells
                            With cell.OwningRow
                                .Cells(fieldTitle).Value = _
                                    drLista(colSursa)
                                .Cells(fieldTitle).Style.BackColor = Color.PaleGoldenrod
                                If arrModifCells.IndexOf(.Cells(fieldTitle)) = -1 Then
                                    arrModifCells.Add(.Cells(fieldTitle))
                                End If
                            End With
                        Next
                    Case "u"
                        For Each cell As DataGridViewCell In Grid.SelectedCells
                            With cell.OwningRow
                                SetEditedCell(True, .Cells(fieldTitle))
                                .Cells(fieldTitle).Value = _
                                     drLista(colSursa)
                                SetEditedCell(False, .Cells(fieldTitle))
                            End With
                        Next
                End Select
            End If


        Next



    End Sub
    ' The top-left cell shown, as Windows Forms gives it; Mono's DataGridView never fills
    ' FirstDisplayedCell, so under Mono it is the first visible cell of the first row shown.
    Private Function PrimaCelulaAfisata() As DataGridViewCell
        ' Outside Mono the grid's own answer is used, even when it is Nothing.
        If Not IsNothing(Grid.FirstDisplayedCell) OrElse Environment.OSVersion.Platform <> PlatformID.Unix Then Return Grid.FirstDisplayedCell
        ' The first visible column in display order, which may differ from column index order.
        Dim col As DataGridViewColumn = Grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault
        If IsNothing(col) OrElse Grid.Rows.Count = 0 Then Return Nothing
        ' FirstDisplayedScrollingRowIndex is held within the row range, so -1 becomes 0.
        Return Grid.Rows(Math.Min(Math.Max(Grid.FirstDisplayedScrollingRowIndex, 0), Grid.Rows.Count - 1)).Cells(col.Index)
    End Function

    ''' <summary>
    ''' With setare True the current row index is recorded, and a current cell is chosen first when
    ''' there is none; with setare False the recorded row is restored and the record is cleared.
    ''' </summary>
    Public Sub ResetCurrentCell(ByVal setare As Boolean)
        If Grid.RowCount = 0 Then Exit Sub
        Dim prima As DataGridViewCell = PrimaCelulaAfisata()
        If setare Then
            If IsNothing(Grid.CurrentCell) AndAlso Not IsNothing(prima) Then
                Grid.CurrentCell = prima
                crrRowIndex = Grid.CurrentCell.RowIndex
            Else
                ' When there is no current cell and none can be chosen, row 0 is recorded.
                crrRowIndex = If(IsNothing(Grid.CurrentCell), 0, Grid.CurrentCell.RowIndex)
            End If
        Else
            If crrRowIndex > -1 Then
                ' If rows were removed meanwhile, the saved row is clamped to the last one, so a
                ' saved 10 with 8 rows becomes 7.
                If crrRowIndex > Grid.Rows.Count - 1 Then
                    crrRowIndex = Grid.Rows.Count - 1
                End If
                If Not IsNothing(prima) Then
                    crrColumnIndex = prima.ColumnIndex
                    Grid.CurrentCell = Grid.Rows(crrRowIndex).Cells(crrColumnIndex)
                    Grid.CurrentRow.Selected = True
                    ' Both indexes return to -1, so a second restore does nothing until a new
                    ' index is recorded.
                    crrRowIndex = -1
                    crrColumnIndex = -1
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Calls come in pairs for one cell, True before a change and False after it, because the
    ''' original text is held in the single field cellOriginalValue; Update and Cancel stay disabled
    ''' between the two calls.
    ''' </summary>
    Public Sub SetEditedCell(ByVal initiereEditare As Boolean, ByVal cell As DataGridViewCell)
        OnEditingCell = initiereEditare
        Dim crrow As DataGridViewRow = cell.OwningRow
        btnUpdate.Enabled = Not initiereEditare
        btnCancelEdit.Enabled = Not initiereEditare
        If initiereEditare Then
            cellOriginalValue = cell.Value.ToString
        Else
            ' Only a change in text counts. Tag is set but never cleared here, so a later edit
            ' back to an earlier value leaves the cell marked.
            If cell.Value.ToString <> cellOriginalValue Then
                cell.Tag = 1
                If arrModifCells.IndexOf(cell) = -1 Then
                    arrModifCells.Add(cell)
                End If
                ' Rows are tracked by primary key, read from the grid column named after NumePKint
                ' with "." turned into "_", so "Registratura.id" reads column "Registratura_id".
                If arrModifRows.IndexOf(crrow.Cells(NumePKint.Replace(".", "_")).Value) = -1 Then
                    arrModifRows.Add(crrow.Cells(NumePKint.Replace(".", "_")).Value)
                End If
            End If
            cellOriginalValue = ""
        End If
        ' Tagged cells stay PaleGoldenrod; untagged ones return to the column's default
        ' background.
        If IsNothing(cell.Tag) Then
            cell.Style.BackColor = Grid.Columns(cell.ColumnIndex).DefaultCellStyle.BackColor
        Else
            cell.Style.BackColor = Color.PaleGoldenrod
        End If
    End Sub

End Class
