' Adds to the grid control the tracking of edited cells, a layout mode toggled with
' SetOnImplementare, column hiding and a checkbox list of columns, a pop-up text box for long
' MemoText cells, per-column filter buttons with a text search, and the loading of saved grid
' properties. Edited cells and the key values of their rows are collected in arrModifCells and
' arrModifRows and painted pale goldenrod. Column changes are written into isColumn properties and
' then saved through IST.UpdateDataTable on the shared dtFieldProp table. Search and column
' filters are built separately into filtruSearch and filtruCol, and SetFiltruGrid joins them into
' dvGrid.RowFilter. SuspentEvent is raised while the layout mode switches, so the width and order
' handlers don't save during the switch.
Imports appShared.ISS
Imports FastReport
Imports FastReport.Utils
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports System.Drawing

Partial Public Class isGrid
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Unlike SetMarkCellAsEdited, this adds the cell without checking whether it is already
    ''' listed. The row's key value is added only once. The key column name is NumePKint with dots
    ''' replaced by underscores, so "T.Id" gives the column "T_Id".
    ''' </summary>
    Public Sub CellEditat(ByVal Cell As DataGridViewCell)

        arrModifCells.Add(Cell)

        ' Rows are recorded by the value of their key cell, not by their current index.
        If arrModifRows.IndexOf(Grid.Rows(Cell.RowIndex).Cells(NumePKint.Replace(".", "_")).Value) = -1 Then
            arrModifRows.Add(Grid.Rows(Cell.RowIndex).Cells(NumePKint.Replace(".", "_")).Value)
        End If

        Cell.Style.BackColor = Grid.Columns(Cell.ColumnIndex).DefaultCellStyle.BackColor
        Cell.Style.BackColor = Color.PaleGoldenrod
    End Sub

    ''' <summary>
    ''' Passes each cell of the array to the single-cell overload.
    ''' </summary>
    Public Sub SetMarkCellAsEdited(cells As DataGridViewCell())

        For Each Cell In cells
            SetMarkCellAsEdited(Cell)
        Next
    End Sub

    ''' <summary>
    ''' Both lists are checked first, so marking the same cell twice leaves one entry in each.
    ''' Grid_CellEndEdit uses this after an edit spread over several cells.
    ''' </summary>
    Public Sub SetMarkCellAsEdited(ByVal cell As DataGridViewCell)

        If arrModifCells.IndexOf(cell) = -1 Then
            arrModifCells.Add(cell)
        End If


        If arrModifRows.IndexOf(Grid.Rows(cell.RowIndex).Cells(NumePKint.Replace(".", "_")).Value) = -1 Then
            arrModifRows.Add(Grid.Rows(cell.RowIndex).Cells(NumePKint.Replace(".", "_")).Value)
        End If

        cell.Style.BackColor = Grid.Columns(cell.ColumnIndex).DefaultCellStyle.BackColor
        cell.Style.BackColor = Color.PaleGoldenrod
    End Sub

    ''' <summary>
    ''' Does nothing while OnEditare is true. When the mode is left, salvare chooses between saving
    ''' and rejecting the changes.
    ''' </summary>
    Private Sub SetOnImplementare(OnImp As Boolean, salvare As Boolean)

        If OnEditare = False Then
            ' Keeps the width and order handlers from writing dtFieldProp while the column changes
            ' below are made.
            SuspentEvent = True
            spcGrid.Panel2Collapsed = Not OnImp


            If OnImp = False Then
                ' On leaving, the toolbar returns to BaraSusVizibil; inside the mode it is always
                ' shown.
                bara.Visible = BaraSusVizibil
            Else
                bara.Visible = True
            End If

            For Each blabel As ToolStripItem In bara.Items
                Try
                    ' Items with "OI" at characters 4 and 5 belong to the mode, such as
                    ' "btnOICancel"; the others swap visibility with them. "btnnOIset" gives "nO",
                    ' so it counts as a normal item. Names shorter than five characters make
                    ' Substring throw, and they keep their visibility.
                    If blabel.Name.Substring(3, 2) = "OI" Then
                        blabel.Visible = OnImp
                    Else
                        blabel.Visible = Not OnImp
                    End If
                Catch ex As Exception
                End Try

            Next

            btnOICancel.Enabled = OnImp
            btnOIHideColumn.Enabled = OnImp
            btnOISalvare.Enabled = OnImp
            btnOIShowAllColumns.Enabled = OnImp
            btnOICopy.Enabled = OnImp
            btnnOIset.Enabled = Not OnImp

            appShared.ISS.PreventClosig = OnImp
            GridOnImplementare = OnImp

            If OnImp Then
                ' With an empty grid, a dummy row is added so there is a row 0 for the current
                ' cell and for column selection. Columns that refuse the value 0 keep their
                ' default through the empty Catch. The row is deleted again when the mode is left.
                If Grid.RowCount = 0 Then
                    If IsNothing(dtGrid) Then dtGrid = New DataTable
                    drFictivOnImplementare = dtGrid.NewRow
                    For Each dataTableColumn As DataColumn In dtGrid.Columns
                        Try
                            drFictivOnImplementare.Item(dataTableColumn.ColumnName) = 0
                        Catch eex As Exception

                        End Try

                    Next
                    dtGrid.Rows.Add(drFictivOnImplementare)
                End If

                ResetCurrentCell(True)

                ' DataGridView refuses FullColumnSelect while any column has automatic sorting, so
                ' sorting is switched off first.
                For Each col As isColumn In Grid.Columns
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                Next

                Grid.SelectionMode = DataGridViewSelectionMode.FullColumnSelect


                SetCurrentColumn()
                ' The property grid then shows only properties in the "Aspect" category.
                propColGrid.BrowsableAttributes = New AttributeCollection(New System.Attribute() {New System.ComponentModel.CategoryAttribute("Aspect")})

            Else

                ' On the way back, FullRowSelect is set before sorting is made automatic again,
                ' the reverse of the order used on entry.
                Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                For Each col As isColumn In Grid.Columns
                    col.SortMode = DataGridViewColumnSortMode.Automatic
                    If salvare = False Then
                        col.RejectChangesOnImp()
                    End If
                Next

                ResetCurrentCell(False)

                If Not IsNothing(drFictivOnImplementare) Then
                    drFictivOnImplementare.Delete()
                End If

                ' Saving writes both property tables and reloads the data. Otherwise only the
                ' shared field properties are rolled back.
                If salvare Then
                    IST.UpdateDataTable(appShared.ISS.dtFieldProp)
                    IST.UpdateDataTable(dtGridProp)
                    FillGridDataTable()
                Else
                    appShared.ISS.dtFieldProp.RejectChanges()
                End If
            End If
            SuspentEvent = False
        End If

    End Sub


    ''' <summary>
    ''' Hides the selected columns and moves the current cell to the nearest visible column left of
    ''' the leftmost hidden one. 10000 means "none found". Example: hiding positions 4 and 6 with 1,
    ''' 2, 3, 5 and 7 visible gives crrHAfterHide 4 and newCurPoz 3. With nothing visible to the
    ''' left, the first visible position is used.
    ''' </summary>
    Private Sub HideColumns()
        Dim colCrr As isColumn = Nothing
        Dim crrHAfterHide As Integer = 10000
        Dim newCurPoz As Integer = 10000
        Dim arrPozVezibile As New List(Of Integer)
        For Each col As isColumn In Grid.SelectedColumns
            If CInt(col.ispPozitie) < crrHAfterHide Then
                crrHAfterHide = col.ispPozitie
            End If
            col.ispVizibil = False
            colCrr = col
        Next

        For Each col As isColumn In Grid.Columns
            If col.Visible = True Then
                arrPozVezibile.Add(col.ispPozitie)
            End If
        Next

        arrPozVezibile.Sort()

        For Each itm As Integer In arrPozVezibile
            If itm < crrHAfterHide Then
                newCurPoz = itm
            End If
        Next

        If arrPozVezibile.Count > 0 Then
            If newCurPoz = 10000 Then newCurPoz = arrPozVezibile(0)
            For Each col As isColumn In Grid.Columns
                If col.ispPozitie = newCurPoz Then
                    Try
                        ' A failure here, such as having no rows, is ignored and the current cell
                        ' stays as it was.
                        Grid.CurrentCell = Grid.Rows(0).Cells(col.Index)
                    Catch ex As Exception

                    End Try
                    Exit For
                End If
            Next
        Else
            ' If no visible column remains, the last selected column is shown again and becomes
            ' current, so the grid keeps at least one column.
            colCrr.ispVizibil = True
            Grid.CurrentCell = Grid.Rows(0).Cells(colCrr.Index)
        End If


    End Sub

    Private Sub UnhideAllColumns()
        For Each col As isColumn In Grid.Columns
            col.ispVizibil = True
        Next
    End Sub

    ''' <summary>
    ''' Copies the display index into ispPozitie and saves it. Skipped while SuspentEvent is set, so
    ''' reorders made during a mode switch are not saved.
    ''' </summary>
    Public Sub reindexareColoaneGrid(icColumn As isColumn)
        If SuspentEvent = False Then
            icColumn.ispPozitie = icColumn.DisplayIndex

            IST.UpdateDataTable(appShared.ISS.dtFieldProp)
        End If
    End Sub


