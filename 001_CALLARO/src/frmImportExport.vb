' Runs a wizard form that imports payroll data into the database from an Excel sheet or an XML
' file. The user picks one of four import types with radio buttons, chooses a file, sets the date
' or option controls on that import's page, and starts it. transfer then builds a parameter object
' and hands it to one nested importer class. The Excel importers share one pattern: check the
' required headers, load the first table, mark rows that match active employees, then write.
' Salary and bonus imports use one SQL transaction; the employee imports write row by row through
' the query helper classes.
Imports appShared
Imports torvaTia
Imports torvaTia.IST_PUB
Imports isClient
Imports System.Data.SqlClient
Imports System.Text
Imports System.IO
''' <summary>
''' The form keeps only the chosen import type and the file path shown in lblLocatieFisier. Reading
''' and writing happen in the nested importer classes, which keep their own shared state.
''' </summary>
Public Class frmImportExport

    ''' <summary>
    ''' Set only by the radio-button handler. Until a radio button raises its event it holds 0,
    ''' which matches no tipuriImpExp member, so Next on the first page does nothing.
    ''' </summary>
    Private _tipImpExp As tipuriImpExp

    Public Sub New()
        InitializeComponent()
        ' Places the tab control 21 pixels above the form's top edge, so its header strip is out
        ' of view and pages change only through Back and Next.
        tabImportExport.Location = New Point(0, -21)
    End Sub

    Private Sub btnBack_Click(sender As System.Object, e As System.EventArgs) Handles btnBack.Click
        prevPage()
    End Sub

    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        nextPage()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

#Region "Navigare secventiala"

    ''' <summary>
    ''' Moves one page back based on the name of the current tab. From the first page it does
    ''' nothing.
    ''' </summary>
    Private Sub prevPage()
        Select Case tabImportExport.SelectedTab.Name


            Case pagTipImportExport.Name
                Exit Sub

            Case pagCaleFisier.Name
                tabImportExport.SelectedTab = pagTipImportExport
                Exit Sub

            ' Entering an import page set Next to "Start import", and transfer may have hidden it.
            ' Going back to the file page restores both, so the wizard can run again with another
            ' file.
            Case pagImportXlsSalariiTarifare.Name
                tabImportExport.SelectedTab = pagCaleFisier
                btnNext.Text = "Next >"
                If btnNext.Visible = False Then
                    btnNext.Visible = True
                End If
                Exit Sub

            ' The other three import pages return to the same file page, so they reset Next the
            ' same way.
            Case pagImportXlsPrimeImpozabile.Name, pagImportRvsSalariati.Name, pagImportRegSalariatiXls.Name
                tabImportExport.SelectedTab = pagCaleFisier
                btnNext.Text = "Next >"
                If btnNext.Visible = False Then
                    btnNext.Visible = True
                End If
                Exit Sub

        End Select
    End Sub

    ''' <summary>
    ''' Moves forward based on the current tab. On the last page the same button starts the import
    ''' instead of moving.
    ''' </summary>
    Private Sub nextPage()
        Select Case tabImportExport.SelectedTab.Name

            Case pagTipImportExport.Name
                ' Every import type goes to the same file page. The chosen type only matters one
                ' step later, when it picks the options page.
                Select Case _tipImpExp
                    Case tipuriImpExp.ImportSalariiTatifareExcel, tipuriImpExp.ImportBonificatieLucrare, tipuriImpExp.ImportSalariatiRevisalXML, tipuriImpExp.ImportSalariatiRevisalXls
                        tabImportExport.SelectedTab = pagCaleFisier
                End Select

            Case pagCaleFisier.Name
                ' The page only changes when validareFisier returns True. Otherwise the user stays
                ' on the file page after seeing its message.
                If validareFisier() Then

                    Select Case _tipImpExp

                        Case tipuriImpExp.ImportSalariiTatifareExcel
                            tabImportExport.SelectedTab = pagImportXlsSalariiTarifare
                            btnNext.Text = "Start import"
                            Exit Sub

                        Case tipuriImpExp.ImportBonificatieLucrare
                            tabImportExport.SelectedTab = pagImportXlsPrimeImpozabile
                            btnNext.Text = "Start import"
                            Exit Sub

                        Case tipuriImpExp.ImportSalariatiRevisalXML
                            tabImportExport.SelectedTab = pagImportRvsSalariati
                            btnNext.Text = "Start import"
                            Exit Sub

                        Case tipuriImpExp.ImportSalariatiRevisalXls
                            tabImportExport.SelectedTab = pagImportRegSalariatiXls
                            btnNext.Text = "Start import"
                            Exit Sub
                    End Select


                End If


            ' On any of the four option pages, Next reads "Start import" and runs the import
            ' chosen by _tipImpExp.
            Case pagImportXlsSalariiTarifare.Name, pagImportXlsPrimeImpozabile.Name, pagImportRvsSalariati.Name, pagImportRegSalariatiXls.Name


                transfer()
                Exit Sub

        End Select
    End Sub

#End Region

#Region "Proces validare fisier"
    ''' <summary>
    ''' Checks only that a path has been chosen, not that the file exists or can be read. The two
    ''' branches differ only in their message. When the label is empty no Return runs, so the
    ''' Boolean function returns its default, False.
    ''' </summary>
    Private Function validareFisier() As Boolean
        Select Case _tipImpExp
            Case tipuriImpExp.ImportSalariiTatifareExcel, tipuriImpExp.ImportBonificatieLucrare, tipuriImpExp.ImportSalariatiRevisalXls
                If Me.lblLocatieFisier.Text <> "" Then
                    Return True
                Else
                    MessageBox.Show("Alegeti fisierul excel din care urmeaza sa se preia datele !", "Atentie", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            Case tipuriImpExp.ImportSalariatiRevisalXML
                If Me.lblLocatieFisier.Text <> "" Then
                    Return True
                Else
                    MessageBox.Show("Alegeti fisierul .rvs;.xml generat din aplicatia ReviSal." & vbCrLf & "Fisier din care urmeaza sa se preia datele !", "Atentie", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Opens a single-file dialog with a filter matching the import type. Only a confirmed choice
    ''' overwrites the label, so a cancelled dialog keeps any earlier path.
    ''' </summary>
    Private Sub setLocatie(ByVal numeBut As String)

        Dim ofdCalefisier As New OpenFileDialog()
        ofdCalefisier.InitialDirectory = "C:\"
        ofdCalefisier.RestoreDirectory = True
        ofdCalefisier.Multiselect = False

        Select Case _tipImpExp
            Case tipuriImpExp.ImportSalariiTatifareExcel, tipuriImpExp.ImportBonificatieLucrare, tipuriImpExp.ImportSalariatiRevisalXls
                ofdCalefisier.Filter = "Microsoft Excel files|*.xls;*.xlsx"
                ofdCalefisier.Title = "Selectati fisierul excel"

            Case tipuriImpExp.ImportSalariatiRevisalXML
                ofdCalefisier.Filter = "Revisal files|*.xml"
                ofdCalefisier.Title = "Selectati fisierul revisal"
        End Select

        Select Case _tipImpExp
            Case tipuriImpExp.ImportSalariiTatifareExcel, tipuriImpExp.ImportBonificatieLucrare, tipuriImpExp.ImportSalariatiRevisalXML, tipuriImpExp.ImportSalariatiRevisalXls
                ' The second Select lists all four types, so the dialog is not shown while
                ' _tipImpExp is still 0.
                If ofdCalefisier.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Me.lblLocatieFisier.Text = ofdCalefisier.FileName
                End If
        End Select

    End Sub


#End Region


#Region "Transfer propriu-zis"
    ''' <summary>
    ''' Turns the page's controls into a parameter object and calls the matching importer's
    ''' StartImport. Its Integer result is not read here, because each importer shows its own
    ''' messages.
    ''' </summary>
    Private Sub transfer()
        Select Case _tipImpExp

            Case tipuriImpExp.ImportSalariiTatifareExcel
                ' The picker also holds the time it was opened at; an amendment starts on the day.
                Dim param As New Param_Import_SalariiTarifare(lblLocatieFisier.Text, dtpDataActeAditionale.Value.Date)
                ' Hiding Next stops this page from starting the same import again until Back makes
                ' the button visible.
                btnNext.Visible = False
                Call i1_SalariiTarifare.StartImport(param)

            Case tipuriImpExp.ImportBonificatieLucrare
                ' Bonuses are booked per month, so only the picker's year and month are kept and
                ' the day is forced to 1. A pick on day 17 becomes day 1 of the same month.
                Dim param As New Param_Import_Prime(lblLocatieFisier.Text, New Date(dtpDataVenituriSuplimentare.Value.Year, dtpDataVenituriSuplimentare.Value.Month, 1))
                btnNext.Visible = False
                Call i1_Prime.StartImport(param)

            Case tipuriImpExp.ImportSalariatiRevisalXML
                ' The three check boxes decide whether the company, the employees and the
                ' contracts are taken from the XML file. i2_SalariatiReviSal copies them into its
                ' shared flags.
                Dim param As New Param_Import_SalariatiReviSal(lblLocatieFisier.Text, ckbPreluareCompanie.Checked, ckbPreluareSalariati.Checked, ckbPreluareCIM.Checked)
                btnNext.Visible = False
                Call i2_SalariatiReviSal.StartImport(param)
                ' Both employee imports close the wizard once StartImport returns. The salary and
                ' bonus imports leave it open on a page without Next.
                Me.Close()


            Case tipuriImpExp.ImportSalariatiRevisalXls
                Dim param As New Param_Import_SalariatiReviSalExcel(lblLocatieFisier.Text)
                btnNext.Visible = False
                Call i2_SalariatiReviSalExcel.StartImport(param)
                Me.Close()



        End Select
    End Sub
