' Builds the monthly D112 declaration as a DataSet whose tables and columns come from an XSD
' schema, then writes it to an XML file. The inputs are a payroll statement row, its per-employee
' calculation rows and the previous month's statement. Fill_D112 drives everything: it loads the
' schema and the lookup data, asks for the rectification type, and runs the employer section
' builders once. It then runs the insured-person builders for each employee row, sorted by name.
' The builders share form-level state: drD112New is reused as the row under construction, nrcrt
' ties one employee's rows together through asigurat_Id, and kept references
' (drSecţiunea_Angajator, drAsigurat, drAsiguratA, drAsiguratB4) let later sections overwrite
' fields of rows already added. Call order therefore matters, and any text collected in m stops
' the file from being written.
Imports torvaTia
Imports System.Data
Imports CALLARO.CALLARO_PUB
Public Class D112_2020_04
    Inherits System.Windows.Forms.Form
    Implements CALLARO.Declaratia112


    ''' <summary>
    ''' Shared helper for SQL calls, date values and value conversion; every builder below goes
    ''' through it, and the local loop variable in Fill_D112's XML reshaping reuses the same name.
    ''' </summary>
    Dim ist As New torvaTia.IST_PUB.Utile
    ''' <summary>
    ''' Second helper, used for the medical-leave base date in SetAsiguratCASS and for the
    ''' dependants list in Fill_D112.
    ''' </summary>
    Dim iscom As New CALLARO.CALLARO_PUB.isComune


    ''' <summary>
    ''' Per-employee calculation rows handed in by the caller. The reference is kept, not copied, so
    ''' the DBNull-to-0 writes made in Secţiunea_Asigurat_A and _B1 also change the caller's table.
    ''' </summary>
    Dim dtCalculStat As DataTable
    ''' <summary>
    ''' Previous month's calculation rows, loaded in Fill_D112; each employee is matched to one of
    ''' them by CalculStatPlata_idSalariat.
    ''' </summary>
    Dim dtCalculStatAnt As DataTable
    ''' <summary>
    ''' Month interval; PrimaZi and UltimaZi bound the medical certificates and dependants, and
    ''' PrimaZi is compared with a co-insured person's DataStop.
    ''' </summary>
    Dim intervalStat As isDateTime
    ''' <summary>
    ''' Current statement row; most employer-level amounts are read straight from its StatePlata_
    ''' columns.
    ''' </summary>
    Dim drStatPlata As DataRow
    ''' <summary>
    ''' Previous month's statement row, or an empty row with the same columns when there is none.
    ''' The STC amounts added into current totals are read from it.
    ''' </summary>
    Dim drStatPlataAnt As DataRow
    ''' <summary>
    ''' When True, the extra angajatorA rows (483, 484) and the asiguratA1 and asiguratB41 sections
    ''' are produced.
    ''' </summary>
    Dim Constructii As Boolean = False


    ''' <summary>
    ''' Output DataSet, recreated by each Fill_D112 call; its table names must match those in the
    ''' XSD, or the Tables(...) lookups return Nothing.
    ''' </summary>
    Dim dsD112 As DataSet
    ''' <summary>
    ''' Current asigurat row; Secţiunea_Asigurat_A may rewrite its dataAng after it has been added.
    ''' </summary>
    Dim drD112SectAng As DataRow = Nothing
    ''' <summary>
    ''' Scratch row reused by every builder. Each builder assigns it before use, so its value
    ''' between calls carries no meaning.
    ''' </summary>
    Dim drD112New As DataRow = Nothing
    Dim drSocietate As DataRow
    ''' <summary>
    ''' 1-based position of the current employee in the sorted loop, written into idAsig and
    ''' asigurat_Id so every row of one employee links to the same person.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    Dim drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' Collected validation messages; a non-empty value at the end of Fill_D112 shows them instead
    ''' of writing the file.
    ''' </summary>
    Dim m As String
    ''' <summary>
    ''' Suffix built from the statement month (plus rectification data) for the output file name;
    ''' SalvareDateD112 also uses it as the IdD112 key.
    ''' </summary>
    Dim unicD112 As String
    Dim numeangajat As String
    Dim idSalariatCur As Integer = 0
    Dim idStatPlataAnt As Integer = 0
    ''' <summary>
    ''' First of the previous month relative to DataStat; used to find the previous statement and
    ''' printed as MM-yyyy in the STC E3 row.
    ''' </summary>
    Dim DataStatLunaAnt As DateTime
    Dim DataStat As DateTime
    ''' <summary>
    ''' Id of the current statement, used to filter the per-entity query in Fill_D112.
    ''' </summary>
    Dim IdFisa As Integer = 0

    ''' <summary>
    ''' Only stores the arguments; nothing is queried until Fill_D112 runs. The ByRef parameters are
    ''' read here and never assigned.
    ''' </summary>
    Public Sub New(ByVal DataStatPlata As DateTime, ByRef intervalStatPlata As isDateTime, ByVal firmaConstructii As Boolean, ByVal IdStatPlata As Integer, ByVal drSP As DataRow, ByRef dtCalculStatPlata As DataTable)
        InitializeComponent()
        DataStat = DataStatPlata
        Constructii = firmaConstructii
        IdFisa = IdStatPlata
        drStatPlata = drSP
        dtCalculStat = dtCalculStatPlata
        intervalStat = intervalStatPlata
    End Sub

    Private Sub CreateTables()

    End Sub
    ''' <summary>
    ''' Reads back a saved declaration XML and copies its tables into database tables named "D112"
    ''' plus the table name, replacing earlier rows stored under the same IdD112. It depends on
    ''' unicD112, which Fill_D112 sets only when it writes a file.
    ''' </summary>
    Private Sub SalvareDateD112()
        Dim ds As New DataSet
        ds.ReadXml(Application.StartupPath + " \ Xml \ D112 \ D112_" + unicD112 + ".XML")
        ' Tables are visited in DataSet order, and the loop stops at the first table named
        ' asigurat, so that table and every table after it are not copied.
        For Each dt As DataTable In ds.Tables
            If dt.TableName = "asigurat" Then
                Exit For
            End If
            ' Deleting by IdD112 before inserting means saving the same declaration twice replaces
            ' its rows instead of duplicating them.
            ist.DeleteSQLByConditionMDB("D112" + dt.TableName, "IdD112=" + unicD112)
            For Each dr As DataRow In dt.Rows
                Dim cmp As New List(Of String)
                Dim vl As New List(Of String)
                vl.Add("Id")
                ' Each row gets a fresh Id from GetNewId keyed by "D112" plus unicD112. IdD112
                ' links the row to the declaration, and every column value is passed as its string
                ' form.
                cmp.Add(ist.GetNewId("D112" + unicD112).ToString)
                vl.Add("IdD112")
                cmp.Add(unicD112)
                For Each dc As DataColumn In dt.Columns
                    vl.Add(dc.ColumnName)
                    cmp.Add(dr(dc.ColumnName).ToString)
                Next

                ist.InsertSQL("D112" + dt.TableName, vl, cmp)
            Next
        Next
    End Sub