#Region "MEMOTEXT"

    ' Mono clears a bound grid's selection when a Ctrl+click moves the current row, then toggles the
    ' clicked row off. The rows selected before and the clicked row are kept at MouseDown and set at
    ' MouseUp as Windows Forms leaves them: the others kept, the clicked one toggled.
    Private randuriCtrl As List(Of DataGridViewRow)
    ''' <summary>
    ''' Index of the row under the mouse at MouseDown. It is -1 off the rows, and then no selection
    ''' is kept.
    ''' </summary>
    Private randCtrl As Integer
    Private Sub Grid_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseDown
        randCtrl = Grid.HitTest(e.X, e.Y).RowIndex
        ' Keeps the selection only for Ctrl pressed alone, because ModifierKeys must equal Control
        ' exactly, and only in row-select mode.
        If Control.ModifierKeys = Keys.Control AndAlso randCtrl >= 0 AndAlso Grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then randuriCtrl = Grid.SelectedRows.Cast(Of DataGridViewRow).ToList()
        Try
            If Grid.Rows.Count > 0 And Not IsNothing(icColCrr) Then
                ' Starts the memo pop-up timer only for a MemoText column whose current value is
                ' longer than 10 characters. Grid_MouseUp stops the timer, so the pop-up opens
                ' only if the button is held for 500 ms.
                If Grid.CurrentRow.Cells(icColCrr.Index).Value.ToString.Length > 10 And icColCrr.ispModImput = IST_PUB.Utile._ModImput.MemoText Then

                    timMemo.Interval = 500
                    timMemo.Start()
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub Grid_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseUp
        ' A click shorter than the timer interval never opens the memo pop-up.
        timMemo.Stop()
        If randuriCtrl IsNot Nothing Then
            For Each r In randuriCtrl
                r.Selected = True
            Next
            ' The clicked row ends up selected only if it was not selected before the click.
            Grid.Rows(randCtrl).Selected = Not randuriCtrl.Contains(Grid.Rows(randCtrl))
            randuriCtrl = Nothing
        End If
    End Sub


    ''' <summary>
    ''' One-shot tick that places panMem over the current memo cell, offset by spcGrid's position.
    ''' If fewer than 50 pixels plus the panel height remain below the cell, the panel opens upward.
    ''' Example: Height 600, cell top 400, spcGrid.Top 30 gives 600-400-30-50=120, which is at most
    ''' 200, so Top is 430-200=230.
    ''' </summary>
    Private Sub timMemo_Tick(sender As Object, e As System.EventArgs) Handles timMemo.Tick

        timMemo.Stop()
        Dim crrCell As DataGridViewCell = Grid.CurrentRow.Cells(icColCrr.Index)
        Dim rectSelected As Rectangle = Grid.GetCellDisplayRectangle(icColCrr.Index, Grid.CurrentRow.Index, False)

        txtMem.BackColor = icColCrr.ispBackColor
        txtMem.ForeColor = icColCrr.ispFontColor
        txtMem.Font = icColCrr.ispFont

        panMem.Width = icColCrr.Width
        panMem.Height = 200
        If Me.Height - rectSelected.Top - spcGrid.Top - 50 <= panMem.Height Then
            panMem.Top = rectSelected.Top + spcGrid.Top - panMem.Height
        Else
            panMem.Top = rectSelected.Top + spcGrid.Top
        End If

        panMem.Left = rectSelected.Left + spcGrid.Left

        panMem.Visible = True
        txtMem.Visible = True

        txtMem.Text = crrCell.Value
        panMem.BringToFront()

    End Sub

    ''' <summary>
    ''' Leaving the memo text box ends the edited state of the current cell.
    ''' </summary>
    Private Sub txtMemoText_LostFocus(sender As Object, e As System.EventArgs) Handles txtMemoText.LostFocus

        SetEditedCell(False, Grid.CurrentCell)

    End Sub


#End Region

#Region "ShowColumns-Filtru-Columns"

    ''' <summary>
    ''' When the list is hidden, builds and shows it. Otherwise it hides the list, disposes its
    ''' checkboxes and saves dtFieldProp once, if any checkbox changed.
    ''' </summary>
    Private Sub btnShowColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnShowColumns.Click


        If Panel2.Visible = False Then
            SetPanShowClumns()
            Exit Sub
        End If

        Panel2.Visible = Not Panel2.Visible
        Splitter1.Visible = Panel2.Visible
        panShowColumn.Visible = Panel2.Visible
        ClearControls(panShowColumn.Controls)

        If colVizSet Then
            IST.UpdateDataTable(appShared.ISS.dtFieldProp)
            colVizSet = False
        End If


    End Sub

    ''' <summary>
    ''' Builds one checkbox per column, in position order, then toggles the panels.
    ''' btnShowColumns_Click calls it only while Panel2 is hidden, so the list is shown.
    ''' </summary>
    Public Sub SetPanShowClumns()

        Dim arrColumns As New ArrayList
        For Each col As isColumn In Grid.Columns
            ' Adding 1000 makes the text sort follow the position order while positions stay
            ' between -999 and 8999. Position 5 gives "1005" and 12 gives "1012"; without the
            ' offset "12" would sort before "5". Name and visibility are read from the end, so a
            ' label may contain '#'.
            arrColumns.Add((1000 + CInt(col.ispPozitie)) & "#" & col.ispLabelText & "#" & col.Name & "#" & col.Visible)
        Next
        arrColumns.Sort()
        For Each item As String In arrColumns
            Dim arrItem() = item.Split("#"c)
            ckbCol = New CheckBox
            ' Example: "1005#A#B#colX#True" gives the text "A#B", the name "colX" and Checked
            ' True.
            ckbCol.Text = String.Join("#", arrItem, 1, arrItem.Length - 3)
            ckbCol.Name = arrItem(arrItem.Length - 2)
            ckbCol.Checked = CBool(arrItem(arrItem.Length - 1))
            panShowColumn.Controls.Add(ckbCol)
            ckbCol.Dock = DockStyle.Top
            panShowColumn.Controls.Add(ckbCol)
            ' Docked controls stack in reverse z-order, so bringing each new checkbox to the front
            ' places it below the earlier ones and keeps the sorted order from top to bottom.
            ckbCol.BringToFront()
            AddHandler ckbCol.CheckedChanged, AddressOf ckbShowCol_CheckedChanged
        Next

        Panel2.Visible = Not Panel2.Visible
        Splitter1.Visible = Panel2.Visible
        panShowColumn.Visible = Panel2.Visible

    End Sub

    ''' <summary>
    ''' The checkbox's Name is the column name. The save is left to the closing of the list through
    ''' colVizSet.
    ''' </summary>
    Private Sub ckbShowCol_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ckb As CheckBox = sender
        CType(Grid.Columns(ckb.Name), isColumn).ispVizibil = ckb.Checked
        colVizSet = True
    End Sub

    Private Sub btnAllColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

#End Region

    ''' <summary>
    ''' Loads the property rows saved for this grid name, parent form and ispIdInterogare, and does
    ''' nothing when ispIdInterogare is -1. Saved values are applied to the control, and properties
    ''' with no saved row are stored with their current values.
    ''' </summary>
    Public Sub SetGridProp()

        If ispIdInterogare <> -1 Then
            Dim salvare As Boolean = False
            Dim drGridPropEx As DataRow = Nothing

            dtGridProp = New DataTable("_GridProp")

            IST.FillTable(dtGridProp, "icGridName='" & Name & "' AND ParentName='" & ParentForm.Name & _
            "' AND ispIdInterogare=" & ispIdInterogare, True)

            Try
                ' Setting PropName as the key fails when a name appears twice. The Catch then
                ' removes the duplicates.
                dtGridProp.PrimaryKey = New DataColumn() {dtGridProp.Columns("PropName")}

            Catch ex As Exception
                If dtGridProp.Columns.Contains("PropName") Then
