' Builds the employer part of the D112 dataset in dsD112: one row in "angajator" from the company
' row drSocietate and the payroll row drStatPlata, a fixed series of obligation rows in
' "angajatorA", and one row each in "angajatorB" and "angajatorC1" through "angajatorC5". Each
' method follows the same steps: NewRow, then ist.setDataRowNonNull, then explicit assignments,
' then Rows.Add. drD112New is reused as a scratch reference for every table. Secţiunea_Angajator
' must run before Secţiunea_Angajator_A, because the latter writes totalPlata_A back into
' drSecţiunea_Angajator. drAngajatorA_480 and drAngajatorC4 keep live references to two of the
' added rows for use elsewhere in the class.
Partial Public Class D112_2023_02
    Inherits Form
    Implements Declaratia112

#Region "Secţiunea angajator"

    ''' <summary>
    ''' Fills the single "angajator" row. Identity and contact columns are copied from drSocietate,
    ''' and turnover and construction-share columns from drStatPlata. The construction flags and
    ''' caenC are then derived from the two share values.
    ''' </summary>
    Private Sub Secţiunea_Angajator()
        drSecţiunea_Angajator = dsD112.Tables("angajator").NewRow
        ' Called before any assignment, so every explicit value set below overrides whatever this
        ' call places in the row.
        ist.setDataRowNonNull(drSecţiunea_Angajator)
        drSecţiunea_Angajator("cIf") = drSocietate("Societati_CIF")
        ' cIfS is forced to DBNull even after the non-null setup call, so it always leaves this
        ' method empty.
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
        ' datCAM is a constant 1 here, so the datCAM tests at the two If statements below always
        ' pass and only the pond1 and pond1_a checks decide the outcome.
        drSecţiunea_Angajator("datCAM") = 1

        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")
        ' Either share at or above 80 sets both flags and keeps the six turnover columns. For
        ' example, pond1_a = 50 and pond1 = 85 keeps them, and so does pond1_a = 90 with pond1 =
        ' 40. If both values are below 80, all six columns are cleared to DBNull.
        If (drSecţiunea_Angajator("datCAM") = 1) And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80) Then
            drSecţiunea_Angajator("bifa_CAM") = 1
            drSecţiunea_Angajator("bifa_AgCon") = 1
        Else
            drSecţiunea_Angajator("bifa_CAM") = 0
            drSecţiunea_Angajator("bifa_AgCon") = DBNull.Value
            drSecţiunea_Angajator("cifAf1_a") = DBNull.Value
            drSecţiunea_Angajator("cifAf2_a") = DBNull.Value
            drSecţiunea_Angajator("pond1_a") = DBNull.Value
            drSecţiunea_Angajator("cifAf1") = DBNull.Value
            drSecţiunea_Angajator("cifAf2") = DBNull.Value
            drSecţiunea_Angajator("pond1") = DBNull.Value
        End If
        ' This test reads pond1 after the block above, so in the cleared case it sees DBNull
        ' passed through ist.getIntegerValue. caenC is filled only when the current-period share
        ' is at least 80: pond1 = 85 fills it, but pond1_a = 90 with pond1 = 40 leaves it DBNull
        ' even though bifa_CAM is 1.
        If drSecţiunea_Angajator("datCAM") = 1 And (ist.getIntegerValue(drSecţiunea_Angajator("pond1")) >= 80) Then   'daca sunt in perioada perespectiva in care am aplicat contributia daca am realizat venituri in constructii si la sfarsitul anului am respectat procentul
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If
        ' The row is added here, but the reference stays in drSecţiunea_Angajator, so later writes
        ' such as totalPlata_A still reach the stored row.
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)

    End Sub

#End Region

#Region "Secţiunea angajator - tabelul A"


    ''' <summary>
    ''' Adds the obligation rows to "angajatorA" in a fixed order: 602, 412, 432, 481, 482, 483
    ''' (only when Constructii is True), 480, 458, 459. That gives 8 or 9 rows. Each row's A_plata
    ''' is summed into totalPlataA.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        Dim totalPlataA As Integer = 0
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "602"
        ' Compares DataStat against the values from ist.GetData(1, 7, 2018) and ist.GetData(1, 6,
        ' 2018). If neither Case matches, A_codBugetar keeps whatever the setup call left in it.
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "20470101XX"
        End Select
        Dim aCASstc As Integer = 0
        Dim aCASSstc As Integer = 0
        Dim IPVantstc As Integer = 0
        ' With no previous-period row, the three carried-over amounts stay 0 and only
        ' current-period values are used.
        If drStatPlataAnt IsNot Nothing Then
            IPVantstc = ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc"))
            aCASstc = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc"))   'le aducem pentru ca elementele aferente CAS se vor calcula o singura data, anume in perioada in care au fost aduse ziua, luna, deci este prima data cand se calculeaza si de aceea nu se poate elimina cea de acum 2 luni
            aCASSstc = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc"))
        End If
        ' For example, IPV 1000 plus previous IPVstc 50 plus IPVlsc 20 gives A_datorat 1070. With
        ' IPVscutit 70, A_plata at the next step is 1070 − 0 − 70 = 1000.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + IPVantstc + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "412"
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        ' Same pattern as the 602 row: the current aCAS plus the previous period's aCASstc plus
        ' aCASlsc. There is no exempt amount, so A_plata equals A_datorat.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + aCASstc + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "432"
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + aCASSstc + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        ' A_deductibil is not assigned for this row, so the subtraction below uses the value left
        ' by ist.setDataRowNonNull.
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "481"
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        ' Rows 481 and 482 are always added with zero amounts, so they contribute nothing to
        ' totalPlataA.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "482"
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)


        ' The 483 row exists only when Constructii is True. Its budget code is fixed and does not
        ' depend on DataStat.
        If Constructii = True Then
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "483"
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            totalPlataA += CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        ' The reference is taken before the fields are filled. Because it points to the same
        ' DataRow that is added below, every value set afterwards is visible through
        ' drAngajatorA_480.
        drAngajatorA_480 = drD112New   'retinem randul tabelului A480 - CAM angajator, pentru asociere cu formularul 212, pentru adaugarea la fisa de CAM calculat si neretras de angajatorilul nostru

        drD112New("A_codOblig") = "480"
        drD112New("A_codBugetar") = "20470300XX"
        ' Sums the ordinary and construction amounts: sCAM 300 with sCAMconstr 40 gives 340 due
        ' and 340 to pay.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "458"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)


        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "459"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' Written into the "angajator" row created by Secţiunea_Angajator. For example, rows
        ' paying 1000, 500, 400, 0, 0 and 340 (with no 483 row) give a total of 2240.
        drSecţiunea_Angajator("totalPlata_A") = totalPlataA
    End Sub

#End Region

#Region "Secţiunea angajator - tabelul B"

    ''' <summary>
    ''' Fills one "angajatorB" row with headcounts and the gross salary total.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()

        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Employees minus pensioners: 10 employees of whom 2 are pensioners gives B_cnp = 8, while
        ' B_sanatate keeps the full 10.
        drD112New("B_cnp") = CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati"))

        Dim B_pensie As Integer = 0
        For Each drCS As DataRow In dtCalculStat.Rows
            ' Each calculation row is counted at most once, because OrElse stops at the first true
            ' test. A row with aCAS 0, aCAScons 0 and aCASlsc −5 is still counted, since the last
            ' test checks for nonzero rather than positive.
            If CInt(drCS("CalculStatPlata_aCAS")) > 0 OrElse CInt(drCS("CalculStatPlata_aCAScons")) > 0 OrElse ist.getIntegerValue(drCS("CalculStatPlata_aCASlsc")) <> 0 Then
                B_pensie += 1
            End If
        Next
        drD112New("B_pensie") = B_pensie

        Dim Vbruts_a = 0
        ' The previous-period VenitSTC is added only when drStatPlataAnt exists. Otherwise it
        ' contributes 0.
        If drStatPlataAnt IsNot Nothing Then
            Vbruts_a = ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC"))
        End If

        ' Example: VenitTotalRealizat 50000, IndS 1200, previous VenitSTC 800 and VenitLSC 0 give
        ' 52000.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) + CInt(drStatPlata("StatePlata_IndS")) + Vbruts_a + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))   'VbrutS_05502--ex 418
        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))   'NrSalriati_05502--ex 416

        dsD112.Tables("angajatorB").Rows.Add(drD112New)

    End Sub

#End Region

#Region "Secţiunea angajator - Tabelul C1"

    ''' <summary>
    ''' Fills one "angajatorC1" row. Split() with no arguments breaks TotalVenitConditiiMunca on
    ''' whitespace, and the first three tokens become C1_11, C1_21 and C1_31. Fewer than three
    ''' tokens raises an index error, and an empty token from doubled spaces fails in CInt.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)
        Dim CampVenit() As String = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split()
        drD112New("C1_11") = CInt(CampVenit(0))
        drD112New("C1_12") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_13") = 0
        drD112New("C1_21") = CInt(CampVenit(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(CampVenit(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        ' Sum of the three tokens: "100 200 300" gives C1_T1 = 600.
        drD112New("C1_T1") = CInt(CampVenit(0)) + CInt(CampVenit(1)) + CInt(CampVenit(2))
        ' Same rounded BazaCAScm value as C1_12, since only the first group carries a base.
        drD112New("C1_T2") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

#End Region

#Region "Secţiunea angajator - tabelul C2"

    ''' <summary>
    ''' Fills one "angajatorC2" row from five whitespace-separated fields of drStatPlata. Each field
    ''' must hold at least eight numeric tokens. The strings are converted to Integer implicitly, so
    ''' a missing or non-numeric token throws.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()
        Dim CampCMs() As String = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split()

        Dim Cnt12_01s As Integer = CampCMs(0)
        Dim Cnt13_01s As Integer = CampCMs(1)
        Dim Cnt14_01s As Integer = CampCMs(2)
        Dim Cnt15_01s As Integer = CampCMs(3)
        Dim Cnt16_01s As Integer = CampCMs(4)
        Dim Cnt17_01s As Integer = CampCMs(5)
        Dim Cnt01_04s As Integer = CampCMs(6)
        Dim Cnt21_01s As Integer = CampCMs(7)

        Dim Ns1 As String() = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split()
        Dim Z01s As Integer = Ns1(0)
        Dim Z02s As Integer = Ns1(1)
        Dim Z03s As Integer = Ns1(2)
        Dim Z04s As Integer = Ns1(3)
        Dim Z05s As Integer = Ns1(4)
        Dim Z06s As Integer = Ns1(5)
        Dim Z07s As Integer = Ns1(6)
        Dim Z08s As Integer = Ns1(7)

        Dim Nf1 As String() = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split()
        Dim Z01f As Integer = Nf1(0)
        Dim Z02f As Integer = Nf1(1)
        Dim Z03f As Integer = Nf1(2)
        Dim Z04f As Integer = Nf1(3)
        Dim Z05f As Integer = Nf1(4)
        Dim Z06f As Integer = Nf1(5)
        Dim Z07f As Integer = Nf1(6)
        Dim Z08f As Integer = Nf1(7)

        Dim I1s As String() = drStatPlata("StatePlata_IndTipCMs").ToString.Split()
        Dim I01s As Integer = I1s(0)
        Dim I02s As Integer = I1s(1)
        Dim I03s As Integer = I1s(2)
        Dim I04s As Integer = I1s(3)
        Dim I05s As Integer = I1s(4)
        Dim I06s As Integer = I1s(5)
        Dim I07s As Integer = I1s(6)
        Dim I08s As Integer = I1s(7)

        Dim I1f As String() = drStatPlata("StatePlata_IndTipCMf").ToString.Split()
        Dim I01f As Integer = I1f(0)
        Dim I02f As Integer = I1f(1)
        Dim I03f As Integer = I1f(2)
        Dim I04f As Integer = I1f(3)
        Dim I05f As Integer = I1f(4)
        Dim I06f As Integer = I1f(5)
        Dim I07f As Integer = I1f(6)
        Dim I08f As Integer = I1f(7)


        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Tokens are not mapped in index order. Count token 5 goes with day and amount token index
        ' 5 into the C2_11x group, and count token 6 goes with index 6 into the C2_21x group,
        ' between the first and second main groups.
        drD112New("C2_11") = Cnt12_01s
        drD112New("C2_12") = Z01s + Z01f
        drD112New("C2_13") = Z01s
        drD112New("C2_14") = Z01f
        drD112New("C2_15") = I01s
        drD112New("C2_16") = I01f

        drD112New("C2_111") = Cnt17_01s
        drD112New("C2_112") = Z06s + Z06f
        drD112New("C2_113") = Z06s
        drD112New("C2_114") = Z06f
        drD112New("C2_115") = I06s
        drD112New("C2_116") = I06f

        drD112New("C2_21") = Cnt13_01s
        drD112New("C2_22") = Z02s + Z02f
        drD112New("C2_23") = Z02s
        drD112New("C2_24") = Z02f
        drD112New("C2_25") = I02s
        drD112New("C2_26") = I02f

        drD112New("C2_211") = Cnt01_04s
        drD112New("C2_212") = Z07s + Z07f
        drD112New("C2_213") = Z07s
        drD112New("C2_214") = Z07f
        drD112New("C2_215") = I07s
        drD112New("C2_216") = I07f

        ' Groups 3, 4, 4a and 5 set only the total days and the "f" days and amounts. Their "s"
        ' day and amount columns keep what the setup call left.
        drD112New("C2_31") = Cnt14_01s
        drD112New("C2_32") = Z03s + Z03f
        drD112New("C2_34") = Z03f
        drD112New("C2_36") = I03f

        drD112New("C2_41") = Cnt15_01s
        drD112New("C2_42") = Z04s + Z04f
        drD112New("C2_41a") = Cnt21_01s
        drD112New("C2_42a") = Z08s + Z08f
        drD112New("C2_44") = Z04f
        drD112New("C2_44a") = Z08f
        drD112New("C2_46") = I04f
        drD112New("C2_46a") = I08f

        drD112New("C2_51") = Cnt16_01s
        drD112New("C2_52") = Z05s + Z05f
        drD112New("C2_54") = Z05f
        drD112New("C2_56") = I05f

        ' Totals the "f" amounts of indexes 0 to 4 and 7 only, leaving out indexes 5 and 6. For
        ' example, f amounts 10, 20, 30, 40, 50, 60, 70, 80 give 10+20+30+40+50+80 = 230.
        drD112New("C2_T6") = I01f + I02f + I03f + I04f + I05f + I08f

        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        ' C2_140 always repeats the IndF value stored in C2_10.
        drD112New("C2_140") = drD112New("C2_10")
        dsD112.Tables("angajatorC2").Rows.Add(drD112New)

    End Sub


#End Region

#Region "Secţiunea angajator - Tabelul C3"

    ''' <summary>
    ''' Adds one "angajatorC3" row with every listed column set to 0; no payroll data is read.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C3()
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
#End Region

#Region "Secţiunea angajator - tabelul C4"

    Private Sub Secţiunea_Angajator_C4()
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        ' The reference is kept before the fields are filled, so drAngajatorC4 also sees the base
        ' and amount assigned below.
        drAngajatorC4 = drD112New   'pentru asocierea cu 212 si adaugarea la fisa de cam calculat dar neretras de angajatorul nostru
        ' Base and amount each combine the ordinary and construction parts: BazaCAM 40000 with
        ' BazaCAMconstr 5000 gives C4_baza 45000.
        drD112New("C4_baza") = CInt(drStatPlata("StatePlata_BazaCAM")) + CInt(drStatPlata("StatePlata_BazaCAMconstr"))
        drD112New("C4_ct") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        dsD112.Tables("angajatorC4").Rows.Add(drD112New)

    End Sub

#End Region

#Region "Secţiunea angajator - tabelul C5"
    ''' <summary>
    ''' Adds one "angajatorC5" row without explicit values, so its contents are only what
    ''' ist.setDataRowNonNull puts in.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)
        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub
#End Region

End Class
