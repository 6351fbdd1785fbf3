' Lets the user pick Excel or dBase source files, describe how source tables and columns map onto
' database tables, save that description, and then copy every source row into the mapped tables.
' Imported source data lives in dsSursa and the mapping rows in dsMapping, whose tables
' TablesMapping and ColumnsMapping are built by INI on load and re-pointed after dsMapping.xml is
' read when a project is opened. Saving writes proiect.txt, reimports the source through
' FillDB_SRC and writes both data sets as XML. Transfer refuses to run while btnSavePrj is
' enabled, so any change must be saved first. The column grid is rebuilt from the text of
' cmbColumnsMapping, which the tab change handler fills with 'src >> db' pairs.
Imports appShared

''' <summary>
''' Creates or opens import projects stored as proiect.txt, dsSursa.xml and dsMapping.xml under
''' CALLARO\Import\&lt;project name&gt;, then transfers the source rows into the database.
''' </summary>
Public Class frmMappingColumns
    Private dtColoane As DataTable
    Private dtDestinatie As DataTable
    Private WithEvents btnMapp As Button
    Public dtSchema As New DataTable
    ''' <summary>
    ''' Supplies the database reads, id generation, writes, image lookup and Excel/dBase import used
    ''' below.
    ''' </summary>
    Dim ist As New IST_PUB.Utile
    ''' <summary>
    ''' Imported source tables; TablesMapping.src holds their table names.
    ''' </summary>
    Dim dsSursa As New DataSet
    ''' <summary>
    ''' Set when a new project is first saved or when one is opened, and SalvareProiect writes into
    ''' it, so re-saving an existing project relies on OpenPrj having set it.
    ''' </summary>
    Dim folderProiect As String
    Dim dsMapping As New DataSet
    ''' <summary>
    ''' Tables of dsMapping. OpenPrj re-points this field and dtColumnsMapping to the tables
    ''' dsMapping holds after reading XML.
    ''' </summary>
    Dim dtTablesMapping As New DataTable("TablesMapping")
    ''' <summary>
    ''' Because this field is WithEvents, reassigning it in OpenPrj moves the TableNewRow handler to
    ''' the table it then refers to.
    ''' </summary>
    Private WithEvents dtColumnsMapping As New DataTable("ColumnsMapping")
    ''' <summary>
    ''' Stops CellValidating from capturing ValAntEdit while tables are loaded or rebound. It starts
    ''' True, so nothing is captured until a project is opened or the tab changes.
    ''' </summary>
    Dim suspendEv As Boolean = True
    ''' <summary>
    ''' db value of the TablesMapping row before the current edit; CellEndEdit uses it to find or
    ''' restore dependent column mappings.
    ''' </summary>
    Dim ValAntEdit As String
    ''' <summary>
    ''' Relation names offered in the column grid; Transfer switches on these exact strings.
    ''' </summary>
    Dim relatii() As String
    Sub New()
        InitializeComponent()
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

    ''' <summary>
    ''' Builds the schema of both mapping tables and attaches them to dsMapping. It runs once from
    ''' Load, before any mapping row is added or any XML is written.
    ''' </summary>
    Private Sub INI()
        Dim dc As New DataColumn("db")
        dtTablesMapping.Columns.Add(dc)
        dc = New DataColumn("src")
        dtTablesMapping.Columns.Add(dc)
        dc = New DataColumn("dbCol")
        dtColumnsMapping.Columns.Add(dc)
        dc = New DataColumn("relatie")
        dtColumnsMapping.Columns.Add(dc)
        dc = New DataColumn("srcCol")
        dtColumnsMapping.Columns.Add(dc)
        dc = New DataColumn("db")
        dtColumnsMapping.Columns.Add(dc)
        dsMapping.Tables.Add(dtTablesMapping)
        dsMapping.Tables.Add(dtColumnsMapping)
        ' This order is the order shown in the relation combo; a value has an effect only if it
        ' matches a Case in Transfer.
        relatii = New String() {"=", "GetId", "Split(0)", "Split(1)", "Split(2)", "frm1", "dom", "fuck"}
        btnSavePrj.Enabled = False
    End Sub

    ''' <summary>
    ''' Resets the form for a fresh project. Enabling panBrowse is what makes SalvareProiect treat
    ''' the next save as new and create the project folder.
    ''' </summary>
    Private Sub AddNewProject()
        panBrowse.Enabled = True
        dtTablesMapping.Clear()
        dtColumnsMapping.Clear()
        dsSursa.Clear()
        cmbColumnsMapping.Text = ""
        cmbColumnsMapping.Items.Clear()
        txtNumeProiect.Text = ""
        lblNumeFisiere.Text = ""
        lblPathFolderSursa.Text = ""
        btnSavePrj.Enabled = True
    End Sub
    ''' <summary>
    ''' Writes proiect.txt, then reimports the source and stores both data sets as XML in the
    ''' project folder.
    ''' </summary>
    Sub SalvareProiect()
        Try
            ' Moving the current cell commits any pending grid edit to dtColumnsMapping before it
            ' is written; with no rows the exception is ignored.
            dgvColumnsMapping.CurrentCell = dgvColumnsMapping.Rows(0).Cells(0)
        Catch ex As Exception

        End Try
        ' All three texts are required because proiect.txt stores them and FillDB_SRC imports from
        ' the path and file names.
        If lblPathFolderSursa.Text = "" Or lblNumeFisiere.Text = "" Or txtNumeProiect.Text = "" Then MsgBox("Selectati sursa și denumiți proiectul!", vbExclamation) : Exit Sub
        'create CALLARO folder if it dosen't exists
        Dim strFd As String = ISS.FolderGarneTo_Date & "\CALLARO"
        If Not IO.Directory.Exists(strFd) Then
            My.Computer.FileSystem.CreateDirectory(strFd)
        End If

        'create CALLARO\Import folder if it dosen't exists
        strFd = ISS.FolderGarneTo_Date & "\CALLARO\Import"
        If Not IO.Directory.Exists(strFd) Then
            My.Computer.FileSystem.CreateDirectory(strFd)
        End If

        ' panBrowse is enabled only for a project not yet saved; an opened project keeps the
        ' folderProiect set by OpenPrj.
        If panBrowse.Enabled Then
            'create CALLARO\Import\& proj folder if it dosen't exists
            strFd = ISS.FolderGarneTo_Date & "\CALLARO\Import\" & txtNumeProiect.Text
            If IO.Directory.Exists(strFd) Then
                ' Answering No leaves the project unsaved; Yes reuses the folder, and the files
                ' below overwrite its earlier ones.
                If MsgBox("Proiectul """ & txtNumeProiect.Text & """ există, spurascrieți?", vbYesNo) = vbNo Then Exit Sub
            Else
                My.Computer.FileSystem.CreateDirectory(strFd)
            End If
            folderProiect = strFd
            panBrowse.Enabled = False
        End If

        ' proiect.txt holds four vbLf-separated lines: project name, checked radio button name,
        ' source folder and file names joined by '; '. For example 'Plata', 'rbtDBF', the folder,
        ' 'A.DBF; B.DBF'. OpenPrj reads them back by these indexes.
        Dim path As String = folderProiect & "\proiect.txt"
        Dim sw As New System.IO.StreamWriter(path)
        sw.Write(txtNumeProiect.Text)
        ' Only the first checked radio button is written.
        For Each rb As RadioButton In panBrowse.Controls.OfType(Of RadioButton)
            If rb.Checked = True Then
                sw.Write(vbLf & rb.Name)
                Exit For
            End If
        Next
        sw.Write(vbLf & lblPathFolderSursa.Text)
        sw.Write(vbLf & lblNumeFisiere.Text)
        sw.Close()
        ' The source is reimported from disk on every save, so dsSursa.xml reflects the files'
        ' contents at save time.
        If FillDB_SRC() Then
            dsSursa.WriteXml(folderProiect & "\dsSursa.xml")
            dsMapping.WriteXml(folderProiect & "\dsMapping.xml")
            dsMapping.WriteXml(folderProiect & "\dsMapping.xml")
        End If
        ' The disabled state means saved; Transfer checks this flag.
        btnSavePrj.Enabled = False
    End Sub

    ''' <summary>
    ''' Loads a saved project once the user navigates into its folder. The name in the dialog is a
    ''' placeholder, and only its parent folder is used.
    ''' </summary>
    Sub OpenPrj()
        suspendEv = True
        Dim strFd As String = ISS.FolderGarneTo_Date & "\CALLARO\Import\"
        Dim frm As New OpenFileDialog
        ' The filter matches no real files, so only folders appear, and with CheckFileExists off
        ' the dialog returns the placeholder name inside whatever folder is open.
        frm.Filter = "foldersOnly|*.none"
        frm.CheckFileExists = False
        frm.CheckPathExists = False
        frm.InitialDirectory = strFd
        frm.FileName = "OpenFldrPath"
        If frm.ShowDialog <> vbCancel Then
            dsSursa.Clear()
            dsMapping.Clear()
            ' GetParent of the returned path gives the folder the user is in, e.g.
            ' ...\Import\Plata\OpenFldrPath yields ...\Import\Plata.
            strFd = IO.Directory.GetParent(frm.FileName).FullName
            folderProiect = strFd
            Dim pb = My.Computer.FileSystem.ReadAllText(strFd & "\proiect.txt")
            ' Indexes 0 to 3 follow the line order written by SalvareProiect; a file with fewer
            ' lines throws here.
            txtNumeProiect.Text = pb.Split(vbLf)(0).ToString
            For Each rb As RadioButton In panBrowse.Controls.OfType(Of RadioButton)
                If rb.Name = pb.Split(vbLf)(1) Then rb.Checked = True : Exit For
            Next
            lblPathFolderSursa.Text = pb.Split(vbLf)(2).ToString
            lblNumeFisiere.Text = pb.Split(vbLf)(3)
            dsSursa.ReadXml(strFd & "\dsSursa.xml")
            dsMapping.ReadXml(strFd & "\dsMapping.xml")
            ' Fields are pointed at the tables dsMapping holds after the read, so the grids and
            ' Transfer work on those.
            dtTablesMapping = dsMapping.Tables("TablesMapping")
            dtColumnsMapping = dsMapping.Tables("ColumnsMapping")
            GridsBinding()
            ' Event handling is re-enabled only when a project has been opened.
            suspendEv = False
        End If
    End Sub
    ''' <summary>
    ''' Excel allows one workbook and dBase several files from one folder. The folder label gets the
    ''' first file's full path minus its name, e.g. C:\src\A.DBF gives C:\src\, and the names are
    ''' joined with '; ', which FillDB_SRC splits on ';'.
    ''' </summary>
    Private Sub BrowseSursa()
        Dim frmFolder As New OpenFileDialog
        ' If neither button is checked, the dialog opens with no filter and single selection.
        Select Case True
            Case rbtXLS.Checked
                frmFolder.Filter = "EXCEL|*.xls;*.xlsx"
                frmFolder.Multiselect = False
            Case rbtDBF.Checked
                frmFolder.Filter = "dBase|*.DBF"
                frmFolder.Multiselect = True
        End Select
        If frmFolder.ShowDialog <> vbCancel Then
            For i As Integer = 0 To frmFolder.FileNames.Count - 1
                If i = 0 Then
                    lblPathFolderSursa.Text = frmFolder.FileNames(i).ToString.Replace(frmFolder.SafeFileNames(i), "")
                    lblNumeFisiere.Text = frmFolder.SafeFileNames(i)
                Else
                    With lblNumeFisiere
                        .Text &= "; " & frmFolder.SafeFileNames(i)
                    End With
                End If
            Next
            btnSavePrj.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Replaces dsSursa with a fresh import from the saved path and names, then rebinds the table
    ''' grid.
    ''' </summary>
    Private Function FillDB_SRC() As Boolean
        dsSursa.Clear()
        Select Case True
            Case rbtXLS.Checked
                dsSursa = ist.ImportFromExcel(lblPathFolderSursa.Text, lblNumeFisiere.Text)
            Case rbtDBF.Checked
                dsSursa = ist.ImportFromDBF(lblPathFolderSursa.Text, lblNumeFisiere.Text.Split(";"))
        End Select

        GridsBinding()
        Return True
    End Function
    ''' <summary>
    ''' Fills the combo columns of the table grid with database table names and dsSursa table names,
    ''' then binds it to dtTablesMapping. dsSursa must be loaded first, or the source list is empty.
    ''' </summary>
    Private Sub GridsBinding()
        Dim dtAlias As DataTable
        Dim arrColAlias As New ArrayList
        dtAlias = ist.GetFilledTable("INFORMATION_SCHEMA.TABLES", "TABLE_TYPE = 'BASE TABLE'")

        ' Keeps unchanged base tables only, drops names beginning with x or with an underscore,
        ' and sorts by name.
        Dim dv As New DataView(dtAlias, "TABLE_NAME not LIKE 'x%' AND TABLE_NAME not LIKE '_*'", "TABLE_NAME", DataViewRowState.Unchanged)
        colcmbTabeleDB.Items.Clear()
        For Each dr As DataRowView In dv
            colcmbTabeleDB.Items.Add(dr("TABLE_NAME"))
        Next
        colcmbTabeleSRC.Items.Clear()
        For Each tb As DataTable In dsSursa.Tables
            colcmbTabeleSRC.Items.Add(tb.TableName)
        Next
        ' These property names must match the columns created in INI.
        colcmbTabeleDB.DataPropertyName = "db"
        colcmbTabeleSRC.DataPropertyName = "src"
        colcmbTabeleSRC.ReadOnly = False
        dgvTabeleMapping.DataSource = dtTablesMapping
        dgvTabeleMapping.Enabled = True
    End Sub

    ''' <summary>
    ''' Rebuilds the column grid for the pair chosen in cmbColumnsMapping. Removing ' &gt;&gt;' and
    ''' splitting on spaces turns 'PERSONAL.DBF &gt;&gt; Salariat' into {'PERSONAL.DBF',
    ''' 'Salariat'}: index 0 is the source table and index 1 the database table.
    ''' </summary>
    Private Sub DgvColoaneBinding()
        Dim tableDBToMapp As String = cmbColumnsMapping.Text.Replace(" >>", "").Split(" ")(1).Trim
        Dim tableSRCToMapp As String = cmbColumnsMapping.Text.Replace(" >>", "").Split(" ")(0).Trim
        colcmbRelatie.ReadOnly = False
        Dim dtAlias As DataTable
        ' Columns are removed and added again so the bound columns show in the order database
        ' column, relation, source column. The db column comes from the data source and is hidden
        ' below.
        dgvColumnsMapping.Columns.Clear()
        colcmbColaneDB.Items.Clear()
        colcmbColaneSRC.Items.Clear()
        colcmbRelatie.Items.Clear()
        ' The database table is read only for its column names.
        dtAlias = ist.GetFilledTable(tableDBToMapp, "")
        For Each dc As DataColumn In dtAlias.Columns
            colcmbColaneDB.Items.Add(dc.ColumnName)
        Next
        Dim arrColSRC As New ArrayList
        For Each dc As DataColumn In dsSursa.Tables(tableSRCToMapp).Columns
            arrColSRC.Add(dc.ColumnName)
        Next
        ' Source column names are sorted; database column names keep the table's order.
        arrColSRC.Sort()
        For Each str As String In arrColSRC
            colcmbColaneSRC.Items.Add(str)
        Next
        colcmbRelatie.Items.AddRange(relatii)
        colcmbColaneDB.DataPropertyName = "dbCol"
        colcmbColaneSRC.DataPropertyName = "srcCol"
        colcmbRelatie.DataPropertyName = "relatie"
        colcmbColaneDB.DisplayIndex = 0
        colcmbRelatie.DisplayIndex = 1
        colcmbColaneSRC.DisplayIndex = 2
        dgvColumnsMapping.Columns.Add(colcmbColaneDB)
        dgvColumnsMapping.Columns.Add(colcmbRelatie)
        dgvColumnsMapping.Columns.Add(colcmbColaneSRC)
        Dim dv As New DataView
        dv.Table = dsMapping.Tables("ColumnsMapping")
        ' Only mappings whose db equals the chosen database table are shown; new rows get that db
        ' value in TableNewRow.
        dv.RowFilter = "db='" & tableDBToMapp & "'"
        Try
            dgvColumnsMapping.DataSource = dv
        Catch ex As Exception

        End Try
        dgvColumnsMapping.Columns("db").Visible = False
        dgvColumnsMapping.Enabled = True
    End Sub

    ''' <summary>
    ''' For each table pair, builds one new database row per source row by applying every column
    ''' mapping of that database table, then writes the table through UpdateDataTable.
    ''' </summary>
    Private Sub Transfer()
        ' A saved project is required, so the mappings used match what is stored on disk.
        If btnSavePrj.Enabled Then MsgBox("Salvează!") : Exit Sub
        Try
            dgvColumnsMapping.CurrentCell = dgvColumnsMapping.Rows(0).Cells(0)
        Catch ex As Exception

        End Try
        ' Table 0 is TablesMapping, as added first in INI.
        If dsMapping.Tables.Item(0).Rows.Count = 0 Then MsgBox("Nu am informații de mapare", vbExclamation) : Exit Sub
        ' omite is cleared for each source row and set only by the Pensionar mapping. A row is
        ' added only while it is False.
        Dim omite As Boolean = False
        For Each drT As DataRow In dtTablesMapping.Rows
            ' GetFilledTable supplies the target table, so NewRow carries the database columns.
            Dim dtDB As DataTable = ist.GetFilledTable(drT("db"), "")
            Dim dt As DataTable = dsSursa.Tables(drT("src"))
            For Each drSRC As DataRow In dt.Rows
                Dim drDB As DataRow = dtDB.NewRow
                omite = False
                ' Mappings are selected by database table name only, so two sources mapped to one
                ' database table share the same column rules.
                For Each dr As DataRow In dtColumnsMapping.Select("db='" & drT("db") & "'")
                    Select Case dr("relatie")
                        ' Copies the value. For ContBancar, PlataVirament is also set to True when
                        ' the source account is not null and False when it is.
                        Case "="
                            drDB(dr("dbCol")) = drSRC(dr("srcCol"))
                            If dr("dbCol") = "ContBancar" Then
                                If Not IsDBNull(drSRC(dr("srcCol"))) Then
                                    drDB("PlataVirament") = True
                                Else
                                    drDB("PlataVirament") = False
                                End If
                            End If
                        Case "GetId"
                            ' Each row gets a fresh id from ist for this table.
                            drDB(dr("dbCol")) = ist.GetNewId(dtDB.TableName)
                        Case "Split(0)"
                            ' First space-separated word, e.g. 'Pop Ana Maria' gives 'Pop'.
                            drDB(dr("dbCol")) = drSRC(dr("srcCol")).ToString.Split(" ")(0)
                        Case "Split(1)"
                            ' Joins every word after the first with single spaces and trims, e.g.
                            ' 'Pop Ana Maria' gives 'Ana Maria'. A value with no space leaves the
                            ' column unset.
                            Dim strCol() As String = drSRC(dr("srcCol")).ToString.Split(" ")
                            For i As Integer = 0 To strCol.Length - 1
                                If i <> 0 Then
                                    If i = 1 Then
                                        drDB(dr("dbCol")) = strCol(i)
                                    Else
                                        drDB(dr("dbCol")) = drDB.Item(dr("dbCol")) & " " & strCol(i)
                                    End If
                                    drDB(dr("dbCol")) = drDB.Item(dr("dbCol")).trim
                                End If
                            Next
                        Case "frm1"
                            ' Builds a date from the source columns ZI_N, LN_N and AN_N, passed in
                            ' that order; the mapping's srcCol is not used.
                            drDB(dr("dbCol")) = ist.GetData(CShort(drSRC("ZI_N")), CShort(drSRC("LN_N")), CShort(drSRC("AN_N")))
                        Case "dom" 'Salariati
                            ' Always writes Adresa, whatever dbCol says. For example, STRADA
                            ' 'Lunga', NUMAR 3 and a null BLOC give 'Lunga, nr.3'.
                            drDB("Adresa") = IIf(Not IsDBNull(drSRC("STRADA")), drSRC("STRADA") & ", nr." & drSRC("NUMAR"), "") _
                                & IIf(Not IsDBNull(drSRC("BLOC")), ", bl." & drSRC("BLOC") & ", ap." & drSRC("APART"), "")
                        ' The last relation applies fixed rules keyed by target table and dbCol.
                        ' srcCol is ignored, and some rules read named source columns directly.
                        Case "fuck"
                            Select Case drT("db")
                                Case "Salariat"
                                    Select Case dr("dbCol")
                                        Case "Denumire"
                                            ' Copies NP whole, then uses its first word as Nume
                                            ' and appends each later word longer than one
                                            ' character to Prenume. For example, 'Pop Ana M Maria'
                                            ' gives Nume 'Pop' and Prenume 'Ana Maria'.
                                            drDB(dr("dbCol")) = drSRC("NP")
                                            Dim strNP() As String = drSRC("NP").split
                                            For i As Integer = 0 To strNP.Length - 1
                                                Select Case True
                                                    Case i = 0
                                                        drDB("Nume") = strNP(i)
                                                    Case i > 0
                                                        If strNP(i).Trim.Length > 1 Then
                                                            drDB("Prenume") = drDB("Prenume") & " " & strNP(i)
                                                        End If
                                                End Select
                                            Next
                                            If Not IsDBNull(drDB("Prenume")) Then drDB("Prenume") = drDB("Prenume").trim
                                        Case "IdSocietate"
                                            drDB(dr("dbCol")) = 4195
                                        Case "..."
                                            drDB(dr("dbCol")) = -1
                                        Case "..."
                                            drDB(dr("dbCol")) = -1
                                    End Select
                                Case "ContractM"
                                    Select Case dr("dbCol")
                                        Case "IdTip"
                                            drDB(dr("dbCol")) = -1
                                        Case "icon"
                                            drDB(dr("dbCol")) = "ContractMunca.ico"
                                        Case "Denumire"
                                            drDB(dr("dbCol")) = "CMI"
                                        Case "IdTipClauzaCM"
                                            drDB(dr("dbCol")) = 61
                                        Case "IdFormaCM"
                                            drDB(dr("dbCol")) = 1
                                        Case "IdConditiiMunca"
                                            drDB(dr("dbCol")) = 1
                                        Case "IdTipAsigurat"
                                            drDB(dr("dbCol")) = 1
                                        Case "DataIni"
                                            ' Sets a fixed start date and clears DataFinal.
                                            drDB(dr("dbCol")) = ist.GetData(1, 6, 2020)
                                            drDB("DataFinal") = DBNull.Value
                                        Case "Vechime"
                                            drDB(dr("dbCol")) = 0
                                        Case "Pensionar"
                                            ' Finds the employee in PERSONAL.DBF whose MARCA
                                            ' equals the IdSalariat already set on this row, so
                                            ' IdSalariat must come before Pensionar among the
                                            ' mappings. With no match, omite is set and the row is
                                            ' dropped.
                                            Dim drPersonal As DataRow() = dsSursa.Tables("PERSONAL.DBF").Select("MARCA=" & drDB("IdSalariat"))
                                            If drPersonal.Length > 0 Then
                                                Dim pen_sup As String = drPersonal(0)("PEN_SUP")
                                                ' The first character of PEN_SUP picks the case.
                                                ' With '4', the second character becomes NormaOre,
                                                ' e.g. '46' gives Pensionar True and NormaOre 6.
                                                ' Other first characters leave both columns unset.
                                                Select Case pen_sup.Substring(0, 1)
                                                    Case "0"
                                                        drDB(dr("dbCol")) = False
                                                        drDB("NormaOre") = 8
                                                    Case "4"
                                                        drDB(dr("dbCol")) = True
                                                        drDB("NormaOre") = pen_sup.Substring(1, 1)
                                                    Case "3"
                                                        drDB(dr("dbCol")) = False
                                                        drDB("NormaOre") = 1
                                                End Select
                                                omite = False
                                            Else
                                                omite = True
                                            End If
                                        Case "Avans"
                                            drDB(dr("dbCol")) = 40
                                        Case "idConditiiMunca"
                                            drDB(dr("dbCol")) = 1
                                        Case "ZileCO"
                                            drDB(dr("dbCol")) = 21
                                    End Select
                            End Select
                    End Select
                Next
                ' Rows whose employee was not found are never added.
                If omite = False Then dtDB.Rows.Add(drDB)
            Next
            ' Written once per table pair, after all of its rows are built.
            ist.UpdateDataTable(dtDB)
        Next
        MsgBox("ok")
    End Sub
    Private Sub frmMappingColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        INI()
    End Sub

    ''' <summary>
    ''' Shared by both radio buttons. Changing the source type clears the chosen files, since they
    ''' belong to the other filter.
    ''' </summary>
    Private Sub rbtXLS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtXLS.CheckedChanged, rbtDBF.CheckedChanged
        lblNumeFisiere.Text = ""
        lblPathFolderSursa.Text = ""
        Select Case True
            Case rbtXLS.Checked
                pbxSursa.Image = ist.GetImageSql("Excel.png")
            Case rbtDBF.Checked
                pbxSursa.Image = ist.GetImageSql("DBF32.png")
        End Select
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        BrowseSursa()
    End Sub

    Private Sub btnTransfer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTransfer.Click
        Transfer()
    End Sub

    Private Sub btnAddNewPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNewPrj.Click
        AddNewProject()
    End Sub

    Private Sub txtNumeProiect_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNumeProiect.TextChanged, lblNumeFisiere.TextChanged, lblPathFolderSursa.TextChanged
    End Sub

    Private Sub btnSavePrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavePrj.Click
        SalvareProiect()
    End Sub

    Private Sub cmbColumnsMapping_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColumnsMapping.SelectedIndexChanged
        DgvColoaneBinding()
    End Sub

    ''' <summary>
    ''' OK saves before closing; Cancel closes without saving.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click, btnOK.Click
        If sender Is btnOK Then
            SalvareProiect()
        End If
        suspendEv = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds an empty mapping row to the table of the current tab. The row goes into the DataTable
    ''' and reaches the grid through binding.
    ''' </summary>
    Private Sub btnAddTabelMapping_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTabelMapping.Click
        Select Case True
            Case tabMain.SelectedTab Is pagProject
                If dgvTabeleMapping.Enabled Then
                    Dim dr As DataRow = dsMapping.Tables("TablesMapping").NewRow
                    dsMapping.Tables("TablesMapping").Rows.Add(dr)
                Else
                    MsgBox("Salvati")
                End If
            Case tabMain.SelectedTab Is pagColMapp
                If dgvColumnsMapping.Enabled Then
                    Dim dr As DataRow = dsMapping.Tables("ColumnsMapping").NewRow
                    dsMapping.Tables("ColumnsMapping").Rows.Add(dr)
                Else
                    MsgBox("Selectati un tabel")
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the pair list each time the column mapping tab is shown, so pairs added on the
    ''' project tab can be chosen. Clearing suspendEv at the end enables capture in CellValidating.
    ''' </summary>
    Private Sub tabMain_TabIndexChanged(ByVal sender As System.Object, e As System.EventArgs) Handles tabMain.SelectedIndexChanged
        suspendEv = True
        If tabMain.SelectedTab Is pagColMapp Then
            cmbColumnsMapping.Items.Clear()
            Me.cmbColumnsMapping.Text = ""
            For Each dr As DataRow In dtTablesMapping.Rows
                cmbColumnsMapping.Items.Add(dr("src") & " >> " & dr("db"))
            Next

        End If
        suspendEv = False
    End Sub

    Private Sub dtColumnsMapping_TableNewRow(ByVal sender As Object, ByVal e As System.Data.DataTableNewRowEventArgs) Handles dtColumnsMapping.TableNewRow
        ' Stamps the new mapping with the database table of the current pair, so the filter in
        ' DgvColoaneBinding shows it, and defaults the relation to '='.
        e.Row("db") = cmbColumnsMapping.Text.Replace(" >>", "").Split(" ")(1).Trim
        e.Row("relatie") = "="
        ' Mono's grid raises no RowsAdded for rows added through its data source: the new mapping
        ' marks the project unsaved here.
        btnSavePrj.Enabled = True
    End Sub


    Private Sub btnOpenPrj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenPrj.Click
        OpenPrj()
    End Sub

    ''' <summary>
    ''' Captures the row's db value before the edit commits, for CellEndEdit. A row index beyond the
    ''' table, such as the grid's new row, gives an empty string.
    ''' </summary>
    Private Sub dgvTabeleMapping_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvTabeleMapping.CellValidating
        If suspendEv = False Then
            Try
                ValAntEdit = dtTablesMapping.Rows(e.RowIndex)("db")
            Catch ex As Exception
                ValAntEdit = ""
            End Try
        End If

    End Sub


    Private Sub dgvTabeleMapping_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvTabeleMapping.CellEndEdit
        ' If the old database table still has column mappings, the user either deletes them or
        ' gets the old db value back. suspendEv is set during the restore so validation does not
        ' overwrite ValAntEdit.
        If dtColumnsMapping.Select("db='" & ValAntEdit & "'").Count > 0 Then
            If MsgBox("Există coloane mapate pentru aceste tabele, pentru a modifica, ștergeți mapările" & vbLf & "Vrei să le șterg eu?", vbYesNo) = vbYes Then
                Dim dr As DataRow()
                dr = dtColumnsMapping.Select("db='" & ValAntEdit & "'")
                For i As Integer = 0 To dr.Length - 1
                    dr(i).Delete()
                Next
            Else
                suspendEv = True
                dtTablesMapping.Rows(e.RowIndex)("db") = ValAntEdit
                suspendEv = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Any row added to the grid marks the project unsaved.
    ''' </summary>
    Private Sub dgvColumnsMapping_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvColumnsMapping.RowsAdded
        btnSavePrj.Enabled = True
    End Sub

    Private Sub dgvColumnsMapping_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvColumnsMapping.RowLeave

    End Sub

    Private Sub dgvColumnsMapping_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvColumnsMapping.LostFocus

    End Sub

    Private Sub dgvColumnsMapping_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvColumnsMapping.CellEndEdit

    End Sub

End Class