#End Region

    ''' <summary>
    ''' One handler serves all four radio buttons. It maps whichever button raised the event to its
    ''' import type, without looking at that button's Checked value.
    ''' </summary>
    Private Sub rbImportExport_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbImportSalariatiEXCEL.CheckedChanged, rbImportSalariiTarifare.CheckedChanged, rbImportSalariatiREVISAL.CheckedChanged, rbImportBonusuriLucrari.CheckedChanged
        Dim rb As RadioButton = sender

        If rb Is rbImportSalariiTarifare Then
            _tipImpExp = tipuriImpExp.ImportSalariiTatifareExcel

        ElseIf rb Is rbImportBonusuriLucrari Then
            _tipImpExp = tipuriImpExp.ImportBonificatieLucrare

        ElseIf rb Is rbImportSalariatiREVISAL Then
            _tipImpExp = tipuriImpExp.ImportSalariatiRevisalXML

        ElseIf rb Is rbImportSalariatiEXCEL Then
            _tipImpExp = tipuriImpExp.ImportSalariatiRevisalXls

        End If

    End Sub

    ''' <summary>
    ''' Passes the button's name, but setLocatie chooses its filter from _tipImpExp alone.
    ''' </summary>
    Private Sub btnLocatie_Click(sender As System.Object, e As System.EventArgs) Handles btnLocatie.Click
        setLocatie(CType(sender, Button).Name)
    End Sub

    ''' <summary>
    ''' Imports new active employees from an Excel sheet, one row each, and creates one base work
    ''' contract for each. Employees already known by CNP are skipped.
    ''' </summary>
    Class i2_SalariatiReviSalExcel


        Public Shared dsXML As New DataSet("ReviSal")
        Private Shared dicCols As New Dictionary(Of String, String)

        Public Shared preluareCompanie As Boolean = False
        Public Shared preluareSalariati As Boolean = False
        Public Shared preluareCIM As Boolean = False

        ''' <summary>
        ''' Validation must pass (0) before the sheet is loaded again and written. When a header is
        ''' missing, no Return runs and the function yields 0. Otherwise it yields 1 when
        ''' preluareDateRevisal returns True.
        ''' </summary>
        Public Shared Function StartImport(ByVal param As Param_Import_SalariatiReviSalExcel) As Integer
            dicCols.Clear()

            If validareExcel(param.CaleFis, param, dicCols) = 0 Then
                Dim dtExcel As DataTable = getTabelFromExcel(param.CaleFis, dicCols)

                If preluareDateRevisal(dtExcel) = False Then
                    Return 0
                Else
                    Return 1
                End If
            End If

        End Function

        ''' <summary>
        ''' Opens the workbook with SpreadsheetGear on every call and returns the name of its first
        ''' sheet. A file that cannot be opened throws here, before any Try block.
        ''' </summary>
        Private Shared Function getDenSheet(ByVal path As String) As String
            Dim sh As String = SpreadsheetGear.Factory.GetWorkbook(path).Sheets(0).Name
            Return sh
        End Function

        ''' <summary>
        ''' Loads the first table that Utile.getDSfromExcel returns, lower-cases every header, and
        ''' adds an empty Integer column "Valid". It then returns a copy built from all rows.
        ''' </summary>
        Private Shared Function getTabelFromExcel(ByVal path As String, ByRef dict As Dictionary(Of String, String)) As DataTable
            Dim debug As New Stopwatch()
            Dim nrLinii As Integer = 0
            Dim sheet As String = getDenSheet(path)

            '3.  incarcare date
            Dim theDataTable As New DataTable
            theDataTable = Utile.getDSfromExcel(path).Tables(0)

            Dim lst As New List(Of DataColumn)
            For Each col As DataColumn In theDataTable.Columns
                ' Later filters still write names such as "CNP" or "[Cod lucrare]". DataTable
                ' resolves a column name without regard to case when only one column matches, so
                ' lowering the headers keeps those lookups working.
                col.ColumnName = col.ColumnName.ToLower
                lst.Add(col)
            Next

            '4. adaugare col valid
            theDataTable.Columns.Add("Valid", GetType(Integer))

            ' Select("") returns every row. CopyToDataTable throws on an empty row set, so a sheet
            ' with headers but no data rows ends the import with an exception.
            Return theDataTable.Select("").CopyToDataTable
        End Function


        ''' <summary>
        ''' Checks the required headers in a fixed order, with exact spelling and spaces, against
        ''' the first table read from the file. The first missing header is reported and gives 1;
        ''' nothing else in the file is checked.
        ''' </summary>
        Private Shared Function validareExcel(path As String, ByRef param As Param_Import_SalariatiReviSalExcel, ByRef dict As Dictionary(Of String, String)) As Integer
            Dim sheet As String = getDenSheet(path)
            Try
                Dim theDataTable As DataTable = Utile.getDSfromExcel(path).Tables(0)
                If theDataTable.Columns.Contains("Nume") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Nume> salariat")
                    Return 1
                End If
                If theDataTable.Columns.Contains("CNP") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <CNP> salariat")
                    Return 1
                End If
                If theDataTable.Columns.Contains("Adresa") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Adresa> salariat")
                    Return 1
                End If
                If theDataTable.Columns.Contains("Nr Contract") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Nr Contract> salariat")
                    Return 1
                End If
                If theDataTable.Columns.Contains("COR") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <COR> salariat")
                    Return 1
                End If
                If theDataTable.Columns.Contains("Stare") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Stare> contract")
                    Return 1
                End If
                If theDataTable.Columns.Contains("Salariu(fara sporuri/indemnizatii/alte adaosuri)") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Salariu(fara sporuri/indemnizatii/alte adaosuri)> salariat")
                    Return 1
                End If

            Catch ex As Exception
            End Try

            ' Exceptions raised inside the Try above are caught without a message and reach this
            ' line, so they also give 0.
            Return 0
        End Function

        ''' <summary>
        ''' For each Excel row whose Stare is 'Activ' and whose CNP is not in the employee view,
        ''' this creates an employee and one contract, filled from the row plus fixed defaults. It
        ''' shows a count of new employees at the end.
        ''' </summary>
        Private Shared Function preluareDateRevisal(ByRef dtExcel As DataTable) As Boolean

            '1. Objective: load companiiDictionar tables into variables
            Dim uti As New Utile
            Dim dtSalariati As New DataTable("Salariati")
            ' For each employee, selects the contract row with the latest DataIni on or before
            ' today, keeps it only if it is still open today, and excludes rows of type 'Încetare
            ' Contract'.
            Dim sqlSELECTsalariati As String = "SELECT * FROM SalariatiContracte AS SC
                        INNER JOIN
                           (SELECT  IdSalariat, Max(DataIni) As maxDataIni FROM SalariatiContracte WHERE DataIni<='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' GROUP BY IdSalariat) AS MSC 
                        ON SC.DataIni=MSC.maxDataIni and SC.IdSalariat=MSC.IdSalariat 
                        WHERE (SC.DataFinal>='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' OR SC.DataFinal IS NULL) AND SC.Tip<>'Încetare Contract'
                        ORDER BY SC.Departament, SC.Denumire"
            dtSalariati = uti.GetTableFromSelect(sqlSELECTsalariati)

            Dim strUpdate As New StringBuilder
            Dim strInsert As New StringBuilder

            Dim interog As New isInterog(2020) 'Salariati
            Dim interog2 As New isInterog(2005) 'ContracteMunca
            Dim interog3 As New isInterog(3886) 'COR
            Dim interog4 As New isInterog(4199) 'CAEN
            Dim interog5 As New isInterog(500529) 'Concepte
            Dim interog6 As New isInterog(500530) 'Stari
            Dim interog7 As New isInterog(4194) 'Societati
            Dim dtIspSalariati As DataTable = interog.ispDataTable 'Salariati
            Dim dtIspContr As DataTable = interog2.ispDataTable 'ContracteMunca
            Dim dtIspCOR As DataTable = interog3.ispDataTable
            Dim dtIspCAEN As DataTable = interog4.ispDataTable
            Dim dtIspConcepte As DataTable = interog5.ispDataTable
            Dim dtIspStari As DataTable = interog6.ispDataTable
            Dim dtIspSocietati As DataTable = interog7.ispDataTable

            ' Reference tables used later to translate text into ids: contract clause types,
            ' localities and insurance houses.
            Dim dtClauzeCM As DataTable = uti.GetTableFromSelect("SELECT * FROM _Tipuri WHERE Obiect = 'ClauzaCM'")
            Dim dtLocalitati As DataTable = uti.GetTableFromSelect("SELECT * FROM xLocalitati")
            Dim dtCasaAS As DataTable = uti.GetTableFromSelect("SELECT * FROM xCasaAS")
            Dim idSocietateSQL As Integer = 0

            ' The new employees are attached to the first company in the company view. An empty
            ' view makes this index throw before any row is written.
            idSocietateSQL = CInt(dtIspSocietati.Select()(0).Item("Societati_Id"))

            ' The 'Salariat' concept and its states containing 'Activ' and 'Incetat' must exist,
            ' or indexing the empty Select result throws.
            Dim idConceptSalariat As Integer = CInt(dtIspConcepte.Select("_Concepte_Denumire='Salariat'")(0)("_Concepte_Id"))
            Dim idStareActivSQL As Integer = CInt(dtIspStari.Select("_Stari_IdConcept=" & idConceptSalariat & " AND _Stari_Denumire Like '%Activ%'")(0)("_Stari_Id"))
            Dim idStareIncetatSQL As Integer = CInt(dtIspStari.Select("_Stari_IdConcept=" & idConceptSalariat & " AND _Stari_Denumire Like '%Incetat%'")(0)("_Stari_Id"))

            Dim nrSalariatiPretuati As Integer = 0


            ' Excel's Stare column selects the rows, and a DataTable Select compares strings
            ' without regard to case by default, so 'ACTIV' matches as well.
            For Each row As DataRow In dtExcel.Select("Stare='Activ'")

                Dim cnp As String = row.Item("CNP")
                Dim idSalariat As Integer = 0


                ' The CNP is the only key used to decide that an employee already exists. A known
                ' CNP skips the whole row, including its contract.
                If dtIspSalariati.Select("Salariat_CNP='" & cnp & "'").Length <= 0 Then 'SALARIAT NU EXISTA DEJA

                    'Insert Salariati
                    If dtIspSalariati.Select("Salariat_CNP='" & cnp & "'").Length = 0 Then
                        ' The id returned for the new line is the key later used with Rows.Find.
                        ' The second CNP check inside this If always agrees with the first.
                        idSalariat = uti.InsertNewLine("Salariat", "")
                    End If

                    ' The view is taken from interog again before the new id is looked up.
                    ' Rows.Find needs the table to have a primary key.
                    dtIspSalariati = interog.ispDataTable
                    Dim rowSalariatInterogare As DataRow = dtIspSalariati.Rows.Find(idSalariat)
                    rowSalariatInterogare("Salariat_idStare") = idStareActivSQL
                    rowSalariatInterogare("Salariat_CNP") = row.Item("CNP")

                    If rowSalariatInterogare("Salariat_CNP") <> "" Then
                        ' The first CNP digit selects the century and digits 2 to 7 are read as
                        ' YYMMDD. For a CNP starting "1850317", nr is 1, data is "850317", and the
                        ' birth date is year 1985, month 3, day 17.
                        Dim nr As Integer = CInt(rowSalariatInterogare("Salariat_CNP").ToString.Substring(0, 1))
                        Dim data As String = rowSalariatInterogare("Salariat_CNP").ToString.Substring(1, 6)
                        ' Only first digits 1, 2, 5 and 6 set a birth date. Any other digit leaves
                        ' Salariat_DataNasterii as it was.
                        If nr = 1 OrElse nr = 2 Then
                            Dim dataNasterii As New Date(1900 + CInt(data.Substring(0, 2)), CInt(data.Substring(2, 2)), CInt(data.Substring(4, 2)))
                            rowSalariatInterogare("Salariat_DataNasterii") = dataNasterii

                        ElseIf nr = 5 OrElse nr = 6 Then
                            Dim dataNasterii As New Date(2000 + CInt(data.Substring(0, 2)), CInt(data.Substring(2, 2)), CInt(data.Substring(4, 2)))
                            rowSalariatInterogare("Salariat_DataNasterii") = dataNasterii

                        ElseIf nr = 7 Then
                            '       rezident
                        End If
                    End If
                    Dim _nume As String = uti.getStringValue(row.Item("Nume"))
                    ' The first space-separated word becomes Nume. Prenume is the full text with
                    ' every occurrence of that word removed, then trimmed: "POP ION VASILE" gives
                    ' Nume "POP" and Prenume "ION VASILE".
                    rowSalariatInterogare("Salariat_Nume") = _nume.Split(" ")(0)
                    rowSalariatInterogare("Salariat_Prenume") = _nume.Replace(_nume.Split(" ")(0), "").Trim()
                    rowSalariatInterogare("Salariat_Denumire") = _nume
                    '6. adresa
                    Dim _adrSalariat As String = uti.getStringValue(row.Item("Adresa"))
                    ' nrVirgule counts the comma-separated parts, not the commas. The last part is
                    ' the county, the one before it is the locality, and the rest is the street
                    ' address, each part followed by a comma.
                    Dim nrVirgule As Integer = _adrSalariat.Split(",").Count
                    Dim judet As String = _adrSalariat.Split(",")(nrVirgule - 1).Trim
                    Dim localitate As String = _adrSalariat.Split(",")(nrVirgule - 2).Trim
                    Dim strAdr As String = ""
                    ' For "STR A 1, BL 2, ORAS, JUDETUL ALBA" there are 4 parts: the county is
                    ' "JUDETUL ALBA", the locality is "ORAS", and parts 0 and 1 give "STR A 1, BL
                    ' 2,". An address with no comma has one part, so index nrVirgule - 2 is -1 and
                    ' throws.
                    For ii As Integer = 0 To nrVirgule - 3
                        strAdr &= _adrSalariat.Split(",")(ii) & ","
                    Next
                    rowSalariatInterogare("Salariat_Adresa") = strAdr

                    If idSocietateSQL > 0 Then
                        rowSalariatInterogare("Salariat_IdSocietate") = idSocietateSQL
                    End If
                    'Salariat_IdLocalitate
                    If dtLocalitati.Select("NumeleLocalitate='" & localitate & "'").Length = 1 Then
                        ' The locality is set only when exactly one xLocalitati name equals the
                        ' trimmed text. No match or several matches leave it empty.
                        rowSalariatInterogare("Salariat_IdLocalitate") = dtLocalitati.Select("NumeleLocalitate='" & localitate & "'")(0)("Id")
                    End If
                    'Salariat_idCasaAS
                    Dim strJudet As String = judet.Replace("JUDETUL ", "").Substring(0, 2)
                    ' Finds the insurance house by county prefix. "JUDETUL ALBA" gives "AL"; one
                    ' LIKE 'AL%' match is taken, two matches retry with "ALB", and zero or three
                    ' or more leave the field unset.
                    If dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'").Length = 1 Then
                        rowSalariatInterogare("Salariat_idCasaAS") = dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'")(0)("Id")
                    ElseIf dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'").Length = 2 Then
                        strJudet = judet.Replace("JUDETUL ", "").Substring(0, 3)
                        If dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'").Length = 1 Then
                            rowSalariatInterogare("Salariat_idCasaAS") = dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'")(0)("Id")
                        End If
                    End If

                    ' The employee row must be saved before the contract is created, because the
                    ' contract only stores idSalariat.
                    uti.UpdateDataRowInterogare(rowSalariatInterogare)

                    'Insert ContractM
                    Dim strCIM As String = uti.getStringValue(row.Item("Nr Contract"))

                    ' Every imported employee gets a new contract line, whose id is found in the
                    ' contracts view as for the employee.
                    Dim idClauzaCM As Integer = uti.InsertNewLine("ContractM", "")
                    Dim rowContractMInterogare As DataRow = interog2.ispDataTable.Rows.Find(idClauzaCM)
                    rowContractMInterogare("ContractM_Denumire") = uti.getStringValue(strCIM)
                    rowContractMInterogare("ContractM_idSalariat") = idSalariat
                    'clauza 
                    rowContractMInterogare("ContractM_IdTipClauzaCM") = dtClauzeCM.Select("Tip='Contract de Bază'")(0)("Id")
                    ' Form, working conditions, base-function flag, leave days, insured type and
                    ' an 8-hour norm are written as fixed values, not read from the sheet.
                    rowContractMInterogare("ContractM_IdFormaCM") = 1 'go to conditiimunca
                    rowContractMInterogare("ContractM_idConditiiMunca") = 1
                    'functie
                    Dim _cor As String = uti.getStringValue(row.Item("COR"))
                    ' The COR column is matched against the occupation name, not its code, and
                    ' only an exact single match sets the function.
                    If dtIspCOR.Select("xCOR_Denumire='" & _cor & "'").Length = 1 Then
                        rowContractMInterogare("ContractM_idFunctie") = dtIspCOR.Select("xCOR_Denumire='" & _cor & "'")(0)("xCOR_Id")
                    End If

                    Dim dataContract As String = ""
                    ' The contract number is expected as "number/date". The text after the last
                    ' slash goes to CDate, which parses by the current culture. Without a slash,
                    ' DataIni stays unset.
                    If strCIM.Split("/").Count > 1 Then
                        dataContract = strCIM.Split("/")(strCIM.Split("/").Count - 1)
                    End If
                    If dataContract <> "" Then
                        rowContractMInterogare("ContractM_DataIni") = CDate(dataContract)
                    End If
                    rowContractMInterogare("ContractM_FunctiaDeBaza") = 1
                    ' The salary column passes through getIntegerValue, so any fractional part of
                    ' the Excel value is not stored.
                    rowContractMInterogare("ContractM_SalTarifar") = uti.getIntegerValue(row.Item("Salariu(fara sporuri/indemnizatii/alte adaosuri)"))

                    rowContractMInterogare("ContractM_Regie") = 0
                    rowContractMInterogare("ContractM_ZileCO") = 21
                    rowContractMInterogare("ContractM_PlatesteIPV") = 0
                    rowContractMInterogare("ContractM_idTipAsigurat") = 1
                    rowContractMInterogare("ContractM_NormaOre") = 8

                    uti.UpdateDataRowInterogare(rowContractMInterogare)

                    nrSalariatiPretuati += 1

                End If
            Next

            ' The count covers only new employees, which also equals the number of contracts
            ' created.
            If nrSalariatiPretuati > 0 Then
                MsgBox("Au fost pretuati cu succes " & nrSalariatiPretuati & " salariati noi.")
            Else
                MsgBox("NU s-a preluat nici un salariat din fisierul excel")
            End If

            ' This is the method's only Return, so after validation passes StartImport yields 1
            ' whatever this loop did.
            Return True

        End Function


    End Class

    ''' <summary>
    ''' Holds the chosen Excel path for i2_SalariatiReviSalExcel.
    ''' </summary>
    Public Class Param_Import_SalariatiReviSalExcel
        Sub New(ByVal path As String)
            CaleFis = path
        End Sub


        Private cale As String
        Property CaleFis() As String
            Get
                Return cale
            End Get
            Set(ByVal value As String)
                cale = value
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Imports a company, employees and their contracts from an XML file read into a DataSet. The
    ''' DataSet gets one table per element, and nested rows are linked by the generated *_Id columns
    ''' that the Select filters below use.
    ''' </summary>
    Public Class i2_SalariatiReviSal


        Public Shared dsXML As New DataSet("ReviSal")

        Public Shared preluareCompanie As Boolean = False
        Public Shared preluareSalariati As Boolean = False
        Public Shared preluareCIM As Boolean = False


        ''' <summary>
        ''' The three flags must be copied into the shared fields before preluareDateRevisal runs,
        ''' because it reads them from there rather than from param.
        ''' </summary>
        Public Shared Function StartImport(ByVal param As Param_Import_SalariatiReviSal) As Integer
            ' Clear removes rows from any earlier import while keeping the tables. ReadXml then
            ' loads the new file into the same shared DataSet.
            dsXML.Clear()
            dsXML.ReadXml(param.CaleFis)

            preluareCompanie = param.preluareCompanie
            preluareSalariati = param.preluareSalariati
            preluareCIM = param.preluareCIM

            If preluareDateRevisal() = False Then
                Return 0
            Else
                Return 1
            End If
        End Function

        ''' <summary>
        ''' First works out which company id to use, then walks the Salariat rows, creating
        ''' employees and contracts as the flags allow. Only the final message reports what was
        ''' imported.
        ''' </summary>
        Private Shared Function preluareDateRevisal() As Boolean

            '1. Objective: load companiiDictionar tables into variables
            Dim uti As New Utile
            Dim dtSalariati As New DataTable("Salariati")

            Dim sqlSELECTsalariati As String = "SELECT * FROM SalariatiContracte AS SC
                        INNER JOIN
                           (SELECT  IdSalariat, Max(DataIni) As maxDataIni FROM SalariatiContracte WHERE DataIni<='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' GROUP BY IdSalariat) AS MSC 
                        ON SC.DataIni=MSC.maxDataIni and SC.IdSalariat=MSC.IdSalariat 
                        WHERE (SC.DataFinal>='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' OR SC.DataFinal IS NULL) AND SC.Tip<>'Încetare Contract'
                        ORDER BY SC.Departament, SC.Denumire"
            dtSalariati = uti.GetTableFromSelect(sqlSELECTsalariati)

            Dim strUpdate As New StringBuilder
            Dim strInsert As New StringBuilder


            '3. Objective: adaugarea noilor linii de CONTRACTE MUNCA 
            Dim interog As New isInterog(2020) 'Salariati
            Dim interog2 As New isInterog(2005) 'ContracteMunca
            Dim interog3 As New isInterog(3886) 'COR
            Dim interog4 As New isInterog(4199) 'CAEN
            Dim interog5 As New isInterog(500529) 'Concepte
            Dim interog6 As New isInterog(500530) 'Stari
            Dim interog7 As New isInterog(4194) 'Societati
            Dim dtIspSalariati As DataTable = interog.ispDataTable 'Salariati
            Dim dtIspContr As DataTable = interog2.ispDataTable 'ContracteMunca
            Dim dtIspCOR As DataTable = interog3.ispDataTable
            Dim dtIspCAEN As DataTable = interog4.ispDataTable
            Dim dtIspConcepte As DataTable = interog5.ispDataTable
            Dim dtIspStari As DataTable = interog6.ispDataTable
            Dim dtIspSocietati As DataTable = interog7.ispDataTable

            Dim dtClauzeCM As DataTable = uti.GetTableFromSelect("SELECT * FROM _Tipuri WHERE Obiect = 'ClauzaCM'")
            Dim dtLocalitati As DataTable = uti.GetTableFromSelect("SELECT * FROM xLocalitati")
            Dim dtCasaAS As DataTable = uti.GetTableFromSelect("SELECT * FROM xCasaAS")

            Dim idSocietateSQL As Integer = 0

            ' idSocietateSQL ends up as the company of the last Detalii row that has an
            ' Angajator_Id. It is 0 if none resolves, and then new employees get no company.
            If preluareCompanie Then
                For Each rowX As DataRow In dsXML.Tables("Detalii").Rows
                    If uti.getStringValue(rowX.Item("Angajator_Id")) <> "" Then
                        Dim CUI As String = rowX.Item("Cui")

                        ' A company already in the view is matched by CIF equal to the file's Cui
                        ' and reused without being changed.
                        If dtIspSocietati.Select("Societati_CIF='" & CUI & "'").Length > 0 Then
                            idSocietateSQL = CInt(dtIspSocietati.Select("Societati_CIF='" & CUI & "'")(0)("Societati_Id"))
                        Else
                            ' A new company line is created and the company view is read again, so
                            ' Rows.Find can locate the id.
                            idSocietateSQL = uti.InsertNewLine("Societati", "")
                            dtIspSocietati = interog7.ispDataTable
                            Dim rowInterogare As DataRow = dtIspSocietati.Rows.Find(idSocietateSQL)

                            rowInterogare("Societati_Denumire") = uti.getStringValue(rowX.Item("Nume"))
                            rowInterogare("Societati_CIF") = uti.getStringValue(rowX.Item("Cui"))

                            ' Each DomeniuActivitate row with exactly one matching CAEN symbol
                            ' overwrites the previous one, so the last match in the file wins.
                            For Each rowx2 As DataRow In dsXML.Tables("DomeniuActivitate").Rows
                                If dtIspCAEN.Select("xCAEN_Simbol='" & rowx2.Item("Cod") & "'").Length = 1 Then
                                    rowInterogare("Societati_IdCAEN") = dtIspCAEN.Select("xCAEN_Simbol='" & rowx2.Item("Cod") & "'")(0)("xCAEN_Id")
                                End If
                            Next

                            ' Fixed object-type value for every company created here.
                            rowInterogare("Societati_idObiectTipuri") = 20

                            ' The legal representative's first word goes to Nume and only the
                            ' second word to Prenume. Any further words are not stored.
                            For Each rowx2 As DataRow In dsXML.Tables("Contact").Rows
                                Dim nume As String = rowx2.Item("ReprezentantLegal")
                                If nume.Split(" ").Length > 1 Then
                                    rowInterogare("Societati_Nume") = nume.Split(" ")(0)
                                    rowInterogare("Societati_Prenume") = nume.Split(" ")(1)
                                ElseIf nume.Split(" ").Length = 1 Then
                                    rowInterogare("Societati_Nume") = nume.Split(" ")(0)
                                End If
                            Next

                            uti.UpdateDataRowInterogare(rowInterogare)
                        End If
                    End If
                Next
            ElseIf dsXML.Tables("Detalii").Rows.Count > 0 Then
                'Daca nu se prelueaza companiile, se cauta compania deja introdusa in CALLARO dupa CUI
                For Each rowX As DataRow In dsXML.Tables("Detalii").Rows
                    ' Without company import, the file's CUI is only used to find an existing
                    ' company. A CUI not in the database leaves idSocietateSQL at 0.
                    Dim CUI As String = rowX.Item("Cui")
                    If dtIspSocietati.Rows.Count > 0 AndAlso dtIspSocietati.Select("Societati_CIF='" & CUI & "'").Length > 0 Then
                        idSocietateSQL = CInt(dtIspSocietati.Select("Societati_CIF='" & CUI & "'")(0)("Societati_Id"))
                    End If
                Next
            Else
                ' With no Detalii rows at all, the first company in the view is used, if there is
                ' one.
                If dtIspSocietati.Rows.Count > 0 Then
                    idSocietateSQL = CInt(dtIspSocietati.Select()(0)("Societati_Id"))
                End If
            End If

            ' As in the Excel import, the 'Salariat' concept and its Activ and Incetat states must
            ' exist, or these lookups throw.
            Dim idConceptSalariat As Integer = CInt(dtIspConcepte.Select("_Concepte_Denumire='Salariat'")(0)("_Concepte_Id"))
            Dim idStareActivSQL As Integer = CInt(dtIspStari.Select("_Stari_IdConcept=" & idConceptSalariat & " AND _Stari_Denumire Like '%Activ%'")(0)("_Stari_Id"))
            Dim idStareIncetatSQL As Integer = CInt(dtIspStari.Select("_Stari_IdConcept=" & idConceptSalariat & " AND _Stari_Denumire Like '%Incetat%'")(0)("_Stari_Id"))

            Dim nrSalariatiPretuati As Integer = 0
            Dim nrCMIPretuate As Integer = 0

            ' Company-only imports stop here, and the final message then reports that nothing was
            ' taken.
            If preluareSalariati OrElse preluareCIM Then
                For Each row As DataRow In dsXML.Tables("Salariat").Rows

                    Dim cnp As String = row.Item("Cnp")
                    Dim idSalariat As Integer = 0
                    Dim salariatExist As Boolean = False

                    ' A row is processed when its CNP is unknown or when contracts are imported.
                    ' With only the employee flag set, a known CNP is skipped and its data is not
                    ' updated.
                    If dtIspSalariati.Select("Salariat_CNP='" & cnp & "'").Length <= 0 OrElse preluareCIM Then 'SALARIAT NU EXISTA DEJA sau se prelueaza doar CIM, deci trebuie facut insert in continuare
                        ' A known employee's id is reused so that contracts attach to it. A new
                        ' line is created only when the CNP is unknown and employee import is on.
                        If dtIspSalariati.Select("Salariat_CNP='" & cnp & "'").Length > 0 AndAlso preluareCIM Then
                            'SALARIATUL EXISTA, SE PRELUEAZA CONTRACTE, TRB INSERT
                            salariatExist = True
                            idSalariat = uti.getIntegerValue(dtIspSalariati.Select("Salariat_CNP='" & cnp & "'")(0)("Salariat_Id"))
                        ElseIf dtIspSalariati.Select("Salariat_CNP='" & cnp & "'").Length = 0 AndAlso preluareSalariati Then
                            'Salariatul nu exista si se importa
                            'INSERT SALARIATI
                            idSalariat = uti.InsertNewLine("Salariat", "")
                        End If

                        ' The view is read again so that an employee inserted just above can be
                        ' found with Rows.Find.
                        dtIspSalariati = interog.ispDataTable
                        ' Employee fields are written only for a newly created employee. Existing
                        ' employees keep their stored data.
                        If preluareSalariati AndAlso salariatExist = False Then
                            Dim rowSalariatInterogare As DataRow = dtIspSalariati.Rows.Find(idSalariat)
                            rowSalariatInterogare("Salariat_idStare") = idStareActivSQL

                            rowSalariatInterogare("Salariat_CNP") = row.Item("Cnp")

                            If rowSalariatInterogare("Salariat_CNP") <> "" Then
                                ' Birth date from the CNP, with the same century rule as the Excel
                                ' import: 1 or 2 gives the 1900s, 5 or 6 the 2000s, and other
                                ' digits set nothing.
                                Dim nr As Integer = CInt(rowSalariatInterogare("Salariat_CNP").ToString.Substring(0, 1))
                                Dim data As String = rowSalariatInterogare("Salariat_CNP").ToString.Substring(1, 6)
                                If nr = 1 OrElse nr = 2 Then
                                    Dim dataNasterii As New Date(1900 + CInt(data.Substring(0, 2)), CInt(data.Substring(2, 2)), CInt(data.Substring(4, 2)))
                                    rowSalariatInterogare("Salariat_DataNasterii") = dataNasterii

                                ElseIf nr = 5 OrElse nr = 6 Then
                                    Dim dataNasterii As New Date(2000 + CInt(data.Substring(0, 2)), CInt(data.Substring(2, 2)), CInt(data.Substring(4, 2)))
                                    rowSalariatInterogare("Salariat_DataNasterii") = dataNasterii

                                ElseIf nr = 7 Then
                                    '       rezident
                                End If
                            End If
                            rowSalariatInterogare("Salariat_Nume") = uti.getStringValue(row.Item("Nume"))
                            rowSalariatInterogare("Salariat_Prenume") = uti.getStringValue(row.Item("Prenume"))

                            ' Unlike the Excel import, the XML has separate name fields, so the
                            ' display name is built as "Nume Prenume".
                            rowSalariatInterogare("Salariat_Denumire") = rowSalariatInterogare("Salariat_Nume").ToString & " " & rowSalariatInterogare("Salariat_Prenume").ToString
                            rowSalariatInterogare("Salariat_Adresa") = uti.getStringValue(row.Item("Adresa"))
                            If idSocietateSQL > 0 Then
                                rowSalariatInterogare("Salariat_IdSocietate") = idSocietateSQL
                            End If

                            ' The employee's Localitate rows are linked by the generated
                            ' Salariat_Id. Each CodSiruta that matches exactly one xLocalitati Id
                            ' sets the locality and then the insurance house of that locality's
                            ' county.
                            For Each rowSalariatLoc As DataRow In dsXML.Tables("Localitate").Select("Salariat_Id=" & uti.getStringValue(row.Item("Salariat_Id")))
                                Dim codSiruta As String = uti.getIntegerValue(rowSalariatLoc.Item("CodSiruta"))
                                'Salariat_IdLocalitate
                                If dtLocalitati.Select("Id='" & codSiruta & "'").Length = 1 Then
                                    rowSalariatInterogare("Salariat_IdLocalitate") = dtLocalitati.Select("Id='" & codSiruta & "'")(0)("Id")
                                    Dim nume As String = dtLocalitati.Select("Id='" & codSiruta & "'")(0)("Judet")
                                    'Salariat_idCasaAS
                                    Dim strJudet As String = nume.Replace("JUDETUL ", "").Substring(0, 2)
                                    ' Same insurance-house prefix rule as the Excel import, with
                                    ' the county taken from the xLocalitati row instead of the
                                    ' address text.
                                    If dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'").Length = 1 Then
                                        rowSalariatInterogare("Salariat_idCasaAS") = dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'")(0)("Id")
                                    ElseIf dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'").Length = 2 Then
                                        strJudet = nume.Replace("JUDETUL ", "").Substring(0, 3)
                                        If dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'").Length = 1 Then
                                            rowSalariatInterogare("Salariat_idCasaAS") = dtCasaAS.Select("Denumire LIKE '" & strJudet & "%'")(0)("Id")
                                        End If
                                    End If
                                End If
                            Next

                            uti.UpdateDataRowInterogare(rowSalariatInterogare)

                            nrSalariatiPretuati += 1
                        End If

                        ' Contracts are imported for both existing and new employees, always under
                        ' idSalariat.
                        If preluareCIM Then
                            ' Both flags are reset per employee. salAddCIMfromFileDone records
                            ' that at least one contract was added; flagStareIncetat records that
                            ' an open contract had no termination date.
                            Dim flagStareIncetat As Boolean = False
                            Dim salAddCIMfromFileDone As Boolean = False
                            'Insert ContractM

                            For Each rowSalContr As DataRow In dsXML.Tables("Contracte").Select("Salariat_Id=" & uti.getStringValue(row.Item("Salariat_Id")))
                                ' Walks Salariat, then Contracte, then Contract through the
                                ' generated ids, so each Contract element under this employee is
                                ' handled once.
                                For Each rowCIM As DataRow In dsXML.Tables("Contract").Select("Contracte_Id=" & uti.getStringValue(rowSalContr.Item("Contracte_Id")))
                                    Dim txtDeta As String = uti.getStringValue(rowCIM.Item("Detalii"))
                                    Dim nrContract As String = uti.getStringValue(rowCIM.Item("NumarContract"))
                                    ' The contract name is Detalii when present, else
                                    ' NumarContract. Together with the employee id it decides
                                    ' whether the contract already exists.
                                    Dim denumireCIM As String = IIf(txtDeta <> "", txtDeta, nrContract).ToString
                                    ' A contract whose employee and name are already stored is
                                    ' skipped, so importing the same file again adds no duplicate
                                    ' contracts.
                                    If dtIspContr.Select("ContractM_idSalariat=" & idSalariat & " AND ContractM_Denumire='" & denumireCIM & "'").Length <= 0 Then

                                        ' The contracts view is read again so the new id can be
                                        ' found with Rows.Find.
                                        Dim idClauzaCM As Integer = uti.InsertNewLine("ContractM", "")
                                        dtIspContr = interog2.ispDataTable
                                        Dim rowContractMInterogare As DataRow = dtIspContr.Rows.Find(idClauzaCM)
                                        rowContractMInterogare("ContractM_Denumire") = uti.getStringValue(denumireCIM)
                                        rowContractMInterogare("ContractM_idSalariat") = idSalariat

                                        'clauza 
                                        If uti.getStringValue(rowCIM.Item("TipContract")).Contains("ContractIndividualMunca") Then
                                            ' TipContract text picks the clause:
                                            ' "ContractIndividualMunca" gives the base contract,
                                            ' "Aditional" gives the amendment, and anything else
                                            ' falls back to the base contract. The clause tables
                                            ' must contain these Tip names, or indexing throws.
                                            rowContractMInterogare("ContractM_IdTipClauzaCM") = dtClauzeCM.Select("Tip='Contract de Bază'")(0)("Id")
                                        ElseIf uti.getStringValue(rowCIM.Item("TipContract")).Contains("Aditional") Then
                                            rowContractMInterogare("ContractM_IdTipClauzaCM") = dtClauzeCM.Select("Tip='Act adițional'")(0)("Id")
                                        Else
                                            rowContractMInterogare("ContractM_IdTipClauzaCM") = dtClauzeCM.Select("Tip='Contract de Bază'")(0)("Id")
                                        End If

                                        rowContractMInterogare("ContractM_IdFormaCM") = 1 'go to conditiimunca
                                        rowContractMInterogare("ContractM_idConditiiMunca") = 1
                                        'functie

                                        For Each rowCOR As DataRow In dsXML.Tables("Cor").Select("Contract_Id=" & uti.getStringValue(rowCIM.Item("Contract_Id")))
                                            ' The COR code passes through getIntegerValue before
                                            ' the text compare, so it is matched in its integer
                                            ' form against xCOR_Simbol.
                                            Dim cod As String = uti.getIntegerValue(rowCOR.Item("Cod"))
                                            If dtIspCOR.Select("xCOR_Simbol='" & cod & "'").Length = 1 Then
                                                rowContractMInterogare("ContractM_idFunctie") = dtIspCOR.Select("xCOR_Simbol='" & cod & "'")(0)("xCOR_Id")
                                            End If
                                        Next

                                        rowContractMInterogare("ContractM_DataIni") = uti.getDateValue(rowCIM.Item("DataInceputContract"))

                                        ' A missing end date comes back as the default 1900-01-01,
                                        ' so the year > 1990 test separates real dates from
                                        ' missing ones.
                                        Dim dataIncet As Date = uti.getDateValue(rowCIM.Item("DataSfarsitContract"), New Date(1900, 1, 1))

                                        ' The contract's own end date has priority. StareCurenta
                                        ' is read only when it is missing.
                                        If dataIncet.Year > 1990 Then
                                            rowContractMInterogare("ContractM_DataFinal") = dataIncet
                                        Else
                                            'Exista sau nu data incetare?
                                            For Each rowStareCurenta As DataRow In dsXML.Tables("StareCurenta").Select("Contract_Id=" & uti.getIntegerValue(rowCIM.Item("Contract_Id")))
                                                ' The termination date of each StareCurenta row
                                                ' becomes DataFinal; when there are several rows,
                                                ' the last valid one wins.
                                                Dim dataStareCurenta As Date = uti.getDateValue(rowStareCurenta.Item("DataIncetare"), New Date(1900, 1, 1))
                                                If dataStareCurenta.Year > 1990 Then
                                                    rowContractMInterogare("ContractM_DataFinal") = dataStareCurenta
                                                Else
                                                    ' An open contract with no termination date in its
                                                    ' current state means the employee is still working,
                                                    ' which blocks the 'Incetat' state below.
                                                    flagStareIncetat = True
                                                End If
                                            Next
                                        End If


                                        rowContractMInterogare("ContractM_FunctiaDeBaza") = 1
                                        ' Salary is stored as an integer from the contract's
                                        ' Salariu.
                                        rowContractMInterogare("ContractM_SalTarifar") = uti.getIntegerValue(rowCIM.Item("Salariu"))

                                        rowContractMInterogare("ContractM_Regie") = 0
                                        rowContractMInterogare("ContractM_ZileCO") = 21
                                        rowContractMInterogare("ContractM_PlatesteIPV") = 0
                                        rowContractMInterogare("ContractM_idTipAsigurat") = 1

                                        For Each rowTimpMunca As DataRow In dsXML.Tables("TimpMunca").Select("Contract_Id=" & uti.getStringValue(rowCIM.Item("Contract_Id")))
                                            ' The norm is set to 8 hours only when a TimpMunca
                                            ' Norma text contains "8". Otherwise NormaOre keeps
                                            ' the value the new line was created with.
                                            If uti.getStringValue(rowTimpMunca.Item("Norma")).Contains("8") Then
                                                rowContractMInterogare("ContractM_NormaOre") = 8
                                            End If
                                        Next

                                        uti.UpdateDataRowInterogare(rowContractMInterogare)

                                        nrCMIPretuate += 1
                                        salAddCIMfromFileDone = True
                                    End If
                                Next

                            Next

                            ' The employee is marked 'Incetat' only when this run added a contract
                            ' and no open contract without a termination date was seen. An
                            ' employee whose contracts all have end dates, or who has no
                            ' StareCurenta rows, ends up ceased.
                            If salAddCIMfromFileDone Then
                                If flagStareIncetat = False Then
                                    Dim rowSalariat As DataRow = dtIspSalariati.Rows.Find(idSalariat)
                                    rowSalariat("Salariat_idStare") = idStareIncetatSQL
                                    uti.UpdateDataRowInterogare(rowSalariat)
                                End If
                            End If
                        End If

                    End If
                Next
            End If

            ' Four messages cover every combination of zero and non-zero counts for employees and
            ' contracts.
            If nrSalariatiPretuati > 0 AndAlso nrCMIPretuate > 0 Then
                MsgBox("Au fost pretuati cu succes " & nrSalariatiPretuati & " salariati si " & nrCMIPretuate & " CIM-uri din fisier.")
            ElseIf nrSalariatiPretuati > 0 AndAlso nrCMIPretuate = 0 Then
                MsgBox("Au fost pretuati cu succes " & nrSalariatiPretuati & " salariati din fisier.")
            ElseIf nrSalariatiPretuati = 0 AndAlso nrCMIPretuate > 0 Then
                MsgBox("Au fost pretuati cu succes " & nrCMIPretuate & " CMI-uri din fisier.")
            Else
                MsgBox("NU s-a preluat nici un salariat din fisierul indicat si nici un CIM")
            End If

            Return True

        End Function

    End Class

    ''' <summary>
    ''' Carries the XML path and the three import flags from the form's check boxes.
    ''' </summary>
    Public Class Param_Import_SalariatiReviSal
        Sub New(ByVal path As String, ByVal CompanieSelectata As Boolean, ByVal SalariatiSelectati As Boolean, ByVal CIMselectat As Boolean)
            CaleFis = path
            Me.preluareCompanie = CompanieSelectata
            Me.preluareSalariati = SalariatiSelectati
            Me.preluareCIM = CIMselectat
        End Sub


        Private cale As String
        Property CaleFis() As String
            Get
                Return cale
            End Get
            Set(ByVal value As String)
                cale = value
            End Set
        End Property

        Private dateCompanie As Boolean
        Property preluareCompanie() As Boolean
            Get
                Return dateCompanie
            End Get
            Set(ByVal value As Boolean)
                dateCompanie = value
            End Set
        End Property

        Private dateSalariati As Boolean
        Property preluareSalariati() As Boolean
            Get
                Return dateSalariati
            End Get
            Set(ByVal value As Boolean)
                dateSalariati = value
            End Set
        End Property

        Private dateCIM As Boolean
        Property preluareCIM() As Boolean
            Get
                Return dateCIM
            End Get
            Set(ByVal value As Boolean)
                dateCIM = value
            End Set
        End Property

    End Class