400:
                    ' After each duplicate is deleted and saved, GoTo 400 restarts the scan from
                    ' the first row. The loop ends only when no PropName appears twice among
                    ' current rows. Example: rows A, B, A lose one A and then pass.
                    For j = 0 To dtGridProp.Rows.Count - 1
                        Dim drProp() As DataRow = dtGridProp.Select("PropName = '" & dtGridProp.Rows(j)("PropName").ToString & "'")
                        If drProp.Count > 1 Then
                            dtGridProp.Rows(j).Delete()
                            IST.UpdateDataTable(dtGridProp)
                            GoTo 400
                        End If
                    Next

                    dtGridProp.PrimaryKey = New DataColumn() {dtGridProp.Columns("PropName")}

                Else
                    ' A table without PropName cannot be repaired, so the error is rethrown.
                    Throw
                End If
            End Try

            For Each pInfo As System.Reflection.PropertyInfo In Me.GetType().GetProperties

                ' Only properties whose second custom attribute is a CategoryAttribute with
                ' "GridProp" take part, so the attribute order matters.
                If pInfo.GetCustomAttributes(False).Length > 1 Then
                    If pInfo.GetCustomAttributes(False)(1).ToString = "System.ComponentModel.CategoryAttribute" Then
                        Dim CategoryPropName As CategoryAttribute = pInfo.GetCustomAttributes(False)(1)
                        If CategoryPropName.Category = "GridProp" Then
                            drGridPropEx = dtGridProp.Rows.Find(pInfo.Name)

                            If IsNothing(drGridPropEx) Then
                                Dim drGridProp As DataRow = dtGridProp.NewRow
                                ' A missing property gets a new Id and is stored with the value it
                                ' has now.
                                drGridProp.Item("Id") = IST.GetNewId("dtGridProp", dtGridProp.TableName)
                                drGridProp.Item("ParentName") = ParentForm.Name
                                drGridProp.Item("icGridName") = Name
                                drGridProp.Item("ispIdInterogare") = ispIdInterogare
                                drGridProp.Item("PropName") = pInfo.Name
                                drGridProp.Item("Valoare") = IST.CallGetPropery(Me, pInfo.Name)
                                dtGridProp.Rows.Add(drGridProp)
                                salvare = True
                            Else
                                ' An existing row overrides the property with its saved Valoare.
                                IST.CallSetProperty(Me, pInfo.Name, drGridPropEx.Item("Valoare"))
                            End If
                        End If
                    End If
                End If
            Next
            If salvare Then
                IST.UpdateDataTable(dtGridProp)
            End If
            Tag = dtGridProp 'tabela pt rebuilt grid
        End If

    End Sub

