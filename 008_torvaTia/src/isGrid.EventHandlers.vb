Imports System.ComponentModel
Imports appShared.ISS
Imports torvaTia.IST_PUB.Utile

Partial Public Class isGrid
    Inherits UserControl
#Region " Eveniments "
    ''' <summary>
    ''' Each signature is declared twice, once with a leading underscore and once without.
    ''' Parameters passed ByRef, such as Cancel, CancelSetStare and dgvRow, let a handler write back
    ''' into the raiser's variable, so the raiser reads the handler's decision after RaiseEvent
    ''' returns.
    ''' </summary>
    Public Delegate Sub _CanceledEventHandler(ByVal Sender As isGrid)
    Public Delegate Sub _ChangeStareEventHandler(ByVal StariFinal As Integer, ByRef CancelSetStare As Boolean)
    Public Delegate Sub _CurrentRowChangedEventHandler(ByRef dgvRow As DataGridViewRow)
    Public Delegate Sub _DubluClickEventHandler(ByVal drGrid As DataRow, ByRef Cancel As Boolean)
    Public Delegate Sub _OnEditareChangeEventHandler(ByVal sender As Object)
    Public Delegate Sub _RefreshedEventHandler()
    Public Delegate Sub _SavedEventHandler(ByVal Sender As isGrid)
    Public Delegate Sub _SavingEventHandler(ByRef Cancel As Boolean)
    Public Delegate Sub OnEditareChangeEventHandler(ByVal sender As Object)
    Public Delegate Sub CurrentRowChangedEventHandler(ByRef dgvRow As DataGridViewRow)
    Public Delegate Sub ChangeStareEventHandler(ByVal StariFinal As Integer, ByRef CancelSetStare As Boolean)
    Public Delegate Sub DubluClickEventHandler(ByVal drGrid As DataRow, ByRef Cancel As Boolean)
    Public Delegate Sub SavingEventHandler(ByRef Cancel As Boolean)
    Public Delegate Sub SavedEventHandler(ByVal Sender As isGrid)
    Public Delegate Sub CanceledEventHandler(ByVal Sender As isGrid)
    Public Delegate Sub RefreshedEventHandler()

