Imports System.Data.SqlClient
Imports System.Reflection
Imports appShared
Imports torvaTia
Imports torvaTia.IST_PUB
Imports Xunit

' The main window from the start (splash, login, frmMain) and the jobs on it: task reminders,
' printing a grid, the detail and pivot panes, a vessel's file from its grid, the tree's refresh and
' methods, About and exit.
' Needs the SQL Server stand-in (stubs/sqlserver/start) running with the shipped database.
Public Class EcranTests
    ''' <summary>
    ''' One Utile per instance of the class, and xUnit builds a new instance for each test, so no
    ''' test shares it with another. It does the reads and writes through GetNewId, GetDataRow,
    ''' GetFilledTable, UpdateDataTable and FillTableInterogare.
    ''' </summary>
    Private ReadOnly ist As New Utile
    ''' <summary>
    ''' The plain password of the temporary user. It is stored encrypted with isCriptare keyed on
    ''' the user's Id and typed as is into the login form, so both sides must use this one constant.
    ''' </summary>
    Private Const Parola As String = "parola-ecran"

    ''' <summary>
    ''' Reads a property by name, public or not, and casts it to T; this is how the tests reach the
    ''' forms' controls and the grid's toolbar items. If the property does not exist, GetProperty
    ''' returns Nothing and GetValue throws, so a renamed control fails the test here.
    ''' </summary>
    Friend Shared Function Camp(Of T)(obj As Object, nume As String) As T
        Return CType(obj.GetType().GetProperty(nume, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj), T)
    End Function

    ''' <summary>
    ''' Invokes an instance method by name, public or not, passing args in order; this is how
    ''' protected handlers such as OnMouseDown and OnDoubleClick, and the main window's own methods,
    ''' are run. An overloaded name makes GetMethod throw AmbiguousMatchException; an absent one
    ''' ends in a NullReferenceException.
    ''' </summary>
    Private Shared Sub Apeleaza(obj As Object, metoda As String, ParamArray args() As Object)
        obj.GetType().GetMethod(metoda, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(obj, args)
    End Sub

    ''' <summary>Mono's file, colour and font dialogs show a DialogForm; its owner is the dialog.</summary>
    Private Shared Function Dialogul(f As Form) As CommonDialog
        ' Reads the form's non-public owner field and casts it to CommonDialog; a form without
        ' such a field makes the call throw.
        Return CType(f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), CommonDialog)
    End Function

    ''' <summary>A control of one of Mono's dialogs, by its field's name.</summary>
    Private Shared Function Privat(Of T)(obj As Object, nume As String) As T
        Dim tip = obj.GetType()
        ' With NonPublic, GetField does not return private fields declared in a base type, so the
        ' loop climbs the hierarchy until some type declares nume. If no type does, tip becomes
        ' Nothing and the next call throws.
        Do While tip.GetField(nume, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            tip = tip.BaseType
        Loop
        Return CType(tip.GetField(nume, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(obj), T)
    End Function

    ''' <summary>Answers the windows a job opens, by their type's name, once each, as a user would.</summary>
    Private Class Raspunzator
        Implements IDisposable
        ''' <summary>
        ''' Keyed by the form's simple type name, not its full name, so "Form" matches only windows
        ''' whose class is Form itself. The constructor has already started the timer, so each entry
        ''' must be added before the job opens its window.
        ''' </summary>
        Public ReadOnly Raspunsuri As New Dictionary(Of String, Action(Of Form))
        ''' <summary>
        ''' Forms already answered. A form stays in this set until the Raspunzator is disposed, so
        ''' showing the same instance again does not get it a second answer.
        ''' </summary>
        Private ReadOnly tratate As New HashSet(Of Form)
        ''' <summary>
        ''' A Windows Forms timer ticks on the thread's message loop, so it also fires inside
        ''' ShowDialog and Application.DoEvents on the test's thread. That is how modal windows get
        ''' answered while the job is blocked in them.
        ''' </summary>
        Private ReadOnly t As New Timer With {.Interval = 200}

        Public Sub New()
            AddHandler t.Tick, AddressOf Tick
            t.Start()
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs)
            ' The open forms are copied to a list first, because an answer may close a form or
            ' open another while the list is being walked.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                Dim raspuns As Action(Of Form) = Nothing
                ' Only visible forms are answered; a form that is built but not yet shown is left
                ' for a later tick.
                If f.Visible AndAlso Not tratate.Contains(f) AndAlso Raspunsuri.TryGetValue(f.GetType().Name, raspuns) Then
                    ' The form is marked before its answer runs. The answer may open a modal
                    ' window, this timer ticks again inside that window's loop, and the form must
                    ' not be answered twice.
                    tratate.Add(f)
                    raspuns(f)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Disposing the timer ends all answering; the dictionary and the set are left as they are.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            t.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Runs job on the main window as the program's start opens it: the splash (it closes itself),
    ''' IniAppShared, the login of a user of the admin role (answered by r), the window shown. The
    ''' window is closed at the end (the licence's closing call, the temp folder removed) and the
    ''' shared state is put back as found.
    ''' </summary>
    Private Sub PeFereastraPrincipala(r As Raspunzator, job As Action(Of CALLARO.frmMain))
        ' Called before ISS.dtUsers is touched, which is why tests that go through this method
        ' need not call it themselves.
        Pornire.Porneste()
        Dim dr As DataRow = ISS.dtUsers.NewRow
        ' A fresh Id from GetNewId, so the username "ecran" plus the Id (for Id 57, "ecran57")
        ' differs for each new Id.
        dr("Id") = ist.GetNewId("User")
        dr("username") = "ecran" & dr("Id").ToString
        dr("NumePrenume") = "Test Ecran"
        ' Role 1, the admin role; the print button and the document reopening that the tests check
        ' depend on it.
        dr("idRol") = 1
        dr("activ") = True
        ' The encryption is keyed on the row's Id, so the Id must already be set when this line
        ' runs.
        dr("pass") = New isCriptare(dr("Id")).SetData(Parola)
        ISS.dtUsers.Rows.Add(dr)
        ' Written to the database at once, so the row exists in the Users table from which the
        ' Finally deletes it again.
        ist.UpdateDataTable(ISS.dtUsers)
        ' Kept as an Integer for the login answer, the assert and the delete, so none of them
        ' reads the DataRow later.
        Dim idUser As Integer = dr("Id")
        r.Raspunsuri("frmLogin") =
            Sub(f)
                ' The user is chosen by Id through SelectedValue; then the password is typed and
                ' OK is clicked, as a user would do.
                Camp(Of ComboBox)(f, "cmbUser").SelectedValue = idUser
                Camp(Of TextBox)(f, "txtPass").Text = Parola
                Camp(Of Button)(f, "OK").PerformClick()
            End Sub
        ' Only CurrentCulture is saved, and the Finally sets both the culture and the UI culture
        ' back to this one value.
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        ' The licence folder points to Pornire.FolderLicentaTeste for the window's whole life,
        ' from construction to closing, and is restored in the Finally.
        Dim folderLicenta = seldaza.valloch.Folder
        seldaza.valloch.Folder = Pornire.FolderLicentaTeste
        ' A tuple of the five identity values in ISS that the login replaces; the Finally writes
        ' each one back.
        Dim stare = (ISS.idUser, ISS.UserName, ISS.idRol, ISS.RolName, ISS.userDenumire)
        Try
            ' Constructing the window already runs the login, since the Raspunzator answers
            ' frmLogin inside New. That is why ISS.idUser is checked before Show.
            Using frm As New CALLARO.frmMain
                Assert.Equal(idUser, ISS.idUser)
                frm.Show()
                ' Lets the messages queued by Show run before the job starts.
                Application.DoEvents()
                job(frm)
                ' The window is closed explicitly before the Using disposes it, so it goes through
                ' its closing; the exit checks (lic.is written, temp removed) rely on that. If job
                ' throws, this Close is skipped and only Dispose runs.
                frm.Close()
            End Using
        Finally
            seldaza.valloch.Folder = folderLicenta
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            ' The UI culture also gets the saved culture, not a value of its own.
            Threading.Thread.CurrentThread.CurrentUICulture = cultura
            ISS.idUser = stare.idUser
            ISS.UserName = stare.UserName
            ISS.idRol = stare.idRol
            ISS.RolName = stare.RolName
            ISS.userDenumire = stare.userDenumire
            ' Set to False whatever its value was before the window opened.
            ISS.AppOnImplementare = False
            ' The temporary user is deleted through a parameterised command, and FillAll runs
            ' last, once the database is back as it was found.
            Executa("DELETE FROM Users WHERE Id = @id", ("@id", idUser))
            Call New CALLARO.CALLARO_PUB.isComune().FillAll()
        End Try
    End Sub

    Private Shared Sub Executa(sql As String, ParamArray valori() As (String, Object))
        ' Each call opens its own connection, which the Using closes. Parameters go through
        ' AddWithValue, so each .NET value decides its SQL type and DBNull.Value sends NULL.
        Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO), cmd As New SqlCommand(sql, cnn)
            For Each v In valori
                cmd.Parameters.AddWithValue(v.Item1, v.Item2)
            Next
            cnn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Sub SelecteazaNod(frm As CALLARO.frmMain, id As Integer)
        Dim arbore = Camp(Of TreeView)(frm, "trvCALLARO")
        ' Find matches the node's Name key (the Id as text) at every depth, and (0) throws if no
        ' node has that key. Setting SelectedNode raises the tree's select events, and DoEvents
        ' lets what they start run before the caller reads the grid.
        arbore.SelectedNode = arbore.Nodes.Find(id.ToString, True)(0)
        Application.DoEvents()
    End Sub

    ''' <summary>A click of the left button in the middle of a cell, as the grid takes it from the mouse.</summary>
    Private Shared Sub Clic(grila As DataGridView, celula As DataGridViewCell)
        ' With cutOverflow False this is the cell's whole rectangle in the grid's coordinates. A
        ' cell out of view gives an empty rectangle, and the click then lands at the grid's
        ' corner.
        Dim zona = grila.GetCellDisplayRectangle(celula.ColumnIndex, celula.RowIndex, False)
        ' The middle of the cell: for a cell at X 100 that is 80 wide, the click is at X 140. It
        ' is one click with no wheel delta.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, zona.X + zona.Width \ 2, zona.Y + zona.Height \ 2, 0)
        ' Mouse down, then mouse up, with the same arguments through the protected handlers, so
        ' the grid's own mouse logic makes the cell current.
        Apeleaza(grila, "OnMouseDown", e)
        Apeleaza(grila, "OnMouseUp", e)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub TaskurileScadenteSeDeschidDinCeasulFerestreiSiSeAmanaSauRezolva()
        Pornire.Porneste()
        ' The due times are set relative to this instant, and the postponed time is later checked
        ' against it.
        Dim acum = Date.Now
        ' Two due tasks for everyone (one without a description) and one due in two days.
        Const Insert As String = "INSERT INTO Taskuri (Id, Task, Descriere, Scadent, Deschis, idUserCreator, idUserOwner) VALUES (@id, @task, @desc, @scadent, 1, 1, @owner)"
        ' Ids 8001 to 8003 are fixed and deleted in the Finally. The first two are due one and two
        ' hours before acum and the third two days after it, so only two are due.
        Executa(Insert, ("@id", 8001), ("@task", "Plata furnizori"), ("@desc", "De facut: plata furnizori"), ("@scadent", acum.AddHours(-1)), ("@owner", -1))
        ' The missing description goes as DBNull.Value, which is sent as NULL.
        Executa(Insert, ("@id", 8002), ("@task", "Raport lunar"), ("@desc", DBNull.Value), ("@scadent", acum.AddHours(-2)), ("@owner", -1))
        Executa(Insert, ("@id", 8003), ("@task", "Inventar"), ("@desc", "De facut: inventar"), ("@scadent", acum.AddDays(2)), ("@owner", -1))
        ' Row counts of the reminder's grid, taken before and after the postponement.
        Dim randuri As New List(Of Integer)
        Try
            Using r As New Raspunzator
                ' The reminder: the first row postponed by the first interval (5 minutes), then
                ' the one left resolved, which closes the form.
                r.Raspunsuri("frmTask") =
                    Sub(f)
                        Dim grila = Camp(Of isGrid)(f, "icgTaskuri")
                        ' Two rows are expected here, because the task due in two days is not
                        ' listed.
                        randuri.Add(grila.Grid.Rows.Count)
                        Camp(Of Button)(f, "btnAmanat").PerformClick()
                        randuri.Add(grila.Grid.Rows.Count)
                        ' Resolving the one row left empties the list, and the form closes itself,
                        ' which ends the wait below.
                        Camp(Of Button)(f, "btnRezolvat").PerformClick()
                    End Sub
                PeFereastraPrincipala(r,
                    Sub(frm)
                        ' The main window opens the reminder itself. The job only pumps messages
                        ' until both counts are in and no frmTask is open, or until the default 20
                        ' seconds pass.
                        Asteapta(Function() randuri.Count = 2 AndAlso Not Application.OpenForms.OfType(Of frmTask).Any())
                    End Sub)
            End Using
            ' 2, then 1: the postponement removed its row from the list.
            Assert.Equal({2, 1}, randuri)
            Dim taskuri = ist.GetFilledTable("Taskuri", "Id IN (8001, 8002, 8003)")
            ' DataTable.Select reads a date literal between # signs in month/day/year form, so the
            ' invariant culture is used; a local format could be misread. The open tasks due after
            ' acum are the one due in two days and the postponed one.
            Dim amanate = taskuri.Select("Deschis = True AND Scadent > #" & acum.ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#")
            Dim rezolvate = taskuri.Select("Deschis = False")
            Assert.Equal(2, amanate.Length)
            Assert.Single(rezolvate)
            ' The task due in two days is among them, so the other one is the postponed task.
            Assert.Contains(amanate, Function(t) t("Id") = 8003)
            ' Postponed by 5 minutes from now.
            Dim amanat = amanate.First(Function(t) t("Id") <> 8003)
            ' The new due time is 5 minutes after the click, and the click falls between acum and
            ' now. The range from acum plus 4 minutes to now plus 6 minutes covers it with a
            ' margin on each side.
            Assert.InRange(CDate(amanat("Scadent")), acum.AddMinutes(4), Date.Now.AddMinutes(6))
        Finally
            Executa("DELETE FROM Taskuri WHERE Id IN (8001, 8002, 8003)")
            ' The shared task table is refilled so the deleted rows do not stay in ISS.dtTaskuri
            ' for later tests.
            ist.FillTableInterogare(ISS.dtTaskuri)
        End Try
    End Sub

    <Fact>
    Public Sub ImprimareaGrileiArataRandurileVizibileSiSocietatea()
        ' Filled from the preview and keyed by each tab's text, for the checks made after the
        ' window has closed.
        Dim tabele As New Dictionary(Of String, DataTable)
        Dim parametri As String = ""
        Using r As New Raspunzator
            ' The preview window: the report's tables as its tabs show them.
            r.Raspunsuri("Form") =
                Sub(f)
                    ' Single requires exactly one PreviewControl holding one TabControl, and each
                    ' tab must hold one grid whose DataSource is a DataTable; anything else throws
                    ' inside the answer.
                    Dim preview = f.Controls.OfType(Of FastReport.Preview.PreviewControl).Single()
                    For Each tab As TabPage In preview.Controls.OfType(Of TabControl).Single().TabPages
                        tabele(tab.Text) = CType(tab.Controls.OfType(Of DataGridView).Single().DataSource, DataTable)
                    Next
                    ' The preview's label texts joined with spaces, so a single Contains can check
                    ' them below.
                    parametri = String.Join(" ", preview.Controls.OfType(Of Label).Select(Function(l) l.Text))
                    ' The preview is closed at once so the job can go on.
                    f.Close()
                End Sub
            PeFereastraPrincipala(r,
                Sub(frm)
                    ' Node 8000 lists the employees; its rows make up the bndDate table checked at
                    ' the end.
                    SelecteazaNod(frm, 8000)
                    Dim grila = Camp(Of isGrid)(frm, "icgMain")
                    ' The admin role may update the employees, so it may print them.
                    Assert.True(grila.btnPrint.Visible)
                    ' A column hidden (show/hide columns) is not printed.
                    Dim cnp = CType(grila.Grid.Columns("Salariat_CNP"), isColumn)
                    ' Hidden only for the print and shown again right after, so the grid is left
                    ' as it was found while the printed data lacks CNP.
                    cnp.ispVizibil = False
                    grila.btnPrint.PerformClick()
                    cnp.ispVizibil = True
                    ' The grid scrolled to the right by a click on its scroll bar's track, then another
                    ' node chosen: its grid shows from the first column.
                    Dim bara = grila.Grid.Controls.OfType(Of HScrollBar).Single()
                    ' A point Height + 5 pixels from the bar's right end, on the track left of the
                    ' right arrow: for a bar 1000 by 17 it is X 978, Y 8, so the click pages the
                    ' bar to the right.
                    Dim clic As New MouseEventArgs(MouseButtons.Left, 1, bara.Width - bara.Height - 5, bara.Height \ 2, 0)
                    Apeleaza(bara, "OnMouseDown", clic)
                    Apeleaza(bara, "OnMouseUp", clic)
                    ' A nonzero value shows the click moved the bar before the node changes.
                    Assert.NotEqual(0, bara.Value)
                    SelecteazaNod(frm, 5)
                    Assert.Equal(0, bara.Value)
                    ' Rows present show that node 5's grid has loaded, not just been cleared.
                    Assert.NotEqual(0, grila.Grid.Rows.Count)
                End Sub)
        End Using
        Dim date_ = tabele("bndDate")
        ' Sorted before comparing, so the report's row order does not matter. CNP is absent
        ' because the column was hidden when the print ran.
        Assert.Equal({"Dumitru", "Ionescu", "Popa"}, date_.Rows.Cast(Of DataRow).Select(Function(d) d("Nume").ToString).OrderBy(Function(s) s))
        Assert.False(date_.Columns.Contains("CNP"))
        ' The company comes in a table of its own, Societati.
        Assert.Equal("Exemplu Salarii SRL", tabele("Societati").Rows(0)("Denumire"))
        Assert.Contains("Salariati si contracte", parametri)
    End Sub

    <Fact>
    Public Sub PanoulDeDetaliiSiPivotulNoduluiCuRedenumireSiFont()
        Pornire.Porneste()
        ' The node's saved pivot layout as found, written back unchanged in the Finally.
        Dim pivotInitial = ist.GetDataRow("_Noduri", 8000)("TabelPivot")
        ' The font family the dialog chose, compared with the saved layout at the end.
        Dim familie As String = ""
        ' A second open contract of Popa (an act, another department): he is still listed once.
        Executa("INSERT INTO ContractM (Id, IdSalariat, Denumire, DataIni, SalTarifar, IdTipClauzaCM, idDepartament) VALUES (13900, 2, 'AA 1/2026', '2026-12-01', 5000, 62, 1)")
        Try
            Using r As New Raspunzator
                r.Raspunsuri("frmImput") =
                    Sub(f)
                        ' The last TextBox of frmImput receives the new column title.
                        f.Controls.OfType(Of TextBox).Last().Text = "Maria I."
                        Camp(Of Button)(f, "btnOK").PerformClick()
                    End Sub
                r.Raspunsuri("DialogForm") =
                    Sub(f)
                        Dim dialog = Dialogul(f)
                        ' fontListBox, fontsizeListBox and okButton are the font dialog's own
                        ' fields, reached through Privat.
                        Dim fonturi = Privat(Of ListBox)(dialog, "fontListBox")
                        Dim marimi = Privat(Of ListBox)(dialog, "fontsizeListBox")
                        Dim actual = CType(dialog, FontDialog).Font.Name
                        ' The first family other than the current font's, so the saved font
                        ' differs from what was there; First throws if the list holds only the
                        ' current family.
                        fonturi.SelectedIndex = Enumerable.Range(0, fonturi.Items.Count).First(Function(i) fonturi.Items(i).ToString <> actual)
                        familie = fonturi.SelectedItem.ToString
                        ' FindStringExact returns -1 when no entry reads exactly "12".
                        marimi.SelectedIndex = marimi.FindStringExact("12")
                        Privat(Of Button)(dialog, "okButton").PerformClick()
                    End Sub
                PeFereastraPrincipala(r,
                    Sub(frm)
                        SelecteazaNod(frm, 8000)
                        Dim grila = Camp(Of isGrid)(frm, "icgMain")
                        Dim detalii = Camp(Of isGrid)(frm, "icgSecondPan")
                        Assert.False(Camp(Of SplitContainer)(frm, "panGrids").Panel2Collapsed)
                        ' The detail pane: the contracts of the current employee.
                        Dim idSalariat = grila.Grid.CurrentRow.Cells("Salariat_Id").Value
                        ' The detail grid has rows, and each one is checked below against the Id
                        ' read from the main grid.
                        Assert.NotEqual(0, detalii.Grid.Rows.Count)
                        ' Single: Popa now has two contracts, including 13900, yet only one row,
                        ' and a duplicate row would throw here.
                        Dim popa = grila.Grid.Rows.Cast(Of DataGridViewRow).Single(Function(d) d.Cells("Salariat_Nume").Value = "Popa")
                        Assert.Equal("Administrativ", popa.Cells("Departamente_Denumire").Value)
                        Assert.Contains(detalii.Grid.Columns.Cast(Of DataGridViewColumn), Function(c) c.Visible AndAlso c.Name = "ContractM_Denumire")
                        Assert.All(detalii.Grid.Rows.Cast(Of DataGridViewRow), Sub(d) Assert.Equal(idSalariat, d.Cells("ContractM_IdSalariat").Value))
                        ' The pivot: one row per company, one column per surname, the count.
                        Dim pivot = Camp(Of DataGridView)(frm, "dgvPivot")
                        Assert.False(Camp(Of SplitContainer)(frm, "panTree").Panel2Collapsed)
                        Assert.Equal({"Societate", "Dumitru", "Ionescu", "Popa"}, pivot.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
                        ' Column 2 is Ionescu's: one employee with that surname in the company of
                        ' row 0.
                        Assert.Equal("1", pivot.Rows(0).Cells(2).Value.ToString)
                        ' Rename the Ionescu column through the pane's menu.
                        pivot.ClearSelection()
                        ' One cell is selected after ClearSelection, so only the Ionescu column is
                        ' selected when FormatPivotTable runs.
                        pivot.Rows(0).Cells(2).Selected = True
                        ' The menu item is passed as the method's argument, and the rename prompt
                        ' is answered by the frmImput entry above.
                        Apeleaza(frm, "FormatPivotTable", Camp(Of ToolStripMenuItem)(frm, "cmnPivRename"))
                        Assert.Equal("Maria I.", pivot.Columns(2).HeaderText)
                        ' The Popa column's font: another family, size 12, through the font dialog.
                        pivot.ClearSelection()
                        pivot.Rows(0).Cells(3).Selected = True
                        ' The same call with the font item; the font dialog is answered by the
                        ' DialogForm entry above.
                        Apeleaza(frm, "FormatPivotTable", Camp(Of ToolStripMenuItem)(frm, "cmnFont"))
                        ' 12 points, the size picked in the dialog.
                        Assert.Equal(12, pivot.Columns(3).DefaultCellStyle.Font.Size)
                        ' Popa's file opened with a double click and closed: the grid is refilled, and the
                        ' pane lists the contracts of the row it shows current.
                        grila.Grid.CurrentCell = popa.Cells(grila.Grid.FirstDisplayedScrollingColumnIndex)
                        ' The current cell is taken from the first displayed scrolling column so
                        ' that it is visible, because DataGridView throws if the current cell is
                        ' in a hidden column. The protected OnDoubleClick then opens the
                        ' employee's file.
                        Apeleaza(grila.Grid, "OnDoubleClick", EventArgs.Empty)
                        ' Single throws unless exactly one employee file is open.
                        Application.OpenForms.OfType(Of CALLARO.frmFisaSalariat).Single().Close()
                        Application.DoEvents()
                        ' Read again after the refill, because the current row may have moved and
                        ' the pane must follow the row that is current now.
                        idSalariat = grila.Grid.CurrentRow.Cells("Salariat_Id").Value
                        ' The pane's filter is rebuilt from the current row's Id, as in
                        ' "ContractM_IdSalariat=2" for Id 2.
                        Assert.Equal("ContractM_IdSalariat=" & idSalariat, detalii.ispWhereInterogare)
                        Assert.All(detalii.Grid.Rows.Cast(Of DataGridViewRow), Sub(d) Assert.Equal(idSalariat, d.Cells("ContractM_IdSalariat").Value))
                    End Sub)
            End Using
            Assert.NotEqual("", familie)
            ' The saved layout is a list separated by ";"; field 5 holds the column titles and
            ' field 6 the columns' fonts, both separated by "|".
            Dim pivotSalvat = ist.GetDataRow("_Noduri", 8000)("TabelPivot").ToString.Split(";")
            Assert.Equal("Societate|Dumitru|Maria I.|Popa", pivotSalvat(5))
            ' The fourth font entry belongs to Popa's column (index 3): the family and the size,
            ' then 0, joined by "/".
            Assert.Equal(familie & "/12/0", pivotSalvat(6).Split("|")(3))
        Finally
            Executa("UPDATE _Noduri SET TabelPivot = @p WHERE Id = 8000", ("@p", pivotInitial))
            Executa("DELETE FROM ContractM WHERE Id = 13900")
        End Try
    End Sub

    <Fact>
    Public Sub FisaNaveiDeschisaDinGrilaEsteANaveiAlese()
        Pornire.Porneste()
        ' A second vessel with Id 2, so the grid holds two rows and the file must follow the row
        ' chosen.
        Executa("INSERT INTO navNave (Id, Denumire, IdCatNav) VALUES (2, 'Delta 2', 1)")
        Dim nave As New List(Of Object)
        Try
            Using r As New Raspunzator
                PeFereastraPrincipala(r,
                    Sub(frm)
                        SelecteazaNod(frm, 14001)
                        Dim grila = Camp(Of isGrid)(frm, "icgMain")
                        ' Delta 2's file opened and closed, then a click on Delta 1's first cell
                        ' and a double click on it.
                        For Each id In {2, 1}
                            ' Rows are found by Id, Delta 2 first and then Delta 1, so the second
                            ' file cannot pass by showing what the first one showed; First throws
                            ' if the row is not listed.
                            Dim rand = grila.Grid.Rows.Cast(Of DataGridViewRow).First(Function(d) CInt(d.Cells("navNave_Id").Value) = id)
                            ' The first displayed scrolling column keeps the current cell visible.
                            grila.Grid.CurrentCell = rand.Cells(grila.Grid.FirstDisplayedScrollingColumnIndex)
                            grila.Grid.GetType().GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grila.Grid, {EventArgs.Empty})
                            ' Single: the double click opened one FrmNave, and the previous one
                            ' was closed.
                            Dim fisa = Application.OpenForms.OfType(Of CALLARO.FrmNave).Single()
                            ' DoEvents lets the file load its record before drImput is read.
                            Application.DoEvents()
                            nave.Add(fisa.iciFisa.drImput("navNave_Denumire"))
                            fisa.Close()
                        Next
                    End Sub)
            End Using
            ' The names in the order the files were opened: each time the file shows the row that
            ' was double-clicked.
            Assert.Equal({"Delta 2", "Delta 1"}, nave)
        Finally
            Executa("DELETE FROM navNave WHERE Id = 2")
        End Try
    End Sub

    <Fact>
    Public Sub PivotulDinEditorulNoduluiSeCompleteazaSiIsiPastreazaAspectul()
        Pornire.Porneste()
        ' Employees 1 and 2, their Id averaged per surname and Id (a cell with no rows on each row),
        ' in the four fields the node editor saves.
        Executa("INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName, TabelPivot) " &
                "VALUES (8004, 1, 8004, 1, 'Medii', 'Folder', 'Folder', 2020, 'Salariat_Id <= 2', '', false, '', @p)",
                ("@p", "AVG;Salariat.Nume;Salariat.Id;250"))
        ' The headers, then every cell's value as text, in grid order.
        Dim celule As New List(Of String)
        Dim antete As New List(Of String)
        Try
            Using r As New Raspunzator
                r.Raspunsuri("frmImput") =
                    Sub(f)
                        f.Controls.OfType(Of TextBox).Last().Text = "Unu"
                        Camp(Of Button)(f, "btnOK").PerformClick()
                    End Sub
                PeFereastraPrincipala(r,
                    Sub(frm)
                        ' Another node's pivot (four columns) shown first.
                        SelecteazaNod(frm, 8000)
                        ' Node 8000's pivot is shown first, so node 8004's pivot must replace
                        ' those four columns with its own three.
                        SelecteazaNod(frm, 8004)
                        Dim pivot = Camp(Of DataGridView)(frm, "dgvPivot")
                        celule.AddRange(pivot.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
                        For Each rand As DataGridViewRow In pivot.Rows
                            ' An empty cell's value turns into "" here; a Nothing value would
                            ' throw.
                            celule.AddRange(rand.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value.ToString))
                        Next
                        ' The column of Id 1 renamed through the pane's menu.
                        pivot.ClearSelection()
                        ' Cell 1 of row 0 lies in the column of Id 1, which the frmImput entry
                        ' renames "Unu".
                        pivot.Rows(0).Cells(1).Selected = True
                        Apeleaza(frm, "FormatPivotTable", Camp(Of ToolStripMenuItem)(frm, "cmnPivRename"))
                    End Sub)
            End Using
            ' One row per surname, one column per Id, and the average of Id in each cell: Ionescu
            ' (Id 1) has 1 under "1" and nothing under "2", and Popa (Id 2) the reverse.
            Assert.Equal({"Salariat_Nume", "1", "2", "Ionescu", "1", "", "Popa", "", "2"}, celule)
            ' Fields 4 and 5: one -1 per column, then the titles with "Unu" in place of "1".
            Assert.Equal({"-1|-1|-1", "Salariat_Nume|Unu|2"}, ist.GetDataRow("_Noduri", 8004)("TabelPivot").ToString.Split(";").Skip(4).Take(2))
            ' Employee 3 shown after a restart: a new column of the plain look, the others keep theirs,
            ' the pane its height.
            Executa("UPDATE _Noduri SET ispWhere = 'Salariat_Id <= 3' WHERE Id = 8004")
            ' A second start of the window, after ispWhere was widened to include Id 3.
            Using r As New Raspunzator
                PeFereastraPrincipala(r,
                    Sub(frm)
                        SelecteazaNod(frm, 8004)
                        antete.AddRange(Camp(Of DataGridView)(frm, "dgvPivot").Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.HeaderText))
                    End Sub)
            End Using
            ' "Unu" survives, and employee 3's column takes its Id, "3", as its title.
            Assert.Equal({"Salariat_Nume", "Unu", "2", "3"}, antete)
            ' Field 3 keeps the 250 from the insert, and fields 4 and 5 grow to four entries each.
            Assert.Equal({"250", "-1|-1|-1|-1", "Salariat_Nume|Unu|2|3"}, ist.GetDataRow("_Noduri", 8004)("TabelPivot").ToString.Split(";").Skip(3).Take(3))
        Finally
            Executa("DELETE FROM _Noduri WHERE Id = 8004")
        End Try
    End Sub

    <Fact>
    Public Sub ReimprospatareaArboreluiSiMetodaUnuiNod()
        Try
            Using r As New Raspunzator
                PeFereastraPrincipala(r,
                    Sub(frm)
                        Dim arbore = Camp(Of TreeView)(frm, "trvCALLARO")
                        ' The node does not exist yet when the window opens.
                        Assert.Empty(arbore.Nodes.Find("8001", True))
                        ' A node added meanwhile (by another user) shows after Refresh Tree.
                        Executa("INSERT INTO _Noduri (Id, Idp, IndexNod, LevelNod, Denumire, icon, icoNodSelectat, codSQL, ispWhere, Acces, tipFolder, MethodName) " &
                                "VALUES (8001, 1, 8001, 1, @den, 'Folder', 'Folder', 0, '', '', false, @met)", ("@den", "Nod nou"), ("@met", "#ImportSalariatiXLS"))
                        ' RefreshTree reloads the tree from the table; Single on Find then shows
                        ' exactly one node 8001.
                        Apeleaza(frm, "RefreshTree")
                        Assert.Equal("Nod nou", arbore.Nodes.Find("8001", True).Single().Text)
                        ' Its method (a public member of the main window, named with "#") runs on select.
                        ' (The mapping form asks whether to import its missing button pictures: No.)
                        Dialoguri.Raspunde(Sub() SelecteazaNod(frm, 8001), DialogResult.No)
                        ' Selecting the node left the mapping form open after the select returned:
                        ' exactly one, which is closed here.
                        Dim mapare = Application.OpenForms.OfType(Of frmMappingColumns).Single()
                        mapare.Close()
                        ' Refresh Data reloads the shared tables.
                        ISS.dtTaskuri.Clear()
                        ' Inserted after the clear, so the row can reach ISS.dtTaskuri only by a
                        ' reload from the database.
                        Executa("INSERT INTO Taskuri (Id, Task, Scadent, Deschis, idUserCreator, idUserOwner) VALUES (8004, @t, @s, 0, 1, 1)", ("@t", "Reincarcat"), ("@s", Date.Now.AddDays(3)))
                        Apeleaza(frm, "RefreshMain")
                        ' The shared table's columns carry the Taskuri_ prefix, hence the name
                        ' Taskuri_Id.
                        Assert.NotEmpty(ISS.dtTaskuri.Select("Taskuri_Id = 8004"))
                    End Sub)
            End Using
        Finally
            Executa("DELETE FROM _Noduri WHERE Id = 8001")
            Executa("DELETE FROM Taskuri WHERE Id = 8004")
            ' ISS.dtTaskuri is refilled after the deletes so later tests do not see task 8004.
            ist.FillTableInterogare(ISS.dtTaskuri)
        End Try
    End Sub

    <Fact>
    Public Sub ListeleSigridArataColoanele()
        Using r As New Raspunzator
            PeFereastraPrincipala(r,
                Sub(frm)
                    ' Lucrari, Parteneri and Facturi SIGRID: each list shows its columns (keys hidden).
                    Dim grila = Camp(Of isGrid)(frm, "icgMain")
                    ' Each node in turn on the same grid; Contains with a predicate passes as soon
                    ' as one visible column exists.
                    For Each nod In {11000, 11001, 11002}
                        SelecteazaNod(frm, nod)
                        Assert.Contains(grila.Grid.Columns.Cast(Of DataGridViewColumn), Function(c) c.Visible)
                    Next
                End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DespreArataVersiuneaSiLicentaIarIesireaInchideLicentaSiStergeTemp()
        Dim texte As New List(Of String)
        ' The folder the exit is expected to remove: LocalApplicationData plus "temp".
        Dim temp = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "temp")
        Dim lic As String = Nothing
        Dim scris As Date
        Using r As New Raspunzator
            r.Raspunsuri("AboutCALLARO") =
                Sub(f)
                    texte.Add(Camp(Of Label)(f, "vers").Text)
                    texte.Add(Camp(Of Label)(f, "licență").Text)
                    ' The licence message from ISS.INFO, read while About is open, to compare with
                    ' its label.
                    texte.Add(ISS.INFO.mesajLicenta)
                    f.Close()
                End Sub
            PeFereastraPrincipala(r,
                Sub(frm)
                    ' The menu item opens About, which the AboutCALLARO entry reads and closes.
                    Camp(Of ToolStripMenuItem)(frm, "DespreProgramToolStripMenuItem").PerformClick()
                    ' A document opened from the database leaves its copy in the temp folder.
                    IO.Directory.CreateDirectory(temp)
                    ' A file inside temp, so the folder exists and is not empty when the window
                    ' exits.
                    IO.File.WriteAllText(IO.Path.Combine(temp, "document.txt"), "x")
                    ' lic.is lies in the licence folder set by PeFereastraPrincipala, and its
                    ' write time is taken before the exit.
                    lic = IO.Path.Combine(seldaza.valloch.Folder, "lic.is")
                    scris = IO.File.GetLastWriteTimeUtc(lic)
                    ' A little over one second, so a write at exit gets a later time even where
                    ' file times are kept only to the second.
                    Threading.Thread.Sleep(1100)
                End Sub)
        End Using
        Dim ver = New Utile().GetAssemblyVersion("CALLARO.exe")
        ' The version label reads "Version " followed by the executable's assembly version.
        Assert.Equal("Version " & ver.ToString, texte(0))
        ' The licence label shows exactly ISS.INFO.mesajLicenta, and that text is not empty.
        Assert.Equal(texte(2), texte(1))
        Assert.NotEmpty(texte(1))
        ' Exit: the licence's closing call leaves the last-seen time in lic.is; the temp folder is gone.
        Assert.True(IO.File.GetLastWriteTimeUtc(lic) > scris)
        Assert.False(IO.Directory.Exists(temp))
    End Sub

    <Fact>
    Public Sub DrepturileRoluluiAscundButoaneleGrilei()
        Pornire.Porneste()
        Dim rol = ISS.idRol
        ' Set before ispIdInterogare is given, and restored in the Finally.
        ISS.idRol = 2
        Try
            Using frm As New Form
                Dim grila As New isGrid
                frm.Controls.Add(grila)
                frm.Show()
                ' Query 2020 is the employees' list, which the search test below also uses.
                grila.ispIdInterogare = 2020
                ' The operator role may only view the employees.
                Assert.True(grila.Grid.Rows.Count > 0)
                ' The grid's Vizibil flags for add, edit, delete and print are what is checked
                ' here.
                Assert.False(grila.btnAddVizibil)
                Assert.False(grila.btnEditVizibil)
                Assert.False(grila.btnDeleteVizibil)
                Assert.False(grila.btnPrintVizibil)
            End Using
        Finally
            ISS.idRol = rol
        End Try
    End Sub
    <Fact>
    Public Sub CautareaOrdineaColoaneleAscunseSiLatimileGrilei()
        Pornire.Porneste()
        ' Tasks with Deschis 0, created and owned by the current user; @user fills both columns.
        Const Insert As String = "INSERT INTO Taskuri (Id, Task, Descriere, Scadent, Deschis, idUserCreator, idUserOwner) VALUES (@id, @task, @desc, @scadent, 0, @user, @user)"
        Executa(Insert, ("@id", 8005), ("@task", "Inventar magazie"), ("@desc", "anual"), ("@scadent", Today.AddDays(9)), ("@user", ISS.idUser))
        Executa(Insert, ("@id", 8006), ("@task", "Revizie"), ("@desc", "inventar auto"), ("@scadent", Today.AddDays(8)), ("@user", ISS.idUser))
        ' Due in 9, 8 and 9 days. Sorted by due time and then by title, 8006 comes first, then
        ' 8005 ("Inventar magazie") before 8007 ("Raport").
        Executa(Insert, ("@id", 8007), ("@task", "Raport"), ("@desc", "lunar"), ("@scadent", Today.AddDays(9)), ("@user", ISS.idUser))
        ' The _FieldProp keys join the grid's name, the query and the column with dots, which is
        ' why the grid is named icgMain.
        Const Coloana As String = "icgMain.503127.Taskuri_Descriere"
        Const Latime As String = "icgMain.503127.Taskuri_Task"
        Try
            Using frm As New Form
                Dim grila As New isGrid With {.Name = "icgMain"}
                frm.Controls.Add(grila)
                frm.Show()
                ' The where clause is set before the query, so the load the query triggers lists
                ' only tasks 8005 to 8007.
                grila.ispWhereInterogare = "Taskuri_Id IN (8005, 8006, 8007)"
                grila.ispIdInterogare = 503127
                ' The search box: title or description containing the text.
                Camp(Of ToolStripTextBox)(grila, "txtFind").Text = "inventar"
                ' "inventar" finds 8005 by its title and 8006 by its description, whatever the
                ' letter case; 8007 has it in neither.
                Assert.Equal({8005, 8006}, grila.dvGrid.Cast(Of DataRowView).Select(Function(d) CInt(d("Taskuri_Id"))).OrderBy(Function(i) i))
                ' A bracket is searched as plain text.
                Camp(Of ToolStripTextBox)(grila, "txtFind").Text = "["
                ' A bracket is special in a RowFilter LIKE pattern; here it is searched as text,
                ' no row contains it, and nothing throws.
                Assert.Equal(0, grila.dvGrid.Count)
                Camp(Of ToolStripButton)(grila, "btnCancelFind").PerformClick()
                ' Cancelling the search clears it, and all three rows are back.
                Assert.Equal(3, grila.dvGrid.Count)
                ' The grid's own order: due time, then title.
                Assert.Equal({8006, 8005, 8007}, grila.dvGrid.Cast(Of DataRowView).Select(Function(d) CInt(d("Taskuri_Id"))))
                Assert.Equal("Sort: Scadent ASC, Task ASC", Camp(Of ToolStripLabel)(grila, "lblSort").Text)
                ' Show/hide columns: the description unticked, then the list closed saves the layout.
                grila.btnShowColumns.PerformClick()
                ' The column list is a panel of check boxes named after the columns.
                Dim bifa = Camp(Of Panel)(grila, "panShowColumn").Controls.OfType(Of CheckBox).Single(Function(c) c.Name = "Taskuri_Descriere")
                bifa.Checked = False
                grila.btnShowColumns.PerformClick()
                Assert.False(grila.Grid.Columns("Taskuri_Descriere").Visible)
                ' A column widened is saved at once.
                grila.Grid.Columns("Taskuri_Task").Width = 137
                ' The employees' grid finds them by their names as the tasks' grid by title.
                grila.ispWhereInterogare = "Salariat_Id IN (1, 2, 3)"
                ' The same grid is given another query, and the search must work on its columns
                ' too.
                grila.ispIdInterogare = 2020
                Camp(Of ToolStripTextBox)(grila, "txtFind").Text = "escu"
                ' "escu" matches Ionescu (Id 1) only; Popa and Dumitru do not contain it.
                Assert.Equal({1}, grila.dvGrid.Cast(Of DataRowView).Select(Function(d) CInt(d("Salariat_Id"))))
            End Using
            ' Read from the database rather than from ISS.dtFieldProp, so these values were
            ' actually written.
            Assert.False(CBool(ist.GetFilledTable("_FieldProp", "Id = '" & Coloana & "'").Rows(0)("asVizibil")))
            Assert.Equal(137, CInt(ist.GetFilledTable("_FieldProp", "Id = '" & Latime & "'").Rows(0)("asWidth")))
        Finally
            Executa("DELETE FROM Taskuri WHERE Id IN (8005, 8006, 8007)")
            ' The database rows are set back to visible and to width 100.
            Executa("UPDATE _FieldProp SET asVizibil = @v WHERE Id = @id", ("@v", True), ("@id", Coloana))
            Executa("UPDATE _FieldProp SET asWidth = 100 WHERE Id = @id", ("@id", Latime))
            ' Only these two rows are taken as saved: the other grids' unsaved settings stay pending.
            ISS.dtFieldProp.Rows.Find(Coloana)("asVizibil") = True
            ' AcceptChanges on each restored row, so these two rows are not saved again as
            ' changes.
            ISS.dtFieldProp.Rows.Find(Coloana).AcceptChanges()
            ISS.dtFieldProp.Rows.Find(Latime)("asWidth") = 100
            ISS.dtFieldProp.Rows.Find(Latime).AcceptChanges()
        End Try
    End Sub
    <Fact>
    Public Sub CautaSiInlocuiesteInCeluleleSelectateScrieInBaza()
        Pornire.Porneste()
        Const Insert As String = "INSERT INTO Taskuri (Id, Task, Scadent, Deschis, idUserCreator, idUserOwner) VALUES (@id, @task, @scadent, 0, @user, @user)"
        ' Both titles contain "lunar", so only the cell selection can keep task 8009 unchanged.
        Executa(Insert, ("@id", 8008), ("@task", "Raport lunar vanzari"), ("@scadent", Date.Now.AddDays(9)), ("@user", ISS.idUser))
        Executa(Insert, ("@id", 8009), ("@task", "Raport lunar stocuri"), ("@scadent", Date.Now.AddDays(9)), ("@user", ISS.idUser))
        Try
            Using r As New Raspunzator, frm As New Form
                r.Raspunsuri("frmFindReplace") =
                    Sub(f)
                        Camp(Of ComboBox)(f, "cmbFind").Text = "lunar"
                        Camp(Of ComboBox)(f, "cmbReplace").Text = "trimestrial"
                        Camp(Of Button)(f, "btnOK").PerformClick()
                    End Sub
                Dim grila As New isGrid With {.Name = "icgMain"}
                frm.Controls.Add(grila)
                frm.Show()
                ' All tasks of the current user are listed, the two new ones among them.
                grila.ispWhereInterogare = "Taskuri_idUserOwner =" & ISS.idUser
                grila.ispIdInterogare = 503127
                ' The title cell of the first task only.
                grila.Grid.ClearSelection()
                For Each rand As DataGridViewRow In grila.Grid.Rows
                    ' Only the title cell of task 8008 ends up selected.
                    If rand.Cells("Taskuri_Id").Value = 8008 Then rand.Cells("Taskuri_Task").Selected = True
                Next
                ' The context menu item opens frmFindReplace, answered above with "lunar" replaced
                ' by "trimestrial".
                Camp(Of ToolStripMenuItem)(grila, "cmnFindReplace").PerformClick()
            End Using
            ' Read from the database after the grid is gone: the replacement was saved without an
            ' explicit UpdateGrid.
            Assert.Equal("Raport trimestrial vanzari", ist.GetDataRow("Taskuri", 8008)("Task"))
            Assert.Equal("Raport lunar stocuri", ist.GetDataRow("Taskuri", 8009)("Task"))
        Finally
            Executa("DELETE FROM Taskuri WHERE Id IN (8008, 8009)")
        End Try
    End Sub
    <Fact>
    Public Sub StarileDocumentuluiCuDrepturiSiColoaneObligatorii()
        Pornire.Porneste()
        Const Insert As String = "INSERT INTO Documente (Id, Denumire, idStare, Scadent, DataDoc) VALUES (@id, @den, 1, @scadent, @data)"
        Executa(Insert, ("@id", 8010), ("@den", "Contract fara scadenta"), ("@scadent", DBNull.Value), ("@data", Today))
        Executa(Insert, ("@id", 8011), ("@den", "Factura 8011"), ("@scadent", Today.AddDays(30)), ("@data", Today))
        Dim rol = ISS.idRol
        Try
            Using frm As New Form
                Dim grila As New isGrid With {.Name = "icgMain"}
                frm.Controls.Add(grila)
                frm.Show()
                grila.ispWhereInterogare = "Documente_Id >= 8010"
                grila.ispIdInterogare = 649856
                Dim stari = Camp(Of ToolStripSplitButton)(grila, "btnProcese")
                ' proces makes the row current through its name cell, lets the toolbar catch up,
                ' clicks the state item named denumire and returns the message boxes' texts, each
                ' box answered OK. Single throws if the drop-down lacks that item.
                Dim proces = Function(id As Integer, denumire As String) As String()
                                 For Each rand As DataGridViewRow In grila.Grid.Rows
                                     If rand.Cells("Documente_Id").Value = id Then grila.Grid.CurrentCell = rand.Cells("Documente_Denumire")
                                 Next
                                 Application.DoEvents()
                                 Dim item = stari.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = denumire)
                                 Return Dialoguri.Raspunde(Sub() item.PerformClick(), DialogResult.OK).ToArray
                             End Function
                ' stare reads idStare from the database, not from the grid.
                Dim stare = Function(id As Integer) CInt(ist.GetDataRow("Documente", id)("idStare"))
                ' Closing needs the due date.
                Assert.Contains("Scadent", String.Join(" ", proces(8010, "Inchidere")))
                ' The close is refused, and the document stays in state 1.
                Assert.Equal(1, stare(8010))
                Assert.Empty(proces(8011, "Inchidere"))
                ' Closed with no message: the state is now 5, and the button's text names the new
                ' state.
                Assert.Equal(5, stare(8011))
                Assert.Equal("2.Inchis", stari.Text)
                ' Reopening is the admin role's: the operator is refused.
                ISS.idRol = 2
                ' Role 2 is refused with a message, and the state stays 5.
                Assert.Contains("nu poate fi apelat", String.Join(" ", proces(8011, "Redeschidere")))
                Assert.Equal(5, stare(8011))
                ' The saved role is put back before the second attempt, which succeeds and sets
                ' state 1 again.
                ISS.idRol = rol
                Assert.Empty(proces(8011, "Redeschidere"))
                Assert.Equal(1, stare(8011))
            End Using
        Finally
            ' Restored here as well, in case an assert failed while role 2 was set.
            ISS.idRol = rol
            Executa("DELETE FROM Documente WHERE Id IN (8010, 8011)")
        End Try
    End Sub
    <Fact>
    Public Sub DocumenteleNoiDinRegistraturaPrimescNumereleSeriei()
        Pornire.Porneste()
        Dim simboluri As New List(Of String)
        Dim iduri As New List(Of Integer)
        Try
            Using frm As New Form
                Dim grila As New isGrid With {.Name = "icgMain"}
                frm.Controls.Add(grila)
                frm.Show()
                ' The invoices' list of the register: new rows are of type FACT.
                grila.ispWhereInterogare = "Registratura_obTip = 'FACT'"
                grila.ispIdInterogare = 8000
                For Each denumire In {"Factura client A", "Factura client B"}
                    ' InsertGrid creates drAdded with its Id and series symbol already filled,
                    ' before anything is saved.
                    grila.InsertGrid()
                    grila.drAdded("Registratura_Denumire") = denumire
                    iduri.Add(grila.drAdded("Registratura_Id"))
                    simboluri.Add(grila.drAdded("Registratura_obSimb"))
                    ' UpdateGrid(False) saves the new row before the next one is added.
                    grila.UpdateGrid(False)
                Next
            End Using
            ' The counter holds the next number: the two given are the two before it.
            Dim urmator = CInt(ist.GetDataRow("SELECT * FROM SeriiSiruri WHERE Id = 8000")("Valoare"))
            ' The two rows took two consecutive numbers: with the counter at 43 after them, they
            ' are F0041 and F0042, since "0000" pads to four digits.
            Assert.Equal({"F" & (urmator - 2).ToString("0000"), "F" & (urmator - 1).ToString("0000")}, simboluri)
            ' The second symbol is the one stored in the database.
            Assert.Equal(simboluri(1), ist.GetDataRow("Registratura", iduri(1))("obSimb"))
        Finally
            For Each id In iduri
                Executa("DELETE FROM Registratura WHERE Id = @id", ("@id", id))
            Next
            ' The counter goes back by the number of rows inserted, one per Id recorded.
            Executa("UPDATE SeriiSiruri SET Valoare = Valoare - @n WHERE Id = 8000", ("@n", iduri.Count))
        End Try
    End Sub
    <Fact>
    Public Sub EditoareleColoanelorScriuValorileAlese()
        Pornire.Porneste()
        ' A task for everyone (owner -1), open.
        Executa("INSERT INTO Taskuri (Id, Task, Descriere, Scadent, Deschis, idUserCreator, idUserOwner) VALUES (8012, @t, @d, @s, 1, @u, -1)",
                ("@t", "Editoare"), ("@d", "veche"), ("@s", Today.AddDays(3)), ("@u", ISS.idUser))
        ' The admin's Id from the shared users table; (0) throws if no user is named admin.
        Dim admin As Integer = ISS.dtUsers.Select("username='admin'")(0)("Id")
        ' Five days from today at 14:00, so both the date and the time are checked.
        Dim scadent = Today.AddDays(5).AddHours(14)
        Try
            Using r As New Raspunzator, frm As New Form
                ' The users' list: the admin's row picked.
                r.Raspunsuri("frmAddFromList") =
                    Sub(f)
                        Dim lista = Camp(Of isGrid)(f, "icgLista")
                        ' Single: exactly one row of the list has the admin's Id.
                        Dim rand = lista.Grid.Rows.Cast(Of DataGridViewRow).Single(Function(d) d.Cells("Users_Id").Value = admin)
                        lista.Grid.CurrentCell = rand.Cells("Users_NumePrenume")
                        Camp(Of Button)(f, "btnOK").PerformClick()
                    End Sub
                Dim grila As New isGrid With {.Name = "icgMain"}
                frm.Controls.Add(grila)
                frm.Show()
                grila.ispWhereInterogare = "Taskuri_Id = 8012"
                grila.ispIdInterogare = 503127
                ' Edit mode comes first; the column editors below are opened on the grid's only
                ' row.
                grila.btnEdit.PerformClick()
                Dim rand0 = grila.Grid.Rows(0)
                ' editeaza makes the cell current, lets the grid catch up, then calls SetImput to
                ' open that column's editor.
                Dim editeaza = Sub(coloana As String)
                                   grila.Grid.CurrentCell = rand0.Cells(coloana)
                                   Application.DoEvents()
                                   grila.SetImput()
                               End Sub
                ' The check column's editor turns the open flag from 1 to off, as the assert on
                ' Deschis shows.
                editeaza("Taskuri_Deschis")
                editeaza("Taskuri_Descriere")
                ' The memo editor's text box receives the new description.
                Camp(Of RichTextBox)(grila, "txtMemoText").Text = "noua descriere"
                ' The owner's column opens frmAddFromList, which the entry above answers with the
                ' admin.
                editeaza("Users1_NumePrenume")
                editeaza("Taskuri_Scadent")
                Dim data = grila.Controls.OfType(Of isImputDataOra).Single()
                data.Value = scadent
                ' Enter in the calendar commits the value; the handler is called with the editor
                ' itself as sender.
                Apeleaza(data, "calendar_KeyDown", data, New KeyEventArgs(Keys.Enter))
                ' One save covers all four edited columns.
                grila.UpdateGrid(False)
            End Using
            Dim task = ist.GetDataRow("Taskuri", 8012)
            Assert.False(CBool(task("Deschis")))
            Assert.Equal("noua descriere", task("Descriere"))
            Assert.Equal(admin, CInt(task("idUserOwner")))
            Assert.Equal(scadent, CDate(task("Scadent")))
        Finally
            Executa("DELETE FROM Taskuri WHERE Id = 8012")
        End Try
    End Sub
    <Fact>
    Public Sub FereastraIsiPastreazaMarimeaIntreDeschideri()
        Pornire.Porneste()
        ' A frmDocument for document 13001, built with no grid.
        Dim deschide = Function() New CALLARO.frmDocument(13001, Nothing)
        Dim sterge = Sub()
                         ' The layout row is removed from the database and from ISS.dtFormProp, so
                         ' the first opening finds no saved size.
                         Executa("DELETE FROM _FormProp WHERE Id = 'frmDocument'")
                         Dim dr = ISS.dtFormProp.Rows.Find("frmDocument")
                         If dr IsNot Nothing Then ISS.dtFormProp.Rows.Remove(dr)
                     End Sub
        sterge()
        Try
            ' The very first opening records the window's place and size, and its closing keeps the
            ' size the user left; the next opening has it.
            Dim marime As Size
            Using f = deschide()
                f.Show()
                ' (frmDocument fills its pages from a timer of its own, just after it is shown.)
                Asteapta(Function() False, 1)
                ' Set to Normal first, so the Size set next applies to the window itself.
                f.WindowState = FormWindowState.Normal
                f.Size = New Size(700, 500)
                Application.DoEvents()
                ' (The form keeps its margin around the record's panel, so the height may grow.)
                marime = f.Size
                f.Close()
            End Using
            ' The width is exactly 700; only the height may differ.
            Assert.Equal(700, marime.Width)
            Dim rand = ist.GetFilledTable("_FormProp", "Id = 'frmDocument'").Rows(0)
            ' The saved row holds the size the form had when it was closed.
            Assert.Equal({marime.Width, marime.Height}, {CInt(rand("W")), CInt(rand("H"))})
            Using f = deschide()
                ' Checked on the new form before it is shown, so the saved size is applied when
                ' the form is built.
                Assert.Equal(marime, f.Size)
            End Using
        Finally
            ' Deleted again so other tests start with no saved layout for frmDocument.
            sterge()
        End Try
    End Sub
    <Fact>
    Public Sub EditoareleFisieruluiSiCuloriiScriuCopiaSiCuloarea()
        Pornire.Porneste()
        ' Document 8020 of type FACT, edited below through query 8000.
        Executa("INSERT INTO Registratura (Id, Denumire, obTip) VALUES (8020, @d, 'FACT')", ("@d", "Contract cu anexa"))
        Dim sursa = IO.Path.Combine(IO.Path.GetTempPath(), "anexa-8020.txt")
        IO.File.WriteAllText(sursa, "anexa")
        ' The copy's expected path: the program's folder, then Documente, then the Id and the
        ' source file name joined by an underscore.
        Dim copie = Application.StartupPath & "\Documente\8020_anexa-8020.txt"
        Try
            Using r As New Raspunzator, frm As New Form
                r.Raspunsuri("DialogForm") =
                    Sub(f)
                        Dim dialog = Dialogul(f)
                        ' One answer serves both dialogs, and the owner's type tells the colour
                        ' dialog from the file dialog.
                        If TypeOf dialog Is ColorDialog Then
                            CType(dialog, ColorDialog).Color = Color.FromArgb(10, 20, 30)
                            Privat(Of Button)(dialog, "okButton").PerformClick()
                        Else
                            ' (Mono's file dialog first lists its folder in the background: the
                            ' name is typed once that is done.)
                            Dim t As New Timer With {.Interval = 2500}
                            ' The timer runs once, because it disposes itself in its first tick.
                            AddHandler t.Tick,
                                Sub()
                                    t.Dispose()
                                    Privat(Of ComboBox)(dialog, "fileNameComboBox").Text = sursa
                                    ' The click is posted with BeginInvoke, so the tick handler
                                    ' returns before the dialog closes.
                                    f.BeginInvoke(New Action(Sub() Privat(Of Button)(dialog, "openSaveButton").PerformClick()))
                                End Sub
                            t.Start()
                        End If
                    End Sub
                Dim grila As New isGrid With {.Name = "icgMain"}
                frm.Controls.Add(grila)
                frm.Show()
                grila.ispWhereInterogare = "Registratura_Id = 8020"
                grila.ispIdInterogare = 8000
                grila.btnEdit.PerformClick()
                ' The file is copied beside the program under the document's Id; the colour is kept.
                For Each coloana In {"Registratura_Fisier", "Registratura_Culoare"}
                    ' Each column's editor is opened in turn on the grid's only row.
                    grila.Grid.CurrentCell = grila.Grid.Rows(0).Cells(coloana)
                    Application.DoEvents()
                    grila.SetImput()
                Next
                ' Saved once, with both values.
                grila.UpdateGrid(False)
            End Using
            Dim document = ist.GetDataRow("Registratura", 8020)
            Assert.Equal(copie, document("Fisier"))
            Assert.Equal("anexa", IO.File.ReadAllText(document("Fisier")))
            ' The colour is stored as its ARGB integer.
            Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb, CInt(document("Culoare")))
        Finally
            Executa("DELETE FROM Registratura WHERE Id = 8020")
            IO.File.Delete(sursa)
            ' The copy beside the program is deleted too.
            IO.File.Delete(copie)
        End Try
    End Sub
    <Fact>
    Public Sub FiltrulColoaneiLasaInGrilaDoarValorileBifate()
        Pornire.Porneste()
        ' Two rows named Contract and one named Factura, so the filter's list holds two distinct
        ' values.
        For Each d In {(8021, "Contract"), (8022, "Factura"), (8023, "Contract")}
            Executa("INSERT INTO Registratura (Id, Denumire, obTip) VALUES (@id, @d, 'FACT')", ("@id", d.Item1), ("@d", d.Item2))
        Next
        Try
            ' A sized form with a docked grid, so the columns are laid out and shown.
            Using frm As New Form With {.Size = New Size(1000, 600)}
                Dim grila As New isGrid With {.Name = "icgMain", .Dock = DockStyle.Fill}
                frm.Controls.Add(grila)
                frm.Show()
                grila.ispWhereInterogare = "Registratura_Id IN (8021, 8022, 8023)"
                grila.ispIdInterogare = 8000
                ' The name column has the column filter, so the grid shows its Filtru button; pressed,
                ' it puts a button over the column, which opens the list of the column's values.
                Assert.True(grila.btnFiltru.Visible)
                Dim coloana = CType(grila.Grid.Columns("Registratura_Denumire"), isColumn)
                ' (The buttons go over the columns shown: the grid is drawn once first.)
                Application.DoEvents()
                grila.btnFiltru.PerformClick()
                Assert.True(grila.btnFiltru.Checked)
                Assert.NotNull(coloana.FilterButton)
                coloana.FilterButton.btnFiltru.PerformClick()
                Dim lista = coloana.FilterBox
                Assert.True(lista.Visible)
                Assert.Equal({"Contract", "Factura"}, lista.cklLista.Items.Cast(Of DataRowView).Select(Function(d) d(0).ToString))
                ' Item 1 is Factura; ticked alone, it leaves only row 8022.
                lista.cklLista.SetItemChecked(1, True)
                Assert.Equal({8022}, grila.dvGrid.Cast(Of DataRowView).Select(Function(d) CInt(d("Registratura_Id"))))
                ' With both items ticked, all three rows show.
                lista.cklLista.SetItemChecked(0, True)
                Assert.Equal(3, grila.dvGrid.Count)
                ' The list's own search box also takes a bracket as plain text.
                lista.txtFind.Text = "["
                ' The list's own view empties, since no value contains a bracket.
                Assert.Equal(0, lista.dvCkList.Count)
            End Using
        Finally
            Executa("DELETE FROM Registratura WHERE Id IN (8021, 8022, 8023)")
        End Try
    End Sub
    <Fact>
    Public Sub ModificareaUnuiRandSalvatScrieTextulDoarInCelulaEditata()
        ' Nothing until the name is read, so the Finally writes back only a name it actually read.
        Dim denumire As String = Nothing
        Try
            Using r As New Raspunzator
                PeFereastraPrincipala(r,
                    Sub(frm)
                        ' Societati: a click on the company's name, Modificare, the new name typed, Salvare.
                        SelecteazaNod(frm, 3)
                        Dim grila = Camp(Of isGrid)(frm, "icgMain")
                        ' Single: exactly one company has Id 1.
                        Dim rand = grila.Grid.Rows.Cast(Of DataGridViewRow).Single(Function(d) d.Cells("Societati_Id").Value = 1)
                        denumire = rand.Cells("Societati_Denumire").Value
                        ' Clic makes the name cell current as a mouse click would, before
                        ' Modificare.
                        Clic(grila.Grid, rand.Cells("Societati_Denumire"))
                        grila.btnEdit.PerformClick()
                        ' The name typed: the keystroke opens the cell's editor, Return closes it.
                        grila.Grid.BeginEdit(True)
                        ' EditingControl exists because BeginEdit opened the editor, and the new
                        ' text goes into it.
                        grila.Grid.EditingControl.Text = "Alta Denumire SRL"
                        ' EndEdit commits the text to the cell.
                        grila.Grid.EndEdit()
                        grila.btnUpdate.PerformClick()
                    End Sub)
            End Using
            ' Read back from the database after the window has closed.
            Assert.Equal("Alta Denumire SRL", ist.GetDataRow("Societati", 1)("Denumire"))
        Finally
            If denumire IsNot Nothing Then Executa("UPDATE Societati SET Denumire = @d WHERE Id = 1", ("@d", denumire))
            ' FillAll runs after the company's name is restored.
            Call New CALLARO.CALLARO_PUB.isComune().FillAll()
        End Try
    End Sub
    <Fact>
    Public Sub FiltrulPeFacturiDupaOCautareAnulataPeTaskuri()
        Using r As New Raspunzator
            PeFereastraPrincipala(r,
                Sub(frm)
                    ' A search on Taskuri, cancelled; then Registratura > Facturi and its Filtru button.
                    SelecteazaNod(frm, 2)
                    Dim grila = Camp(Of isGrid)(frm, "icgMain")
                    ' A search is typed and cancelled on the Taskuri node before the node changes.
                    Camp(Of ToolStripTextBox)(grila, "txtFind").Text = "raport"
                    Camp(Of ToolStripButton)(grila, "btnCancelFind").PerformClick()
                    SelecteazaNod(frm, 8003)
                    ' Filtru pressed shows the columns' filter buttons; pressed again, it hides them.
                    grila.btnFiltru.PerformClick()
                    ' Two clicks: the filter buttons are shown, then hidden.
                    grila.btnFiltru.PerformClick()
                    Assert.False(grila.btnFiltru.Checked)
                    ' No row filter is left on the invoices' view, neither from the cancelled
                    ' search nor from the filter.
                    Assert.Equal("", grila.dvGrid.RowFilter)
                End Sub)
        End Using
    End Sub
    <Fact>
    Public Sub RezolvatRamaneInFereastraTaskurilorTinutaInMarimeaEi()
        Pornire.Porneste()
        ' Id 8013, open and due an hour ago, so it matches the where clause given to frmTask
        ' below.
        Executa("INSERT INTO Taskuri (Id, Task, Scadent, Deschis, idUserCreator, idUserOwner) VALUES (8013, @t, @s, 1, 1, -1)",
                ("@t", "Plata chirie"), ("@s", Date.Now.AddHours(-1)))
        Dim inFereastra As Boolean
        Try
            Using r As New Raspunzator
                r.Raspunsuri("frmTask") =
                    Sub(f)
                        ' A window manager holds the window within its size limits (620 x 440).
                        f.Size = f.MaximumSize
                        ' DoEvents lets the layout follow the new size before the button's bounds
                        ' are read.
                        Application.DoEvents()
                        Dim buton = Camp(Of Button)(f, "btnRezolvat")
                        ' True only if the whole button lies inside the client area.
                        inFereastra = f.ClientRectangle.Contains(buton.Bounds)
                        buton.PerformClick()
                    End Sub
                ' The reminder as the main window opens it for an open task that is due.
                Using f As New frmTask("Taskuri_Id = 8013 AND Taskuri_Deschis=1")
                    ' Modal: the Raspunzator's timer ticks inside this loop and answers the form,
                    ' and the Rezolvat click ends the dialog.
                    f.ShowDialog()
                End Using
            End Using
            Assert.True(inFereastra)
            ' Resolving set Deschis to off in the database.
            Assert.False(CBool(ist.GetDataRow("Taskuri", 8013)("Deschis")))
        Finally
            Executa("DELETE FROM Taskuri WHERE Id = 8013")
        End Try
    End Sub
End Class