#Region "FiltruButtons"

    ''' <summary>
    ''' Holds only the last button created; each column keeps its own in FilterButton.
    ''' </summary>
    Dim WithEvents fBtn As isFilterButtons

    ''' <summary>
    ''' Ignored while SuspentEvent is set. Unchecked clears the buttons and every column filter.
    ''' Checked recreates one button per displayed filterable column, aligned with the column's
    ''' display rectangle in row 0. It is called again after reorders and width changes to realign
    ''' them.
    ''' </summary>
    Private Sub Add_FilterButtons(ByVal checked As Boolean)
        If Not SuspentEvent Then
            If checked = False Then
                ClearControls(panFiltreGrid.Controls)
                BuildfiltruCol(True)
            Else
                ClearControls(panFiltreGrid.Controls)
                For Each col As isColumn In Grid.Columns
                    If col.ispFiltru Then
                        If col.Displayed Then
                            fBtn = New isFilterButtons
                            fBtn.Name = col.Name
                            Dim rect As Rectangle = Grid.GetCellDisplayRectangle(col.Index, 0, True)
                            fBtn.Left = rect.Left
                            fBtn.Width = rect.Width
                            fBtn.btnFiltru.Tag = col
                            fBtn.AutoSize = False
                            fBtn.Height = panFiltreGrid.Height - 2
                            fBtn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle

                            AddHandler fBtn.btnFiltru.Click, AddressOf btnFiltru_Click

                            ' A column narrower than the filter button gets no visible button, yet
                            ' the button is still stored in FilterButton, where its Parent stays
                            ' Nothing.
                            If rect.Width > fBtn.btnFiltru.Width Then
                                panFiltreGrid.Controls.Add(fBtn)
                            End If
                            col.FilterButton = fBtn
                        End If
                    End If
                Next
            End If
            panFiltreGrid.Visible = checked
        End If
    End Sub

    ''' <summary>
    ''' Copies the controls before clearing, because disposing a control removes it from its parent
    ''' and would change the collection during the loop. An empty collection gives an empty array.
    ''' </summary>
    Private Sub ClearControls(ByVal ctls As Control.ControlCollection)
        Dim arr(ctls.Count - 1) As Control
        ctls.CopyTo(arr, 0)
        ctls.Clear()
        For Each c As Control In arr
            c.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Joins with OR a test for each ispFind column. Columns whose ispConstr_1 starts with "Nr" are
    ''' compared with = only when the text is numeric; the others use LIKE with escaping. Example:
    ''' "12" over Qty (Nr) and Name gives "Qty = 12 OR Name LIKE '%12%'"; "ab" gives only the Name
    ''' test.
    ''' </summary>
    Private Sub BuildFiltruSearch()
        Dim fltCrr As String = ""

        Dim valFind As String = txtFind.Text

        For Each col As isColumn In Grid.Columns

            If col.ispFind Then
                If col.ispConstr_1.ToString Like "Nr*" Then
                    If IsNumeric(valFind) Then
                        If fltCrr = "" Then
                            fltCrr = col.Name & " = " & valFind
                        Else
                            fltCrr &= " OR " & col.Name & " = " & valFind
                        End If
                    End If
                Else
                    If fltCrr = "" Then
                        fltCrr = col.Name & " LIKE '%" & isFilterBox.EscapeLike(valFind) & "%'"
                    Else
                        fltCrr &= " OR " & col.Name & " LIKE '%" & isFilterBox.EscapeLike(valFind) & "%'"
                    End If
                End If
            End If
        Next

        filtruSearch = fltCrr
        SetFiltruGrid()
    End Sub

    ''' <summary>
    ''' With Clear, empties the checked lists of visible columns. Otherwise, each column's OR group
    ''' is joined with AND, and its button turns light blue. Example: A with x and y, and B with z,
    ''' gives "(A='x' OR A='y') AND (B='z')".
    ''' </summary>
    Friend Sub BuildfiltruCol(ByVal Clear As Boolean, Optional ByVal MainCol As isColumn = Nothing)
        filtruCol = ""

        For Each col As isColumn In Grid.Columns
            If col.Visible AndAlso IsNothing(col.FilterBox) = False AndAlso col.FilterBox.lstCheckedItems.Count > 0 Then
                If Clear Then
                    col.FilterBox.lstCheckedItems.Clear()
                    col.FilterBox.dvCkList.RowFilter = ""
                Else
                    Dim strFiltru As String = BuildStrFiltru(col)
                    If strFiltru <> "" Then filtruCol = IIf(filtruCol = "", strFiltru, filtruCol & " AND " & strFiltru)
                    col.FilterButton.BackColor = Color.LightBlue
                End If
            Else
                ' Buttons never added to the panel have no Parent, and the exception this raises
                ' is swallowed here.
                Try
                    If IsNothing(col.FilterButton) = False Then
                        col.FilterButton.BackColor = col.FilterButton.Parent.BackColor

                    End If
                Catch ex As Exception

                End Try
            End If
        Next

        SetFiltruGrid()

    End Sub

    ''' <summary>
    ''' Select Case on the constant True runs the first Case whose condition is true, so the order
    ''' sets the result. Example: search "Name LIKE '%a%'" with the column filter "(A='x')" gives
    ''' "(Name LIKE '%a%') AND ((A='x'))".
    ''' </summary>
    Private Sub SetFiltruGrid()
        Const SearchAnd As Boolean = True

        Select Case SearchAnd
            Case filtruSearch = "" And filtruCol = ""
                dvGrid.RowFilter = ""

            Case filtruSearch <> "" And filtruCol <> ""
                dvGrid.RowFilter = "(" & filtruSearch & ") AND (" & filtruCol & ")"

            Case filtruSearch <> ""
                dvGrid.RowFilter = filtruSearch

            Case filtruCol <> ""
                dvGrid.RowFilter = filtruCol

        End Select

        SetColorSearch()
        SetCountGridRows()
    End Sub

    ''' <summary>
    ''' Case-insensitive substring test through ToUpper. Matching ispFind cells turn yellow; the
    ''' others return to the column colour, with a selection colour derived by GetNewColor. An empty
    ''' search restores every cell. It visits every row for each ispFind column.
    ''' </summary>
    Private Sub SetColorSearch()
        Dim valFind As String = txtFind.Text

        For Each row As DataGridViewRow In Grid.Rows
            For Each col As isColumn In Grid.Columns
                If col.ispFind Then
                    If row.Cells(col.Name).Value.ToString.ToUpper().IndexOf(valFind.ToUpper) > -1 And valFind <> "" Then
                        row.Cells(col.Name).Style.BackColor = Color.Yellow
                        row.Cells(col.Name).Style.SelectionBackColor = Color.Yellow
                    Else
                        row.Cells(col.Name).Style.BackColor = col.ispBackColor
                        row.Cells(col.Name).Style.SelectionBackColor = IST.GetNewColor(col.ispBackColor, appShared.ISS.ColorpasContrast)

                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Skips empty terms, returns "" when none remain and wraps the group in parentheses, so the
    ''' AND in BuildfiltruCol binds around it.
    ''' </summary>
    Private Function BuildStrFiltru(col As isColumn) As String
        Dim r As String = ""

        For i = 0 To col.FilterBox.lstCheckedItems.Count - 1
            Dim t As String = GetFiltruColumn(col, col.FilterBox.lstCheckedItems(i))
            If t = "" Then Continue For
            If r = "" Then
                r = t
            Else
                r &= " OR " & t
            End If
        Next

        Return IIf(r = "", "", "(" & r & ")")

    End Function

    ''' <summary>
    ''' Only string columns are handled; quotes are doubled, so O'Neil gives Name='O''Neil'. Other
    ''' types show a message and return "", which BuildStrFiltru drops.
    ''' </summary>
    Public Function GetFiltruColumn(col As isColumn, val As Object)
        Dim f As String = Tabel.Columns(col.Name).DataType.FullName

        If f = "System.String" Then
            Return col.Name & "='" & Convert.ToString(val).Replace("'", "''") & "'"
        Else
            MsgBox(Tabel.Columns(col.Name).DataType.FullName & " nu este tratat in GetFiltru")
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The button's Tag holds its column, set in Add_FilterButtons. Each click toggles that
    ''' column's filter box.
    ''' </summary>
    Private Sub btnFiltru_Click(sender As Object, e As System.EventArgs)
        Dim FltBox As isFilterBox = CType(sender.tag, isColumn).FilterBox
        FltBox.ShowBox(Not FltBox.Visible)

    End Sub

