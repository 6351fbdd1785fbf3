' Implements the ISalarii payroll operations on top of the Utile helper (ist) and isInterog query
' objects. It exports salary transfer orders to a new Excel workbook and builds the accounting
' note for a payroll statement. It also imports employees, timesheets and payment orders from a
' SIGRID SQL Server database, reached through the linked-server names in ISS. CalculNotaContabila
' totals the per-employee calculation rows and passes every ledger entry to SetNotaSalarii, which
' writes balanced credit and debit row groups numbered by a shared subnota counter. Each SIGRID
' import first checks that the server and database names are set, reads through a cross-server
' query, then inserts or updates local rows one at a time, reporting through message boxes or, in
' SincroPontaj, a returned text.
Imports torvaTia
Imports torvaTia.isInterog
Imports Interfaces
Imports torvaTia.IST_PUB
Imports appShared
Imports System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel

Public Class Salarii
    Implements ISalarii
    ''' <summary>
    ''' Utility helper used across the methods for table reads, id allocation, deletes, rounding and
    ''' saves.
    ''' </summary>
    Private ist As New Utile
    ''' <summary>
    ''' Parameterless query object, used only by SyncSalariti to save each edited employee row.
    ''' </summary>
    Private isi As New isInterog

    ''' <summary>
    ''' Reads the fiscal code straight from application settings on each access, so a changed
    ''' setting is seen at once.
    ''' </summary>
    Public ReadOnly Property CIF() As String Implements Interfaces.ISalarii.CIF
        Get
            Return My.Settings.CIF
        End Get
    End Property

    ''' <summary>
    ''' Builds a salary transfer list in a visible Excel workbook, one row per calculated employee
    ''' paid by transfer: name, bank account, net amount, CNP and description. When lichidare is
    ''' true the statement is matched by its Id; otherwise it is matched by IdAvans. This lets the
    ''' same calculation columns serve both final pay and advance lists.
    ''' </summary>
    Public Sub GetOPViramentSalarii(ByVal lichidare As Boolean, ByVal dtCalculStat As DataTable, ByVal intervalStat As isDateTime) Implements Interfaces.ISalarii.GetOPViramentSalarii
        Dim dtStatePlata As DataTable = ist.GetFilledTable("StatePlata", "")
        Dim dtSalariati As DataTable = ist.GetFilledTable("Salariat", "")
        Dim dtContBeneficiar As New DataTable
        Dim frmCont As New torvaTia.frmImput("Introduceți sau modificați Contul plătitor", _
                                            New String() {"IBAN"}, New Type() {GetType(String)}, _
                                            New String() {My.Settings.IBAN})
        ' The payer IBAN is prefilled from settings and saved back only when the dialog is not
        ' cancelled; cancelling skips the whole export.
        If frmCont.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            My.Settings.IBAN = frmCont.ListaValorilorIntroduse(0)

            ' Late-bound Excel instance left visible and open for the user; nothing here saves or
            ' closes it.
            Dim appOP As Excel.Application = CreateObject("Excel.Application")
            appOP.Visible = True
            Dim wb As Excel.Workbook = appOP.Workbooks.Add
            Dim ws As Excel.Worksheet = wb.ActiveSheet
            ' Rows 1 to 3 form the header block (description, payer account, column titles);
            ' employee rows start at row 4.
            ws.Cells(1, 1).Value = "Descriere tranzactie cont platitor"
            ws.Cells(2, 1).Value = "Cont platitor"
            ws.Cells(2, 2).Value = My.Settings.IBAN
            Dim As1() As String = New String() {"Nume beneficiar", "Cont beneficiar", "Suma", _
                                                "CNP beneficiar", "Descriere tranzactie cont beneficiar", _
                                                "Nr. evidenta plata"}

            For II = 1 To As1.Length
                ws.Cells(3, II).Value = As1(II - 1)
            Next II
            ' rr tracks the last written row; it stays 3 when nobody is paid by transfer, leaving
            ' only the header.
            Dim rr As Integer = 3

            For Each dr As DataRow In dtCalculStat.Rows
                If CBool(dr("Salariat_PlataVirament")) Then
                    rr = rr + 1
                    Dim drStat As DataRow = Nothing
                    If lichidare Then
                        ' Select(...)(0) expects a matching statement; when none matches, indexing
                        ' the empty result throws IndexOutOfRangeException.
                        drStat = dtStatePlata.Select("Id=" & dr("CalculStatPlata_IdStatPlata"))(0)
                    Else
                        drStat = dtStatePlata.Select("IdAvans=" & dr("CalculStatPlata_IdStatPlata"))(0)
                    End If
                    ' B1 is rewritten for every exported row, so it ends with the statement name
                    ' of the last row.
                    ws.Cells(1, 2).Value = "Salarii " & drStat("Denumire")
                    ws.Cells(rr, 1).Value = dr("CalculStatPlata_Denumire")
                    ws.Cells(rr, 2).Value = dr("Salariat_ContBancar")
                    ' CInt rounds the net pay to whole units with banker's rounding, e.g. 1234.5
                    ' becomes 1234 and 1235.5 becomes 1236.
                    ws.Cells(rr, 3).Value = CInt(dr("CalculStatPlata_RestPlata"))
                    ' Rows.Find looks the employee up by the table's primary key to fetch the CNP.
                    ws.Cells(rr, 4).Value = dtSalariati.Rows.Find(dr("CalculStatPlata_IdSalariat"))("CNP").ToString
                    ws.Cells(rr, 5).Value = "Salariu " & drStat("Denumire")
                    ws.Cells(rr, 6).Value = ""


                End If
            Next


            ' Plain digit format over the account, amount and CNP columns of the written rows, so
            ' long numbers are not shown in exponent form.
            ws.Range("B4", "D" & rr).NumberFormat = "####"
        End If
    End Sub

#Region "noi nota contabila"
    ''' <summary>
    ''' Totals one payroll statement's calculation rows and posts them as an accounting note for the
    ''' statement date. Income and employer contributions are split into two sets by department
    ''' name, depending on whether it contains VALCEA. Indemnities, employee contributions, tax and
    ''' advances are totalled across all rows. prBara advances by one per row, so its Maximum should
    ''' cover the row count.
    ''' </summary>
    Public Sub CalculNotaContabila(ByVal drStatPlata As DataRow, ByVal dtCalculStat As DataTable, ByRef prBara As ToolStripProgressBar, ByVal opAppSigrid As Boolean) Implements ISalarii.CalculNotaContabila
        Dim nrsaltotal As Double = 0
        Dim VenitTotalCT As Double = 0
        Dim IpvCT As Double = 0
        Dim sCASCT As Double = 0
        Dim sCFAMBPCT As Double = 0
        Dim sSOMAJCT As Double = 0
        Dim sCFGCSCT As Double = 0
        Dim sCASSCT As Double = 0
        Dim sCCIASSCT As Double = 0
        Dim VenitTotalVL As Double = 0
        Dim IpvVL As Double = 0
        Dim sCASVL As Double = 0
        Dim sCFAMBPVL As Double = 0
        Dim sSOMAJVL As Double = 0
        Dim sCFGCSVL As Double = 0
        Dim sCASSVL As Double = 0
        Dim sCCIASSVL As Double = 0
        Dim IndF As Double = 0
        Dim IndS As Double = 0
        Dim IndCM As Double = 0
        Dim aCAS As Double = 0
        Dim aSOMAJ As Double = 0
        Dim aCASS As Double = 0
        Dim avans As Double = 0
        Dim FDNPHandicap As Double = 0
        Dim nHandicap As Double = 0
        ' Required statement fields: a DBNull here fails the conversion and ends the method before
        ' any delete or write.
        nrsaltotal = drStatPlata("StatePlata_NrMediuSalariati")
        Dim DataStat As Date = drStatPlata("StatePlata_dataStat")
        ' The handicap fund amount is optional: if reading or converting it fails, it stays 0 and
        ' an entry of 0 is still posted at the end.
        Try
            FDNPHandicap = drStatPlata("StatePlata_FDNPHandicap")
        Catch ex As Exception

        End Try

        For Each drCalc As DataRow In dtCalculStat.Rows
            prBara.Increment(1)
            ' Like with *VALCEA* matches the text anywhere in the department name; every other
            ' department, including an empty name, goes to the CT totals.
            If drCalc("Departamente_Denumire").ToString Like "*VALCEA*" Then
                ' The income total adds both taxed and exempt realized income.
                VenitTotalVL = VenitTotalVL + CDbl(drCalc("CalculStatPlata_VenitTotalRealizat")) + CDbl(drCalc("CalculStatPlata_VenitTotalRealizatScutit"))
                IpvVL += CDbl(drCalc("CalculStatPlata_IPV"))
                sCASVL += CDbl(drCalc("CalculStatPlata_sCAS"))
                sCFAMBPVL += CDbl(drCalc("CalculStatPlata_sCFAMBP"))
                sSOMAJVL += CDbl(drCalc("CalculStatPlata_sSOMAJ"))
                sCFGCSVL += CDbl(drCalc("CalculStatPlata_sCFGCS"))
                sCASSVL += CDbl(drCalc("CalculStatPlata_sCASS"))
                sCCIASSVL += CDbl(drCalc("CalculStatPlata_sCCIASS"))
            Else
                VenitTotalCT = VenitTotalCT + CDbl(drCalc("CalculStatPlata_VenitTotalRealizat")) + CDbl(drCalc("CalculStatPlata_VenitTotalRealizatScutit"))
                IpvCT += CDbl(drCalc("CalculStatPlata_IPV"))
                sCASCT += CDbl(drCalc("CalculStatPlata_sCAS"))
                sCFAMBPCT += CDbl(drCalc("CalculStatPlata_sCFAMBP"))
                sSOMAJCT += CDbl(drCalc("CalculStatPlata_sSOMAJ"))
                sCFGCSCT += CDbl(drCalc("CalculStatPlata_sCFGCS"))
                sCASSCT += CDbl(drCalc("CalculStatPlata_sCASS"))
                sCCIASSCT += CDbl(drCalc("CalculStatPlata_sCCIASS"))
            End If
            IndF += CDbl(drCalc("CalculStatPlata_IndF"))
            IndS += CDbl(drCalc("CalculStatPlata_IndS"))
            IndCM += CDbl(drCalc("CalculStatPlata_IndCM"))
            ' Employee CAS sums two columns, aCAS and aCAScons.
            aCAS = aCAS + CDbl(drCalc("CalculStatPlata_aCAS")) + CDbl(drCalc("CalculStatPlata_aCAScons"))
            aSOMAJ += CDbl(drCalc("CalculStatPlata_aSOMAJ"))
            aCASS += CDbl(drCalc("CalculStatPlata_aCASS"))
            avans += CDbl(drCalc("CalculStatPlata_Avans"))
            If CBool(drCalc("CalculStatPlata_Handicap")) Then nHandicap += 1

        Next
        Dim subnota As Integer = 0
        ' Note rows for the same date are deleted first, so rerunning replaces the note instead of
        ' doubling it; two statements sharing a date overwrite each other.
        ist.DeleteSQLByConditionMDB("SalNotaContabila", "Data ='" & ist.GetDateForSQL(DataStat, Utile._ReturnDateTime.DateOnly) & "'")
        ' Each call is one subnote and subnota increments inside SetNotaSalarii, so these 19 calls
        ' number subnotes 1 through 19 in this order. Zero amounts still produce rows.
        SetNotaSalarii(DataStat, subnota, 64100000, 42100000, VenitTotalCT, "VenitTotalRealizatCT")
        SetNotaSalarii(DataStat, subnota, 64510000, 43110000, sCASCT, "sCAS_CT")
        SetNotaSalarii(DataStat, subnota, 64510000, 44720000, sCFAMBPCT, "sCFAMBP_CT")
        SetNotaSalarii(DataStat, subnota, 64520000, 43710000, sSOMAJCT, "sSOMAJ_CT")
        SetNotaSalarii(DataStat, subnota, 64520000, 44740000, sCFGCSCT, "sCFGCS_CT")
        SetNotaSalarii(DataStat, subnota, 64530000, 43130000, sCASSCT, "sCASS_CT")
        SetNotaSalarii(DataStat, subnota, 64530000, 44710000, sCCIASSCT, "sCCIASS_CT")
        SetNotaSalarii(DataStat, subnota, 64100000, 42100000, VenitTotalVL, "VenitTotalRealizatVL")
        SetNotaSalarii(DataStat, subnota, 64510000, 43110000, sCASVL, "sCAS_VL")
        SetNotaSalarii(DataStat, subnota, 64510000, 44720000, sCFAMBPVL, "sCFAMBP_VL")
        SetNotaSalarii(DataStat, subnota, 64520000, 43710000, sSOMAJVL, "sSOMAJ_VL")
        SetNotaSalarii(DataStat, subnota, 64520000, 44740000, sCFGCSVL, "sCFGCS_VL")
        SetNotaSalarii(DataStat, subnota, 64530000, 43130000, sCASSVL, "sCASS_VL")
        SetNotaSalarii(DataStat, subnota, 64530000, 44710000, sCCIASSVL, "sCCIASS_VL")
        SetNotaSalarii(DataStat, subnota, 44710000, 42300000, IndF, "IndF")
        SetNotaSalarii(DataStat, subnota, 64100000, 42300000, IndS, "IndS")
        SetNotaSalarii(DataStat, subnota, 42300000, 42100000, IndCM, "IndCM")
        ' One debit on 42100000 against six credits; the debit equals the sum of the six rounded
        ' credits, e.g. 100 + 20 + 50 + 30 + 40 + 60 gives a single debit of 300.
        SetNotaSalarii(DataStat, subnota, 42100000, New Integer() {43120000, 43720000, 43140000, 44400001, 44400002, 42500000}, _
                       New Double() {aCAS, aSOMAJ, aCASS, IpvCT, IpvVL, avans}, _
                       New String() {"aCAS", "aSOMAJ", "aCASS", "IPV_CT", "IPV_VL", "Avansuri"})
        SetNotaSalarii(DataStat, subnota, 63501000, 44760000, FDNPHandicap, "FDNPHandicap")

    End Sub
    ''' <summary>
    ''' Single-credit form: wraps its arguments into one-element arrays for the array overload.
    ''' </summary>
    Public Sub SetNotaSalarii(ByVal DataStat As Date, ByRef subnota As Integer, ByVal cDebit As Integer, _
                              ByVal cCredit As Integer, ByVal credit As Double, ByVal denumire As String) Implements ISalarii.SetNotaSalarii
        Call SetNotaSalarii(DataStat, subnota, cDebit, New Integer() {cCredit}, New Double() {credit}, New String() {denumire})
    End Sub

    ''' <summary>
    ''' Writes one balanced subnote: a credit row per element of credit, then one debit row on
    ''' cDebit holding the sum of the rounded credits. cCredit and denumire are indexed in step with
    ''' credit and must be at least as long. subnota is ByRef and is increased before writing, so
    ''' consecutive calls get consecutive numbers.
    ''' </summary>
    Public Sub SetNotaSalarii(ByVal DataStat As Date, ByRef subnota As Integer, ByVal cDebit As Integer, _
                               ByVal cCredit() As Integer, ByVal credit() As Double, ByVal denumire() As String) Implements ISalarii.SetNotaSalarii
        Dim dtNotaContabila As New DataTable("SalNotaContabila")
        ' Empty table with the stored SalNotaContabila schema; rows are added here and saved
        ' together at the end.
        ist.GetSchema(dtNotaContabila)
        Dim drNou As DataRow
        Dim SumaD As Integer = 0
        subnota = subnota + 1
        For II = 0 To credit.Length - 1
            drNou = dtNotaContabila.NewRow
            drNou("Id") = ist.GetNewId("SalNotaContabila")
            drNou("Data") = DataStat
            drNou("SubNota") = subnota
            drNou("Cont") = cCredit(II)
            drNou("Credit") = ist.RotRON(credit(II))
            drNou("Denumire") = denumire(II)
            dtNotaContabila.Rows.Add(drNou)
            ' The debit is summed from the same rounded values written as credits, which keeps the
            ' subnote balanced.
            SumaD = SumaD + ist.RotRON(credit(II))
        Next
        drNou = dtNotaContabila.NewRow
        drNou("Id") = ist.GetNewId("SalNotaContabila")
        drNou("Data") = DataStat
        drNou("SubNota") = subnota
        drNou("Cont") = cDebit
        drNou("Debit") = SumaD
        ' The debit row carries an empty description; descriptions sit on the credit rows.
        drNou("Denumire") = ""
        dtNotaContabila.Rows.Add(drNou)
        ' All rows of the subnote are saved in one UpdateDataTable call.
        ist.UpdateDataTable(dtNotaContabila)
    End Sub
#End Region

#Region "Preluari din Sigrid"
    ''' <summary>
    ''' Imports employees with an open contract from SIGRID and returns how many local employees
    ''' were newly created. Existing employees matched by CNP get their names refreshed. Returns -1
    ''' when the SIGRID connection is not configured. The function name doubles as the counter and
    ''' starts at 0.
    ''' </summary>
    Public Function SyncSalariti(ByVal CIF As String) As Integer Implements ISalarii.SyncSalariti
        If ISS.ServerNameSIGRID = "" Or ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return -1
        End If


        ' Query objects supply the local employee table and the concept and state lookups used to
        ' mark new employees active.
        Dim isiSalariat As New torvaTia.isInterog(2020)
        Dim isiConcepte As New torvaTia.isInterog(500529)
        Dim isiStari As New torvaTia.isInterog(500530)

        Dim dtSigSalariatNou As New DataTable
        Dim dtSalariat As DataTable = isiSalariat.ispDataTable
        Dim dtSigConcepte As DataTable = isiConcepte.ispDataTable
        Dim dtSigStari As DataTable = isiStari.ispDataTable

        ' The left join to the local Salariat table by CNP, with a collation forced on the SIGRID
        ' side, leaves iscnp DBNull for employees not yet present locally. Only contracts with
        ' fecbaj null or 0 are read.
        Dim strSelectSig As String = "SELECT
                    emp.dni AS cnp, 
                    dbo.Salariat.CNP AS iscnp, 
                    emp.nomnom AS nume, 
                    emp.nomape1 AS prenume, 
                    emp.nomape2 AS prenume2, 
                    emp.dir AS adresa
             FROM
                    [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.emp AS emp  
                    INNER JOIN [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.con AS con
                    ON emp.ide = con.ide
                    LEFT OUTER JOIN
                    dbo.Salariat ON emp.dni COLLATE SQL_Latin1_General_CP1_CI_AS = dbo.Salariat.CNP 
             WHERE ISNULL(con.fecbaj,0) = 0"

        dtSigSalariatNou = ist.GetTableFromSelect(strSelectSig)
        ' Id of the active state for the Salariat concept; Select(...)(0) throws if either lookup
        ' finds nothing, ending the import.
        Dim idxSalariat As Integer = dtSigConcepte.Select("_Concepte_Denumire='Salariat'")(0).Item("_Concepte_Id")
        Dim idxSalariatActiv As Integer = dtSigStari.Select("_Stari_IdConcept=" & idxSalariat & " AND _Stari_Denumire Like '%Activ%'")(0).Item("_Stari_Id")
        Dim idxSalariat1 As Integer

        For Each dr As DataRow In dtSigSalariatNou.Rows
            Dim strCNP As String = dr("cnp").ToString
            Dim valCNP As String = ist.ValidareCNP(strCNP)
            ' A non-empty validation message rejects the CNP; the employee is reported and
            ' skipped, and the count is not increased.
            If valCNP <> "" Then
                MsgBox(valCNP.Replace(":", "- ") _
                       & vbCrLf & "- CNP: " & strCNP & vbCrLf _
                       & "Salaritul " & dr("nume").ToString _
                       & " " & dr("prenume").ToString _
                       & " nu a fost importat")
                Continue For
            End If
            If IsDBNull(dr.Item("iscnp")) Then
                ' New employee: InsertNewLine creates the row and returns its id, and the table is
                ' read again from isiSalariat so Rows.Find can reach the new row before it is
                ' marked active.
                idxSalariat1 = ist.InsertNewLine("Salariat", "")
                dtSalariat = isiSalariat.ispDataTable
                dtSalariat.Rows.Find(idxSalariat1)("Salariat_idStare") = idxSalariatActiv
                SyncSalariti = SyncSalariti + 1
            Else
                ' Known employee: located by the CNP string from SIGRID.
                idxSalariat1 = dtSalariat.Select("Salariat_cnp = '" & strCNP & "'")(0).Item("Salariat_Id")
            End If
            Dim drSalariat As DataRow = dtSalariat.Rows.Find(idxSalariat1)
            drSalariat("Salariat_cnp") = strCNP
            drSalariat("Salariat_Nume") = dr("nume").ToString
            ' The second given name is appended after a space when present, e.g. X and Y give X Y;
            ' Salariat_Denumire then becomes surname, space, given names.
            If dr("prenume2").ToString.Length = 0 Then
                drSalariat("Salariat_Prenume") = dr("prenume").ToString
            Else
                drSalariat("Salariat_Prenume") = dr("prenume").ToString & " " & dr("prenume2").ToString
            End If
            drSalariat("Salariat_Denumire") = _
                drSalariat("Salariat_Nume").ToString & " " & drSalariat("Salariat_prenume").ToString
            ' Each employee row is saved as soon as it is filled.
            isi.UpdateDataRowInterogare(drSalariat)

        Next

        ' Only new employees count; refreshed existing ones are not reported.
        If SyncSalariti > 0 Then
            MsgBox("Au fost importate înregistrările a " & SyncSalariti.ToString & _
                   " salariați din SIGRID" & vbCrLf & _
                   "În continuare trebuie să completați fișele acestora, contractele de muncă, etc")
        Else
            MsgBox("Niciun salariat NOU nu a fost importat din SIGRID")
        End If

    End Function

    ''' <summary>
    ''' After user confirmation, imports daily worked hours from SIGRID into the local timesheet
    ''' matrix for the month of intervalStat. Returns a text listing employees that could not be
    ''' placed. The text is empty when the user cancels, when SIGRID is not configured, or when
    ''' every employee matched. Rows marked Verificat are never changed.
    ''' </summary>
    Public Function SincroPontaj(ByVal intervalStat As isDateTime, ByVal prBara As ToolStripProgressBar, ByVal CIF As String) As String Implements ISalarii.SincroPontaj
        If MsgBox("Importul din SIGRID va suprascrie pontajele care nu sunt Verificat OK. Continuați?", _
                  vbYesNo) = vbNo Then
            Return ""
        End If

        Dim stripSigrid As String

        If ISS.ServerNameSIGRID = "" Or ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return ""
        End If
        Dim idx As Integer = 0
        Dim dr As DataRow = Nothing
        Dim dtSigPontajPET As New DataTable("SigPontajPET")
        Dim dtSalariati As New DataTable("Salariat")
        Dim dtPontaj As New DataTable("MatrixPontaj")
        ' Date parts are zero-padded to two digits, e.g. month 3 becomes 03, giving yyyyMMdd
        ' strings.
        Dim an As String = intervalStat.PrimaZi.Year.ToString
        Dim luna1 As String = intervalStat.PrimaZi.Month.ToString
        Dim zi As String = intervalStat.PrimaZi.Day.ToString
        If luna1.Length = 1 Then luna1 = "0" & luna1
        If zi.Length = 1 Then zi = "0" & zi
        Dim inizioPeriodo As String = an & luna1 & zi
        ' an and luna1 now hold the last day's year and month, and the query's LIKE 'yyyyMM%'
        ' filter is built from them.
        an = intervalStat.UltimaZi.Year.ToString
        luna1 = intervalStat.UltimaZi.Month.ToString
        zi = intervalStat.UltimaZi.Day.ToString
        If luna1.Length = 1 Then luna1 = "0" & luna1
        If zi.Length = 1 Then zi = "0" & zi
        Dim finePeriodo As String = an & luna1 & zi
        ' Hours are summed per employee and date, only for open contracts and for resources whose
        ' unit code is ora or ore. The date filter matches every SIGRID date string starting with
        ' that year and month, so the whole month is read.
        stripSigrid = "SELECT 
                                conemp.res As nume, 
                                emp.dni As cnp, 
                                ROUND(SUM(ISNULL(hmores.can, 0)), 2) As ore, 
                                hmores.fec As data
                           FROM
                                [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.con AS conemp INNER JOIN
                                [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.emp AS emp  ON conemp.ide = emp.ide And conemp.tip = 43 LEFT OUTER JOIN
                                [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.res AS res ON emp.reside = res.ide LEFT OUTER JOIN
                                [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.con AS conres ON res.ide = conres.ide And conres.tip = 33 LEFT OUTER JOIN
                                [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.hmores AS hmores ON res.ide = hmores.reside LEFT OUTER JOIN
                                [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.auxhor AS auxhor ON hmores.horide = auxhor.ide LEFT OUTER JOIN
                                [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.auxmed AS auxmed ON auxhor.medide = auxmed.ide
                           WHERE
                                (conemp.fecbaj Is NULL Or conemp.fecbaj = 0) And    
                                (auxmed.cod In ('ora', 'ore')) AND
                                (hmores.fec like '" & an & luna1 & "%')
                           GROUP BY conemp.cod, conemp.res, emp.dni, hmores.fec"

        dtSigPontajPET = ist.FillTableSIGRID(stripSigrid)
        ist.FillTable(dtSalariati, "", True)
        ' Local timesheet rows are loaded for the first day of the interval, one row per employee
        ' with day columns.
        ist.FillTable(dtPontaj, "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DateOnly) & "'", True)
        prBara.Visible = True
        ' The bar starts at 10 out of rows + 10 and advances by PerformStep once per SIGRID row.
        prBara.Maximum = dtSigPontajPET.Rows.Count + 10
        prBara.Value = 10
        ' Unverified rows are cleared except for identity and norm columns, so days missing from
        ' SIGRID end up empty rather than keeping old hours.
        For Each drPontaj As DataRow In dtPontaj.Rows
            If Not IsDBNull(drPontaj("Verificat")) Then
                If CBool(drPontaj("Verificat")) = True Then
                    Continue For
                End If
            End If
            For Each dc As DataColumn In dtPontaj.Columns
                If Not {"Id", "IdSalariat", "Data", "Departament", "Nume", "NormaOre", "NormaCO"}.Contains(dc.ColumnName) Then
                    drPontaj(dc.ColumnName) = DBNull.Value
                End If
            Next
        Next

        Dim numeS As String = ""
        Dim saCNP As String = ""
        Dim nonVerificat As Boolean = False
        ' Rows are sorted by CNP, so each employee's rows are contiguous. saCNP holds the current
        ' CNP and nonVerificat marks it as unmatched, so its later rows are skipped without
        ' repeating the lookup or the message.
        For Each rs As DataRow In dtSigPontajPET.Select("", "cnp")
            prBara.PerformStep()
            If saCNP <> rs.Item("cnp").ToString OrElse nonVerificat = False Then
                nonVerificat = False
                If saCNP <> rs.Item("cnp").ToString Then
                    saCNP = rs.Item("cnp").ToString
                    ' Exactly one local employee with the CNP is required; zero or several add a
                    ' line to the returned text and skip that CNP.
                    Dim arrSalariat As DataRow() = dtSalariati.Select("CNP ='" & saCNP & "'")
                    If arrSalariat.Length = 1 Then
                        idx = arrSalariat(0).Item("Id")
                        Dim arrContr As DataRow() = dtPontaj.Select("IdSalariat =" & idx)
                        ' An employee with no timesheet row for this month is reported once, with
                        ' the date of the SIGRID row being processed, then skipped.
                        If arrContr.Length = 0 Then
                            numeS = numeS & vbCrLf & "Salariatul " & arrSalariat(0).Item("Nume").ToString _
                                & arrSalariat(0).Item("Prenume").ToString & " nu are contract este pontat in Sigrid în data " & rs.Item("data").ToString
                            Debug.Print(numeS)
                            nonVerificat = True
                            Continue For
                        End If
                        dr = arrContr(0)
                    ElseIf arrSalariat.Length > 1 Then
                        numeS = numeS & vbCrLf & "CNP duplicat <<" & rs.Item("cnp").ToString & ">> în tabela Salariati"
                        Debug.Print(numeS)
                        nonVerificat = True
                        Continue For
                    ElseIf arrSalariat.Length = 0 Then
                        numeS = numeS & vbCrLf & "CNP inexistent <<" & rs.Item("cnp").ToString & ">> în tabela Salariati"
                        Debug.Print(numeS)
                        nonVerificat = True
                        Continue For
                    End If

                End If
                ' dr is the timesheet row found for the current CNP; a Verificat row is left
                ' untouched.
                If IsDBNull(dr("Verificat")) OrElse CBool(dr("Verificat")) = False Then
                    ' Characters 7 and 8 of the yyyyMMdd date string pick the day column, e.g. a
                    ' date ending in 05 writes into z05.
                    Dim strCol As String = "z" & rs.Item("data").ToString.Substring(6, 2)
                    dr(strCol) = rs.Item("ore")
                Else
                    Continue For
                End If
            End If
        Next
        ' All timesheet changes, including the clearing above, are saved in a single update after
        ' the loop.
        ist.UpdateDataTable(dtPontaj)
        prBara.Value = 0
        prBara.Visible = False
        Return numeS
    End Function

    ''' <summary>
    ''' Copies SIGRID bank payment orders into the local SigOP table. It inserts a row for each
    ''' seriePlata not yet present and overwrites the existing row otherwise. Returns the number of
    ''' rows processed, new or updated, or -1 when the SIGRID connection is not configured.
    ''' </summary>
    Public Function SyncOP(ByVal CIF As String) As Integer Implements ISalarii.SyncOP
        If ISS.ServerNameSIGRID = "" Or ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return -1
        End If

        Dim isiOP As New isInterog(509364)
        Dim dtOP As DataTable = isiOP.ispDataTable
        dtOP.TableName = "SigOP"

        Dim dtSigOP As New DataTable

        ' Linked-server prefix shared by every table name in the query.
        Dim strSigEmpMDB As String() = New String() {"[" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo."}
        Dim strSelectSig As String

        ' Within the same transaction (asiide), pairs a debit entry on an account coded 5125 with
        ' a credit entry on an account coded 5121, then attaches the payment and its reference.
        ' valoare is the 5121 credit amount.
        strSelectSig = "
        SELECT   
                apu5125.fec     AS fec,
                conplata.cod    AS seriePlata, 
                conplata.res    AS numePlata,
                apu5125.res     AS numeNotaContabila, 
                apu5121.hab     AS valoare,
                pag.cypref      AS OP, 
                con5121.res     AS contBancar
        FROM               " & strSigEmpMDB(0) & "apu AS apu5125 
		        INNER Join " & strSigEmpMDB(0) & "con AS con5125	ON apu5125.cueide=con5125.ide 
                INNER Join " & strSigEmpMDB(0) & "apu AS apu5121	ON apu5125.asiide=apu5121.asiide  
                INNER Join " & strSigEmpMDB(0) & "con AS con5121	ON apu5121.cueide=con5121.ide 
                INNER Join " & strSigEmpMDB(0) & "rac AS rac 		ON apu5125.asiide=rac.asiide
                INNER Join " & strSigEmpMDB(0) & "con AS conplata  ON rac.conide=conplata.ide 
                INNER Join " & strSigEmpMDB(0) & "pag AS pag       ON conplata.ide =pag.ide
        WHERE       con5125.tip = 17 
		        And con5121.tip=17 
		        And conplata.tip=25 
		        And con5125.cod Like '5125%' 
		        And con5121.cod Like '5121%' 
		        And apu5125.deb<>0 
		        And apu5125.hab=0
		        And apu5121.deb=0 
		        And apu5121.hab<>0 "


        dtSigOP = ist.GetTableFromSelect(strSelectSig)
        Dim idx As Integer = 0
        Dim drOP As DataRow

        For Each dr As DataRow In dtSigOP.Rows
            Dim numS As String = dr.Item("seriePlata")
            Dim idx1 As Integer = 0
            ' Matching is by the seriePlata text only; when several local rows share it, the first
            ' is updated.
            Dim arrOP As DataRow() = dtOP.Select("SigOP_seriePlata='" & numS & "'")
            If arrOP.Length = 0 Then
                ' InsertNewLine returns the new id, and the table is read again so Rows.Find can
                ' locate it.
                idx1 = ist.InsertNewLine("SigOP", "")
                dtOP = isiOP.ispDataTable
                drOP = dtOP.Rows.Find(idx1)
            Else
                drOP = arrOP(0)
            End If
            ' Every result column is copied into the local column named SigOP_ plus its alias, so
            ' a column added to the SELECT needs a matching local column. fec arrives as text and
            ' goes through DateFromString.
            For Each dc As DataColumn In dtSigOP.Columns
                If dc.ColumnName = "fec" Then
                    drOP("SigOP_" & dc.ColumnName) = ist.DateFromString(dr(dc.ColumnName))
                Else
                    drOP("SigOP_" & dc.ColumnName) = dr(dc.ColumnName)
                End If
            Next
            ' Each order is saved as soon as it is filled.
            ist.UpdateDataRowInterogare(drOP)
            idx = idx + 1
        Next
        ' idx counts updates as well as inserts, so the message reports every row read from
        ' SIGRID.
        If idx > 0 Then
            MsgBox("Au fost actualizate " & idx.ToString & " OP din SIGRID")
        Else
            MsgBox("Niciun OP NOU nu a fost importat din SIGRID")
        End If
        Return idx
    End Function

#End Region


End Class
