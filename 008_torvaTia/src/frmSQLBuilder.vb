' Manages stored SQL queries: a fixed grid page lists them, and every other tab holds an
' isSQLBuilder editor for one query. Each tab keeps its editor in Tag, and the editor keeps the
' stored query id in its own Tag; a tab titled "NewSQL" counts as unsaved, so saving it creates a
' record while other tabs update theirs. Closing a tab or the form asks about modified editors,
' and a Cancel stops the close. Moving through the query grid drives a preview grid, showing
' either the query itself or, with the field-properties toggle checked, the _FieldProp rows tied
' to the selected ids, whose Ids the find/replace button rewrites.
Imports ActiveDatabaseSoftware.ActiveQueryBuilder
Imports System.Data.SqlClient
Imports PlexityHide.GTP
Imports appShared

Public Class frmSQLBuilder
    ''' <summary>
    ''' Helper used here for images, table refreshes, and direct SQL updates and deletes.
    ''' </summary>
    Dim ist As New IST_PUB.Utile
    Private WithEvents newtab As TabPage
    Public Sub Ini()
        icgSQLBuilder.ispIdInterogare = 4
        ' Assigning the WithEvents field is what wires the CellDoubleClick and CurrentCellChanged
        ' handlers below, so Ini has to run before those events matter; Load calls it.
        GridSQLB = icgSQLBuilder.Grid
        icgSQLBuilder.btnAdd.Visible = False
        GridSQLB.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
    End Sub
    Private Sub CreateNewSQL()
        'Create new tab
        newtab = New TabPage("NewSQL")
        'Create and configure TextEditor
        Dim textEditor = New isSQLBuilder
        textEditor.Dock = DockStyle.Fill
        newtab.Controls.Add(textEditor)
        ' Later handlers recover the editor by casting the page's Tag, so every non-grid page must
        ' carry one.
        newtab.Tag = textEditor
        tabSQLBuilder.TabPages.Add(newtab)
        tabSQLBuilder.SelectedTab = newtab
    End Sub
    ''' <summary>
    ''' Returns False only when the user cancels the save prompt, which FormClosing turns into a
    ''' cancelled close; the grid page is never removed but still returns True, and with no pages
    ''' the form itself closes.
    ''' </summary>
    Private Function CloseCurrentTabSQL() As Boolean
        If (tabSQLBuilder.TabPages.Count = 0) Then
            Me.Close()
            Return True
        End If

        'Get SelectedTab and it's page
        Dim selectedTab As TabPage = tabSQLBuilder.SelectedTab
        If selectedTab.Name = "pagGrid" Then
            Return True
        End If
        Dim isbSQL As isSQLBuilder = selectedTab.Tag
        If isbSQL.SqlModificat Then
            Dim result As MsgBoxResult = MsgBox("Salvati interogarea """ & selectedTab.Text & """?", MsgBoxStyle.YesNoCancel)
            If (result = MsgBoxResult.Yes) Then
                'Save file and remove the TabPage
                SalvareCurrentSQL()
                tabSQLBuilder.TabPages.Remove(selectedTab)
                Return True
            ElseIf (result = MsgBoxResult.No) Then
                'Just remove the TabPage
                tabSQLBuilder.TabPages.Remove(selectedTab)
                Return True
            Else
                'Cancel button pressed
                Return False
            End If
        Else
            'nothing was changed
            tabSQLBuilder.TabPages.Remove(selectedTab)
            Return True
        End If
    End Function
    ''' <summary>
    ''' A tab still titled "NewSQL" gets a new record through the input dialog; any other tab writes
    ''' its text to the record whose id sits in the editor's Tag.
    ''' </summary>
    Private Sub SalvareCurrentSQL()
        'get the page sql and switch tag
        Dim slt As TabPage = tabSQLBuilder.SelectedTab
        If slt.Name = "pagGrid" Then Exit Sub
        Dim sltSQl As isSQLBuilder = slt.Tag
        Dim sql As String = sltSQl.QueryBuilder1.SQL

        If slt.Text = "NewSQL" Then
            If IsNothing(sltSQl.pkName) Then
                MsgBox("Interogarea nu are PrimaryKey")
            End If

            Dim newInt As New isInterog
            Dim codInterogare As Integer = newInt.NewInterogare()
            ' Storing the new id on the editor lets later saves of this tab reach the update
            ' branch once the tab is renamed at the end.
            sltSQl.Tag = codInterogare
            newInt.ispDenumireInterogare = "NewSQL"
            ' The database-qualified prefix is cut back to dbo., so with DataBaseName "Sales" the
            ' text "Sales.dbo.Clients" is stored as "dbo.Clients".
            newInt.ispStringInterogare = sql.Replace(ISS.DataBaseName & ".dbo.", "dbo.")
            If IsNothing(sltSQl.pkName) Then
                MsgBox("Interogarea nu are PrimaryKey")
            Else
                newInt.ispPKName = sltSQl.pkName
            End If
            Dim frmAdd As New frmImputInterogare(4, codInterogare, False)
            frmAdd.ShowDialog()
            ' The tab takes the name entered in the dialog; moving it away from "NewSQL" is what
            ' routes the next save to the update branch.
            slt.Text = frmAdd.iciReden.drImput("_Interogari_Denumire").ToString
            icgSQLBuilder.FillGridDataTable()
        Else
            Dim isI As New isInterog(CInt(sltSQl.Tag))
            isI.ispStringInterogare = sql.Replace(ISS.DataBaseName & ".dbo.", "dbo.")
        End If
        ' Clearing the flag keeps CloseCurrentTabSQL from asking to save again.
        sltSQl.SqlModificat = False
    End Sub
    Private Sub OpenSQL(ByVal IdInt As Integer)
        Dim iSQL As New isInterog(IdInt)
        newtab = New TabPage(iSQL.ispDenumireInterogare)

        'Create and configure TextEditor
        Dim textEditor = New isSQLBuilder
        textEditor.Dock = DockStyle.Fill
        newtab.Controls.Add(textEditor)
        newtab.Tag = textEditor
        textEditor.QueryBuilder1.SQL = iSQL.ispStringInterogare
        ' The id on the editor is what SalvareCurrentSQL later converts with CInt to update this
        ' record.
        textEditor.Tag = IdInt
        tabSQLBuilder.TabPages.Add(newtab)
        tabSQLBuilder.SelectedTab = newtab
    End Sub
#Region "Menu 7 Buttons"
    Private Sub btnNew_Click(sender As System.Object, e As System.EventArgs) Handles btnNew.Click
        CreateNewSQL()
    End Sub
    Private Sub btnOpenFile_Click(sender As System.Object, e As System.EventArgs) Handles btnOpenFile.Click
        Dim frmDIp As New frmAddFromList(IST_PUB.Liste.Interogari)

        If frmDIp.ShowDialog() = DialogResult.OK Then
            'cod elem din lista
            OpenSQL(frmDIp.codElementDinLista)
        End If
    End Sub
    Private Sub btnSalvare_Click(sender As System.Object, e As System.EventArgs) Handles btnSalvare.Click
        SalvareCurrentSQL()
    End Sub
    Private Sub btnCancelTab_Click(sender As System.Object, e As System.EventArgs)
        CloseCurrentTabSQL()
    End Sub
    Private Sub tabSQLBuilder_MouseClick(sender As System.Object, e As MouseEventArgs) Handles tabSQLBuilder.MouseClick
        If (e.Button = System.Windows.Forms.MouseButtons.Middle) Then
            ' A middle click selects the tab under the cursor and then closes it; if no tab
            ' rectangle contains the point, the tab already selected is closed.
            For i As Integer = 0 To tabSQLBuilder.TabPages.Count - 1
                If tabSQLBuilder.GetTabRect(i).Contains(e.Location) Then
                    tabSQLBuilder.SelectedIndex = i
                    Exit For
                End If
            Next
            CloseCurrentTabSQL()
        End If
    End Sub
    Private Sub brnSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles btnSaveAs.Click
        If tabSQLBuilder.SelectedTab.Name = "pagGrid" Then Exit Sub
        ' Renaming to "NewSQL" makes the save create a new record from the current SQL, leaving
        ' the opened record unchanged.
        tabSQLBuilder.SelectedTab.Text = "NewSQL"
        SalvareCurrentSQL()
    End Sub
    Private Sub btnRedenSQL_Click(sender As System.Object, e As System.EventArgs)
        'get the page sql and switch tag
        Dim slt As TabPage = tabSQLBuilder.SelectedTab
        Dim sltSQl As isSQLBuilder = slt.Tag
        Dim sql As String = sltSQl.QueryBuilder1.SQL

        Dim isI As New isInterog(CInt(sltSQl.Tag))
        Dim frmAdd As New frmImputInterogare(4, isI.IdInterog, False)
        frmAdd.ShowDialog()
        slt.Text = frmAdd.drImput("_Interogari_Denumire").ToString
    End Sub
#End Region
#Region "Others"
    Private Sub frmSQLBuilder_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'close all tabs
        For Each page As TabPage In tabSQLBuilder.TabPages
            ' Each page is selected first because CloseCurrentTabSQL works on the selected tab.
            tabSQLBuilder.SelectedTab = page
            If Not CloseCurrentTabSQL() Then
                e.Cancel = True
                Exit Sub
            End If
        Next
    End Sub
    Private WithEvents GridSQLB As DataGridView
#End Region
#Region "Implementare"
    Private Sub frmSQLBuilder_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Ini()
    End Sub

    Private Sub GridSQLB_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridSQLB.CellDoubleClick
        Try
            ' Dots in the key name become underscores to match the grid's column names, e.g.
            ' "_Interogari.Id" becomes "_Interogari_Id"; if opening throws, the raw edit dialog is
            ' shown and the query table refreshed.
            OpenSQL(GridSQLB.CurrentRow.Cells(icgSQLBuilder.NumePKint.Replace(".", "_")).Value)
        Catch ex As Exception
            MsgBox(ex.Message)
            EditInterogare(DirectCast(sender, DataGridView).CurrentRow, New frmSQLEdit)
            ist.UpdateDataTable(ISS.dtInterogari)
            Return
        End Try
    End Sub

    Private Sub btnHideInterogari_Click(sender As System.Object, e As System.EventArgs) Handles btnHideInterogari.Click
        ' The button icon follows the panel state after each toggle.
        spanSQLBuilder.Panel1Collapsed = Not spanSQLBuilder.Panel1Collapsed
        If spanSQLBuilder.Panel1Collapsed Then
            btnHideInterogari.Image = ist.GetImageSql("BO-in.ico")
        Else
            btnHideInterogari.Image = ist.GetImageSql("BO-out.ico")
        End If
    End Sub

    Private WithEvents dgvListeCat As DataGridView
    Private Sub dgvListeCat_CurrentCellChanged(sender As Object, e As System.EventArgs) Handles dgvListeCat.CurrentCellChanged
        If IsNothing(dgvListeCat.CurrentRow) = False Then
            Dim idTip As Integer = dgvListeCat.CurrentRow.Cells("_Tipuri_Id").Value
            ' For a type id of 3 the list filter becomes "_Interogari_IdTip=3"; the list query id
            ' is then assigned again after the filter.
            icgSQLBuilder.ispWhereInterogare = "_Interogari_IdTip=" & idTip
            icgSQLBuilder.ispIdInterogare = 4
        End If
    End Sub

    Private Sub btnCkInterogari_Click(sender As System.Object, e As System.EventArgs) Handles btnEditInterogare.Click
        Dim edit As New frmSQLEdit
        Dim listRows As New List(Of DataGridViewRow)

        ' Rows are copied first because setting CurrentCell in the loop below changes the grid's
        ' selection.
        For Each dr As DataGridViewRow In icgSQLBuilder.Grid.SelectedRows
            listRows.Add(dr)
        Next

        For Each dr As DataGridViewRow In listRows
            EditInterogare(dr, edit)
            Try

                ' Failures here, such as a row whose query was just deleted, are ignored so the
                ' loop continues.
                icgSQLBuilder.Grid.CurrentCell = dr.Cells("_Interogari_Id")
            Catch ex As Exception

            End Try
        Next

        ist.UpdateDataTable(ISS.dtInterogari)
        If listRows.Count > 1 Then
            MsgBox("The End")
        End If
    End Sub
    ''' <summary>
    ''' OK writes the edited SQL and key name into the _Interogari columns Valoare and PK for that
    ''' Id; Cancel offers to delete the query; callers refresh ISS.dtInterogari afterwards.
    ''' </summary>
    Private Sub EditInterogare(dr As DataGridViewRow, edit As frmSQLEdit)
        Dim idINt As Integer = dr.Cells("_Interogari_Id").Value
        Dim Int As New isInterog(idINt, "")

        edit.txtSQL.Text = Int.ispStringInterogare
        edit.txtPK.Text = Int.ispPKName


        Dim dr1 As DialogResult = edit.ShowDialog
        If dr1 = Windows.Forms.DialogResult.OK Then
            ist.UpdateSQLTable("_Interogari", {"Id", "Valoare", "PK"}, {idINt, edit.txtSQL.Text, edit.txtPK.Text})
        ElseIf dr1 = Windows.Forms.DialogResult.Cancel Then
            If MsgBox("Stergeti interogarea " & Int.ispDenumireInterogare, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ist.DeleteSQLByCod("_Interogari", "Id", idINt)
            End If
        End If
    End Sub
    Private Sub icgSQLBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles icgSQLBuilder.Load

    End Sub
    Private Sub GridSQLB_CurrentCellChanged(ByVal sender As Object, e As System.EventArgs) Handles GridSQLB.CurrentCellChanged
        ' Changes raised while the grid is being filled are ignored.
        If icgSQLBuilder.GridOnImplementare = True Then
            Exit Sub
        End If

        If IsNothing(DirectCast(sender, DataGridView).CurrentRow) Then
            Exit Sub
        End If
        Dim idInterogare As Integer = GridSQLB.CurrentRow.Cells("_Interogari_Id").Value
        If btnFiledProp.Checked Then
            Dim where As String = ""
            For Each dr As DataGridViewRow In GridSQLB.SelectedRows
                idInterogare = dr.Cells("_Interogari_Id").Value
                If where = "" Then
                    ' Ids 12 and 7 give "Id LIKE '%.12.%' OR Id LIKE '%.7.%'"; the surrounding
                    ' dots keep 12 from matching an Id containing .112.
                    where = "Id LIKE '%." & idInterogare & ".%' "
                Else
                    where &= " OR Id LIKE '%." & idInterogare & ".%' "
                End If
            Next
            icgPreview.ispWhereInterogare = where
            icgPreview.ispIdInterogare = 5
        Else
            Try
                ' Without the toggle the preview runs the selected query itself, and a failure
                ' opens its raw edit dialog.
                icgPreview.ispIdInterogare = idInterogare
            Catch ex As Exception
                MsgBox(ex.Message)
                EditInterogare(DirectCast(sender, DataGridView).CurrentRow, New frmSQLEdit)
                ist.UpdateDataTable(ISS.dtInterogari)
                Return
            End Try
        End If
    End Sub

    Private Sub btnReplaceID_Click(sender As System.Object, e As System.EventArgs) Handles btnReplaceID.Click
        If ISS.frmFindReplace.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim FullsSearchString As String
            For Each dr As DataGridViewRow In icgPreview.Grid.SelectedRows

                ' Id is an ntext column, so it is cast to nvarchar(max) to apply REPLACE and =,
                ' then cast back; single quotes in the find, replace and Id texts are doubled to
                ' keep the literals intact.
                FullsSearchString = "UPDATE [_FieldProp]" &
                    " SET Id = CAST(REPLACE(CAST(Id AS nvarchar(max)),'" & ISS.frmFindReplace.cmbFind.Text.Replace("'", "''") & "','" & ISS.frmFindReplace.cmbReplace.Text.Replace("'", "''") & "')AS nTEXT)" &
                    " WHERE CAST(Id AS nvarchar(max))=N'" & Convert.ToString(dr.Cells("_FieldProp_Id").Value).Replace("'", "''") & "'"
                ' When the update fails, the row already holding the replaced Id is deleted and
                ' the update run once more, so the renamed row takes its place.
                If Not ist.UpdateSQLTable(FullsSearchString) Then
                    ist.UpdateSQLTable("DELETE FROM [_FieldProp] WHERE CAST(Id AS nvarchar(max))=N'" & dr.Cells("_FieldProp_Id").Value.ToString.Replace(ISS.frmFindReplace.cmbFind.Text, ISS.frmFindReplace.cmbReplace.Text).Replace("'", "''") & "'")
                    ist.UpdateSQLTable(FullsSearchString)
                End If
            Next
            icgPreview.FillGridDataTable()
            ' Emptying and restoring the find text changes it twice, so whatever reacts to the
            ' find box runs again on the refilled grid.
            Dim find As String = icgPreview.txtFind.Text
            icgPreview.txtFind.Text = ""
            icgPreview.txtFind.Text = find
        End If
        MsgBox("Done!")
    End Sub

    Private Sub btnFiledProp_Click(sender As System.Object, e As System.EventArgs)
    End Sub

    Private Sub btnFiledProp_CheckedChanged(sender As Object, e As System.EventArgs) Handles btnFiledProp.CheckedChanged
        ' The icon shows the toggle state, which GridSQLB_CurrentCellChanged reads to pick between
        ' the two preview modes.
        If btnFiledProp.Checked Then
            btnFiledProp.Image = ist.GetImageSql("CkBoxDa.ico")
        Else
            btnFiledProp.Image = ist.GetImageSql("CkBoxNU.ico")
        End If
    End Sub
#End Region
End Class