#End Region
    ''' <summary>
    ''' The handler has two modes. While GridOnImplementare is set, keys control column layout.
    ''' Otherwise, while OnEditare is set, Delete resets cell values.
    ''' </summary>
    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid.KeyDown
        ' F2 enters the grid mode only when the application mode is on and a current column
        ' exists. The same key press then reaches the block below, but F2 matches none of its
        ' keys.
        If AppOnImplementare And Not GridOnImplementare Then
            If Not IsNothing(icColCrr) Then
                If e.KeyCode = System.Windows.Forms.Keys.F2 Then
                    SetOnImplementare(True, False)
                End If
            End If
        End If

        If GridOnImplementare Then
            ' GridOnImplementare is read again before each key test. If a call made earlier in
            ' this handler changes it, the later keys are not acted on.
            If GridOnImplementare And e.KeyCode = Keys.Escape Then
                SetOnImplementare(False, False)
            End If
            If GridOnImplementare And e.Control And e.KeyCode = Keys.S Then
                SetOnImplementare(False, True)
            End If
            If GridOnImplementare And e.KeyCode = Keys.Delete Then
                HideColumns()
            End If
            If GridOnImplementare And e.KeyCode = Keys.F4 Then
                UnhideAllColumns()
            End If
        Else

            ' Delete does not clear the cell. It writes the predefined value through
            ' SetValoarePredefinita and flags the cell as edited through CellEditat.
            If OnEditare Then
                If e.KeyCode = Keys.Delete Then
                    With icColCrr
                        Select Case .ispModImput
                            Case _ModImput.Tabel, _ModImput.TabelEditabil
                                'Camp tabel  : 
                                Dim BlocTabel As Boolean = False
                                ' For table input, ';' and '=' become spaces and the string is
                                ' split on whitespace. BlocTabel flips after each used token, so
                                ' only the 1st, 3rd, 5th and later tokens are used. For example,
                                ' "#Col1=x;#Col2=y" gives the tokens "#Col1", "x", "#Col2" and
                                ' "y", and columns Col1 and Col2 are reset.
                                For Each cmp As String In .ispStrImput.Replace(";", " ").Replace("=", " ").Trim.Split
                                    If BlocTabel Then
                                        BlocTabel = False
                                    Else
                                        ' The first character of each used token is dropped before
                                        ' the column is looked up by name. The matching cell is
                                        ' taken from the current row, not from the current cell.
                                        Dim icColTab As isColumn = Grid.Columns(cmp.Remove(0, 1).ToString)
                                        SetValoarePredefinita(IdLinie, icColTab)
                                        CellEditat(Grid.CurrentRow.Cells(icColTab.Name))
                                        BlocTabel = True
                                    End If
                                Next
                            ' For every other input mode, only the current column of the current
                            ' cell is reset.
                            Case Else
                                SetValoarePredefinita(IdLinie, icColCrr)
                                CellEditat(Grid.CurrentCell)
                        End Select
                    End With
                End If
            End If

        End If
    End Sub

    Private Sub Grid_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles Grid.CellValidating
        ' A non-empty message from ValidareConstr sets e.Cancel. The DataGridView then keeps the
        ' focus in the cell until the value passes or the edit is abandoned.
        If OnEditare And OnEditingCell Then
            Dim Message As String = ValidareConstr(Grid.CurrentCell, e.FormattedValue)
            If Message <> "" Then
                e.Cancel = True
                MsgBox(Message)
            End If
        End If
    End Sub

    Private Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.SelectionChanged
        SetCountGridRows()
    End Sub

    ''' <summary>
    ''' The debugger does not step into this method. CellPainting is raised once for each visible
    ''' cell on every repaint.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub Grid_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles Grid.CellPainting

        ' Header cells (index -1) and the grid mode use the default painting.
        If (e.ColumnIndex = -1 Or e.RowIndex = -1) Or GridOnImplementare Then Exit Sub
        Dim dgvCol As isColumn = Grid.Columns(e.ColumnIndex)
        Dim dgvCell As DataGridViewCell = Grid.Rows(e.RowIndex).Cells(dgvCol.Index)

        ' A Bool column whose ispStrImput contains '/' is drawn as text. The part before the first
        ' '/' is shown for True and the part after it for False. For example, "On/Off" shows "On"
        ' for a checked cell, and any part after a second '/' is ignored.
        If (dgvCol.ispModImput = _ModImput.Bool Or dgvCol.ispModImput = _ModImput.BoolReadOnly) And dgvCol.ispStrImput.Contains("/") Then
            Dim TextValue As String = ""
            Dim ispTextValue() As String = dgvCol.ispStrImput.Split("/")

            Try
                ' A DBNull value is replaced by False in the cell itself, so it is drawn with the
                ' second text.
                If IsDBNull(e.Value) Then dgvCell.Value = False
                ' The cell value is converted to Boolean implicitly. A value that cannot be
                ' converted raises an exception, and the catch below shows its message.
                If dgvCell.Value Then
                    TextValue = ispTextValue(0)
                Else
                    TextValue = ispTextValue(1)
                End If
            Catch Ex As Exception
                MsgBox(Ex.Message)
            End Try

            Try
                Dim newBackColor, newForeColor As Color
                ' Selected cells use the selection colours of the cell style, so the custom
                ' drawing still shows the selection highlight.
                If dgvCell.Selected Then
                    newBackColor = e.CellStyle.SelectionBackColor
                    newForeColor = e.CellStyle.SelectionForeColor
                Else
                    newForeColor = e.CellStyle.ForeColor
                    newBackColor = e.CellStyle.BackColor
                End If
                Dim newBackBrush As New SolidBrush(newBackColor)
                Dim newforeBrush As New SolidBrush(newForeColor)
                Dim cellArea As Rectangle = e.CellBounds
                ' The horizontal alignment starts as Far and is then replaced according to
                ' ispAliniere, with NotSet centred. The vertical alignment is always centred, even
                ' for Top and Bottom alignments.
                Dim sf As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
                Select Case dgvCol.ispAliniere
                    Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                        sf.Alignment = StringAlignment.Near
                    Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                        sf.Alignment = StringAlignment.Far
                    Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                        sf.Alignment = StringAlignment.Center
                    Case DataGridViewContentAlignment.NotSet
                        sf.Alignment = StringAlignment.Center
                End Select
                sf.LineAlignment = StringAlignment.Center
                ' The background and text are drawn by hand, and then only the border part is
                ' painted by the grid. Setting Handled stops the default painting, which would
                ' otherwise draw the raw Boolean over the text.
                e.Graphics.FillRectangle(newBackBrush, cellArea)
                e.Graphics.DrawString(TextValue, dgvCol.ispFont, newforeBrush, cellArea, sf)
                e.Paint(e.ClipBounds, DataGridViewPaintParts.Border)
                e.Handled = True
                newBackBrush.Dispose()
                newforeBrush.Dispose()
                sf.Dispose()

            Catch Ex As Exception
                MsgBox(Ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The value is written only when Salvare is true. The cell always leaves the edited state,
    ''' whether or not it was saved.
    ''' </summary>
    Private Sub impDtOra_Close(ByVal Value As Date, ByVal Salvare As Boolean, ByVal cell As DataGridViewCell)
        If Salvare Then cell.Value = Value
        SetEditedCell(False, cell)
    End Sub

    Private Sub Grid_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles Grid.RowsAdded
        ' Every added row gets RowHeight. For example, RowIndex 5 with RowCount 3 sets rows 5, 6
        ' and 7.
        For r As Integer = e.RowIndex To e.RowIndex + e.RowCount - 1
            Grid.Rows(r).Height = RowHeight
        Next
    End Sub

    Private Sub Grid_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles Grid.Scroll
        ' On horizontal scrolling the filter buttons are added again, but only while the filter
        ' toggle is checked.
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            If btnFiltru.Checked Then Add_FilterButtons(btnFiltru.Checked)
        End If
    End Sub

    Private Sub Grid_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Grid.Paint
        SetCuloareOnRows()
    End Sub

    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.DoubleClick
        ' Cancel starts as True, so the form opens only if a _DubluClick handler sets it to False.
        ' With no handler attached, nothing opens.
        Dim Cancel As Boolean = True
        If Not IsNothing(CurrentDataRow) Then
            RaiseEvent _DubluClick(CurrentDataRow, Cancel)
            If Not Cancel Then
                ' The primary-key column is looked up with '.' replaced by '_', the same form used
                ' for the key column in the find/replace handler. The grid is reloaded after the
                ' modal form closes, so changes made in it appear.
                Dim frmF As New isForm(ispIdInterogare, CurrentDataRow(NumePKint.Replace(".", "_")), Me)
                frmF.ShowDialog()
                FillGridDataTable()
            End If
        End If
    End Sub

    Private Sub mnFindReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmnFindReplace.Click
        Dim ColumnListFindReplace As New List(Of DataGridViewCell)
        If AppShared.ISS.frmFindReplace.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim FindText As String = AppShared.ISS.frmFindReplace.cmbFind.Text
            Dim ReplaceText As String = AppShared.ISS.frmFindReplace.cmbReplace.Text
            ' One UPDATE is issued for each selected cell in an Editable or MemoText column whose
            ' table is DataTableName. The statement targets the row whose Id equals that row's key
            ' value.
            For Each gcell As DataGridViewCell In Grid.SelectedCells
                Dim dgvCol As isColumn = gcell.OwningColumn
                Dim NumarLinie As Object = gcell.OwningRow.Cells(NumePKint.Replace(".", "_")).Value
                ' A non-numeric key is quoted and its single quotes are doubled. For example, AB'C
                ' becomes 'AB''C'.
                If Not IsNumeric(NumarLinie) Then NumarLinie = "'" & Convert.ToString(NumarLinie).Replace("'", "''") & "'"
                If (dgvCol.ispModImput = _ModImput.Editable Or dgvCol.ispModImput = _ModImput.MemoText) And ist.GetNumeTabelaFromColInt(dgvCol.Name) = DataTableName Then
                    Dim Col As String = ist.GetNumeColFromColInt(dgvCol.Name)
                    ' SQL Server's REPLACE does not accept ntext. The column is cast to
                    ' nvarchar(max) for the replace, and the result is cast back to ntext.
                    Dim sqlCMD As String = "UPDATE [" & DataTableName & "] SET " & Col & " = CAST(REPLACE(CAST(" & Col & " AS nvarchar(max)),'" & FindText.Replace("'", "''") & "','" & ReplaceText.Replace("'", "''") & "')AS nTEXT) WHERE Id=" & NumarLinie
                    ist.UpdateSQLTable(sqlCMD)
                End If
            Next
            ' The grid is reloaded once after all the updates. The same replacement is applied to
            ' txtFind, whose TextChanged handler rebuilds the search filter.
            UpdateGrid(True)
            txtFind.Text = txtFind.Text.Replace(FindText, ReplaceText)

        End If
    End Sub

    ''' <summary>
    ''' These toolbar buttons match the keys in Grid_KeyDown: set is F2, save is Ctrl+S, cancel is
    ''' Escape, hide is Delete and show all is F4. The buttons skip the checks that guard F2.
    ''' </summary>
    Private Sub btnSetOnImp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnnOIset.Click
        SetOnImplementare(True, False)
    End Sub

    Private Sub btnSalvareOnImp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOISalvare.Click
        SetOnImplementare(False, True)
    End Sub

    Private Sub btnCancelOnImp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOICancel.Click
        SetOnImplementare(False, False)
    End Sub

    Private Sub btnHideColumn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOIHideColumn.Click
        HideColumns()
    End Sub

    Private Sub btnShowAllColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOIShowAllColumns.Click
        UnhideAllColumns()
    End Sub

    Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOICopy.Click
        ' Clone copies only the structure of dtFieldProp, so the buffer starts empty on every copy
        ' and the previous buffer is discarded.
        dtFieldPropBuffer = appShared.ISS.dtFieldProp.Clone()
        Dim dr As DataRow
        For Each icol As isColumn In Grid.SelectedColumns
            dtFieldPropBuffer.ImportRow(icol.drFieldProp)
            dr = dtFieldPropBuffer.Rows(dtFieldPropBuffer.Rows.Count - 1)
            Dim colName As String = dr("colName").ToString
            ' Everything up to and including the first '_' is removed from colName. For
            ' "abc_Name", InStr returns 4 and Substring(4, 4) gives "Name". A name without '_'
            ' gives 0 and is kept whole.
            Dim n As Integer = Strings.InStr(colName, "_")
            Dim l As Integer = colName.Length
            dr("colName") = colName.Substring(n, l - n)
        Next
        btnOIPaste.Enabled = True
    End Sub

    Private Sub btnPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOIPaste.Click
        Dim colCrt As isColumn
        ' Each grid column name is stripped in the same way as in the copy handler, so copied
        ' columns match grid columns by the part after the prefix.
        For Each colCrt In Grid.Columns
            Dim colName As String = colCrt.Name
            Dim n As Integer = Strings.InStr(colName, "_")
            Dim l As Integer = colName.Length
            colName = colName.Substring(n, l - n)
            ' The Count from Select is used as a Boolean, so any match counts as found, and only
            ' the first matching row is used.
            If dtFieldPropBuffer.Select("colName='" & colName & "'", "").Count Then
                Dim drBuffer As DataRow = dtFieldPropBuffer.Select("colName='" & colName & "'", "")(0)
                If Not IsNothing(drBuffer) Then
                    For Each col As DataColumn In drBuffer.Table.Columns
                        ' Only the buffer fields whose names start with "as" or "cm" are copied
                        ' into the column's drFieldProp. The other fields of the target keep their
                        ' values.
                        If {"as", "cm"}.Contains(col.ColumnName.Substring(0, 2)) Then
                            colCrt.drFieldProp(col.ColumnName) = drBuffer(col.ColumnName)
                        End If
                    Next
                End If
            End If
        Next

        ' The pasted properties are applied by leaving the mode with the save flag, rebuilding the
        ' grid with SetGrid, and entering the mode again.
        SetOnImplementare(False, True)
        SetGrid()
        SetOnImplementare(True, True)
        ' The buffer is emptied and Paste is disabled, so each copy can be pasted only once.
        dtFieldPropBuffer.Clear()
        btnOIPaste.Enabled = False
    End Sub

    Private Sub cmbFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        ' The search filter is rebuilt on every change of the text, including changes made by
        ' code.
        BuildFiltruSearch()
    End Sub

    Private Sub lblSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSort.Click
        ' Clicking the label applies GridSort to the view again and refreshes the shown sort
        ' description.
        dvGrid.Sort = GridSort
        lblSort.Text = "Sort: " & GridSortText
    End Sub

    Private Sub btnProcese_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnProcese.ButtonClick
        btnProcese.ShowDropDown()
    End Sub

    Private Sub btnGridProp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnGridProp.Click
        ' The property grid is limited to the properties of this control in the GridProp category.
        ' propColGrid_PropertyValueChanged checks the same category.
        propColGrid.BrowsableAttributes = New AttributeCollection({New CategoryAttribute("GridProp")})
        propColGrid.SelectedObject = Me
    End Sub

    Private Sub btnCancelFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelFind.Click
        ' Clearing the text raises TextChanged, which runs BuildFiltruSearch. filtruSearch is then
        ' emptied and the filter is reapplied.
        txtFind.Text = ""
        filtruSearch = ""
        SetFiltruGrid()

    End Sub

    Private Sub lblDenCol_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDenCol.Click
        My.Computer.Clipboard.SetText(lblDenCol.Text)
    End Sub

    Private Sub btnCkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCkAll.Click
        ' Every CheckBox placed directly on the panel is affected, including those hidden by the
        ' txtSearch filter.
        For Each ct As CheckBox In panShowColumn.Controls.OfType(Of CheckBox)()
            ct.Checked = True
        Next
    End Sub

    Private Sub btnUnCkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUnCkAll.Click
        For Each ct As CheckBox In panShowColumn.Controls.OfType(Of CheckBox)()
            ct.Checked = False
        Next
    End Sub

    Private Sub btnFiltru_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFiltru.CheckedChanged
        ' The filter buttons are added when the toggle is checked and passed False when it is
        ' unchecked.
        Add_FilterButtons(btnFiltru.Checked)
    End Sub

    ''' <summary>
    ''' One handler serves both closing the list and losing focus. The chosen text is stored, and
    ''' then the combo is disposed. Because cmbDGV is a WithEvents field, setting it to Nothing also
    ''' unhooks these handlers.
    ''' </summary>
    Private Sub cmbDGV_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDGV.DropDownClosed, cmbDGV.LostFocus
        cellDGV.Value = cmbDGV.Text
        cmbDGV.Dispose()
        cmbDGV = Nothing
        cellDGV = Nothing
        Grid.Focus()
        SetEditedCell(False, Grid.CurrentCell)
    End Sub

    Private Sub dtpkDGV_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpkDGV.CloseUp
        Dim DateValue As String = ""
        With icColCrr
            ' The date is formatted with the cell's style format. For DataLuna it is first passed
            ' through ist.GetDataFirstDay. Any other input mode leaves DateValue empty.
            Select Case .ispModImput
                Case _ModImput.Data, _ModImput.DataOra
                    DateValue = Format(dtpkDGV.Value, cellDGV.Style.Format)
                Case _ModImput.DataLuna
                    DateValue = Format(ist.GetDataFirstDay(dtpkDGV.Value), cellDGV.Style.Format)

            End Select

        End With
        ' The value is written to every selected cell, not only to the one being edited.
        For Each cl As DataGridViewCell In Grid.SelectedCells
            cl.Value = DateValue
        Next
        If Not IsNothing(dtpkDGV) Then
            ' The last picked date is kept in dataini before the picker is disposed and its
            ' references are cleared.
            dataini = dtpkDGV.Value
            dtpkDGV.Dispose()
            dtpkDGV = Nothing
            cellDGV = Nothing
            Grid.Focus()
            SetEditedCell(False, Grid.CurrentCell)
        End If
    End Sub

    Private Sub txtMemoText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMemoText.TextChanged
        ' The Visible test keeps text changes made while the memo box is hidden from reaching the
        ' current cell.
        If txtMemoText.Visible Then
            Grid.CurrentCell.Value = txtMemoText.Text
            SetEditedCell(True, Grid.CurrentCell)
        End If
    End Sub

    Private Sub SetStare_ChangeStare(ByVal StariFinal As Integer, ByRef CancelSetStare As Boolean) Handles SetStare.ChangeStare
        ' The state change is passed on as _ChangeStare. CancelSetStare is passed ByRef, so an
        ' outside handler's cancel goes back to SetStare.
        RaiseEvent _ChangeStare(StariFinal, CancelSetStare)
    End Sub

    Private Sub propColGrid_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles propColGrid.PropertyValueChanged
        If CType(propColGrid.BrowsableAttributes(0), CategoryAttribute).Category = "GridProp" Then
            ' Tag must hold a DataTable whose primary key matches the property labels. The new
            ' value goes into that row's Valoare column.
            CType(Tag, DataTable).Rows.Find(e.ChangedItem.Label)("Valoare") = e.ChangedItem.Value
        End If
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        For Each ct As CheckBox In panShowColumn.Controls.OfType(Of CheckBox)()
            ' The match is a case-insensitive substring test through Like. '[' is written as "[[]"
            ' so it matches literally, while '?', '*' and '#' in the search still act as
            ' wildcards. For example, "pr" shows "Price" and "Approved".
            If ct.Text.ToUpper Like "*" & txtSearch.Text.ToUpper.Replace("[", "[[]") & "*" Then
                ct.Visible = True
            Else
                ct.Visible = False
            End If
        Next
    End Sub

    Private Sub txtSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.Click

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ResetGrid()
    End Sub

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        SetReport()
    End Sub
    ''' <summary>
    ''' A report is built at run time from the _Default.frx template. The template's header and data
    ''' bands are emptied and each is given a one-row table: the header row holds the column labels,
    ''' and the data row holds field expressions. The report is shown in a maximized modal form.
    ''' </summary>
    Private Sub SetReport()
        Dim repForm As New Form
        Dim preview1 As New FastReport.Preview.PreviewControl
        Dim report1 As New FastReport.Report

        repForm.WindowState = FormWindowState.Maximized

        repForm.Controls.Add(preview1)
        preview1.Dock = DockStyle.Fill
        report1.Load(Application.StartupPath & "\Rapoarte\FRX\" & "_Default.frx")
        report1.Preview = preview1

        Dim bndAntet As FastReport.PageHeaderBand = report1.Pages(0).FindObject("bndAntet")
        Dim bndDate As FastReport.DataBand = report1.Pages(0).FindObject("bndDate")

        Dim tbDate As DataTable
        Dim ds As New DataSet
        ' ToTable copies the rows as filtered and sorted in dvGrid, so the report lists what the
        ' grid view shows.
        tbDate = dvGrid.ToTable
        tbDate.TableName = "Tabel"

        ' The Societati rows are registered in the same DataSet, so the template can refer to them
        ' next to Tabel.
        ds.Tables.AddRange(New DataTable() {tbDate, ist.GetFilledTable("Societati", "idObiectTipuri=20")})
        report1.RegisterData(ds)
        report1.GetDataSource("Tabel").enabled = True
        bndDate.DataSource = report1.GetDataSource("Tabel")

        bndAntet.Objects.Clear()
        bndDate.Objects.Clear()

        Dim tbPrima As New FastReport.Table.TableObject
        Dim tbAntet As New FastReport.Table.TableObject
        tbPrima.Name = "grdDate"
        tbAntet.Name = "grdAntet"
        ' Columns are keyed by DisplayIndex, with the grid index as the value. Ordering by key
        ' puts the report columns in on-screen order. Columns with ispVizibil false and the
        ' _Stari_icoimage column are skipped.
        Dim DictCol As New Dictionary(Of Integer, String)
        Dim w As Integer = 0
        Dim zoom As Decimal = 0
        For Each gdg As isColumn In Grid.Columns
            If gdg.ispVizibil And Not gdg.Name = "_Stari_icoimage" Then
                DictCol.Add(gdg.DisplayIndex, gdg.Index)
                w = w + gdg.Width
            End If
        Next

        Dim reportPage As FastReport.ReportPage = report1.Pages(0)
        ' The widths are scaled to fit the page width minus 50 pixels. For example, an 800 px page
        ' and 1000 px of columns give a zoom of 0.75, so a 200 px column becomes 150. With no
        ' visible columns, zoom stays 0.
        If w > 0 Then zoom = (reportPage.WidthInPixels - 50) / w
        For Each item As KeyValuePair(Of Integer, String) In DictCol.OrderBy(Function(x) x.Key)
            Dim index As Integer = CInt(item.Value)
            Dim gdgCol As isColumn = Grid.Columns(index)
            Dim tbCol As New FastReport.Table.TableColumn
            Dim tbAntCol As New FastReport.Table.TableColumn
            tbCol.Width = gdgCol.Width * zoom
            tbCol.Tag = gdgCol.Name
            tbAntCol.Tag = gdgCol.ispLabelText
            tbAntCol.Width = gdgCol.Width * zoom
            tbPrima.Columns.Add(tbCol)
            tbAntet.Columns.Add(tbAntCol)
        Next
        Dim tbAntRow As New FastReport.Table.TableRow
        tbAntRow.Height = Grid.ColumnHeadersHeight
        ' The header band is made 2 pixels taller than the grid's header row, which holds the
        ' one-row header table.
        bndAntet.Height = Grid.ColumnHeadersHeight + 2
        Dim tbRowcol As New FastReport.Table.TableRow
        tbAntet.Rows.Add(tbAntRow)
        tbPrima.Rows.Add(tbRowcol)
        Dim i As Integer = 0
        ' The row's cells come in column order, so i selects the matching column Tag. The header
        ' cells take ispLabelText and style 0 of the template.
        For Each CellA As FastReport.Table.TableCell In tbAntRow.AllObjects
            CellA.ApplyStyle(report1.Styles(0))
            CellA.Text = tbAntet.Columns(i).Tag
            i = i + 1
        Next

        i = 0
        For Each Cell As FastReport.Table.TableCell In tbRowcol.AllObjects
            Cell.ApplyStyle(report1.Styles(1))
            ' A data cell holds an expression such as "[Tabel.Name]", which FastReport fills for
            ' each row of the band's data source. The grid column names must therefore equal the
            ' column names of tbDate.
            Cell.Text = "[" & tbDate.TableName & "." & tbPrima.Columns(i).Tag & "]"
            i = i + 1
            Cell = Nothing
        Next

        bndAntet.Objects.Add(tbAntet)
        bndDate.Objects.Add(tbPrima)
        bndDate.Height = tbRowcol.Height

        report1.SetParameterValue("Denumire", DenumireTabel)
        Try
            ' Show renders into preview1 because it is set as the preview. The Finally block
            ' disposes the report and the form whether or not showing fails.
            report1.Show()
            repForm.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            report1.Dispose()
            repForm.Dispose()
        End Try


    End Sub
    Private Sub Grid_CellStyleContentChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellStyleContentChangedEventArgs) Handles Grid.CellStyleContentChanged

    End Sub

    Private Sub Grid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Grid.MouseDoubleClick
        ' This double click also raises Grid_DoubleClick, so while editing, SetImput runs together
        ' with the _DubluClick path.
        If OnEditare Then SetImput()
    End Sub


End Class
