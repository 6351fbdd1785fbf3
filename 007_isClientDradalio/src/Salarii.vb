' Implements ISalarii for payroll work: it exports salary bank-transfer lists to a new Excel
' sheet, builds the monthly payroll accounting note, and pulls employees, timesheets and payment
' orders from an external SQL Server database named by ISS.ServerNameSIGRID and
' ISS.DataBaseNameSIGRID. Most data access goes through the ist helper, which fills local tables,
' runs queries against the external server and writes rows back. CalculNotaContabila totals the
' per-employee calculation rows and passes each debit/credit group to SetNotaSalarii. Each
' SetNotaSalarii call writes one balanced subnote and advances a subnote counter that is shared by
' reference. The three sync methods first check that the external server and database names are
' set, and stop early when either one is empty.
Imports torvaTia
Imports torvaTia.IST_PUB

Imports Microsoft.Office.Interop


Imports appShared
Imports Interfaces

Public Class Salarii
    Implements Interfaces.ISalarii

    ''' <summary>
    ''' Helper used by every method for loading tables, running SQL, formatting dates, rounding and
    ''' saving. It is created once per Salarii instance.
    ''' </summary>
    Private ist As New IST_PUB.Utile
    ''' <summary>
    ''' Used only by SyncSalariti to save each changed employee row. SyncOP declares its own local
    ''' isi, which hides this field inside that method.
    ''' </summary>
    Private isi As New torvaTia.isInterog

    Public ReadOnly Property CIF As String Implements ISalarii.CIF
        Get
            Return My.Settings.CIF
        End Get
    End Property

    ''' <summary>
    ''' Builds a visible, unsaved Excel workbook with one transfer row per employee paid by bank
    ''' transfer. If the IBAN dialog is cancelled, the method ends before Excel is started. Rows 1–3
    ''' hold the description, the payer account and the column headers, and employee rows begin at
    ''' row 4.
    ''' </summary>
    Public Sub GetOPViramentSalarii(lichidare As Boolean, dtCalculStat As DataTable, intervalStat As isDateTime) Implements ISalarii.GetOPViramentSalarii

        Dim dtStatePlata As DataTable = ist.GetFilledTable("StatePlata", "")
        Dim dtSalariati As DataTable = ist.GetFilledTable("Salariat", "")
        Dim dtValori As New DataTable("Valori")


        ' The dialog is pre-filled with the IBAN last stored in settings. Whatever the user enters
        ' replaces that setting, so the next export offers it again.
        Dim frmInput As New torvaTia.frmImput("Introduceți sau modificați Contul plătitor", {"IBAN"}, {GetType(String)}, {My.Settings.IBAN})
        If frmInput.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        My.Settings.IBAN = frmInput.ListaValorilorIntroduse(0)

        Dim xlapp As Excel.Application
        ' Creates a new Excel instance by late binding. It is made visible so the user can review
        ' and save the list by hand.
        xlapp = CreateObject("Excel.Application") ' Start Excel.
        xlapp.Visible = True
        Dim xlSheet As Excel.Worksheet = CType(xlapp.Workbooks.Add.ActiveSheet, Excel.Worksheet)

        xlSheet.Cells(1, 1).Value = "Descriere tranzactie cont platitor"
        xlSheet.Cells(2, 1).Value = "Cont platitor"
        xlSheet.Cells(2, 2).Value = My.Settings.IBAN
        Dim Antet() As String = {"Nume beneficiar", "Cont beneficiar", "Suma", "CNP beneficiar", "Descriere tranzactie cont beneficiar", "Nr. evidenta plata"}
        ' Antet is zero-based while Excel cells are one-based, so column i takes Antet(i - 1).
        For i = 1 To Antet.Length
            xlSheet.Cells(3, i).Value = Antet(i - 1)
        Next


        ' Holds the last row written. It starts at the header row 3 and is incremented before each
        ' write, so the first employee lands on row 4 and, after the loop, it equals the last data
        ' row.
        Dim indexLand As Integer = 3
        For Each drCalculStat As DataRow In dtCalculStat.Rows
            ' Employees whose Salariat_PlataVirament is False get no row.
            If drCalculStat.Item("Salariat_PlataVirament") Then

                indexLand += 1

                ' B1 is rewritten for every exported row, so the title shows the pay statement
                ' name of the last exported row. Rows.Find needs StatePlata to have a primary key
                ' on its Id.
                xlSheet.Cells(1, 2).Value = "Salarii " & dtStatePlata.Rows.Find(drCalculStat.Item("CalculStatPlata_IdStatPlata"))!Denumire

                xlSheet.Cells(indexLand, 1).Value = drCalculStat.Item("CalculStatPlata_Denumire")
                xlSheet.Cells(indexLand, 2).Value = drCalculStat.Item("Salariat_ContBancar")
                ' CInt turns the amount into a whole number, and VB rounds halves to even: 1234.5
                ' becomes 1234 and 1235.5 becomes 1236.
                xlSheet.Cells(indexLand, 3).Value = CInt(drCalculStat.Item("CalculStatPlata_RestPlata"))
                ' The CNP is looked up in Salariat by the row's employee Id, which relies on that
                ' table's primary key.
                xlSheet.Cells(indexLand, 4).Value = dtSalariati.Rows.Find(drCalculStat.Item("CalculStatPlata_IdSalariat"))!CNP.ToString
                xlSheet.Cells(indexLand, 5).Value = "Salariu " & dtStatePlata.Rows.Find(drCalculStat.Item("CalculStatPlata_IdStatPlata"))!Denumire
                xlSheet.Cells(indexLand, 6).Value = ""
            End If
        Next

        With xlSheet
            ' Gives columns B–D of all data rows a plain digit format, so long numeric values such
            ' as CNPs show as digits rather than in scientific notation.
            .Range("B4", "D" & indexLand).NumberFormat = "####"
        End With

    End Sub

    ''' <summary>
    ''' Totals the calculation rows of one pay statement and rewrites that statement date's
    ''' accounting note in SalNotaContabila. Statements dated before 2018 use the synthetic-account
    ''' layout. From 2018 on, employee CAS and tax are adjusted for sick-leave indemnities and for
    ''' the previous month's advance amounts before posting. prBara advances by one for each
    ''' calculation row.
    ''' </summary>
    Public Sub CalculNotaContabila(drStatPlata As DataRow, dtCalculStat As DataTable, ByRef prBara As ToolStripProgressBar, opAppSigrid As Boolean) Implements ISalarii.CalculNotaContabila

        Dim DataStat As Date = drStatPlata!StatePlata_dataStat

        ' Accumulators for the whole statement. VB initialises each Double to 0, so every sum
        ' starts from zero on each call.
        Dim statePlata_ipv As Double
        Dim statePlata_diurnaImp As Double

        Dim statePlata_jsIndF As Double
        Dim statePlata_jsIndS As Double
        Dim statePlata_jsIndCM As Double
        Dim statePlata_jsaCAS As Double
        Dim statePlata_jsaCASstc As Double
        Dim statePlata_jsaCASlsc As Double
        Dim statePlata_jsaSOMAJ As Double
        Dim statePlata_jsaCASS As Double
        Dim statePlata_jsaCASSstc As Double
        Dim statePlata_jsaCASSlsc As Double
        Dim statePlata_jsIpv As Double
        Dim statePlata_jsIpvStc As Double
        Dim statePlata_jsIpvLsc As Double
        Dim statePlata_jsAvans As Double
        Dim statePlata_jsIpvIndS As Double
        Dim statePlata_jsIpvIndF As Double
        Dim statePlata_jsCasIndS As Double
        Dim statePlata_jsCasIndF As Double

        Dim statePlata_jsSCAM As Double
        Dim statePlata_jsSCAS As Double
        Dim statePlata_jsSOMAJ As Double
        Dim statePlata_jsSCAMBP As Double
        Dim statePlata_jsSCASS As Double
        Dim statePlata_jsSCFGCS As Double
        Dim statePlata_jsSCCISS As Double

        Dim dtContabilStat As DataTable = Nothing
        Dim dtSal As DataTable = Nothing
        Dim dtRetineri As DataTable = Nothing

        dtSal = ist.GetFilledTable("Salariat", "")
        ' Maps each employee CNP to a retention account code from the external server. Only con
        ' rows with tip 17 are read.
        Dim query As String = "SELECT   emp.dni AS CNP, con.cod AS ContRet, con.res AS ContDescriere
                                FROM     [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.emp AS emp INNER JOIN
                                         [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.con as con ON emp.cuaretide = con.ide
                                WHERE   (con.tip = 17)"

        dtContabilStat = ist.FillTableSIGRID(query)

        ' Takes the newest IPV rate whose DataIni is on or before the statement date, by sorting
        ' DataIni in descending order and reading row 0. At least one such row must exist or the
        ' indexing throws. paCAS is chosen the same way.
        Dim pIPV As Double = ISS.ParamFisc.Select("Impozit='IPV' AND DataIni<=#" & ist.GetDateForSQL(DataStat, IST_PUB.Utile._ReturnDateTime.DateOnly) & "#", "DataIni DESC")(0)("Valoare")
        Dim paCAS As Double = ISS.ParamFisc.Select("Impozit='aCAS' AND DataIni<=#" & ist.GetDateForSQL(DataStat, IST_PUB.Utile._ReturnDateTime.DateOnly) & "#", "DataIni DESC")(0)("Valoare")

        'In cazul pentru suma de 3917 ce reprezinta sume bancare (avansuri) brute
        Dim dtAvansuri As DataTable = Nothing
        ' Advance data is loaded only from this date on. Earlier statements leave dtAvansuri as
        ' Nothing, so the stc sums stay 0.
        If DataStat >= New Date(2020, 4, 1) Then
            Dim prevDate As Date = DataStat.AddMonths(-1)
            ' Finds the previous month's statement by an exact match of dataStat against DataStat
            ' one month earlier. AddMonths clamps the day, so a statement dated on the 31st looks
            ' for the last day of a shorter previous month.
            Dim idStatPrecedData As Integer = ist.ExecuteScalarSQL("StatePlata", IST_PUB.Utile._SelectScalar.Value, "Id", "dataStat='" & ist.GetDateForSQL(prevDate, IST_PUB.Utile._ReturnDateTime.DateOnly) & "'")
            ' The SELECT text is stored in ISS.dtInterogari under Id 3917 and is completed here
            ' with a WHERE clause on the previous statement's Id.
            Dim selectMultipleSigrid As String = ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
            Dim filterMultipleSigrid As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPrecedData

            dtAvansuri = ist.GetTableFromSelect(selectMultipleSigrid & filterMultipleSigrid)
        End If

        For Each drCal As DataRow In dtCalculStat.Rows

            prBara.Increment(1)

            Dim drAvansuri As DataRow = Nothing
            If Not IsNothing(dtAvansuri) Then
                Dim idSalariat As Integer = drCal.Item("CalculStatPlata_idSalariat")
                ' Only an employee's first advance row is used. If the employee has no such row,
                ' the stc additions below are skipped for them.
                If dtAvansuri.Select("CalculStatPlata_idSalariat=" & idSalariat).Length >= 1 Then
                    drAvansuri = dtAvansuri.Select("CalculStatPlata_idSalariat=" & idSalariat)(0)
                Else 'Daca nu exista avans pentru salariat atunci se pune 0
                    drAvansuri = Nothing
                End If
            End If

            ' Taxable income is accumulated as total realised income minus the taxable per diem.
            ' The per diem is totalled separately and posted on its own line.
            statePlata_ipv = statePlata_ipv + CDbl(drCal.Item("CalculStatPlata_VenitTotalRealizat")) - CDbl(drCal.Item("CalculStatPlata_DiurnaImp"))
            statePlata_diurnaImp += CDbl(drCal.Item("CalculStatPlata_DiurnaImp"))

            statePlata_jsIndF += CDbl(drCal.Item("CalculStatPlata_IndF"))
            statePlata_jsIndS += CDbl(drCal.Item("CalculStatPlata_IndS"))
            statePlata_jsIndCM += CDbl(drCal.Item("CalculStatPlata_IndCM"))

            statePlata_jsaCAS += CDbl(drCal.Item("CalculStatPlata_aCAS"))
            ' stc amounts come from the previous month's advance row and are read through
            ' getIntegerValue, while current-row amounts are read with CDbl.
            If drAvansuri IsNot Nothing Then statePlata_jsaCASstc += ist.getIntegerValue(drAvansuri!CalculStatPlata_aCASstc)
            statePlata_jsaCASlsc += CDbl(drCal.Item("CalculStatPlata_aCASlsc"))
            statePlata_jsaSOMAJ += CDbl(drCal.Item("CalculStatPlata_aSOMAJ"))
            statePlata_jsaCASS += CDbl(drCal.Item("CalculStatPlata_aCASS"))
            If drAvansuri IsNot Nothing Then statePlata_jsaCASSstc += ist.getIntegerValue(drAvansuri!CalculStatPlata_aCASSstc)
            statePlata_jsaCASSlsc += CDbl(drCal.Item("CalculStatPlata_aCASSlsc"))

            statePlata_jsIpv += CDbl(drCal.Item("CalculStatPlata_IPV"))
            If drAvansuri IsNot Nothing Then statePlata_jsIpvStc += ist.getIntegerValue(drAvansuri!CalculStatPlata_IPVstc)
            statePlata_jsIpvLsc += ist.getIntegerValue(drCal.Item("CalculStatPlata_IPVlsc"))
            statePlata_jsAvans += CDbl(drCal.Item("CalculStatPlata_Avans"))

            ' Tax on the indemnities is counted only for employees whose PlataIPV is 0, but CAS on
            ' them is counted for every employee. Each share is rounded per employee, half away
            ' from zero: an IndS of 1505 at a rate of 10 gives 150.5, which rounds to 151.
            If CInt(drCal.Item("CalculStatPlata_PlataIPV")) = 0 Then
                statePlata_jsIpvIndS += Math.Round(CDbl(drCal.Item("CalculStatPlata_IndS")) * pIPV / 100, 0, MidpointRounding.AwayFromZero)
                statePlata_jsIpvIndF += Math.Round(CDbl(drCal.Item("CalculStatPlata_IndF")) * pIPV / 100, 0, MidpointRounding.AwayFromZero)
            End If
            statePlata_jsCasIndS += Math.Round(CDbl(drCal.Item("CalculStatPlata_IndS")) * paCAS / 100, 0, MidpointRounding.AwayFromZero)
            statePlata_jsCasIndF += Math.Round(CDbl(drCal.Item("CalculStatPlata_IndF")) * paCAS / 100, 0, MidpointRounding.AwayFromZero)

            'Retineri
            If IsNothing(dtRetineri) Then
                dtRetineri = New DataTable
                dtRetineri.Columns.AddRange({New DataColumn("Cont"), New DataColumn("Suma"), New DataColumn("nume")})
            End If
            ' Each employee with a positive CalculStatPlata_Retineri adds one retention row. The
            ' employee's CNP selects the retention account.
            If drCal.Item("CalculStatPlata_Retineri") > 0 Then
                Dim CNP As String = dtSal.Rows.Find(drCal.Item("CalculStatPlata_IdSalariat"))!CNP.ToString
                Dim drRetineri As DataRow = dtRetineri.NewRow
                Dim drContabilstat() As DataRow = dtContabilStat.Select("CNP=" & CNP)
                If drContabilstat.Length > 0 Then
                    drRetineri.Item("Cont") = drContabilstat(0).Item("ContRet")
                    drRetineri.Item("Suma") = drCal.Item("CalculStatPlata_Retineri")
                    drRetineri.Item("nume") = "Retinere " & drCal.Item("CalculStatPlata_Denumire")
                    dtRetineri.Rows.Add(drRetineri)
                ElseIf drContabilstat.Length = 0 Then
                    MsgBox(drCal.Item("CalculStatPlata_Denumire") & vbNewLine & "Nu are cont contabil pentru rețineri" & vbNewLine & "Valoare reținere: " & drCal.Item("CalculStatPlata_Retineri"))
                    drRetineri("Cont") = 0
                    drRetineri("Suma") = drCal.Item("CalculStatPlata_Retineri")
                    drRetineri("nume") = "Retinere " & drCal.Item("CalculStatPlata_Denumire")
                    dtRetineri.Rows.Add(drRetineri)
                End If
            End If

            statePlata_jsSCAM += CDbl(drCal.Item("CalculStatPlata_sCAM"))
            statePlata_jsSCAS += CDbl(drCal.Item("CalculStatPlata_sCAS"))
            statePlata_jsSCAMBP += CDbl(drCal.Item("CalculStatPlata_sCFAMBP"))
            statePlata_jsSOMAJ += CDbl(drCal.Item("CalculStatPlata_sSOMAJ"))
            statePlata_jsSCFGCS += CDbl(drCal.Item("CalculStatPlata_sCFGCS"))
            statePlata_jsSCASS += CDbl(drCal.Item("CalculStatPlata_sCASS"))
            statePlata_jsSCCISS += CDbl(drCal.Item("CalculStatPlata_sCCIASS"))

        Next

        'Nota contabila cu conturi sintetice

        If DataStat < New Date(2018, 1, 1) Then 'inainte de 1.1.2018 se face inregistrarea numai cu conturi sintetice

            ' Statements before 2018. subNota counts the subnotes written, and each SetNotaSalarii
            ' call increments it through ByRef, so subnotes are numbered 1, 2, 3 … in call order.
            Dim subNota As Integer = 0
            ' Existing note rows for this date are deleted first, so running the calculation again
            ' replaces the note rather than adding a second copy.
            ist.DeleteSQLByConditionMDB("SalNotaContabila", "Data ='" & ist.GetDateForSQL(DataStat, IST_PUB.Utile._ReturnDateTime.DateOnly) & "'")

            SetNotaSalarii(DataStat, subNota, 64100000, 42100000, statePlata_ipv, "Venit Total Realizat")
            SetNotaSalarii(DataStat, subNota, 62500001, 42100000, statePlata_diurnaImp, "Diurna Brut")

            SetNotaSalarii(DataStat, subNota, 43160000, 42300000, statePlata_jsIndF, "IndF")
            SetNotaSalarii(DataStat, subNota, 42300000, 42100000, statePlata_jsIndCM, "IndCM")

            ' An array declared with upper bound dim1 has dim1 + 1 slots: the 5 fixed credits plus
            ' one per retention. For example, 3 retentions give dim1 = 7 and 8 slots.
            Dim dim1 As Integer = If(IsNothing(dtRetineri), 0, dtRetineri.Rows.Count) + 4

            Dim Credit(dim1) As Integer
            Dim CreditSum(dim1) As Double
            Dim CreditDenumire(dim1) As String
            Dim idx As Integer = 0

            Dim cCredit() As Integer = {43120000, 43720000, 43140000, 44400000, 42500000}
            Dim sCredit() As Double = {statePlata_jsaCAS, statePlata_jsaSOMAJ, statePlata_jsaCASS, statePlata_jsIpv, statePlata_jsAvans}
            Dim dCredit() As String = {"CAS angajat", "SOMAJ angajat", "CASS angajat", "IPV", "Avansuri"}
            ' After this loop idx equals cCredit.Length (5), so retention credits are written from
            ' slot 5 onward.
            For idx = 0 To cCredit.Length - 1
                Credit(idx) = cCredit(idx)
                CreditSum(idx) = sCredit(idx)
                CreditDenumire(idx) = dCredit(idx)
            Next

            If IsNothing(dtRetineri) = False Then
                For Each drCred As DataRow In dtRetineri.Rows
                    Credit(idx) = drCred!Cont
                    CreditSum(idx) = drCred!Suma
                    CreditDenumire(idx) = drCred!nume
                    idx += 1
                Next
            End If
            ' Writes one subnote that debits 42100000 with the sum of every employee deduction and
            ' retention in the credit arrays.
            SetNotaSalarii(DataStat, subNota, 42100000, Credit, CreditSum, CreditDenumire)

            SetNotaSalarii(DataStat, subNota, 64510000, 43110000, statePlata_jsSCAS, "CAS societate")
            SetNotaSalarii(DataStat, subNota, 64510000, 43150000, statePlata_jsSCAMBP, "CFAMBP societate")
            SetNotaSalarii(DataStat, subNota, 64520000, 43710000, statePlata_jsSOMAJ, "SOMAJ societate")
            SetNotaSalarii(DataStat, subNota, 64520000, 43730000, statePlata_jsSCFGCS, "CFGCS societate")
            SetNotaSalarii(DataStat, subNota, 64530000, 43130000, statePlata_jsSCASS, "CASS societate")
            SetNotaSalarii(DataStat, subNota, 64530000, 43160000, statePlata_jsSCCISS, "CCIASS societate")

            SetNotaSalarii(DataStat, subNota, 64100000, 42300000, statePlata_jsIndS, "Ind societate")

        ElseIf DataStat >= New Date(2018, 1, 1) Then 'de la 1.1.2018 se face inregistrarea pe sume bugetare si nebugetare

            ' From 2018 on, employee CAS is reduced by the CAS computed on the indemnities and
            ' increased by the stc and lsc amounts. For example, 1000 − 40 − 60 + 25 + 5 gives
            ' 930. IPV is adjusted the same way, while CASS only receives the stc and lsc
            ' additions.
            statePlata_jsaCAS = statePlata_jsaCAS - statePlata_jsCasIndS - statePlata_jsCasIndF + statePlata_jsaCASstc + statePlata_jsaCASlsc
            statePlata_jsIpv = statePlata_jsIpv - statePlata_jsIpvIndS - statePlata_jsIpvIndF + statePlata_jsIpvStc + statePlata_jsIpvLsc
            statePlata_jsaCASS = statePlata_jsaCASS + statePlata_jsaCASSstc + statePlata_jsaCASSlsc

            Dim subNota As Integer = 0

            ist.DeleteSQLByConditionMDB("SalNotaContabila", "Data ='" & ist.GetDateForSQL(DataStat, IST_PUB.Utile._ReturnDateTime.DateOnly) & "'")

            SetNotaSalarii(DataStat, subNota, 64100000, 42100000, statePlata_ipv, "Venit Total Realizat")
            SetNotaSalarii(DataStat, subNota, 62500001, 42100000, statePlata_diurnaImp, "Diurna Brut")
            SetNotaSalarii(DataStat, subNota, 64600000, 43600000, statePlata_jsSCAM, "sCAM")
            SetNotaSalarii(DataStat, subNota, 64580000, 42300000, statePlata_jsIndS, "Val CM suportat Soc")
            ' Tax and CAS on the indemnities are posted as subnotes of their own. These are the
            ' same amounts that were subtracted from the employee totals above.
            SetNotaSalarii(DataStat, subNota, 42300000, 44400000, statePlata_jsIpvIndS, "Imp aferent CM")
            SetNotaSalarii(DataStat, subNota, 42300000, 43152000, statePlata_jsCasIndS, "CAS datorat pt CM")
            SetNotaSalarii(DataStat, subNota, 43820000, 42300000, statePlata_jsIndF, "Val CM suportat Fond")
            SetNotaSalarii(DataStat, subNota, 42300000, 44400000, statePlata_jsIpvIndF, "Imp aferent CM - CT")
            SetNotaSalarii(DataStat, subNota, 42300000, 43152000, statePlata_jsCasIndF, "CAS datorat pt CM")

            ' This branch has four fixed credits, so dim1 is the retention count + 3 and the
            ' arrays again fit exactly. Retentions start at slot 4.
            Dim dim1 As Integer = If(IsNothing(dtRetineri), 0, dtRetineri.Rows.Count) + 3

            Dim Credit(dim1) As Integer
            Dim CreditSum(dim1) As Double
            Dim CreditDenumire(dim1) As String
            Dim idx As Integer = 0

            Dim cCredit() As Integer = {43152000, 43162000, 44400000, 42500000}
            Dim sCredit() As Double = {statePlata_jsaCAS, statePlata_jsaCASS, statePlata_jsIpv, statePlata_jsAvans}
            Dim dCredit() As String = {"CAS angajat", "CASS angajat", "IPV", "Avansuri"}
            For idx = 0 To cCredit.Length - 1
                Credit(idx) = cCredit(idx)
                CreditSum(idx) = sCredit(idx)
                CreditDenumire(idx) = dCredit(idx)
            Next

            If IsNothing(dtRetineri) = False Then
                For Each drCred As DataRow In dtRetineri.Rows
                    Credit(idx) = drCred!Cont
                    CreditSum(idx) = drCred!Suma
                    CreditDenumire(idx) = drCred!nume
                    idx += 1
                Next
            End If
            SetNotaSalarii(DataStat, subNota, 42100000, Credit, CreditSum, CreditDenumire)

        End If

    End Sub

    ''' <summary>
    ''' Imports employees whose con.fecbaj is empty or 0 from the external database into Salariat.
    ''' It returns how many new employees were created, or -1 when the connection is not configured.
    ''' Employees that already exist locally get their names refreshed but are not counted.
    ''' </summary>
    Public Function SyncSalariti(CIF As String) As Integer Implements ISalarii.SyncSalariti

        Dim ciuSincro As Integer = 0

        If ISS.ServerNameSIGRID = "" Or ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return -1
        End If

        ' isiDS supplies the Salariat data table. The table is taken again from isiDS.ispDataTable
        ' after each insert, so Rows.Find can locate the new Id.
        Dim isiDS = New torvaTia.isInterog(2020)
        Dim dtSigAngajatiSal As New DataTable
        Dim dtSalariat As DataTable = isiDS.ispDataTable
        ' The LEFT OUTER JOIN with the local dbo.Salariat leaves iscnp NULL for CNPs not yet
        ' present locally. COLLATE gives both sides of the CNP comparison the same collation
        ' across the two databases.
        Dim query As String = "SELECT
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

        dtSigAngajatiSal = ist.GetTableFromSelect(query)

        For Each drSigIpulSal As DataRow In dtSigAngajatiSal.Rows

            Dim IdSalariat As Integer
            Dim cnp As String = drSigIpulSal!cnp.ToString
            ' A non-empty message from ValidareCNP rejects the CNP. The employee is reported and
            ' skipped.
            Dim msgCNP As String = ist.ValidareCNP(cnp)

            If msgCNP <> "" Then
                MsgBox(msgCNP.Replace(":", "- ") & vbNewLine & "- CNP: " & cnp & vbNewLine & "Salaritul " & drSigIpulSal!nume.ToString & " " & drSigIpulSal!prenume.ToString & " nu a fost importat")
                Continue For
            End If
            ' A NULL iscnp means there is no local match, so a new Salariat line is inserted and
            ' counted. Otherwise the existing row is found by its CNP.
            If IsDBNull(drSigIpulSal!iscnp) Then
                IdSalariat = ist.InsertNewLine("Salariat", "")
                dtSalariat = isiDS.ispDataTable
                ciuSincro += 1
            Else
                IdSalariat = dtSalariat.Select("Salariat_cnp = '" & cnp & "'")(0).Item("Salariat_Id")
            End If

            Dim drSalariat As DataRow = dtSalariat.Rows.Find(IdSalariat)

            drSalariat!Salariat_cnp = cnp
            drSalariat!Salariat_Nume = drSigIpulSal!nume.ToString
            If drSigIpulSal!prenume2.ToString.Length = 0 Then 'pentru cetatenii straini
                drSalariat!Salariat_Prenume = drSigIpulSal!prenume.ToString
            Else
                drSalariat!Salariat_Prenume = drSigIpulSal!prenume.ToString & " " & drSigIpulSal!prenume2.ToString
            End If

            ' Denumire is rebuilt from the values just written. For example, Nume X and Prenume Y
            ' Z give "X Y Z".
            drSalariat!Salariat_Denumire = drSalariat!Salariat_Nume.ToString & " " & drSalariat!Salariat_prenume.ToString

            isi.UpdateDataRowInterogare(drSalariat)
        Next
        If ciuSincro > 0 Then
            MsgBox("Au fost importate înregistrările a " & ciuSincro.ToString & " salariați din SIGRID" & vbNewLine & "În continuare trebuie să completați fișele acestora, contractele de muncă, etc")
        Else
            MsgBox("Niciun salariat NOU nu a fost importat din SIGRID")
        End If
        Return ciuSincro
    End Function
    ''' <summary>
    ''' Copies daily worked hours from the external server into the MatrixPontaj rows dated on
    ''' intervalStat.PrimaZi. It returns the collected error lines, which are empty when there are
    ''' none or when the user declines. Only rows not marked Verificat are cleared and refilled.
    ''' </summary>
    Public Function SincroPontaj(intervalStat As isDateTime, prBara As ToolStripProgressBar, CIF As String) As String Implements ISalarii.SincroPontaj

        Dim errSync As String
        Dim dataIni As String
        Dim dataSfr As String
        Dim year As String
        Dim month As String
        Dim day As String

        Dim sql As String

        Dim idSalariat As Integer
        Dim drPontaj As DataRow
        Dim dtPontaj As DataTable
        Dim dtSalariat As DataTable
        Dim dtSigOreLucrate As DataTable
        Dim dtMatrixPontaj As DataTable

        If MsgBox("Importul din SIGRID va suprascrie pontajele care nu sunt Verificat OK. Continuați?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Return ""
        End If

        If ISS.ServerNameSIGRID = "" Or ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return ""
        End If

        idSalariat = 0
        drPontaj = Nothing
        dtPontaj = New DataTable("SigPontajPET")
        dtSalariat = New DataTable("Salariat")
        dtMatrixPontaj = New DataTable("MatrixPontaj")

        ' Builds yyyyMMdd strings by padding month and day to two digits; for example, month 3 and
        ' day 5 become 03 and 05.
        year = intervalStat.PrimaZi.Year.ToString
        month = intervalStat.PrimaZi.Month.ToString
        day = intervalStat.PrimaZi.Day.ToString
        If month.Length = 1 Then
            month = "0" & month
        End If
        If day.Length = 1 Then
            day = "0" & day
        End If
        dataIni = year & month & day

        ' year and month are overwritten here with the values of UltimaZi, and these are the
        ' values the query's LIKE filter uses.
        year = intervalStat.UltimaZi.Year.ToString
        month = intervalStat.UltimaZi.Month.ToString
        day = intervalStat.UltimaZi.Day.ToString
        If month.Length = 1 Then
            month = "0" & month
        End If
        If day.Length = 1 Then
            day = "0" & day
        End If
        dataSfr = year & month & day

        ' Sums hours per employee and day. It counts only hour rows whose unit code is ora or ore,
        ' for employees whose con.fecbaj is NULL or 0. hmores.fec is matched as text starting with
        ' yyyyMM.
        sql = "SELECT 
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
                                (hmores.fec like '" & year & month & "%')
                           GROUP BY conemp.cod, conemp.res, emp.dni, hmores.fec"

        dtSigOreLucrate = ist.FillTableSIGRID(sql)

        ist.FillTable(dtSalariat, "", True)
        ' Loads only the MatrixPontaj rows dated on PrimaZi. For each employee, the first of these
        ' rows receives the hours below.
        ist.FillTable(dtMatrixPontaj, "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DateOnly) & "'", True)
        prBara.Visible = True
        ' The bar starts at 10 out of (row count + 10) and advances by its Step once per imported
        ' row.
        prBara.Maximum = dtSigOreLucrate.Rows.Count + 10
        prBara.Value = 10

        'Stergerea inregistrarilor nevalidate
        For Each dr As DataRow In dtMatrixPontaj.Rows
            ' Unverified rows keep only their identity and norm columns. Every other column,
            ' including the day columns, is set to DBNull, so days with no imported hours end up
            ' empty.
            If IsDBNull(dr.Item("Verificat")) OrElse Not CBool(dr.Item("Verificat")) Then
                For Each col As DataColumn In dtMatrixPontaj.Columns
                    If {"Id", "IdStatPlata", "IdSalariat", "Data", "Departament", "Nume", "NormaOre", "NormaCO"}.Contains(col.ColumnName) Then
                        Continue For
                    End If
                    dr.Item(col.ColumnName) = DBNull.Value
                Next
            End If
        Next

        errSync = ""
        Dim cnp As String = ""
        Dim NOcnpNames As Boolean = False

        ' Rows are processed in CNP order. cnp holds the current employee and NOcnpNames marks
        ' that employee as rejected, so later rows of a rejected CNP are skipped silently and each
        ' problem is reported only once.
        For Each drSigOreLucrate As DataRow In dtSigOreLucrate.Select("", "cnp")

            prBara.PerformStep()

            If cnp <> drSigOreLucrate.Item("cnp").ToString OrElse NOcnpNames = False Then
                NOcnpNames = False

                If cnp <> drSigOreLucrate.Item("cnp").ToString Then
                    cnp = drSigOreLucrate.Item("cnp").ToString
                    Dim drSalariati() As DataRow = dtSalariat.Select("CNP ='" & cnp & "'")
                    If drSalariati.Length = 1 Then
                        idSalariat = drSalariati(0).Item("Id")
                        Dim drPontajeExistente() As DataRow = dtMatrixPontaj.Select("IdSalariat =" & idSalariat)
                        ' An employee with no MatrixPontaj row for the month is reported with the
                        ' date of their first hours row only.
                        If drPontajeExistente.Length = 0 Then
                            ' Inregistrare pentru salariat fara contract
                            errSync = errSync & vbNewLine & "Salariatul " & drSalariati(0)("Nume").ToString & drSalariati(0)("Prenume").ToString & " nu are contract este pontat in Sigrid în data " & drSigOreLucrate.Item("data").ToString
                            NOcnpNames = True
                            Continue For
                        End If
                        drPontaj = drPontajeExistente(0)
                    ElseIf drSalariati.Length > 1 Then
                        errSync = errSync & vbNewLine & "CNP duplicat <<" & drSigOreLucrate.Item("cnp").ToString & ">> în tabela Salariati"
                        NOcnpNames = True
                        Continue For
                    ElseIf drSalariati.Length = 0 Then
                        errSync = errSync & vbNewLine & "CNP inexistent <<" & drSigOreLucrate.Item("cnp").ToString & ">> în tabela Salariati"
                        NOcnpNames = True
                        Continue For
                    End If
                End If

                ' Hours are written only when the row is unverified. The day column name is z plus
                ' characters 7–8 of the yyyyMMdd date, so day 05 writes column z05.
                If IsDBNull(drPontaj.Item("Verificat")) OrElse Not CBool(drPontaj.Item("Verificat")) Then 'apartine statiei neprobate 
                    Dim numeColoanaZi As String = "z" & drSigOreLucrate.Item("data").ToString.Substring(6, 2)
                    drPontaj.Item(numeColoanaZi) = drSigOreLucrate.Item("ore")
                End If
            End If
        Next

        ' All changes, including the clearing above, are saved in a single update.
        ist.UpdateDataTable(dtMatrixPontaj)

        prBara.Value = 0
        prBara.Visible = False

        Return errSync

    End Function
    ''' <summary>
    ''' Inserts or updates payment orders from the external ledger into SigOP, keyed by seriePlata.
    ''' It returns the number of rows processed, new and updated alike, or -1 when the connection
    ''' settings are missing.
    ''' </summary>
    Public Function SyncOP(CIF As String) As Integer Implements ISalarii.SyncOP


        Dim ciu As Integer = 0

        If ISS.ServerNameSIGRID = "" Or ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return -1
        End If

        Dim isi = New torvaTia.isInterog(509364)
        Dim dtISop As DataTable = isi.ispDataTable
        dtISop.TableName = "SigOP"

        Dim dtSigOP As New DataTable
        Dim server As String = "[" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo."
        ' Selects ledger entries in which a 5125 account is debited and a 5121 bank account is
        ' credited within the same entry (same asiide). Each entry comes with its linked payment
        ' document and that document's payment reference.
        Dim query As String = "
        SELECT   
                apu5125.fec     AS fec,
                conplata.cod    AS seriePlata, 
                conplata.res    AS numePlata,
                apu5125.res     AS numeNotaContabila, 
                apu5121.hab     AS valoare,
                pag.cypref      AS OP, 
                con5121.res     AS contBancar
        FROM               " & server & "apu AS apu5125 
		        INNER Join " & server & "con AS con5125	ON apu5125.cueide=con5125.ide 
                INNER Join " & server & "apu AS apu5121	ON apu5125.asiide=apu5121.asiide  
                INNER Join " & server & "con AS con5121	ON apu5121.cueide=con5121.ide 
                INNER Join " & server & "rac AS rac 		ON apu5125.asiide=rac.asiide
                INNER Join " & server & "con AS conplata  ON rac.conide=conplata.ide 
                INNER Join " & server & "pag AS pag       ON conplata.ide =pag.ide
        WHERE       con5125.tip = 17 
		        And con5121.tip=17 
		        And conplata.tip=25 
		        And con5125.cod Like '5125%' 
		        And con5121.cod Like '5121%' 
		        And apu5125.deb<>0 
		        And apu5125.hab=0
		        And apu5121.deb=0 
		        And apu5121.hab<>0 "

        dtSigOP = ist.GetTableFromSelect(query)

        For Each drSigOP As DataRow In dtSigOP.Rows

            Dim sigOPserie As String = drSigOP.Item("seriePlata")
            Dim Id As Integer = 0

            ' A row that already has this seriePlata is updated. Otherwise a new SigOP line is
            ' inserted, and the table is taken again from isi.ispDataTable so Find can reach the
            ' new row by Id.
            Dim dr() As DataRow = dtISop.Select("SigOP_seriePlata='" & sigOPserie & "'")
            Dim drISop As DataRow

            If dr.Length = 0 Then
                Id = ist.InsertNewLine("SigOP", "")
                dtISop = isi.ispDataTable
                drISop = dtISop.Rows.Find(Id)
            Else
                drISop = dr(0)
            End If

            ' Each source column is copied into the column of the same name prefixed with SigOP_,
            ' so SigOP needs such a column for every selected alias. fec is converted from its
            ' text form with DateFromString.
            For Each col As DataColumn In dtSigOP.Columns
                If col.ColumnName = "fec" Then
                    drISop.Item("SigOP_" & col.ColumnName) = ist.DateFromString(drSigOP.Item(col.ColumnName))
                Else
                    drISop.Item("SigOP_" & col.ColumnName) = drSigOP.Item(col.ColumnName)
                End If
            Next
            ist.UpdateDataRowInterogare(drISop)
            ' The counter is incremented whether the order was new or only updated, so the final
            ' message includes updates too.
            ciu += 1
        Next

        If ciu > 0 Then
            MsgBox("Au fost actualizate " & ciu.ToString & " OP din SIGRID")
        Else
            MsgBox("Niciun OP NOU nu a fost importat din SIGRID")
        End If

        Return ciu

    End Function
    ''' <summary>
    ''' Single-credit form: it wraps the values into one-element arrays and delegates, so both forms
    ''' write notes the same way.
    ''' </summary>
    Public Sub SetNotaSalarii(DataStat As Date, ByRef subnota As Integer, cDebit As Integer, cCredit As Integer, credit As Double, denumire As String) Implements ISalarii.SetNotaSalarii
        SetNotaSalarii(DataStat, subnota, cDebit, {cCredit}, {credit}, {denumire})
    End Sub

    ''' <summary>
    ''' Writes one subnote: one credit row per array element, then a single debit row on cDebit for
    ''' the sum of the rounded credits, so the subnote balances. subnote is incremented before any
    ''' row is written. cCredit and denumire must have at least as many elements as credit.
    ''' </summary>
    Public Sub SetNotaSalarii(DataStat As Date, ByRef subnota As Integer, cDebit As Integer, cCredit As Integer(), credit As Double(), denumire As String()) Implements ISalarii.SetNotaSalarii

        Dim dtContabil As New DataTable("SalNotaContabila")
        ' The table starts empty, so UpdateDataTable at the end sends only the rows built in this
        ' call.
        ist.GetSchema(dtContabil)
        Dim drNoutaContabila As DataRow
        Dim totalDebit As Integer = 0

        subnota += 1

        For x = 0 To credit.Length - 1
            drNoutaContabila = dtContabil.NewRow
            drNoutaContabila.Item("Id") = ist.GetNewId("SalNotaContabila")
            drNoutaContabila.Item("Data") = DataStat
            drNoutaContabila.Item("SubNota") = subnota
            drNoutaContabila.Item("Cont") = cCredit(x)
            drNoutaContabila.Item("Credit") = ist.RotRON(credit(x))
            ' Descriptions longer than 20 characters are cut to 20, as happens with "Retinere "
            ' followed by a long employee name.
            If denumire(x).Length > 20 Then
                drNoutaContabila.Item("Denumire") = denumire(x).Substring(0, 20)
            Else
                drNoutaContabila.Item("Denumire") = denumire(x)
            End If

            dtContabil.Rows.Add(drNoutaContabila)

            ' The debit is summed from the same RotRON values written on the credit rows, so the
            ' debit and credit totals match.
            totalDebit += ist.RotRON(credit(x))
        Next

        drNoutaContabila = dtContabil.NewRow
        drNoutaContabila.Item("Id") = ist.GetNewId("SalNotaContabila")
        drNoutaContabila.Item("Data") = DataStat
        drNoutaContabila.Item("SubNota") = subnota
        drNoutaContabila.Item("Cont") = cDebit
        drNoutaContabila.Item("Debit") = totalDebit
        drNoutaContabila.Item("Denumire") = ""
        dtContabil.Rows.Add(drNoutaContabila)

        ist.UpdateDataTable(dtContabil)

    End Sub

End Class