#Region "<< Creaza structura >>"
    ''' <summary>
    ''' Structura Declaraţie unică
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Secţiunea_DeclaraţieUnica(ByVal rectif As Int16)

        ' Builds the single declaratieUnica row: reporting month and year, rectification flags and
        ' the declarant's identity from the company row.
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year
        ' Mapping from the dialog choice: 0 gives d_rec 0, 1 gives d_rec 1 with no type, and 2, 3,
        ' 4, 5, 7 or 8 give d_rec 1 with tip_rec equal to that number. For example, rectif 4 gives
        ' d_rec 1 and tip_rec 4. Any other value leaves both columns unassigned here.
        Select Case rectif
            Case 0
                drD112New("d_rec") = 0
                drD112New("tip_rec") = DBNull.Value
            Case 1
                drD112New("d_rec") = 1
                drD112New("tip_rec") = DBNull.Value
            Case 2, 3, 4, 5, 7, 8
                drD112New("d_rec") = 1
                drD112New("tip_rec") = rectif
        End Select

        ' drSocietate is the company row picked in Fill_D112 (Societati_IdObiectTipuri=20), so
        ' this must run after that selection.
        drD112New("nume_declar") = drSocietate("Societati_Nume")
        drD112New("prenume_declar") = drSocietate("Societati_Prenume")
        drD112New("functie_declar") = drSocietate("Societati_Functie")

        dsD112.Tables("declaratieUnica").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Structura angajator
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Secţiunea_Angajator()

        ' Kept in a field because Secţiunea_Angajator_A later writes totalPlata_A into this row
        ' after it has been added to the table.
        drSecţiunea_Angajator = dsD112.Tables("angajator").NewRow
        ist.setDataRowNonNull(drSecţiunea_Angajator)
        drSecţiunea_Angajator("cIf") = drSocietate("Societati_CIF")
        drSecţiunea_Angajator("cIfS") = DBNull.Value
        drSecţiunea_Angajator("rgCom") = drSocietate("Societati_RgCom")
        drSecţiunea_Angajator("caen") = drSocietate("xCAEN_Simbol")
        drSecţiunea_Angajator("den") = drSocietate("Societati_Denumire")
        drSecţiunea_Angajator("adrSoc") = drSocietate("Societati_AdresaSediuSocial")
        drSecţiunea_Angajator("telSoc") = drSocietate("Societati_TelSS")
        drSecţiunea_Angajator("faxSoc") = drSocietate("Societati_FaxSS")
        drSecţiunea_Angajator("mailSoc") = drSocietate("Societati_EmailSS")
        drSecţiunea_Angajator("adrFisc") = drSocietate("Societati_AdresaDomiciliuFiscal")
        drSecţiunea_Angajator("telFisc") = drSocietate("Societati_TelDF")
        drSecţiunea_Angajator("faxFisc") = drSocietate("Societati_FaxDF")
        drSecţiunea_Angajator("mailFisc") = drSocietate("Societati_EmailDF")
        drSecţiunea_Angajator("casaAng") = drSocietate("xCasaAS_Simbol")
        ' datCAM is fixed to 1 here, so the two tests below depend only on pond1 and pond1_a.
        drSecţiunea_Angajator("datCAM") = 1
        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")

        ' bifa_CAM is 1 when either the current or the previous-year share is at least 80. For
        ' example, pond1 85 with pond1_a 40 gives 1, while both at 79 gives 0.
        If ( _
            drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80)) Then
            drSecţiunea_Angajator("bifa_CAM") = 1
        Else
            drSecţiunea_Angajator("bifa_CAM") = 0
        End If
        ' Same condition as above: when it holds, caenC repeats the company's CAEN symbol,
        ' otherwise it is null. The two tests must be changed together to keep bifa_CAM and caenC
        ' consistent.
        If ( _
           drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80)) Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)


    End Sub
    ''' <summary>
    ''' Structura angajatorA
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Secţiunea_Angajator_A()
        ' Running sum of A_plata over every angajatorA row this method adds; it ends in the
        ' employer row's totalPlata_A.
        Dim totalPlata_A As Integer = 0


        'id 1 602	53031001XX	A_datorat
        drD112New = dsD112.Tables("angajatorA").NewRow

        ist.setDataRowNonNull(drD112New)
        ' Each block adds one obligation row: a code, a budget code chosen by comparing DataStat
        ' with two GetData dates, the amount owed, deductions, exemptions and the amount to pay.
        ' If DataStat matches neither date branch, A_codBugetar is not assigned.
        drD112New("A_codOblig") = "602"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "20470101XX"
        End If
        ' Amount owed = current IPV + the previous month's IPVstc + the current IPVlsc. For
        ' example, 1000 + 50 + 20 = 1070; with A_scutit 100, A_plata = 970.
        drD112New("A_datorat") = drStatPlata("StatePlata_IPV") + ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc")) + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = drStatPlata("StatePlata_IPVscutit")
        drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil") - drD112New("A_scutit")
        ' Every row added in this method goes through the same += step, so totalPlata_A matches
        ' the sum of the A_plata column.
        totalPlata_A += drD112New("A_plata")
        dsD112.Tables("angajatorA").Rows.Add(drD112New)


        'id 2 412
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "412"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        drD112New("A_datorat") = drStatPlata("StatePlata_aCAS") + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil")
        totalPlata_A += drD112New("A_plata")
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'id 3 432
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "432"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        drD112New("A_datorat") = drStatPlata("StatePlata_aCASS") + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        ' A_deductibil is not assigned in this block, so the subtraction below uses the value
        ' setDataRowNonNull left in the column.
        drD112New("A_scutit") = drStatPlata("StatePlata_aCASSscutit")
        drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil") - drD112New("A_scutit")
        totalPlata_A += drD112New("A_plata")
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'id 4 481
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "481"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        ' Rows 481 and 482 carry zero amounts but are still added, so they appear in the output
        ' with 0 to pay.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil")
        totalPlata_A += drD112New("A_plata")
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'id 5 482
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "482"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil")
        totalPlata_A += drD112New("A_plata")
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'id 5.1 483
        If Constructii = True Then
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "483"
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = drStatPlata("StatePlata_aCAScons")
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil")
            totalPlata_A += drD112New("A_plata")
            dsD112.Tables("angajatorA").Rows.Add(drD112New)

            'id 5.2 484
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "484"
            drD112New("A_codBugetar") = "20A470600X"
            drD112New("A_datorat") = drStatPlata("StatePlata_sCAMconstr")
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil")
            totalPlata_A += drD112New("A_plata")
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If

        'id 6 480
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "480"
        ' Both branches give the same budget code for 480, so only the date-gap case leaves it
        ' unassigned.
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "20470300XX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "20470300XX"
        End If
        drD112New("A_datorat") = drStatPlata("StatePlata_sCAM")
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = drD112New("A_datorat") - drD112New("A_deductibil")
        totalPlata_A += drD112New("A_plata")
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' Writes into the row created by Secţiunea_Angajator, so that method must run first;
        ' otherwise drSecţiunea_Angajator is Nothing and this line throws.
        drSecţiunea_Angajator("totalPlata_A") = totalPlata_A

    End Sub
    Private Sub Secţiunea_Angajator_B()
        ' Employer headcount and gross totals for the month, one angajatorB row.
        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Employees minus pensioners; for example, 12 employees with 2 pensioners give B_cnp 10.
        drD112New("B_cnp") = drStatPlata("StatePlata_NrSalariati") - drStatPlata("StatePlata_NrPensionari")
        drD112New("B_sanatate") = drStatPlata("StatePlata_NrSalariati")

        Dim B3 As Integer = 0
        ' Counts calculation rows with a positive aCAS or a non-zero aCASlsc. The second operand
        ' is an integer used as a Boolean, so any non-zero value counts; for example, aCAS 0 with
        ' aCASlsc 15 is counted.
        For Each dr As DataRow In dtCalculStat.Rows
            If dr("CalculStatPlata_aCAS") > 0 OrElse ist.getIntegerValue(dr("CalculStatPlata_aCASlsc")) Then
                B3 += 1
            End If
        Next
        drD112New("B_pensie") = B3
        ' Gross total = VenitTotalRealizat + IndS + the previous month's VenitSTC + the current
        ' VenitLSC, the same current/previous mix used for the angajatorA amounts.
        drD112New("B_brutSalarii") = drStatPlata("StatePlata_VenitTotalRealizat") + drStatPlata("StatePlata_IndS") + ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC")) + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))


        drD112New("B_sal") = drStatPlata("StatePlata_NrSalariati")

        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub
    Private Sub Secţiunea_Angajator_C1()
        ' Fills angajatorC1 from a text column that packs three integers and from the CAS base.
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Split with no arguments splits on whitespace. The text must hold at least three integer
        ' parts, otherwise the vals(2) access or CInt throws. For example, "5 2 0" gives C1_11 5,
        ' C1_21 2, C1_31 0 and C1_T1 7.
        Dim vals() As String = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split
        drD112New("C1_11") = CInt(vals(0))
        drD112New("C1_12") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_13") = 0
        drD112New("C1_21") = CInt(vals(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(vals(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        drD112New("C1_T1") = CInt(vals(0)) + CInt(vals(1)) + CInt(vals(2))
        drD112New("C1_T2") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = drStatPlata("StatePlata_sCAS")
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

    Private Sub Secţiunea_Angajator_C2()

        'B	sanatate
        Dim vals() As String = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split
        Dim indS1 As Integer = CInt(vals(0))
        Dim indS2 As Integer = CInt(vals(1))
        Dim indS3 As Integer = CInt(vals(2))
        Dim indS4 As Integer = CInt(vals(3))
        Dim indS5 As Integer = CInt(vals(4))
        vals = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        Dim zis1 As Integer = CInt(vals(0))
        Dim zis2 As Integer = CInt(vals(1))
        Dim zis3 As Integer = CInt(vals(2))
        Dim zis4 As Integer = CInt(vals(3))
        Dim zis5 As Integer = CInt(vals(4))
        vals = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        Dim zif1 As Integer = CInt(vals(0))
        Dim zif2 As Integer = CInt(vals(1))
        Dim zif3 As Integer = CInt(vals(2))
        Dim zif4 As Integer = CInt(vals(3))
        Dim zif5 As Integer = CInt(vals(4))
        ' Values from IndTipCMs go into the indf variables and values from IndTipCMf into the
        ' indff variables; only the first row writes an indf value (C2_15).
        vals = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        Dim indf1 As Integer = CInt(vals(0))
        Dim indf2 As Integer = CInt(vals(1))
        Dim indf3 As Integer = CInt(vals(2))
        Dim indf4 As Integer = CInt(vals(3))
        Dim indf5 As Integer = CInt(vals(4))
        vals = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        Dim indff1 As Integer = CInt(vals(0))
        Dim indff2 As Integer = CInt(vals(1))
        Dim indff3 As Integer = CInt(vals(2))
        Dim indff4 As Integer = CInt(vals(3))
        Dim indff5 As Integer = CInt(vals(4))

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C2_11") = indS1
        ' Each xx2 cell is the total of the two day counts for that row, for example zis1 4 + zif1
        ' 6 gives C2_12 10. Rows 2 to 5 set no xx3 or xx5 cells.
        drD112New("C2_12") = zis1 + zif1
        drD112New("C2_13") = zis1
        drD112New("C2_14") = zif1
        drD112New("C2_15") = indf1
        drD112New("C2_16") = indff1
        drD112New("C2_21") = indS2
        drD112New("C2_22") = zis2 + zif2
        drD112New("C2_24") = zif2
        drD112New("C2_26") = indff2
        drD112New("C2_31") = indS3
        drD112New("C2_32") = zis3 + zif3
        drD112New("C2_34") = zif3
        drD112New("C2_36") = indff3
        drD112New("C2_41") = indS4
        drD112New("C2_42") = zis4 + zif4
        drD112New("C2_44") = zif4
        drD112New("C2_46") = indff4
        drD112New("C2_51") = indS5
        drD112New("C2_52") = zis5 + zif5
        drD112New("C2_54") = zif5
        drD112New("C2_56") = indff5
        ' C2_T6 is the sum of the five indff values. C2_10 and C2_140 both take StatePlata_IndF,
        ' so the sum of the per-type values is kept apart from the statement total.
        drD112New("C2_T6") = indff1 + indff2 + indff3 + indff4 + indff5
        drD112New("C2_10") = drStatPlata("StatePlata_IndF")
        drD112New("C2_140") = drD112New("C2_10")
        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub
    Private Sub Secţiunea_Angajator_C3()
        ' Adds an angajatorC3 row with every listed cell set to 0, so the section is always
        ' present.
        drD112New = dsD112.Tables("angajatorC3").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C3_11") = 0
        drD112New("C3_12") = 0
        drD112New("C3_13") = 0
        drD112New("C3_14") = 0
        drD112New("C3_21") = 0
        drD112New("C3_22") = 0
        drD112New("C3_23") = 0
        drD112New("C3_24") = 0
        drD112New("C3_31") = 0
        drD112New("C3_32") = 0
        drD112New("C3_33") = 0
        drD112New("C3_34") = 0
        drD112New("C3_41") = 0
        drD112New("C3_42") = 0
        drD112New("C3_43") = 0
        drD112New("C3_44") = 0
        drD112New("C3_total") = 0
        drD112New("C3_suma") = 0
        dsD112.Tables("angajatorC3").Rows.Add(drD112New)

    End Sub
    Private Sub Secţiunea_Angajator_C4()
        ' C4 copies the CAM base and amount; C5 below does the same for the construction columns
        ' and is added even when Constructii is False.
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C4_baza") = drStatPlata("StatePlata_BazaCAM")
        drD112New("C4_ct") = drStatPlata("StatePlata_sCAM")
        dsD112.Tables("angajatorC4").Rows.Add(drD112New)

    End Sub
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C5_baza") = drStatPlata("StatePlata_BazaCAMconstr")
        drD112New("C5_ct") = drStatPlata("StatePlata_sCAMconstr")
        dsD112.Tables("angajatorC5").Rows.Add(drD112New)

    End Sub
    ''' <summary>
    ''' Adds one F1 or F2 row for each row of the current per-entity table, matched by
    ''' IPV_IdSocietate to the previous month's table. The previous month's STC amount is added in
    ''' the same way as for the 602 obligation.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)
        For Each drIPVSocietate As DataRow In dtIPVSocietati.Rows
            Dim drIPVAntSocietate As DataRow = Nothing
            ' The id is inserted into the filter unquoted, so IPV_IdSocietate must be numeric. The
            ' first match is used when there are several.
            If dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPVSocietate("IPV_IdSocietate")).Length > 0 Then
                drIPVAntSocietate = dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPVSocietate("IPV_IdSocietate"))(0)
            Else
                ' With no previous-month match, an empty row of that table stands in (it is never
                ' added to the table), so the column lookups below still work.
                drIPVAntSocietate = dtIPVantSocietati.NewRow
            End If
            ' Type 20 gives an F1 row and type 21 gives an F2 row carrying that entity's CIF; rows
            ' of any other type add nothing.
            If drIPVSocietate("Societati_IdObiectTipuri") = 20 Then
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F1_suma") = drIPVSocietate("IPV_IPV") + ist.getIntegerValue(drIPVAntSocietate("IPV_IPVstc")) + ist.getIntegerValue(drIPVSocietate("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = drIPVSocietate("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf drIPVSocietate("Societati_IdObiectTipuri") = 21 Then
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F2_cif") = drIPVSocietate("Societati_CIF")
                ' F2_id is the constant "1" for every F2 row.
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = drIPVSocietate("IPV_IPV") + ist.getIntegerValue(drIPVAntSocietate("IPV_IPVstc")) + ist.getIntegerValue(drIPVSocietate("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = drIPVSocietate("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If
        Next
    End Sub
#End Region
#Region "Asigurat"
    ''' <summary>
    ''' Kept so that Asigurat_A1, Asigurat_B41 and Asigurat_E123 can rewrite asigExc and Timp_E3
    ''' after the row has been added.
    ''' </summary>
    Dim drAsigurat As DataRow
    ''' <summary>
    ''' Kept so that Asigurat_A1 and Asigurat_B41 can read A_8 from the row Secţiunea_Asigurat_A
    ''' last created.
    ''' </summary>
    Dim drAsiguratA As DataRow


    ''' <summary>
    ''' Creates the asigurat row for one employee from the calculation row and the employee's
    ''' parameter row. drSal must not be Nothing, or the first column read throws.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow)

        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)

        drAsigurat = drD112SectAng

        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")
        ' idAsig and asigurat_Id both take nrcrt, which is how every later section row is tied to
        ' this person.
        drD112SectAng("idAsig") = nrcrt
        drD112SectAng("cisAsig") = DBNull.Value
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")
        drD112SectAng("cnpAnt") = DBNull.Value
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value
        ' Fills dataAng and dataSf on this row from the timesheet; see SetAsiguratCASS.
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)
        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng("asigCI") = "1"

        drD112SectAng("asigSO") = 1

        ' When PlataIPV is 0, asigScu is 7 for construction-exempt employees and null for the
        ' rest. When PlataIPV is non-zero, that value is copied, for example 3 gives 3.
        If (drCSP("CalculStatPlata_PlataIPV") = 0) Then
            If drCSP("CalculStatPlata_AsigScutConstr") = True Then
                drD112SectAng("asigScu") = 7
            Else
                drD112SectAng("asigScu") = System.DBNull.Value
            End If
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If

        ' The two Case Is tests cover every date. Before the GetData(1, 1, 2020) date, asigExc
        ' depends on ScutireOUG0417; from it on, asigExc is null, though A1 and B41 may still
        ' change it.
        Select Case DataStat
            Case Is < ist.GetData(1, 1, 2020)
                If (drCSP("CalculStatPlata_ScutireOUG0417") = True) Then
                    drD112SectAng("asigExc") = "1"
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case Is >= ist.GetData(1, 1, 2020)
                drD112SectAng("asigExc") = DBNull.Value
        End Select

        ' Timp_E3 starts at 0 and Secţiunea_Asigurat_E123 assigns or adds IPV amounts to it.
        drD112SectAng("Timp_E3") = 0
        drD112SectAng("plata_CAS") = DBNull.Value
        drD112SectAng("plata_CASS") = DBNull.Value
        drD112SectAng("plata_CAM") = DBNull.Value
        drD112SectAng("asigurat_Id") = nrcrt
        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)
    End Sub

    ''' <summary>
    ''' Derives the start and end dates written to the asigurat row by walking the employee's
    ''' timesheet days in order, from the start date of the current medical-leave base up to
    ''' dataStat. The ByRef parameter hides the drD112New field, so writes go to the row passed in.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, ByVal dataStat As DateTime)
        Dim dtaa As DateTime
        ' Takes the DataIni column of the row GetCMBazaActual returns; this starting date can be
        ' moved forward by the loop below.
        dtaa = iscom.GetCMBazaActual(dataStat, IdSalariat)("DataIni")

        Dim df As DateTime
        Dim sql = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & ist.GetDateForSQL(dataStat) & "' " & " AND data >= '" & ist.GetDateForSQL(dtaa) & "'" & " ORDER BY data"
        Dim dt As DataTable = ist.GetTableFromSelect(sql)
        Dim isAsigurat As Boolean = True
        ' A day whose OreCCC + OreCFS equals OreNorm (nulls counted as 0) opens a covered run, and
        ' its date goes into df. The next day that does not match restarts: dtaa becomes that day
        ' and df is cleared.
        For Each drZi As DataRow In dt.Rows
            ' Because nulls count as 0, a day with no norm hours and no CCC/CFS hours (0 = 0) also
            ' counts as covered.
            If (IIf(IsDBNull(drZi("OreCCC")), 0, drZi("OreCCC")) + IIf(IsDBNull(drZi("OreCFS")), 0, drZi("OreCFS")) = IIf(IsDBNull(drZi("OreNorm")), 0, drZi("OreNorm"))) Then
                If isAsigurat = True Then
                    isAsigurat = False
                    df = drZi("Data")
                End If
            Else
                If isAsigurat = False Then
                    isAsigurat = True
                    dtaa = drZi("Data")
                    ' Assigning Nothing to a DateTime gives DateTime.MinValue, whose Year is 1;
                    ' the test after the loop relies on this.
                    df = Nothing
                End If
            End If
        Next
        drD112New("dataAng") = dtaa.ToShortDateString()
        ' Worked case: days 1–10 normal, 11–15 covered, 16–20 normal gives dataAng 16 and a null
        ' dataSf. If days 16–20 were also covered, dataAng would stay at the base start and dataSf
        ' would be 11.
        If df.Year = 1 Then
            drD112New("dataSf") = System.DBNull.Value
        Else
            drD112New("dataSf") = df.ToShortDateString()
        End If
    End Sub
    ''' <summary>
    ''' Returns True only when it adds a coAsigurati row, so the caller can count co-insured people.
    ''' Anyone not flagged coasigurat, or whose DataStop falls before the month start, returns False
    ''' and adds no message.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean
        If (drPI("coasigurat")) Then
            ' A null DataStop means the person is still a dependant, so the row is kept.
            If IsDBNull(drPI("DataStop")) OrElse drPI("DataStop") >= intervalStat.PrimaZi Then
                drD112New = dsD112.Tables("coAsigurati").NewRow
                ist.setDataRowNonNull(drD112New)
                ' Relationship 7 maps to "S" and 8 to "P"; any other value adds a message to m
                ' (which blocks writing the file) and returns False with no row added.
                Select Case drPI("IdSalTipPersIntr")
                    Case 7
                        drD112New("tip") = "S"
                    Case 8
                        drD112New("tip") = "P"
                    Case Else
                        m &= vbNewLine & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                        Return False
                End Select
                ' Runs of spaces are collapsed first. The first word becomes nume and the second
                ' prenume; further words are dropped, and a one-word name leaves prenume empty.
                Dim arrNumePreNume() As String = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" ")
                drD112New("cnp") = drPI("CNP")
                drD112New("nume") = arrNumePreNume(0)
                drD112New("prenume") = If(arrNumePreNume.Length > 1, arrNumePreNume(1), "")
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("coAsigurati").Rows.Add(drD112New)
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Accumulators feeding asiguratB4: Secţiunea_Asigurat_B1 resets them, B1 and B2 add to them,
    ''' and B4 reads them. bazaCasB4_7 is reset in B1 and added in B4 but raised nowhere, so it adds
    ''' 0 to B4_7.
    ''' </summary>
    Dim bazaSomajB4_3, bazaCassB4_5, bazaCasB4_7 As Integer
    ''' <summary>
    ''' Sum of the day counts on the 33 and 31 B1 rows; it becomes B4_2.
    ''' </summary>
    Dim B4_2 As Integer = 0
    ''' <summary>
    ''' Builds asiguratA for an employee with no medical leave, no previous-month STC days and no
    ''' LSC days: insured type, pensioner flag, working norm, hours and income bases.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Kept for Asigurat_A1, which Fill_D112 calls right after this and which reads A_8 from
        ' it.
        drAsiguratA = drD112New

        ' Construction-exempt employees get type 25, and a dataAng earlier than 1 January 2019 is
        ' moved up to that date on the asigurat row.
        If drCSP("CalculStatPlata_AsigScutConstr") = True Then
            drD112New("A_1") = 25

            Dim DataStatStart = New DateTime(2019, 1, 1)
            If drD112SectAng("dataAng") < DataStatStart Then
                drD112SectAng("dataAng") = DataStatStart.ToShortDateString
            End If
        Else
            ' The code is the second space-separated word of codTipAsigurat, trimmed. Text without
            ' a space makes index 1 fail.
            drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If

        If drCSP("CalculStatPlata_Pensionar") = True Then
            drD112New("A_2") = 1
        Else
            drD112New("A_2") = 0
        End If

        ' A norm of 8 hours is written as "N"; any other norm as "P" plus the hours, for example 6
        ' gives "P6". A_4 is fixed at 8.
        Select Case drCSP("CalculStatPlata_NormaOre")
            Case 8
                drD112New("A_3") = "N"

            Case Else
                drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End Select
        drD112New("A_4") = 8
        drD112New("A_5") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAMcm")
        ' DBNull day counts are set to 0 in the calculation row itself, so later sections (B1,
        ' E123) read 0 too.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0


        Dim OreLucr As Integer = intervalStat.NrZileLucratoare * drCSP("CalculStatPlata_NormaOre")
        Dim ore1 As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim ore2 As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim ore3 As Integer = drCSP("CalculStatPlata_OreSupZL")
        ' Worked hours without overtime: for example 176 realized − 8 ZN − 0 ZL gives 168.
        ore1 = ore1 - ore2 - ore3

        ' Each pt value converts a day count into hours at the employee's norm, for example 2
        ' leave days at 6 hours give 12.
        Dim ptCO As Integer = drCSP("CalculStatPlata_ZileCO") * drCSP("CalculStatPlata_NormaOre")
        Dim ptS As Integer = drCSP("CalculStatPlata_NrZileS") * drCSP("CalculStatPlata_NormaOre")
        Dim ptF As Integer = drCSP("CalculStatPlata_NrZileF") * drCSP("CalculStatPlata_NormaOre")
        Dim ptCFS As Integer = drCSP("CalculStatPlata_NrZileCFS") * drCSP("CalculStatPlata_NormaOre")
        Dim ptCCC As Integer = drCSP("CalculStatPlata_NrZileCCC") * drCSP("CalculStatPlata_NormaOre")
        Dim ptSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * drCSP("CalculStatPlata_NormaOre")
        ' A_6 = worked hours + NrZileS hours + ZileCO hours, and A_7 = the F, CFS, CCC and STC
        ' hours. For example, norm 8, ore1 120 and ZileCO 2 give A_6 136.
        drD112New("A_6") = ore1 + ptS + ptCO
        drD112New("A_7") = ptF + ptCFS + ptCCC + ptSC

        Dim fname As String = drCSP("CalculStatPlata_Denumire")

        ' Days = A_6 / norm rounded by CInt, which rounds halves to even: 136/8 = 17, but 132/8 =
        ' 16.5 gives 16. A norm of 0 makes CInt throw on the infinite quotient.
        drD112New("A_8") = CInt(drD112New("A_6") / drCSP("CalculStatPlata_NormaOre"))

        ' Pensioners report 0 in A_9; everyone else reports VenitTotalRealizat + IndS.
        If (drCSP("CalculStatPlata_Pensionar") = True) Then
            drD112New("A_9") = 0
        Else
            drD112New("A_9") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_IndS")
        End If

        drD112New("A_11") = drCSP("CalculStatPlata_VenitTotalRealizat")
        drD112New("A_12") = drCSP("CalculStatPlata_aCASS")
        drD112New("A_13") = drCSP("CalculStatPlata_VenitTotalRealizat")
        drD112New("A_14") = drCSP("CalculStatPlata_aCAS")
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratA").Rows.Add(drD112New)


    End Sub
    ''' <summary>
    ''' Splits the asiguratA bases into "i" and "f" parts for construction employers only. Exempt
    ''' employees fill the f columns and the others the i columns, with the other half left at 0.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(ByVal drCSP As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratA1").NewRow
            ist.setDataRowNonNull(drD112New)


            If drCSP("CalculStatPlata_AsigScutConstr") = True Then

                drD112New("A_5i") = 0
                drD112New("A_5f") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAMcm")
                drD112New("A_11i") = 0
                drD112New("A_11f") = drCSP("CalculStatPlata_VenitTotalRealizat")
                drD112New("A_12i") = 0
                drD112New("A_12f") = drCSP("CalculStatPlata_aCASS")
                drD112New("A_13i") = 0
                drD112New("A_13f") = drCSP("CalculStatPlata_VenitTotalRealizat")
                drD112New("A_14i") = 0
                drD112New("A_14f") = drCSP("CalculStatPlata_aCAS")

                ' A_11f and A_13f hold the same value, so this is one test against 3000. If
                ' SalariuIncadrare is also below 3000, asigExc on the asigurat row is set from the
                ' date: 1 before the GetData(1, 1, 2020) date, null from it on.
                If drD112New("A_11f") < 3000 Or drD112New("A_13f") < 3000 Then
                    If drCSP("CalculStatPlata_SalariuIncadrare") >= 3000 Then

                    Else
                        ' Example: exempt, income 2500, SalariuIncadrare 2800 and DataStat before
                        ' that date give asigExc 1; with SalariuIncadrare 3200 nothing is changed.
                        If DataStat < ist.GetData(1, 1, 2020) Then
                            drAsigurat("asigExc") = 1
                        Else

                            drAsigurat("asigExc") = DBNull.Value
                        End If
                    End If
                End If
            Else

                ' For example, a non-exempt employee with income 2500 and BazaCAMcm 0 gets A_5i
                ' 2500 and A_5f 0.
                drD112New("A_5i") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAMcm")
                drD112New("A_5f") = 0
                drD112New("A_11i") = drCSP("CalculStatPlata_VenitTotalRealizat")
                drD112New("A_11f") = 0
                drD112New("A_12i") = drCSP("CalculStatPlata_aCASS")
                drD112New("A_12f") = 0
                drD112New("A_13i") = drCSP("CalculStatPlata_VenitTotalRealizat")
                drD112New("A_13f") = 0
                drD112New("A_14i") = drCSP("CalculStatPlata_aCAS")
                drD112New("A_14f") = 0
            End If


            ' For DataStat equal to GetData(1, 7, 2019), A_81 = A_8 × 15 \ 23 (integer division)
            ' capped at 15, and A_82 is the rest of A_8. For example, A_8 20 gives A_81 13 and
            ' A_82 7, while A_8 23 gives 15 and 8.
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("A_81") = (drAsiguratA("A_8") * 15) \ 23
                If drD112New("A_81") > 15 Then drD112New("A_81") = 15
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("A_81") = DBNull.Value
            End If
            ' Later dates set both columns to null; earlier dates leave them as setDataRowNonNull
            ' set them.
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("A_82") = CInt(drAsiguratA("A_8")) - drD112New("A_81")
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("A_82") = DBNull.Value
            End If
            ' SalBrut_A keeps the contractual salary, which is also the value the threshold test
            ' above compares.
            drD112New("SalBrut_A") = drCSP("CalculStatPlata_SalariuIncadrare")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratA1").Rows.Add(drD112New)
        End If


    End Sub
    ''' <summary>
    ''' Adds up to four asiguratB1 rows for an employee on the leave path and rebuilds the B4
    ''' accumulators. It must run before B2 (which adds to bazaCassB4_5) and B4 (which reads them).
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim inclPens As Boolean = False
        Dim asistare As Boolean = False
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim OreLucr As Integer = intervalStat.NrZileLucratoare * drCSP("CalculStatPlata_NormaOre")
        Dim ore1 As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim ore2 As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim ore3 As Integer = drCSP("CalculStatPlata_OreSupZL")
        ore1 = ore1 - ore2 - ore3
        Dim ptCO As Integer = drCSP("CalculStatPlata_ZileCO") * drCSP("CalculStatPlata_NormaOre")
        Dim ptS As Integer = drCSP("CalculStatPlata_NrZileS") * drCSP("CalculStatPlata_NormaOre")
        Dim ptF As Integer = drCSP("CalculStatPlata_NrZileF") * drCSP("CalculStatPlata_NormaOre")
        Dim ptCFS As Integer = drCSP("CalculStatPlata_NrZileCFS") * drCSP("CalculStatPlata_NormaOre")
        Dim ptSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * drCSP("CalculStatPlata_NormaOre")
        Dim ptLSc As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * drCSP("CalculStatPlata_NormaOre")

        Dim brcass As Integer = 0
        Dim brsomaj As Integer = 0
        Dim ptTOTAL As Integer = ptS + ore1 + ptCO
        ' The accumulators are fields, so they are reset here for each employee; otherwise the
        ' previous employee's totals would carry into B4.
        bazaSomajB4_3 = 0
        bazaCassB4_5 = 0
        bazaCasB4_7 = 0
        B4_2 = 0
        ' The main row is added when there is medical leave, or when hours and income are both
        ' positive, or both zero. With ZileCM 0, hours 0 and income above 0 the 33 row below is
        ' used instead, so exactly one of the two appears. Hours above 0 with income 0 adds
        ' neither.
        If drCSP("CalculStatPlata_ZileCM") > 0 OrElse ((drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ptTOTAL > 0 AndAlso drCSP("CalculStatPlata_VenitTotalRealizat") > 0) OrElse (drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ptTOTAL = 0 AndAlso drCSP("CalculStatPlata_VenitTotalRealizat") = 0)) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            If drCSP("CalculStatPlata_AsigScutConstr") = True Then
                drD112New("B1_1") = 25
            Else
                ' Same insured-type rule as in Asigurat_A: 25 for construction-exempt, otherwise
                ' the second word of codTipAsigurat.
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            If drCSP("CalculStatPlata_Pensionar") = True Then
                drD112New("B1_2") = 1
                inclPens = False
            Else
                drD112New("B1_2") = 0
                inclPens = True
            End If
            Select Case drCSP("CalculStatPlata_NormaOre")
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8
            drD112New("B1_5") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAMcm")
            drD112New("B1_6") = ptTOTAL
            ' Despite the local's name, the value is in hours (days × norm) for the F, CFS and STC
            ' days.
            Dim nrZileConcNesal As Integer = ptF + ptCFS + ptSC
            drD112New("B1_7") = nrZileConcNesal
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0
            ' Only non-pensioners get a B1_10 base, and that base also feeds bazaSomajB4_3. The
            ' same rule is repeated for the 33, 32 and 31 rows.
            If inclPens Then
                drD112New("B1_10") = (drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_IndS"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            ' Worked days from worked hours, rounded by CInt in the same way as A_8.
            drD112New("B1_15") = CInt(ore1 / drCSP("CalculStatPlata_NormaOre"))
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        inclPens = False
        ' The 33 row covers an employee with income but no hours and no medical leave. Its day
        ' count B1_9 is the current NrZileSTC and goes into B4_2, and its income goes into the
        ' CASS base.
        If (drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ptTOTAL = 0 AndAlso drCSP("CalculStatPlata_VenitTotalRealizat") > 0) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("B1_1") = 33
            If drCSP("CalculStatPlata_Pensionar") = True Then
                drD112New("B1_2") = 1
                inclPens = False
            Else
                drD112New("B1_2") = 0
                inclPens = True
            End If
            Select Case drCSP("CalculStatPlata_NormaOre")
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8
            drD112New("B1_5") = drCSP("CalculStatPlata_VenitTotalRealizat")
            drD112New("B1_6") = 0
            drD112New("B1_7") = ptF + ptCFS
            drD112New("B1_8") = ptSC
            drD112New("B1_9") = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC"))
            ' Adds this row's day count to the total that becomes B4_2.
            B4_2 += drD112New("B1_9")
            If inclPens Then
                drD112New("B1_10") = (drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_IndS"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = drCSP("CalculStatPlata_VenitTotalRealizat")
            drD112New("B1_17") = drCSP("CalculStatPlata_VenitTotalRealizat")
            bazaCassB4_5 += drD112New("B1_17")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        inclPens = False
        ' The 32 row is driven by the previous month's STC days and takes its income from the
        ' previous month's VenitSTC, which goes into both the unemployment and the CASS bases.
        If (ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0) Then


            inclPens = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("B1_1") = 32
            If drCSP("CalculStatPlata_Pensionar") = True Then
                drD112New("B1_2") = 1
                inclPens = False
            Else
                drD112New("B1_2") = 0
                inclPens = True
            End If
            Select Case drCSP("CalculStatPlata_NormaOre")
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8
            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0
            If inclPens Then
                drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = 0
            drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            bazaCassB4_5 += drD112New("B1_17")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If


        inclPens = False
        ' The 31 row is driven by the current LSC days. B1_7 and B1_8 both hold the LSC hours, and
        ' B1_9 holds the LSC days, which are added to B4_2.
        If (ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0) Then


            inclPens = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("B1_1") = 31
            If drCSP("CalculStatPlata_Pensionar") = True Then
                drD112New("B1_2") = 1
                inclPens = False
            Else
                drD112New("B1_2") = 0
                inclPens = True
            End If
            Select Case drCSP("CalculStatPlata_NormaOre")
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8
            drD112New("B1_5") = drCSP("CalculStatPlata_VenitLSC")
            drD112New("B1_6") = 0
            drD112New("B1_7") = ptLSc
            drD112New("B1_8") = ptLSc
            drD112New("B1_9") = drCSP("CalculStatPlata_NrZileLSC")
            B4_2 += drD112New("B1_9")
            If inclPens Then
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            bazaCassB4_5 += drD112New("B1_17")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If


    End Sub

    ''' <summary>
    ''' Adds one asiguratB2 row per employee on the leave path; its B2_5 income is counted into
    ''' bazaCassB4_5, so it must run after B1 and before B4.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(ByVal drCSP As DataRow)

        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("B2_1") = DBNull.Value

        Dim ore1 As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim ore2 As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim ore3 As Integer = drCSP("CalculStatPlata_OreSupZL")
        ore1 = ore1 - ore2 - ore3

        ' Integer division: for example, 124 net hours at norm 8 give 15, plus 2 leave days gives
        ' 17.
        drD112New("B2_2") = ore1 \ drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")
        drD112New("B2_3") = DBNull.Value
        drD112New("B2_4") = DBNull.Value
        ' An employee with no worked or leave days gets a null B2_5 and adds nothing to the CASS
        ' base.
        If drD112New("B2_2") = 0 Then
            drD112New("B2_5") = DBNull.Value
        Else
            drD112New("B2_5") = drCSP("CalculStatPlata_VenitTotalRealizat")
            bazaCassB4_5 += drD112New("B2_5")

        End If
        drD112New("B2_6") = DBNull.Value
        drD112New("B2_7") = DBNull.Value
        drD112New("B2_6i") = DBNull.Value
        drD112New("B2_6f") = DBNull.Value
        drD112New("B2_7i") = DBNull.Value
        drD112New("B2_7f") = DBNull.Value
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Copies the medical-leave figures of the calculation row into asiguratB3. B3_1 and B3_6 both
    ''' take ZileCM, and the other counters are 0.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("B3_1") = drCSP("CalculStatPlata_ZileCM")
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = drCSP("CalculStatPlata_ZileCM")
        drD112New("B3_7") = drCSP("CalculStatPlata_BazaCAScm")
        drD112New("B3_8") = 0 'scutit
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0
        drD112New("B3_12") = drCSP("CalculStatPlata_IndS")
        drD112New("B3_13") = drCSP("CalculStatPlata_IndF")
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB3").Rows.Add(drD112New)
    End Sub
    Dim drAsiguratB4 As DataRow
    ''' <summary>
    ''' Builds the employee's asiguratB4 totals from the accumulators filled by B1 and B2 plus the
    ''' calculation rows. The row is kept so that Asigurat_B41 can overwrite its totals.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)


        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New

        Dim ore1 As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim ore2 As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim ore3 As Integer = drCSP("CalculStatPlata_OreSupZL")
        ore1 = ore1 - ore2 - ore3
        ' Same day count as B2_2: net hours divided by the norm with integer division, plus leave
        ' days.
        drD112New("B4_1") = (ore1 \ drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")
        drD112New("B4_2") = B4_2
        drD112New("B4_3") = bazaSomajB4_3

        drD112New("B4_5") = bazaCassB4_5
        ' CASS due = current aCASS + current aCASSlsc + the previous month's aCASSstc.
        drD112New("B4_6") = drCSP("CalculStatPlata_aCASS") + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
        ' bazaCasB4_7 adds 0 here, as no method increases it after the reset in B1.
        drD112New("B4_7") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAScm") + bazaCasB4_7
        drD112New("B4_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
        drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        drD112New("B4_8") = drCSP("CalculStatPlata_aCAS")
        drD112New("B4_19") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
        drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        ' B4_14 = income + BazaCAMcm + VenitLSC; for example 3000 + 0 + 400 = 3400.
        drD112New("B4_14") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAMcm") + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' For construction employers, splits the B4 bases into i and f parts and writes i + f back
    ''' over the B4 row's B4_5, B4_6, B4_7, B4_8 and B4_14. This replaces the accumulator values B4
    ''' just wrote.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratB41").NewRow
            ist.setDataRowNonNull(drD112New)
            If drCSP("CalculStatPlata_AsigScutConstr") = True Then
                ' Exempt employees keep only the STC and LSC amounts in the i part and the current
                ' income in the f part. For example, STC 200, LSC 100 and income 2800 give B4_5i
                ' 300, B4_5f 2800 and B4_5 3100.
                drD112New("B4_5i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_5f") = drCSP("CalculStatPlata_VenitTotalRealizat")
                drAsiguratB4("B4_5") = drD112New("B4_5i") + drD112New("B4_5f")
                drD112New("B4_6i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                drD112New("B4_6f") = drCSP("CalculStatPlata_aCASS")
                drAsiguratB4("B4_6") = drD112New("B4_6i") + drD112New("B4_6f")
                drD112New("B4_7i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_7f") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAScm")
                drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")
                drD112New("B4_8i") = 0
                drD112New("B4_8f") = drCSP("CalculStatPlata_aCAS")
                drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")
                drD112New("B4_14i") = 0 + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_14f") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAMcm")
                drAsiguratB4("B4_14") = drD112New("B4_14i") + drD112New("B4_14f")
                ' Same asigExc threshold rule as in Asigurat_A1, applied to the f parts of the CAS
                ' and CASS bases.
                If drD112New("B4_7f") < 3000 Or drD112New("B4_5f") < 3000 Then
                    If drCSP("CalculStatPlata_SalariuIncadrare") >= 3000 Then

                    Else
                        If DataStat < ist.GetData(1, 1, 2020) Then
                            drAsigurat("asigExc") = 1
                        Else

                            drAsigurat("asigExc") = DBNull.Value
                        End If


                    End If
                End If

            Else
                ' Non-exempt employees put everything in the i part; for example, income 3000,
                ' previous STC 200 and LSC 100 give B4_5i 3300 and B4_5 3300.
                drD112New("B4_5i") = drCSP("CalculStatPlata_VenitTotalRealizat") + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_5f") = 0
                drAsiguratB4("B4_5") = drD112New("B4_5i") + drD112New("B4_5f")
                drD112New("B4_6i") = drCSP("CalculStatPlata_aCASS") + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                drD112New("B4_6f") = 0
                drAsiguratB4("B4_6") = drD112New("B4_6i") + drD112New("B4_6f")
                drD112New("B4_7i") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAScm") + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_7f") = 0
                drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")
                drD112New("B4_8i") = drCSP("CalculStatPlata_aCAS") + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
                drD112New("B4_8f") = 0
                drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")
                drD112New("B4_14i") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_BazaCAMcm") + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_14f") = 0
                drAsiguratB4("B4_14") = drD112New("B4_14i") + drD112New("B4_14f")

            End If
            ' Same 15/23 split as in Asigurat_A1, computed from A_8 of the row
            ' Secţiunea_Asigurat_A last created.
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("B_81") = (drAsiguratA("A_8") * 15) \ 23
                If drD112New("B_81") > 15 Then drD112New("B_81") = 15
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("B_81") = DBNull.Value
            End If
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("B_82") = CInt(drAsiguratA("A_8")) - drD112New("B_81")
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("B_82") = DBNull.Value
            End If
            drD112New("SalBrut_B") = drCSP("CalculStatPlata_SalariuIncadrare")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB41").Rows.Add(drD112New)
        End If

    End Sub

    ''' <summary>
    ''' Adds an asiguratC row whose listed columns are empty strings; asigurat_Id is not assigned,
    ''' so the row is not tied to a person.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_C(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratC").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C_1") = ""
        drD112New("C_2") = ""
        drD112New("C_3") = ""
        drD112New("C_4") = ""
        drD112New("C_5") = ""
        drD112New("C_8") = ""
        drD112New("C_9") = ""
        drD112New("C_10") = ""
        drD112New("C_11") = ""
        drD112New("C_17") = ""
        drD112New("C_18") = ""
        drD112New("C_19") = ""
        dsD112.Tables("asiguratC").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Adds one asiguratD row for a medical certificate and returns the messages found, or an empty
    ''' string; the caller appends any message to m, which blocks writing the file.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(ByVal drCM As DataRow, ByVal NumePrenume As String) As String
        Dim mesaj As String = ""
        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString)
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString
        ' A first certificate has no initial-certificate fields. A continuation copies the initial
        ' series, number and start date, and a blank series or number produces a message.
        If drCM("ConcediiMedicale_Initial") Then    'Cand concediul medical e nou
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString)
            drD112New("D_4") = drCM("CMInitial_Numar").ToString
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)
            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                mesaj &= vbNewLine & NumePrenume & vbNewLine & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If

        End If
        ' Dates are cut to the first ten characters of the culture's date-time text, so the output
        ' depends on the short-date format being exactly ten characters long.
        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)

        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        ' Types 22 to 24 are folded to 2 to 4 by Mod 20, for example 23 becomes 3. D_9 is then
        ' padded to two digits, so 3 gives "03" and 12 gives "12".
        Dim nrcls As Integer = CInt(drCM("ConcediiMedicale_IdTipConcediuMedical"))
        If (nrcls >= 22 AndAlso nrcls <= 24) Then nrcls = nrcls Mod 20
        ' The child's CNP is kept only for type 9, CodDoi goes to D_11 only for type 6, and to
        ' D_12 only for type 5.
        If nrcls <> 9 Then
            drD112New("D_8") = DBNull.Value
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil")
        End If

        If nrcls < 10 Then
            drD112New("D_9") = "0" & nrcls.ToString
        Else
            drD112New("D_9") = nrcls.ToString
        End If


        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")
        If (nrcls <> 6) Then
            drD112New("D_11") = DBNull.Value
        Else

            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi"))
        End If
        If nrcls = 5 Then
            Dim s As Integer = CInt(drCM("ConcediiMedicale_CodDoi"))
            drD112New("D_12") = s
        Else
            drD112New("D_12") = DBNull.Value
        End If

        ' Without a notice number, a span of 90 or more days from PrimaZiCM to DataStop produces a
        ' message. For example, a span of 106 days gives the message unless the exception below
        ' applies.
        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = DBNull.Value

            Dim d23 As DateTime = CDate(drCM("ConcediiMedicale_DataStop"))
            Dim d21 As DateTime = CDate(drCM("ConcediiMedicale_PrimaZiCM"))
            If d23.Subtract(d21).Days >= 90 Then
                ' Type 12 with maladie code "014" and a span of at most 183 days only shows a
                ' warning box, and GoTo skips the message; longer spans with those codes still get
                ' the message.
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" Then ' TUBERCULOZA
                    If d23.Subtract(d21).Days >= 90 AndAlso d23.Subtract(d21).Days <= 183 Then
                        MsgBox("Atentie la " & NumePrenume & vbNewLine & "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & ControlChars.NewLine & "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator).Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")

                        GoTo noerr
                    End If

                End If
                mesaj &= vbNewLine & NumePrenume & vbNewLine & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"

            End If


        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")
        End If
noerr:
        drD112New("D_14") = drCM("ConcediiMedicale_NrZileS")
        drD112New("D_15") = drCM("ConcediiMedicale_NrZileF")
        ' D_16 is the sum of the two day counts, for example 5 + 9 gives 14.
        drD112New("D_16") = drCM("ConcediiMedicale_NrZileS") + drCM("ConcediiMedicale_NrZileF")
        drD112New("D_17") = drCM("ConcediiMedicale_VenitBaza")
        drD112New("D_18") = drCM("ConcediiMedicale_ZileBaza")

        drD112New("D_19") = drCM("ConcediiMedicale_VenitMediu")
        drD112New("D_20") = drCM("ConcediiMedicale_IndS")
        drD112New("D_21") = drCM("ConcediiMedicale_IndF")
        drD112New("D_23") = drCM("xCMedMaladii_cod")
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratD").Rows.Add(drD112New)
        Return mesaj

    End Function

    ''' <summary>
    ''' Writes the employee's income and tax lines: one E1 row (main job) or E2 row (other jobs)
    ''' holding totals, and one or more asiguratE3 rows whose amounts are added into that E1 or E2
    ''' row.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        'Pentru excluzătoare (E.1.1 exact una dintre sumele E1_2„a” - E1_2„h” trebuie să fie completată)
        Dim E1 As DataRow = Nothing
        Dim E2 As DataRow = Nothing
        Dim E3 As DataRow = Nothing

        'Identificarea tipului de fișă(E.2.1)
        If drCSP("CalculStatPlata_FunctiaDeBaza") Then
            ' E3_3 is 1 exactly when FunctiaDeBaza is set, so every E3 row below adds into the E1
            ' or E2 row created here. E3_8 goes to E1_1/E2_1, E3_9 to E1_2/E2_2, E3_14 to
            ' E1_6/E2_3, E3_15 to E1_7/E2_4, and E3_12 to E1_4.
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ist.setDataRowNonNull(drD112New)
            E1 = drD112New
            drD112New("E1_1") = 0
            drD112New("E1_2") = 0
            drD112New("E1_3") = drCSP("CalculStatPlata_PersoaneIntretinere")
            drD112New("E1_4") = 0
            drD112New("E1_5") = 0 'In aceasta versiune nu exita retineri ps.
            drD112New("E1_6") = 0
            drD112New("E1_7") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE1").Rows.Add(drD112New)

        Else
            drD112New = dsD112.Tables("asiguratE2").NewRow
            ist.setDataRowNonNull(drD112New)
            E2 = drD112New
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE2").Rows.Add(drD112New)


        End If

        Dim ore1 As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim ore2 As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim ore3 As Integer = drCSP("CalculStatPlata_OreSupZL")
        'orele lunare lucrate fara orele suplimentare
        ore1 = ore1 - ore2 - ore3
        ' Same hour conversions as in Asigurat_A and B1; ptTOTAL decides which B-type rows are
        ' written below.
        Dim ptCO As Integer = drCSP("CalculStatPlata_ZileCO") * drCSP("CalculStatPlata_NormaOre")
        Dim ptS As Integer = drCSP("CalculStatPlata_NrZileS") * drCSP("CalculStatPlata_NormaOre")
        Dim ptF As Integer = drCSP("CalculStatPlata_NrZileF") * drCSP("CalculStatPlata_NormaOre")
        Dim ptTOTAL As Integer = ptS + ore1 + ptCO

        ' Same test as Fill_D112 uses for the asiguratA path: no medical leave, no previous-month
        ' STC days and no LSC days. Only one "A" E3 row is written, and the method returns.
        If drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "A"

            If drCSP("CalculStatPlata_AsigScutConstr") = True Then
                drD112New("E3_2") = 25
            Else
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = drCSP("CalculStatPlata_PersoaneIntretinere")
                drD112New("E3_12") = drCSP("CalculStatPlata_Deduceri")
                ' Only main-job rows carry deductions, which also go into the E1 row's E1_4 total.
                E1("E1_4") += drD112New("E3_12")
                drD112New("E3_13") = 0
            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If

            drD112New("E3_4") = "P"

            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = DBNull.Value
            drD112New("E3_38") = DBNull.Value
            drD112New("E3_39") = DBNull.Value
            drD112New("E3_40") = DBNull.Value
            drD112New("E3_41") = DBNull.Value
            drD112New("E3_42") = DBNull.Value
            drD112New("E3_7") = DBNull.Value

            ' Income = VenitTotalRealizat + IndS + IndF, and E3_9 below = aCAS + aCASS + aSOMAJ.
            ' For example, 3000 + 200 + 100 gives E3_8 3300.
            drD112New("E3_8") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_IndS") + drCSP("CalculStatPlata_IndF")

            If drD112New("E3_3") = 1 Then
                E1("E1_1") = E1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_1") = E2("E2_1") + drD112New("E3_8")
            End If


            drD112New("E3_9") = drCSP("CalculStatPlata_aCAS") + drCSP("CalculStatPlata_aCASS") + drCSP("CalculStatPlata_aSOMAJ")
            If drD112New("E3_3") = 1 Then
                E1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_2") += drD112New("E3_9")
            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = drCSP("CalculStatPlata_VenitBazaCalcul")
            If drD112New("E3_3") = 1 Then
                E1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_3") += drD112New("E3_14")
            End If

            drD112New("E3_15") = drCSP("CalculStatPlata_IPV")
            drD112New("E3_16") = drCSP("CalculStatPlata_SalariuNet")


            ' When PlataIPV is above 0 or the employee is construction-exempt, E3_15 is cleared to
            ' 0 after being set. The IPV moves to E3_21, and E3_18 takes VenitBazaCalcul. For
            ' example, IPV 150 with PlataIPV 1 gives E3_15 0, E3_21 150 and Timp_E3 0.
            If (drCSP("CalculStatPlata_PlataIPV") > 0 OrElse drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("E3_18") = drCSP("CalculStatPlata_VenitBazaCalcul")
                drD112New("E3_33") = DBNull.Value
                drD112New("E3_34") = DBNull.Value
                drD112New("E3_15") = 0
                ' Timp_E3 is assigned rather than added here because this branch returns after its
                ' single row; the B branches below add to it instead.
                drAsigurat("Timp_E3") = drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    E1("E1_7") = E1("E1_7") + drD112New("E3_15")

                ElseIf drD112New("E3_3") = 2 Then
                    E2("E2_4") = E2("E2_4") + drD112New("E3_15")

                End If
                drD112New("E3_21") = drCSP("CalculStatPlata_IPV")
                drD112New("E3_35") = DBNull.Value
                drD112New("E3_36") = DBNull.Value

            Else
                drAsigurat("Timp_E3") = drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    E1("E1_7") = E1("E1_7") + drD112New("E3_15")

                ElseIf drD112New("E3_3") = 2 Then
                    E2("E2_4") = E2("E2_4") + drD112New("E3_15")

                End If
                drD112New("E3_18") = 0
                drD112New("E3_21") = 0
            End If
            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = DBNull.Value
            drD112New("E3_32") = DBNull.Value
            drD112New("E3_23") = DBNull.Value
            drD112New("E3_24") = DBNull.Value
            drD112New("E3_25") = DBNull.Value
            drD112New("E3_26") = DBNull.Value
            drD112New("E3_27") = DBNull.Value
            drD112New("E3_28") = DBNull.Value
            drD112New("E3_29") = DBNull.Value
            drD112New("E3_30") = DBNull.Value
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)

            Exit Sub
        End If

        ' Same condition as the main B1 row, so the B E3 row appears exactly when that B1 row
        ' does.
        If (drCSP("CalculStatPlata_ZileCM") > 0 OrElse (drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ptTOTAL > 0 AndAlso drCSP("CalculStatPlata_VenitTotalRealizat") > 0) OrElse (drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ptTOTAL = 0 AndAlso drCSP("CalculStatPlata_VenitTotalRealizat") = 0)) Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"

            If drCSP("CalculStatPlata_AsigScutConstr") = True Then
                drD112New("E3_2") = 25
            Else
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If


            If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = drCSP("CalculStatPlata_PersoaneIntretinere")
                drD112New("E3_12") = drCSP("CalculStatPlata_Deduceri")
                E1("E1_4") += drD112New("E3_12")
                drD112New("E3_13") = 0

            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value

            End If

            drD112New("E3_4") = "P"

            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = DBNull.Value
            drD112New("E3_38") = DBNull.Value
            drD112New("E3_39") = DBNull.Value
            drD112New("E3_40") = DBNull.Value
            drD112New("E3_41") = DBNull.Value
            drD112New("E3_42") = DBNull.Value
            drD112New("E3_7") = DBNull.Value

            drD112New("E3_8") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_IndS") + drCSP("CalculStatPlata_IndF")
            If drD112New("E3_3") = 1 Then
                E1("E1_1") = E1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_1") = E2("E2_1") + drD112New("E3_8")

            End If

            drD112New("E3_9") = drCSP("CalculStatPlata_aCAS") + drCSP("CalculStatPlata_aCASS") + drCSP("CalculStatPlata_aSOMAJ")
            If drD112New("E3_3") = 1 Then
                E1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_2") += drD112New("E3_9")

            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0

            drD112New("E3_14") = drCSP("CalculStatPlata_VenitBazaCalcul")
            If drD112New("E3_3") = 1 Then
                E1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_3") += drD112New("E3_14")
            End If

            drD112New("E3_15") = drCSP("CalculStatPlata_IPV")
            drD112New("E3_16") = drCSP("CalculStatPlata_SalariuNet")

            If (drCSP("CalculStatPlata_PlataIPV") > 0 OrElse drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("E3_18") = drCSP("CalculStatPlata_VenitBazaCalcul")
                drD112New("E3_33") = DBNull.Value
                drD112New("E3_34") = DBNull.Value
                drD112New("E3_15") = 0
                ' Adds to Timp_E3, since the LSC, STC and 33 rows below may also add their IPV to
                ' it.
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    E1("E1_7") = E1("E1_7") + drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    E2("E2_4") = E2("E2_4") + drD112New("E3_15")
                End If
                drD112New("E3_21") = drCSP("CalculStatPlata_IPV")
                drD112New("E3_35") = DBNull.Value
                drD112New("E3_36") = DBNull.Value

            Else
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    E1("E1_7") = E1("E1_7") + drD112New("E3_15")

                ElseIf drD112New("E3_3") = 2 Then
                    E2("E2_4") = E2("E2_4") + drD112New("E3_15")

                End If
                drD112New("E3_18") = 0
                drD112New("E3_21") = 0
            End If
            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = DBNull.Value
            drD112New("E3_32") = DBNull.Value
            drD112New("E3_23") = DBNull.Value
            drD112New("E3_24") = DBNull.Value
            drD112New("E3_25") = DBNull.Value
            drD112New("E3_26") = DBNull.Value
            drD112New("E3_27") = DBNull.Value
            drD112New("E3_28") = DBNull.Value
            drD112New("E3_29") = DBNull.Value
            drD112New("E3_30") = DBNull.Value
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If
        'ore suplimentare lsc
        If (ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0) Then
            ' LSC row (type 31): E3_8 = VenitLSC, E3_9 = aCASlsc + aCASSlsc, E3_14 = income minus
            ' both, and E3_16 = E3_14 minus IPVlsc. For example, 1000, 250, 100 and 65 give E3_14
            ' 650 and E3_16 585.
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"
            drD112New("E3_2") = 31
            If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = 0
                drD112New("E3_12") = 0
                drD112New("E3_13") = 0

            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If
            drD112New("E3_4") = "P"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = DBNull.Value
            drD112New("E3_38") = DBNull.Value
            drD112New("E3_39") = DBNull.Value
            drD112New("E3_40") = DBNull.Value
            drD112New("E3_41") = DBNull.Value
            drD112New("E3_42") = DBNull.Value
            drD112New("E3_7") = DBNull.Value

            ' Deductions and dependants are 0 on this row, so E1_4 does not change.
            drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            If drD112New("E3_3") = 1 Then
                E1("E1_1") = E1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_1") = E2("E2_1") + drD112New("E3_8")
            End If

            drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            If drD112New("E3_3") = 1 Then
                E1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_2") += drD112New("E3_9")
            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))

            If drD112New("E3_3") = 1 Then
                E1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_3") += drD112New("E3_14")

            End If
            drD112New("E3_15") = drCSP("CalculStatPlata_IPVlsc")
            drAsigurat("Timp_E3") += drD112New("E3_15")

            If drD112New("E3_3") = 1 Then
                E1("E1_7") = E1("E1_7") + drD112New("E3_15")

            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_4") = E2("E2_4") + drD112New("E3_15")


            End If
            drD112New("E3_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
            drD112New("E3_18") = 0
            drD112New("E3_33") = 0
            drD112New("E3_34") = 0
            drD112New("E3_21") = 0
            drD112New("E3_35") = 0
            drD112New("E3_36") = 0
            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = 0
            drD112New("E3_32") = 0
            drD112New("E3_23") = 0
            drD112New("E3_24") = 0
            drD112New("E3_25") = 0
            drD112New("E3_26") = 0
            drD112New("E3_27") = 0
            drD112New("E3_28") = 0
            drD112New("E3_29") = 0
            drD112New("E3_30") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If

        'ore supl stc
        If (ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0) Then
            ' STC row (type 32), taken from the previous month's calculation row. E3_4 is "A", and
            ' E3_37 is the previous month as MM-yyyy (for example 03-2020 for an April statement),
            ' followed by its days, income and contributions.
            drD112New = dsD112.Tables("asiguratE3").NewRow()
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"
            drD112New("E3_2") = 32
            If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = 0
                drD112New("E3_12") = 0
                drD112New("E3_13") = 0

            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value

            End If
            drD112New("E3_4") = "A"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = Format(DataStatLunaAnt, "MM-yyyy")
            drD112New("E3_38") = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
            drD112New("E3_39") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_40") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
            drD112New("E3_41") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_42") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            drD112New("E3_7") = 70
            drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            If drD112New("E3_3") = 1 Then
                E1("E1_1") = E1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_1") = E2("E2_1") + drD112New("E3_8")
            End If

            drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            If drD112New("E3_3") = 1 Then
                E1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_2") += drD112New("E3_9")
            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

            If drD112New("E3_3") = 1 Then
                E1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_3") += drD112New("E3_14")
            End If

            drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
            drAsigurat("Timp_E3") += drD112New("E3_15")

            If drD112New("E3_3") = 1 Then
                E1("E1_7") = E1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                E2("E2_4") = E2("E2_4") + drD112New("E3_15")
            End If
            ' Net = E3_14 − E3_15, for example 700 − 70 gives 630.
            drD112New("E3_16") = drD112New("E3_14") - drD112New("E3_15")
            drD112New("E3_18") = 0
            drD112New("E3_33") = 0
            drD112New("E3_34") = 0
            drD112New("E3_21") = 0
            drD112New("E3_35") = 0
            drD112New("E3_36") = 0
            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = 0
            drD112New("E3_32") = 0
            drD112New("E3_23") = 0
            drD112New("E3_24") = 0
            drD112New("E3_25") = 0
            drD112New("E3_26") = 0
            drD112New("E3_27") = 0
            drD112New("E3_28") = 0
            drD112New("E3_29") = 0
            drD112New("E3_30") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If

        ' Type 33 row: no medical leave, no hours and some income, together with LSC or previous
        ' STC days. The main B condition above excludes exactly this case, so the two never both
        ' appear.
        If drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ptTOTAL = 0 AndAlso drCSP("CalculStatPlata_VenitTotalRealizat") > 0 Then
            If (ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 OrElse ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0) Then

                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                drD112New("E3_2") = 33
                If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                    drD112New("E3_3") = 1
                    ' This row carries the dependants count but sets deductions to 0, so E1_4 is
                    ' not increased.
                    drD112New("E3_11") = drCSP("CalculStatPlata_PersoaneIntretinere")
                    drD112New("E3_12") = 0
                    drD112New("E3_13") = 0
                Else
                    drD112New("E3_3") = 2
                    drD112New("E3_11") = DBNull.Value
                    drD112New("E3_12") = DBNull.Value
                    drD112New("E3_13") = DBNull.Value
                End If
                drD112New("E3_4") = "P"
                drD112New("E3_5") = DBNull.Value
                drD112New("E3_6") = DBNull.Value
                drD112New("E3_37") = DBNull.Value
                drD112New("E3_38") = DBNull.Value
                drD112New("E3_39") = DBNull.Value
                drD112New("E3_40") = DBNull.Value
                drD112New("E3_41") = DBNull.Value
                drD112New("E3_42") = DBNull.Value
                drD112New("E3_7") = DBNull.Value
                drD112New("E3_8") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_IndS") + drCSP("CalculStatPlata_IndF")

                If drD112New("E3_3") = 1 Then
                    E1("E1_1") = E1("E1_1") + drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    E2("E2_1") = E2("E2_1") + drD112New("E3_8")
                End If
                drD112New("E3_9") = drCSP("CalculStatPlata_aCAS") + drCSP("CalculStatPlata_aCASS") + drCSP("CalculStatPlata_aSOMAJ")

                If drD112New("E3_3") = 1 Then
                    E1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    E2("E2_2") += drD112New("E3_9")
                End If
                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                drD112New("E3_14") = drCSP("CalculStatPlata_VenitBazaCalcul")
                If drD112New("E3_3") = 1 Then
                    E1("E1_6") += drD112New("E3_14")

                ElseIf drD112New("E3_3") = 2 Then
                    E2("E2_3") += drD112New("E3_14")

                End If
                drD112New("E3_15") = drCSP("CalculStatPlata_IPV")
                drD112New("E3_16") = drCSP("CalculStatPlata_SalariuNet")

                If (drCSP("CalculStatPlata_PlataIPV") > 0 OrElse drCSP("CalculStatPlata_AsigScutConstr")) Then
                    drD112New("E3_18") = drCSP("CalculStatPlata_VenitBazaCalcul")
                    drD112New("E3_33") = DBNull.Value
                    drD112New("E3_34") = DBNull.Value
                    drD112New("E3_15") = 0
                    drAsigurat("Timp_E3") += drD112New("E3_15")
                    If drD112New("E3_3") = 1 Then
                        E1("E1_7") = E1("E1_7") + drD112New("E3_15")

                    ElseIf drD112New("E3_3") = 2 Then
                        E2("E2_4") = E2("E2_4") + drD112New("E3_15")

                    End If
                    drD112New("E3_21") = drCSP("CalculStatPlata_IPV")
                    drD112New("E3_35") = DBNull.Value
                    drD112New("E3_36") = DBNull.Value

                Else
                    drAsigurat("Timp_E3") += drD112New("E3_15")
                    If drD112New("E3_3") = 1 Then
                        E1("E1_7") = E1("E1_7") + drD112New("E3_15")

                    ElseIf drD112New("E3_3") = 2 Then
                        E2("E2_4") = E2("E2_4") + drD112New("E3_15")

                    End If
                    drD112New("E3_18") = 0
                    drD112New("E3_21") = 0
                End If
                drD112New("E3_19") = 0
                drD112New("E3_31") = DBNull.Value
                drD112New("E3_20") = DBNull.Value
                drD112New("E3_22") = DBNull.Value
                drD112New("E3_32") = DBNull.Value
                drD112New("E3_23") = DBNull.Value
                drD112New("E3_24") = DBNull.Value
                drD112New("E3_25") = DBNull.Value
                drD112New("E3_26") = DBNull.Value
                drD112New("E3_27") = DBNull.Value
                drD112New("E3_28") = DBNull.Value
                drD112New("E3_29") = DBNull.Value
                drD112New("E3_30") = DBNull.Value
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If

        End If

    End Sub
#End Region

    ''' <summary>
    ''' Entry point. It builds the whole declaration, asks the user for the rectification type, and
    ''' either shows the collected messages or writes the XML file. Any early return, including a
    ''' cancelled dialog, writes nothing.
    ''' </summary>
    Public Sub Fill_D112() Implements CALLARO.Declaratia112.Fill_D112
        ' A new DataSet each call, so a repeated call starts empty; the XSD loaded below defines
        ' every table and column the builders use.
        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim ds As New DataSet

        Dim xsdspath As String = Application.StartupPath & "\Referinte\DeclaratiiXSD\D112_2020.05.xsd"


        dsD112.Clear()

        dsD112.ReadXmlSchema(xsdspath)
        m = ""
        ' The previous statement is found by the date of the previous month. A missing one gives
        ' an id that the test further down treats as none (not above 0).
        DataStatLunaAnt = DataStat.AddMonths(-1)
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", CType(1, torvaTia.IST_PUB.Utile._SelectScalar), "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, CType(1, torvaTia.IST_PUB.Utile._ReturnDateTime)) & "'"))

        Dim dtSocietate As DataTable = New isInterog(4194).ispDataTable
        ' The first row with Societati_IdObiectTipuri=20 is the declaring company; with no such
        ' row, the (0) index throws.
        drSocietate = dtSocietate.Select("Societati_IdObiectTipuri=20")(0)
        ' Employee parameter rows; the primary key set below lets Rows.Find look an employee up by
        ' Salariat_Id.
        Dim dtParam As DataTable = New isInterog(2020).ispDataTable

        ' Per-entity rows for the current and previous statements, passed to
        ' Secţiunea_Angajator_F1_F2.
        Dim dtStatia112 As DataTable = New isInterog(148261, "IdStatPlata=" & IdFisa).ispDataTable

        Dim dtStatia112Ant As DataTable = New isInterog(148261, "IdStatPlata=" & idStatPlataAnt).ispDataTable


        iscom.GetParamFisc(DataStat)


        dtParam.PrimaryKey = New DataColumn() {dtParam.Columns("Salariat_Id")}
        ' With no calculation rows, the method stops before building anything.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If

        ' The query text is stored in dtInterogari under an id, and the WHERE clause for the
        ' previous statement is appended to it.
        Dim strCom0 As String = appShared.ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        Dim str20 As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt
        dtCalculStatAnt = ist.GetTableFromSelect(strCom0 & str20)


        Dim dtStatAnt As DataTable = Nothing
        ' Only an existing previous statement is queried; the first row of that result is used.
        If idStatPlataAnt > 0 Then
            strCom0 = appShared.ISS.dtInterogari.Select("Id=3869")(0)("Valoare")
            Dim str2 As String = " WHERE StatePlata.Id=" & idStatPlataAnt
            dtStatAnt = ist.GetTableFromSelect(strCom0 & str2)
            ' drStatPlataAnt is read by Secţiunea_Angajator_A and _B (the STC amounts).
            drStatPlataAnt = dtStatAnt.Select("")(0)
        Else
            ' No previous statement: an empty row of the same columns, whose amounts count as 0.
            drStatPlataAnt = drStatPlata.Table.NewRow
        End If


        ' Clear removes rows but keeps the schema loaded above.
        dsD112.Clear()
        sumRecCCI = 0


        '<Se deschide form frmD112TipRectificativa
        Dim frm = New frmD112TipRectificativa
        ' 0 means an original declaration; otherwise the number comes from the selected
        ' rectification radio button.
        Dim rectif As Int16 = 0
        frm.ShowDialog()
        ' Cancelling the dialog stops the whole generation.
        If frm.DialogResult = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If frm.rbtDI.Checked Then
            rectif = 0
        Else
            ' Every control in panTipRect is cast to RadioButton by the loop, so another control
            ' type there throws. With none checked, rectif stays 0.
            For Each rb As RadioButton In frm.panTipRect.Controls
                If rb.Checked Then
                    ' The character after the first underscore becomes the number, for example a
                    ' name ending "_4" gives 4. A name without an underscore makes IndexOf return
                    ' −1, so the first character is read instead.
                    rectif = rb.Name.Substring(rb.Name.IndexOf("_") + 1, 1)
                    Exit For
                End If
            Next
        End If
        'Se deschide form frmD112TipRectificativa>

        Secţiunea_DeclaraţieUnica(rectif)
        ' Secţiunea_Angajator must come before Secţiunea_Angajator_A, which writes totalPlata_A
        ' into its row; the remaining employer sections are independent of each other.
        Secţiunea_Angajator()
        Secţiunea_Angajator_A()
        Secţiunea_Angajator_B()
        Secţiunea_Angajator_C1()
        Secţiunea_Angajator_C2()
        Secţiunea_Angajator_C3()
        Secţiunea_Angajator_C4()
        Secţiunea_Angajator_C5()
        Secţiunea_Angajator_F1_F2(dtStatia112, dtStatia112Ant)

        ' Employees are numbered from 1 in name order, and a skipped employee does not use up a
        ' number.
        nrcrt = 0
        For Each drCSP As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire")
            idSalariatCur = drCSP("CalculStatPlata_idSalariat")
            numeangajat = drCSP("CalculStatPlata_Denumire")

            ' Rows with a negative VenitTotal get no sections at all.
            If drCSP("CalculStatPlata_VenitTotal") < 0 Then
            Else
                Dim drCalculStatAnt As DataRow = Nothing
                ' The first previous-month row for the same employee, or an empty row when there
                ' is none, so the previous-month column reads below still work.
                If dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                    drCalculStatAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                Else
                    drCalculStatAnt = dtCalculStatAnt.NewRow
                End If

                ' Find returns Nothing for an unknown employee id, which makes Secţiunea_Asigurat
                ' throw.
                Dim drSal As DataRow = dtParam.Rows.Find(CInt(drCSP("CalculStatPlata_IdSalariat")))
                nrcrt += 1
                Secţiunea_Asigurat(drCSP, drSal)
                Dim dtPersInt As DataTable = iscom.GetPersoaneIntretinere(drCSP, intervalStat)
                Dim nrCoAsig As Integer = 0
                If dtPersInt.Rows.Count > 0 Then
                    For Each drPi As DataRow In dtPersInt.Rows
                        ' Each True has already added a coAsigurati row. On the fourth, the
                        ' message is added and the loop stops, and that message blocks writing the
                        ' file.
                        If Secţiunea_COAsigurat(drPi) = True Then
                            If nrCoAsig = 3 Then
                                m &= vbNewLine & drCSP("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                Exit For
                            End If
                            nrCoAsig += 1
                        End If
                    Next
                End If

                ' Same test as the "A" case in Secţiunea_Asigurat_E123. A and A1 handle the plain
                ' case, while B1 to B41 plus the certificates handle leave, STC or LSC. B1 must
                ' come before B2 and B4, and B4 before B41.
                If drCSP("CalculStatPlata_ZileCM") = 0 AndAlso ist.getIntegerValue(drCalculStatAnt("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
                    Secţiunea_Asigurat_A(drCSP)
                    Secţiunea_Asigurat_A1(drCSP)
                Else
                    Secţiunea_Asigurat_B1(drCSP, drCalculStatAnt)
                    Secţiunea_Asigurat_B2(drCSP)
                    Secţiunea_Asigurat_B3(drCSP)
                    Secţiunea_Asigurat_B4(drCSP, drCalculStatAnt)
                    Secţiunea_Asigurat_B41(drCSP, drCalculStatAnt)
                    ' Only certificates whose start and end both fall inside the month are picked
                    ' up.
                    Dim selConcMed = "ConcediiMedicale_IdSalariat ='" & drCSP("CalculStatPlata_IdSalariat").ToString & "' AND ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi) & "' AND ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi) & "'"
                    Dim dt As DataTable = New isInterog(4054, selConcMed).ispDataTable

                    For Each drCM As DataRow In dt.Rows
                        Dim mesaj As String = Secţiunea_Asigurat_D(drCM, drCSP("CalculStatPlata_Denumire"))
                        If mesaj <> "" Then
                            m &= vbNewLine & mesaj
                        End If
                    Next
                End If
                Secţiunea_Asigurat_E123(drCSP, drCalculStatAnt)
            End If 'venit net pozitiv
        Next
        ' Any message blocks the file; all of them are shown together.
        If m <> "" Then
            MsgBox(m)
        Else
            Dim pad As String
            ' Pads the month to two digits, so April 2020 gives "2020.04". A rectification adds
            ' "_REC _", the number, "_" and the first ten characters of today's date text.
            If DataStat.Month < 10 Then pad = "0" Else pad = ""
            If rectif > 0 Then
                unicD112 = DataStat.Year & "." & pad & DataStat.Month & "_REC " & "_" & rectif & "_" & Today().ToString.Substring(0, 10)
            Else
                unicD112 = DataStat.Year & "." & pad & DataStat.Month
            End If

            Dim path As String = appShared.ISS.FolderGarneTo_Date & "\XML\D112"

            ist.VerificareCreareFolderSetDrepturi(path)

            Dim DeclOutPath As String = path & "\D112_" & unicD112 & ".XML"


            Dim dsSchxml As String = dsD112.GetXmlSchema
            ' Replacing CRLF with LF and then LF with CRLF makes every line ending CRLF, whatever
            ' mix GetXml produced.
            Dim dsXml As String = dsD112.GetXml.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Dim returnXml As String
            Dim returnXmlRow As String
            Dim lines As New List(Of String)

            ' Splitting on CR leaves each line after the first starting with the LF, which the
            ' Substring(1) calls below remove.
            Dim XmlReshape() As String = dsXml.Split(vbCr)
            returnXml = ""
            For Each returnXmlRow In XmlReshape
                ' The DataSet wrapper lines are dropped, so declaratieUnica becomes the root
                ' element.
                If returnXmlRow Like "*<NewDataSet xmlns=*" Or returnXmlRow Like "*</NewDataSet>*" Then

                ElseIf returnXmlRow Like "*<declaratieUnica luna_r=*" Then
                    ' The root line is assigned, not appended, and its ">" gets the declaration
                    ' namespace attribute in front of it.
                    returnXml = returnXmlRow.Trim.Replace(">", " xmlns=""" & "mfp:anaf:dgti:declaratie_unica:declaratie:v6" & """>")
                ElseIf returnXmlRow Like "*asiguratD*" Then
                    ' asiguratD lines are held back and emitted just before the next line
                    ' containing asiguratE, so the certificates are moved after the other
                    ' sections; if no such line follows, they are not written.
                    lines.Add(returnXmlRow)
                ElseIf returnXmlRow Like "*asiguratE*" And lines.Count > 0 Then
                    ' Inside this loop, ist is a local integer index that hides the helper field.
                    ' The held lines are appended as they are.
                    For ist As Integer = 0 To lines.Count - 1
                        returnXml += lines(ist)
                    Next
                    lines.Clear()

                    ' Empty D_3 and D_4 attributes are removed from the lines processed here.
                    returnXml = returnXml & vbCrLf & returnXmlRow.Substring(1, returnXmlRow.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                Else
                    returnXml = returnXml & vbCrLf & returnXmlRow.Substring(1, returnXmlRow.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                End If
            Next

            Try
                ' Writes the reshaped XML, replacing any file with the same name; an exception
                ' only shows its message.
                Dim objWriter As New System.IO.StreamWriter(DeclOutPath)
                objWriter.Write(returnXml)
                objWriter.Close()
                ' On success the user can open the output folder in Explorer.
                If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Process.Start("explorer.exe", path)
                End If
            Catch Exp As Exception
                MsgBox(Exp.Message)
            End Try
        End If


    End Sub

End Class