#End Region

#Region "LOADS"


    Private Sub isGridd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ini()
    End Sub

#End Region

#Region "CellEditing"

    ''' <summary>
    ''' The list is cleared first, so cells from an earlier edit don't receive this value. It then
    ''' records every selected cell, so CellEndEdit can copy the new value into each.
    ''' </summary>
    Private Sub Grid_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles Grid.CellBeginEdit
        MultipleCellsEditing.Clear()
        SetEditedCell(True, Grid.CurrentCell)
        For Each Cell As DataGridViewCell In Grid.SelectedCells
            MultipleCellsEditing.Add(Cell)
        Next
    End Sub

    Private Sub Grid_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid.CellEndEdit

        SetEditedCell(False, Grid.CurrentCell)

        ' Copies the edited value into each cell selected when the edit began, the current cell
        ' included, and marks it.
        For Each Cell As DataGridViewCell In MultipleCellsEditing
            Cell.Value = Grid.CurrentCell.Value
            SetMarkCellAsEdited(Cell)
        Next


    End Sub

#End Region

#Region "Grid"

    ''' <summary>
    ''' Saves the new position and realigns the filter buttons to the moved columns.
    ''' </summary>
    Private Sub Grid_ColumnDisplayIndexChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles Grid.ColumnDisplayIndexChanged

        reindexareColoaneGrid(e.Column)

        If btnFiltru.Checked Then
            Add_FilterButtons(btnFiltru.Checked)
        End If
    End Sub


    ''' <summary>
    ''' A resize applies its width to every selected column's ispWidth, or to the resized column
    ''' alone when none is selected, then saves and realigns the filter buttons.
    ''' </summary>
    Private Sub Grid_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles Grid.ColumnWidthChanged

        If SuspentEvent = False Then
            Dim w As Integer = e.Column.Width
            If Grid.SelectedColumns.Count = 0 Then
                CType(e.Column, isColumn).ispWidth = w
            Else
                For Each col As isColumn In Grid.SelectedColumns
                    col.ispWidth = w
                Next
            End If
            IST.UpdateDataTable(appShared.ISS.dtFieldProp)

            If btnFiltru.Checked Then
                Add_FilterButtons(btnFiltru.Checked)
            End If
        End If

    End Sub

    Private Sub Grid_CurrentCellChanged(sender As Object, e As EventArgs) Handles Grid.CurrentCellChanged
        CrrCellChanged()
    End Sub

    ''' <summary>
    ''' A middle click is ignored in the layout mode or on a non-editable grid. While editing, it
    ''' calls SetImput; otherwise it enters editing when btnEditVizibil is true.
    ''' </summary>
    Private Sub Grid_MouseClick(sender As Object, e As MouseEventArgs) Handles Grid.MouseClick
        If GridOnImplementare Or icgeditabil = False Then Exit Sub
        If OnEditare Then
            If e.Button = Windows.Forms.MouseButtons.Middle Then
                SetImput()
            End If
        Else
            If e.Button = Windows.Forms.MouseButtons.Middle And btnEditVizibil = True Then
                SetEditare(True)
            End If
        End If
    End Sub


#End Region

End Class
