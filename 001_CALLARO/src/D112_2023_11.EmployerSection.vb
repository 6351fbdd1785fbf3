' Builds the employer part of the declaration in the dsD112 dataset. Each routine creates a new
' row in one named table, passes it through ist.setDataRowNonNull, fills it and appends it.
' Section A is the exception and adds several rows. Values come from the company row drSocietate,
' the current payroll row drStatPlata, the optional previous-period row drStatPlataAnt and the
' per-employee rows in dtCalculStat. Secţiunea_Angajator must run before Secţiunea_Angajator_A,
' because A writes its grand total into the row held in drSecţiunea_Angajator. Every later routine
' reuses drD112New as its working row.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class D112_2023_11
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' Copies the company's identity, addresses and contact data into the main employer row. It
    ''' then decides, from the construction-weight percentages, whether the turnover fields and the
    ''' CAM and construction flags are kept.
    ''' </summary>
    Private Sub Secţiunea_Angajator()
        drSecţiunea_Angajator = dsD112.Tables("angajator").NewRow
        ist.setDataRowNonNull(drSecţiunea_Angajator)
        drSecţiunea_Angajator("cIf") = drSocietate("Societati_CIF")
        ' cIfS is always left null by this routine.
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
        ' datCAM is hard-set to 1, so both tests below depend only on the pond1 and pond1_a
        ' percentages.
        drSecţiunea_Angajator("datCAM") = 1
        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")
        ' Either year's construction share reaching 80 keeps all six turnover fields and sets both
        ' flags. For example, pond1 = 85 and pond1_a = 40 give bifa_CAM = 1. With pond1 = 70 and
        ' pond1_a = 60, bifa_CAM becomes 0, bifa_AgCon becomes null and all six turnover and share
        ' fields are nulled.
        If (drSecţiunea_Angajator("datCAM") = 1) _
            And (drSecţiunea_Angajator("pond1_a") >= 80 _
            Or drSecţiunea_Angajator("pond1") >= 80) Then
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
        ' caenC looks only at the current-period share. For example, pond1_a = 90 with pond1 = 50
        ' sets bifa_CAM but leaves caenC null. When the branch above has nulled pond1, the value
        ' is read through ist.getIntegerValue instead of being compared directly.
        If drSecţiunea_Angajator("datCAM") = 1 _
            And ist.getIntegerValue(drSecţiunea_Angajator("pond1")) >= 80 Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If
        ' The row object stays referenced by drSecţiunea_Angajator after it is added, so section A
        ' can still write totalPlata_A into it.
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)

    End Sub

    ''' <summary>
    ''' Adds one angajatorA row per obligation code, in this order: 602, 412, 432, 481, 482, then
    ''' 483 only for construction, then 480, 458 and 459. A running sum pvpt collects each row's
    ''' A_plata and ends up in the main employer row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        Dim pvpt As Integer = 0
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "602"
        ' The budget code depends on DataStat against two ist.GetData boundaries. When DataStat
        ' falls between them, neither assignment runs and A_codBugetar keeps whatever
        ' setDataRowNonNull left. The same pattern repeats for codes 412 to 482.
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        Else
            If DataStat <= ist.GetData(1, 6, 2018) Then
                drD112New("A_codBugetar") = "20470101XX"
            End If
        End If
        Dim vstcCAS As Integer = 0
        Dim vstcCASS As Integer = 0
        Dim vstcIPV As Integer = 0
        ' The previous-period amounts are added only when a previous payroll row exists; otherwise
        ' all three stay 0.
        If Not drStatPlataAnt Is Nothing Then
            vstcIPV = ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc"))
            vstcCAS = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc"))
            vstcCASS = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc"))
        End If
        ' The amount due is the current IPV plus the previous period's amount plus the current lsc
        ' amount. For example, 1000 + 50 + 0 = 1050 due; with 200 exempt, A_plata = 1050 - 0 - 200
        ' = 850.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + vstcIPV + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "412"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        Else
            If DataStat <= ist.GetData(1, 6, 2018) Then
                drD112New("A_codBugetar") = "5502XXXXXX"
            End If
        End If
        ' The 412 row sets no exemption, so its payment is simply due minus 0.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + vstcCAS + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "432"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        Else
            If DataStat <= ist.GetData(1, 6, 2018) Then
                drD112New("A_codBugetar") = "5502XXXXXX"
            End If
        End If
        ' A_deductibil is not assigned on this row. The payment calculation therefore subtracts
        ' whatever value setDataRowNonNull left in it, together with the CASS exemption.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + vstcCASS + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "481"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        Else
            If DataStat <= ist.GetData(1, 6, 2018) Then
                drD112New("A_codBugetar") = "5502XXXXXX"
            End If
        End If
        ' Codes 481 and 482 are always written with zero amounts, so they add nothing to pvpt.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "482"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        Else
            If DataStat <= ist.GetData(1, 6, 2018) Then
                drD112New("A_codBugetar") = "5502XXXXXX"
            End If
        End If
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' The 483 row exists only when Constructii is true. Its budget code is fixed and does not
        ' depend on DataStat.
        If Constructii Then
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "483"
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            pvpt = pvpt + CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        ' drAngajatorA_480 is left pointing at the 480 row after this routine returns.
        drAngajatorA_480 = drD112New
        drD112New("A_codOblig") = "480"
        drD112New("A_codBugetar") = "20470300XX"
        ' The CAM amount due is the normal plus the construction CAM, the same two columns that
        ' Secţiunea_Angajator_C4 sums into C4_ct.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Codes 458 and 459 are always zero and do not change pvpt.
        drD112New("A_codOblig") = "458"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "459"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        pvpt = pvpt + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' This needs drSecţiunea_Angajator from Secţiunea_Angajator. For example, rows paying 850,
        ' 3000, 1200 and 400 (the rest zero) give totalPlata_A = 5450.
        drSecţiunea_Angajator("totalPlata_A") = pvpt
    End Sub

    ''' <summary>
    ''' Fills the single angajatorB row with headcounts and gross salary income. The pension
    ''' headcount is derived from the per-employee rows in dtCalculStat.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()
        Dim nrSalOblig As Integer
        Dim drCalculStat As DataRow

        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Employees minus pensioners; for example, 12 salaried with 2 pensioners gives B_cnp = 10.
        drD112New("B_cnp") = CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati"))

        nrSalOblig = 0
        ' Each employee row counts once if its CAS or construction CAS is positive, or its lsc
        ' amount is nonzero. A row meeting several of these conditions is still counted only once.
        For Each drCalculStat In dtCalculStat.Rows
            If CInt(drCalculStat("CalculStatPlata_aCAS")) > 0 _
                OrElse CInt(drCalculStat("CalculStatPlata_aCAScons")) > 0 _
                OrElse ist.getIntegerValue(drCalculStat("CalculStatPlata_aCASlsc")) <> 0 Then
                nrSalOblig = nrSalOblig + 1
            End If
        Next
        drD112New("B_pensie") = nrSalOblig
        Dim vstcB As Integer = 0
        ' The previous-period income is included only when drStatPlataAnt exists; otherwise it
        ' stays 0.
        If Not drStatPlataAnt Is Nothing Then vstcB = ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC"))
        ' Gross salary is the total realized income plus IndS, plus the previous-period income,
        ' plus the current lsc income.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) _
            + CInt(drStatPlata("StatePlata_IndS")) + vstcB _
            + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))
        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))
        ' The five *_111 fields are always written as zero.
        drD112New("nrSal1_111") = 0
        drD112New("nrSal2_111") = 0
        drD112New("bazaCAS_111") = 0
        drD112New("CAS_111") = 0
        drD112New("nrSal3_111") = 0


        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Fills the angajatorC1 row. StatePlata_TotalVenitConditiiMunca holds at least three
    ''' whitespace-separated integers, and Split with no arguments splits on whitespace. For
    ''' example, "100 20 0" gives C1_11 = 100, C1_21 = 20, C1_31 = 0 and C1_T1 = 120. Fewer than
    ''' three tokens, or a non-numeric token, makes the indexing or CInt throw.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        Dim x As String()

        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)

        x = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split
        drD112New("C1_11") = CInt(x(0))
        ' C1_12 and C1_T2 both take the same base rounded by ist.RotRON, so the total equals the
        ' single filled line.
        drD112New("C1_12") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_13") = 0
        drD112New("C1_21") = CInt(x(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(x(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        drD112New("C1_T1") = CInt(x(0)) + CInt(x(1)) + CInt(x(2))
        drD112New("C1_T2") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_T") = 0
        ' C1_T3 takes sCAS directly; the other amount columns stay zero.
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0

        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Fills the angajatorC2 row from five drStatPlata strings. Each string must hold at least
    ''' eight whitespace-separated integers: case counts, one day count (x), another day count (y),
    ''' and two amount strings (z). Tokens 0 to 4 go to the vN1 to vN5 groups, and tokens 5 to 7 go
    ''' to the separate a-suffixed variables.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()
        Dim v As String()
        Dim x As String()
        Dim y As String()
        Dim z As String()
        Dim v11 As Integer
        Dim v12 As Integer
        Dim v13 As Integer
        Dim v14 As Integer
        Dim v15 As Integer
        Dim v21 As Integer
        Dim v22 As Integer
        Dim v23 As Integer
        Dim v24 As Integer
        Dim v25 As Integer
        Dim v31 As Integer
        Dim v32 As Integer
        Dim v33 As Integer
        Dim v34 As Integer
        Dim v35 As Integer
        Dim v41 As Integer
        Dim v42 As Integer
        Dim v43 As Integer
        Dim v44 As Integer
        Dim v45 As Integer
        Dim v51 As Integer
        Dim v52 As Integer
        Dim v53 As Integer
        Dim v54 As Integer
        Dim v55 As Integer
        ' The token index picks the group. For example, "3 1 0 0 0 2 0 0" gives v11 = 3, v21 = 1
        ' and v42a = 2.
        v = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split
        v11 = CInt(v(0))
        v21 = CInt(v(1))
        v31 = CInt(v(2))
        v41 = CInt(v(3))
        v51 = CInt(v(4))
        Dim v42a As Integer = CInt(v(5))
        Dim v52a As Integer = CInt(v(6))
        Dim v53a As Integer = CInt(v(7))
        x = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        v12 = CInt(x(0))
        v22 = CInt(x(1))
        v32 = CInt(x(2))
        v42 = CInt(x(3))
        v52 = CInt(x(4))
        Dim v42as As Integer = CInt(x(5))
        Dim v52as As Integer = CInt(x(6))
        Dim v53as As Integer = CInt(x(7))
        y = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        v13 = CInt(y(0))
        v23 = CInt(y(1))
        v33 = CInt(y(2))
        v43 = CInt(y(3))
        v53 = CInt(y(4))
        Dim v42af As Integer = CInt(y(5))
        Dim v52af As Integer = CInt(y(6))
        Dim v53af As Integer = CInt(y(7))
        z = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        v14 = CInt(z(0))
        v24 = CInt(z(1))
        v34 = CInt(z(2))
        v44 = CInt(z(3))
        v54 = CInt(z(4))
        Dim v44a As Integer = CInt(z(5))
        Dim v54a As Integer = CInt(z(6))
        Dim v55a As Integer = CInt(z(7))
        ' z is reused, so the first amount string must already be read into v14 to v55a before
        ' this overwrites it.
        z = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        v15 = CInt(z(0))
        v25 = CInt(z(1))
        v35 = CInt(z(2))
        v45 = CInt(z(3))
        v55 = CInt(z(4))
        Dim v44af As Integer = CInt(z(5))
        Dim v54af As Integer = CInt(z(6))
        Dim v55af As Integer = CInt(z(7))

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Each group follows the same layout: case count, total days as x-days plus y-days, then
        ' x-days, y-days, first amount and second amount. For example, v12 = 5 and v13 = 10 give
        ' C2_12 = 15.
        drD112New("C2_11") = v11
        drD112New("C2_12") = v12 + v13
        drD112New("C2_13") = v12
        drD112New("C2_14") = v13
        drD112New("C2_15") = v14
        drD112New("C2_16") = v15
        drD112New("C2_111") = v42a
        drD112New("C2_112") = v42as + v42af
        drD112New("C2_113") = v42as
        drD112New("C2_114") = v42af
        drD112New("C2_115") = v44a
        drD112New("C2_116") = v44af
        drD112New("C2_21") = v21
        drD112New("C2_22") = v22 + v23
        drD112New("C2_23") = v22
        drD112New("C2_24") = v23
        drD112New("C2_25") = v24
        drD112New("C2_26") = v25
        drD112New("C2_211") = v52a
        drD112New("C2_212") = v52as + v52af
        drD112New("C2_213") = v52as
        drD112New("C2_214") = v52af
        drD112New("C2_215") = v54a
        drD112New("C2_216") = v54af
        ' Groups 3, 4 and 5 fill only the count, total days, y-days and second-amount columns.
        ' Group 4 also carries the index-7 extras in its a-suffixed columns.
        drD112New("C2_31") = v31
        drD112New("C2_32") = v32 + v33
        drD112New("C2_34") = v33
        drD112New("C2_36") = v35
        drD112New("C2_41") = v41
        drD112New("C2_42") = v42 + v43
        drD112New("C2_41a") = v53a
        drD112New("C2_42a") = v53as + v53af
        drD112New("C2_44") = v43
        drD112New("C2_44a") = v53af
        drD112New("C2_46") = v45
        drD112New("C2_46a") = v55af
        drD112New("C2_51") = v51
        drD112New("C2_52") = v52 + v53
        drD112New("C2_54") = v53
        drD112New("C2_56") = v55
        ' The total adds the second amount of the five groups plus the index-7 second amount. The
        ' index-5 and index-6 second amounts are not included.
        drD112New("C2_T6") = v15 + v25 + v35 + v45 + v55 + v55af
        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        ' C2_140 mirrors C2_10, the IndF amount.
        drD112New("C2_140") = drD112New("C2_10")

        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Writes an angajatorC3 row with every listed column set to zero.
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

    ''' <summary>
    ''' Fills the angajatorC4 row with the CAM base and contribution, each summed over the normal
    ''' and construction parts. drAngajatorC4 keeps this row. C4_ct equals the amount due on the 480
    ''' row from section A.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C4()
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAngajatorC4 = drD112New

        drD112New("C4_baza") = CInt(drStatPlata("StatePlata_BazaCAM")) _
            + CInt(drStatPlata("StatePlata_BazaCAMconstr"))
        drD112New("C4_ct") = CInt(drStatPlata("StatePlata_sCAM")) _
            + CInt(drStatPlata("StatePlata_sCAMconstr"))

        dsD112.Tables("angajatorC4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Appends an angajatorC5 row holding only the values left by setDataRowNonNull.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)

        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub

End Class