#Region "Import prime impozabile"

    ''' <summary>
    ''' Imports taxable bonuses per work code from an Excel sheet into SalAlteVenituri for one
    ''' month. It updates an existing bonus with the same code and month, or inserts a new one.
    ''' </summary>
    Class i1_Prime
        Private Shared dicCols As New Dictionary(Of String, String)

        ''' <summary>
        ''' Same flow as the other Excel importers: validate, load, write. The month date comes from
        ''' Param_Import_Prime, already moved to day 1.
        ''' </summary>
        Public Shared Function StartImport(ByVal param As Param_Import_Prime) As Integer
            dicCols.Clear()

            ' When validation fails, no Return runs and the function yields 0.
            If validareExcel(param.CaleFis, param, dicCols) = 0 Then
                Dim dtExcel As DataTable = getTabelFromExcel(param.CaleFis, dicCols)

                If inserare_in_AlteVenituri(dtExcel, param.DataInserare) = False Then
                    Return 0
                Else
                    Return 1
                End If
            End If

        End Function

        Private Shared Function getDenSheet(ByVal path As String) As String
            Dim sh As String = SpreadsheetGear.Factory.GetWorkbook(path).Sheets(0).Name
            Return sh
        End Function

        ''' <summary>
        ''' Same loader as in the other Excel importers: first table, lower-cased headers, an added
        ''' "Valid" column, and a copy of all rows.
        ''' </summary>
        Private Shared Function getTabelFromExcel(ByVal path As String, ByRef dict As Dictionary(Of String, String)) As DataTable
            Dim debug As New Stopwatch()
            Dim nrLinii As Integer = 0
            Dim sheet As String = getDenSheet(path)

            '3.  incarcare date
            Dim theDataTable As New DataTable
            theDataTable = Utile.getDSfromExcel(path).Tables(0)

            Dim lst As New List(Of DataColumn)
            For Each col As DataColumn In theDataTable.Columns
                col.ColumnName = col.ColumnName.ToLower
                lst.Add(col)
            Next

            '4. adaugare col valid
            theDataTable.Columns.Add("Valid", GetType(Integer))

            Return theDataTable.Select("").CopyToDataTable
        End Function

        ''' <summary>
        ''' Requires five headers, checked in order with exact spelling, and reports only the first
        ''' one missing.
        ''' </summary>
        Private Shared Function validareExcel(path As String, ByRef param As Param_Import_Prime, ByRef dict As Dictionary(Of String, String)) As Integer
            Dim sheet As String = getDenSheet(path)
            Try
                Dim theDataTable As DataTable = Utile.getDSfromExcel(path).Tables(0)
                If theDataTable.Columns.Contains("Cod lucrare") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Cod lucrare>")
                    Return 1
                End If

                If theDataTable.Columns.Contains("Stare CIM") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Stare CIM>")
                    Return 1
                End If

                If theDataTable.Columns.Contains("Salariat") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Salariat>")
                    Return 1
                End If

                If theDataTable.Columns.Contains("CNP") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <CNP>")
                    Return 1
                End If

                If theDataTable.Columns.Contains("Bonus rotunjit") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Bonus rotunjit>")
                    Return 1
                End If

            Catch ex As Exception
            End Try

            Return 0
        End Function

        '#####  objective: adaugarea veniturilor suplimentare (prime) #####
        Private Shared Function inserare_in_AlteVenituri(ByRef dtExcel As DataTable, ByVal dataLuna As Date) As Boolean

            '1. Objective: load companiiDictionar tables into variables
            Dim uti As New Utile
            ' Checks the sheet against the active employees, collecting every problem before
            ' writing anything. Only when no problem was found does it insert or update bonuses in
            ' one transaction, then commit.
            Dim myCnn As New SqlConnection(ISS.GetCnnStringCALLARO)
            Dim dtSalariati As New DataTable("Salariati")
            ' Same active-contract query as the other importers. Its CNP, Denumire and IdSalariat
            ' are the reference the sheet is checked against.
            Dim sqlSELECTsalariati As String = "SELECT * FROM SalariatiContracte AS SC
                        INNER JOIN
                           (SELECT  IdSalariat, Max(DataIni) As maxDataIni FROM SalariatiContracte WHERE DataIni<='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' GROUP BY IdSalariat) AS MSC 
                        ON SC.DataIni=MSC.maxDataIni and SC.IdSalariat=MSC.IdSalariat 
                        WHERE (SC.DataFinal>='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' OR SC.DataFinal IS NULL) AND SC.Tip<>'Încetare Contract'
                        ORDER BY SC.Departament, SC.Denumire"
            dtSalariati = uti.GetTableFromSelect(sqlSELECTsalariati)
            Dim StrSql As String

            ' New bonus ids are numbered from the current maximum Id, read before the transaction
            ' starts.
            Dim nextId As Integer = uti.ExecuteScalarSQL("SalAlteVenituri", Utile._SelectScalar.MaxOfColumnValue, "Id", "")

            Dim strMsgErori As New StringBuilder
            Try
                ' All writes go through this command, bound to one transaction, so they are
                ' committed together or not at all.
                myCnn.Open()

                Dim sqlTran As SqlTransaction = myCnn.BeginTransaction
                Dim command As SqlCommand = New SqlCommand("", myCnn, sqlTran)

                'Completare coloana Valid doar pt salariatii care exista in baza
                For Each rowIsp As DataRow In dtSalariati.Rows
                    ' Marks Valid = 1 on the single sheet row for each active employee. A CNP
                    ' found on two or more rows is reported instead, and rows for unknown CNPs
                    ' keep a null Valid.
                    Dim cnpIsp As String = rowIsp("CNP")
                    Dim numeIsp As String = rowIsp("Denumire")
                    Dim rowExcelCNP() As DataRow = dtExcel.Select("CNP='" & cnpIsp & "'")

                    If rowExcelCNP.Length > 1 Then
                        strMsgErori.Append("Salariatul " & numeIsp & " se gaseste de 2 ori in fisierul excel" & Environment.NewLine)
                    ElseIf rowExcelCNP.Length = 1 Then
                        rowExcelCNP(0)("Valid") = 1
                    End If
                Next

                ' When the work-code column loads as Decimal, "has a code" means > 0 and "no code"
                ' means = 0. For any other type, empty text is compared instead.
                Dim tipDataActivitate As String = dtExcel.Columns("Cod lucrare").DataType.Name
                ' Rows that look complete and active in the sheet but did not get Valid = 1 belong
                ' to no active employee, and are reported. The 'activ' compare ignores case, as
                ' Select does by default.
                Dim rowsActivi() As DataRow = dtExcel.Select("Salariat<>'' AND CNP <>'' AND [Cod lucrare]" & IIf(tipDataActivitate = "Decimal", ">0", "<>''").ToString & " AND [Stare CIM]='activ' AND ISNULL(Valid, 0)<>1")
                For Each rowActiv As DataRow In rowsActivi
                    Dim cnp As String = rowActiv.Item("CNP")
                    Dim denSalariat As String = uti.getStringValue(rowActiv.Item("Salariat"))
                    If dtSalariati.Select("CNP='" & cnp & "'").Length = 0 Then
                        strMsgErori.Append("Salariatul " & denSalariat & " figureaza ca Activ in Excel, dar in CALLARO este cu <incetare contract>..." & Environment.NewLine)
                    End If

                Next

                ' A matched employee without a work code is an error for the whole file, not a
                ' skipped row.
                If dtExcel.Select("Valid=1 AND [Cod lucrare]" & IIf(tipDataActivitate = "Decimal", "=0", "=''").ToString & "").Length > 0 Then
                    strMsgErori.Append("In fisierul excel sunt salariati care nu au informatia <Cod lucrare> completata" & Environment.NewLine)
                End If

                ' A matched employee whose sheet state is not 'activ' also blocks the import.
                If dtExcel.Select("Valid=1 AND [Stare CIM]<>'activ'").Length > 0 Then
                    strMsgErori.Append("In fisierul excel salariati care sunt cu <incetare contract> iar in CALLARO sunt Activi...ceva nu e corect" & Environment.NewLine)
                End If

                ' Any collected problem stops the import before any SQL runs on the transaction,
                ' and all problems are shown in one message.
                If strMsgErori.Length > 0 Then
                    MsgBox("Atentie! " & vbCrLf & "Probleme in fisierul excel" & vbCrLf & strMsgErori.ToString)
                    myCnn.Close()
                    Return False
                Else

                    Dim strImport As New StringBuilder

                    ' Only rows that are matched, have a code and are 'activ' are written. After
                    ' the checks above, these are all the matched rows.
                    Dim rowsActiviExcel() As DataRow = dtExcel.Select("Valid=1 AND [Cod lucrare]" & IIf(tipDataActivitate = "Decimal", ">0", "<>''").ToString & " AND [Stare CIM]='activ'")
                    For Each rowActivExcel As DataRow In rowsActiviExcel
                        Dim cnp As String = rowActivExcel.Item("CNP")
                        Dim denSalariat As String = rowActivExcel.Item("Salariat")
                        ' The bonus is read from "Bonus rotunjit" as an integer.
                        Dim bonus As Integer = uti.getIntegerValue(rowActivExcel.Item("Bonus rotunjit"))
                        Dim codLucrare As String = uti.getStringValue(rowActivExcel.Item("Cod lucrare"))

                        Dim rowsSalarat() As DataRow = dtSalariati.Select("CNP='" & cnp & "'")
                        ' A CNP matching more than one row of the contract query is passed over
                        ' without a message.
                        If rowsSalarat.Length = 1 Then
                            Dim idSalariat As Integer = rowsSalarat(0).Item("IdSalariat")
                            ' The bonus text "Prima de pe lucrarea <code>" is what later runs find
                            ' again through the LIKE on Explicatii.
                            Dim denVenitSuplim As String = "Prima de pe lucrarea " & codLucrare

                            'Verificare salariat are deja acest venit suplimentar in data indicata
                            command.CommandText = "SELECT Id FROM SalAlteVenituri WHERE IdSalariat=" & idSalariat & " AND Luna='" & uti.GetDateForSQL(dataLuna, Utile._ReturnDateTime.DataOra) & "' AND Explicatii LIKE @Explicatii"
                            command.Parameters.Clear()
                            command.Parameters.AddWithValue("@Explicatii", "%" & codLucrare & "%")
                            ' ExecuteScalar runs inside the same transaction, so a bonus inserted
                            ' earlier in this loop is found too. A value above 0 counts as an
                            ' existing row.
                            Dim idVenitSupl As Integer = uti.getIntegerValue(command.ExecuteScalar)

                            ' Re-importing the same month and code replaces the amount instead of
                            ' adding a second bonus. The work code only has to appear somewhere in
                            ' Explicatii.
                            If idVenitSupl > 0 Then 'Exista deja venitul->Se suprascrie valoareVenit
                                StrSql = "UPDATE SalAlteVenituri SET Valoare=" & bonus & "
                                      WHERE Id=" & idVenitSupl
                                command.CommandText = StrSql
                                command.ExecuteNonQuery()

                                strImport.Append("Venit suplimentar SUPRASCRIS cu suscces pt " & denSalariat & " - Prima=" & bonus & Environment.NewLine)

                            Else 'INSERT
                                ' Inserts a one-off bonus for the month with a fixed income type
                                ' of 4, 0 days, not repeating, and no end month.
                                StrSql = "INSERT INTO [SalAlteVenituri] (
                                                         [Id]
                                                        ,[IdSalariat]
                                                        ,[IdTipVenit]
                                                        ,[Luna]
                                                        ,[Valoare]
                                                        ,[NrZile]
                                                        ,[Explicatii]
                                                        ,[repetitiv]
                                                        ,[LunaFinal]
                                                        ,[IdDatorie]
                                                        ,[Proportional]) 
                                            VALUES (" & nextId + 1 & " 
                                                        ," & idSalariat & "
                                                        , 4 
                                                        ,'" & uti.GetDateForSQL(dataLuna, Utile._ReturnDateTime.DataOra) & "' 
                                                        ," & bonus & " 
                                                        , 0 
                                                        ,@Explicatii 
                                                        ,0 
                                                        ,NULL
                                                        ,NULL
                                                        ,NULL
                                                      )"
                                command.CommandText = StrSql
                                command.Parameters.Clear()
                                command.Parameters.AddWithValue("@Explicatii", denVenitSuplim)
                                command.ExecuteNonQuery()

                                ' nextId advances locally after each insert, so the next row gets
                                ' the next number without reading the maximum again.
                                nextId = nextId + 1

                                strImport.Append("Venit suplimentar ADAUGAT cu succes pt " & denSalariat & " - Prima=" & bonus & Environment.NewLine)
                            End If



                        End If

                    Next

                    ' The commit happens only after every row is written. Each exception is caught
                    ' below without a commit.
                    sqlTran.Commit()
                    myCnn.Close()

                    If strImport.ToString.Length > 0 Then
                        MsgBox("Au fost adaugate cu succes urmatoarele Venituri suplimentare:" & Environment.NewLine & strImport.ToString)
                    End If

                    Return True

                End If

            Catch ex As Exception
                ' On any error, closing the connection ends the transaction uncommitted, so SQL
                ' Server rolls back the bonuses written so far.
                MsgBox(ex.Message)
                myCnn.Close()
                Return False
            End Try

        End Function

    End Class

    ''' <summary>
    ''' Holds the Excel path and the bonus month, already set to day 1 by the form.
    ''' </summary>
    Public Class Param_Import_Prime
        Sub New(ByVal path As String, dataAA As Date)
            CaleFis = path
            DataInserare = dataAA
        End Sub


        Private cale As String
        Property CaleFis() As String
            Get
                Return cale
            End Get
            Set(ByVal value As String)
                cale = value
            End Set
        End Property

        Private dataInsert As Date
        Property DataInserare() As Date
            Get
                Return dataInsert
            End Get
            Set(ByVal value As Date)
                dataInsert = value
            End Set
        End Property

    End Class

#End Region

#Region "Import salarii tarifare"

    ''' <summary>
    ''' Imports new base salaries from an Excel sheet as salary-change amendments. For each employee
    ''' it ends the current contract the day before the amendment date and copies it into a new
    ''' contract line with the new salary.
    ''' </summary>
    Class i1_SalariiTarifare
        Private Shared dicCols As New Dictionary(Of String, String)

        ''' <summary>
        ''' Validate, load and write in the same order as the other importers. Failed validation
        ''' yields 0 because no Return runs.
        ''' </summary>
        Public Shared Function StartImport(ByVal param As Param_Import_SalariiTarifare) As Integer
            dicCols.Clear()

            If validareExcel(param.CaleFis, param, dicCols) = 0 Then
                Dim dtExcel As DataTable = getTabelFromExcel(param.CaleFis, dicCols)

                If inserare_in_CIM(dtExcel, param.DataInserare) = False Then
                    Return 0
                Else
                    Return 1
                End If
            End If

        End Function

        Private Shared Function getDenSheet(ByVal path As String) As String
            Dim sh As String = SpreadsheetGear.Factory.GetWorkbook(path).Sheets(0).Name
            Return sh
        End Function

        Private Shared Function getTabelFromExcel(ByVal path As String, ByRef dict As Dictionary(Of String, String)) As DataTable
            Dim debug As New Stopwatch()
            Dim nrLinii As Integer = 0
            Dim sheet As String = getDenSheet(path)

            '3.  incarcare date
            Dim theDataTable As New DataTable
            theDataTable = Utile.getDSfromExcel(path).Tables(0)

            Dim lst As New List(Of DataColumn)
            For Each col As DataColumn In theDataTable.Columns
                col.ColumnName = col.ColumnName.ToLower
                lst.Add(col)
            Next

            '4. adaugare col valid
            theDataTable.Columns.Add("Valid", GetType(Integer))

            Return theDataTable.Select("").CopyToDataTable
        End Function

        ''' <summary>
        ''' Requires the headers Salariat, CNP, SalariuNou and NrAA, written exactly so, and reports
        ''' the first one missing.
        ''' </summary>
        Private Shared Function validareExcel(path As String, ByRef param As Param_Import_SalariiTarifare, ByRef dict As Dictionary(Of String, String)) As Integer
            Dim sheet As String = getDenSheet(path)
            Try
                Dim theDataTable As DataTable = Utile.getDSfromExcel(path).Tables(0)
                If theDataTable.Columns.Contains("Salariat") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Salariat>")
                    Return 1
                End If

                If theDataTable.Columns.Contains("CNP") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana CNP")
                    Return 1
                End If

                If theDataTable.Columns.Contains("SalariuNou") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <Salariu Nou>")
                    Return 1
                End If

                If theDataTable.Columns.Contains("NrAA") = False Then
                    MsgBox("Atentie! " & vbCrLf & " Fisierul excel nu contine coloana <NrAA>")
                    Return 1
                End If
            Catch ex As Exception
            End Try

            Return 0
        End Function

        '#####  objective: adaugarea noilor linii de AA  #####
        Private Shared Function inserare_in_CIM(ByRef dtExcel As DataTable, ByVal dataAA As Date) As Boolean

            '1. Objective: load companiiDictionar tables into variables
            Dim uti As New Utile
            ' Checks every sheet row against the active contracts, collecting all problems first.
            ' Only with none found does it close and copy contracts in one transaction.
            Dim myCnn As New SqlConnection(ISS.GetCnnStringCALLARO)
            Dim dtSalariati As New DataTable("Salariati")
            ' The contract row this query returns gives each employee's current DataIni and
            ' IdTipClauzaCM, on which the update decision below rests.
            Dim sqlSELECTsalariati As String = "SELECT * FROM SalariatiContracte AS SC
                        INNER JOIN
                           (SELECT  IdSalariat, Max(DataIni) As maxDataIni FROM SalariatiContracte WHERE DataIni<='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' GROUP BY IdSalariat) AS MSC 
                        ON SC.DataIni=MSC.maxDataIni and SC.IdSalariat=MSC.IdSalariat 
                        WHERE (SC.DataFinal>='" & uti.GetDateForSQL(Today, Utile._ReturnDateTime.DataOra) & "' OR SC.DataFinal IS NULL) AND SC.Tip<>'Încetare Contract'
                        ORDER BY SC.Departament, SC.Denumire"
            dtSalariati = uti.GetTableFromSelect(sqlSELECTsalariati)
            Dim StrSql As String

            Dim strMsgErori As New StringBuilder
            Try
                myCnn.Open()

                Dim sqlTran As SqlTransaction = myCnn.BeginTransaction
                Dim command As SqlCommand = New SqlCommand("", myCnn, sqlTran)

                'Completare coloana Valid doar pt salariatii care exista in baza
                For Each rowIsp As DataRow In dtSalariati.Rows
                    ' Marks Valid = 1 on the single sheet row for each active employee and reports
                    ' a CNP found on several rows.
                    Dim cnpIsp As String = rowIsp("CNP")
                    Dim numeIsp As String = rowIsp("Denumire")
                    Dim rowExcelCNP() As DataRow = dtExcel.Select("CNP='" & cnpIsp & "'")

                    If rowExcelCNP.Length > 1 Then
                        strMsgErori.Append("Salariatul " & numeIsp & " se gaseste de 2 ori in fisierul excel" & Environment.NewLine)
                    ElseIf rowExcelCNP.Length = 1 Then
                        rowExcelCNP(0)("Valid") = 1
                    End If
                Next

                ' A row that asks for a change, with SalariuNou > 0 and a non-zero NrAA, but
                ' belongs to no active employee is reported as an error. Rows without a change
                ' request are ignored.
                For Each rowExcel As DataRow In dtExcel.Rows
                    Dim denSalariat As String = uti.getStringValue(rowExcel.Item("Salariat"))
                    If uti.getIntegerValue(rowExcel.Item("Valid")) <> 1 AndAlso uti.getIntegerValue(rowExcel.Item("SalariuNou")) > 0 AndAlso uti.getIntegerValue(rowExcel.Item("NrAA")) <> 0 Then
                        strMsgErori.Append("Salariatul " & denSalariat & " se gaseste in excel dar nu mai figureaza in CALLARO ca fiind Activ in cadrul firmei" & Environment.NewLine)
                    End If
                Next

                ' A file in which no matched employee has both SalariuNou > 0 and NrAA > 0 is
                ' rejected as having nothing to import.
                If dtExcel.Select("Valid=1 AND SalariuNou>0 AND NrAA>0").Length = 0 Then
                    strMsgErori.Append("In fisierul excel nu se gasesc salariati care sa aiba informatia SalariuNou completat" & Environment.NewLine)
                End If

                If strMsgErori.Length > 0 Then
                    MsgBox("Atentie! " & vbCrLf & "Probleme in fisierul excel" & vbCrLf & strMsgErori.ToString)
                    myCnn.Close()
                    Return False
                Else
                    ' The old contract ends the day before the amendment starts, so the two
                    ' periods touch without overlapping: an amendment on day 15 closes the old
                    ' line on day 14.
                    Dim dataActIncet As Date = dataAA.AddDays(-1)

                    Dim strImport As New StringBuilder

                    ' Only matched rows with a positive salary and a positive amendment number are
                    ' written.
                    Dim rowsToUpdateExcel() As DataRow = dtExcel.Select("Valid=1 AND SalariuNou>0 AND NrAA>0")
                    For Each rowToUpdate In rowsToUpdateExcel
                        Dim cnp As String = rowToUpdate.Item("CNP")
                        Dim denSalariat As String = rowToUpdate.Item("Salariat")
                        Dim salariuNou As Integer = uti.getIntegerValue(rowToUpdate.Item("SalariuNou"))
                        Dim nrAA As Integer = uti.getIntegerValue(rowToUpdate.Item("NrAA"))

                        Dim rowsSalarat() As DataRow = dtSalariati.Select("CNP='" & cnp & "'")
                        ' As in the bonus import, a CNP with more than one current contract row is
                        ' passed over without a message.
                        If rowsSalarat.Length = 1 Then
                            Dim idSalariat As Integer = rowsSalarat(0).Item("IdSalariat")
                            ' DataIni and IdTipClauzaCM come from the current contract, and they
                            ' decide between overwriting and adding an amendment.
                            Dim dataStartCM As Date = rowsSalarat(0).Item("DataIni")
                            Dim idTipClauzaCM As Integer = rowsSalarat(0).Item("IdTipClauzaCM")
                            ' The contract name holds the amendment number and date, for example
                            ' "AA NR. 7/15.03.2024 MODIFICARE SALARIU" for NrAA 7.
                            Dim denCIM As String = "AA NR. " & nrAA & "/" & Format(dataAA, "dd.MM.yyyy") & " MODIFICARE SALARIU"

                            'Verificare salariat are contr munca cu aceeasi dataStart
                            command.CommandText = "SELECT Id FROM ContractM WHERE IdSalariat=" & idSalariat & " AND DataIni='" & uti.GetDateForSQL(dataStartCM, Utile._ReturnDateTime.DataOra) & "'"
                            ' Looks up the stored contract whose start equals the current
                            ' contract's DataIni. If none is found, the employee is skipped.
                            Dim idCIMexist As Integer = uti.getIntegerValue(command.ExecuteScalar)
                            If idCIMexist > 0 Then
                                ' Clause 62 is the type the insert below writes. Running the
                                ' import again with the same date therefore lands here and
                                ' overwrites the name and salary instead of adding a second
                                ' amendment.
                                If dataStartCM = dataAA AndAlso idTipClauzaCM = 62 Then
                                    'Exista deja clauza la data AA ->se suprascrie salTarif
                                    StrSql = "UPDATE ContractM SET Denumire='" & denCIM & "', SalTarifar=" & salariuNou & "
                                      WHERE Id=" & idCIMexist
                                    command.CommandText = StrSql
                                    command.ExecuteNonQuery()

                                    strImport.Append("Act Aditional SUPRASCRIS cu suscces pt " & denSalariat & " - Salariu nou=" & salariuNou & Environment.NewLine)

                                ElseIf dataStartCM < dataAA Then

                                    'Contract de baza deschis, trebuie inchis si trebuie facut un insert cu act aditional modificare clauza
                                    StrSql = " UPDATE ContractM SET DataFinal='" & uti.GetDateForSQL(dataActIncet, Utile._ReturnDateTime.DataOra) & "' " & " WHERE Id=" & idCIMexist
                                    ' A contract that started before the amendment date is ended
                                    ' first. A current contract starting after the amendment date,
                                    ' or on that date with another clause type, is left unchanged.
                                    command.CommandText = StrSql
                                    command.ExecuteNonQuery()

                                    'Inserare AA MODIFICARE SALARIU
                                    StrSql = "INSERT INTO ContractM ([Id]
                                                          ,[IdTip]
                                                          ,[idStare]
                                                          ,[icon]
                                                          ,[Denumire]
                                                          ,[idSalariat]
                                                          ,[IdTipClauzaCM]
                                                          ,[IdFormaCM]
                                                          ,[idConditiiMunca]
                                                          ,[IdCalificare]
                                                          ,[IdFunctie]
                                                          ,[IdTipAsigurat]
                                                          ,[idDepartament]
                                                          ,[DataIni]
                                                          ,[DataFinal]
                                                          ,[FunctiaDeBaza]
                                                          ,[PlatesteIPV]
                                                          ,[Pensionar]
                                                          ,[Handicap]
                                                          ,[ScutireOUG0417]
                                                          ,[SalTarifar]
                                                          ,[NormaOre]
                                                          ,[Regie]
                                                          ,[SporOreSupZN]
                                                          ,[SporOreSupZL]
                                                          ,[ZileCO]
                                                          ,[Vechime]
                                                          ,[Avans]
                                                          ,[xAux]
                                                          ,[xAux1]
                                                          ,[xAux2]
                                                          ,[xAux3]) 
                                            SELECT " & uti.GetNewId("ContractM") & " 
                                                        ,[IdTip]
                                                        ,[idStare]
                                                        ,[icon]
                                                        ,'" & denCIM & "' 
                                                        ,[idSalariat]
                                                        ,62 as IdTipClauzaCM
                                                        ,[IdFormaCM]
                                                        ,[idConditiiMunca]
                                                        ,[IdCalificare]
                                                        ,[IdFunctie]
                                                        ,[IdTipAsigurat]
                                                        ,[idDepartament]
                                                        ,'" & uti.GetDateForSQL(dataAA, Utile._ReturnDateTime.DataOra) & "' 
                                                        ,NULL 
                                                        ,[FunctiaDeBaza]
                                                        ,[PlatesteIPV]
                                                        ,[Pensionar]
                                                        ,[Handicap]
                                                        ,[ScutireOUG0417]
                                                        ," & salariuNou & " 
                                                        ,[NormaOre]
                                                        ,[Regie]
                                                        ,[SporOreSupZN]
                                                        ,[SporOreSupZL]
                                                        ,[ZileCO]
                                                        ,[Vechime]
                                                        ,[Avans]
                                                        ,[xAux]
                                                        ,[xAux1]
                                                        ,[xAux2]
                                                        ,[xAux3]
                                             FROM ContractM WHERE Id=" & idCIMexist
                                    ' The INSERT copies every column of the ended contract by
                                    ' SELECT. It changes only the new id, the name, clause 62, the
                                    ' start date set to the amendment date, an open end date and
                                    ' the new salary.
                                    command.CommandText = StrSql
                                    command.ExecuteNonQuery()

                                    strImport.Append("Act Aditional ADAUGAT cu succes pt " & denSalariat & " - Salariu nou=" & salariuNou & Environment.NewLine)
                                End If
                            End If
                        End If

                    Next

                    ' Both the closing UPDATE and the new INSERT for every employee are committed
                    ' together here.
                    sqlTran.Commit()
                    myCnn.Close()

                    If strImport.ToString.Length > 0 Then
                        MsgBox("Au fost adaugate cu succes urmatoarele Acte aditionale:" & Environment.NewLine & strImport.ToString)
                    End If

                    Return True

                End If

            Catch ex As Exception
                ' On any error, closing the connection without a commit means SQL Server rolls
                ' back every change made so far.
                MsgBox(ex.Message)
                myCnn.Close()
                Return False
            End Try

        End Function

    End Class

    ''' <summary>
    ''' Holds the Excel path and the amendment date, already reduced to its date part by the form.
    ''' </summary>
    Public Class Param_Import_SalariiTarifare
        Sub New(ByVal path As String, dataAA As Date)
            CaleFis = path
            DataInserare = dataAA
        End Sub


        Private cale As String
        Property CaleFis() As String
            Get
                Return cale
            End Get
            Set(ByVal value As String)
                cale = value
            End Set
        End Property

        Private dataInsert As Date
        Property DataInserare() As Date
            Get
                Return dataInsert
            End Get
            Set(ByVal value As Date)
                dataInsert = value
            End Set
        End Property

    End Class

#End Region


    ''' <summary>
    ''' Numbers the four import types from 1. The form's field starts at 0, which stands for no
    ''' selection.
    ''' </summary>
    Enum tipuriImpExp
        ImportSalariiTatifareExcel = 1
        ImportBonificatieLucrare = 2
        ImportSalariatiRevisalXML = 3
        ImportSalariatiRevisalXls = 4
    End Enum

End Class
