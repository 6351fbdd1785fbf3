' Builds the employer part of a declaration dataset. It does this by turning the current payroll
' summary row (drStatPlata), the company row (drSocietate) and the optional previous-month summary
' (drStatPlataAnt) into one new row each in the tables angajator, angajatorA, angajatorB and
' angajatorC1 to angajatorC5 of dsD112. Secţiunea_Angajator must run before Secţiunea_Angajator_A,
' because the latter writes its grand total into the angajator row that the former keeps in
' drSecţiunea_Angajator. Every method reuses the shared field drD112New for the row it is
' building. Some rows are also kept in their own fields (drAngajatorA_480, drAngajatorC1,
' drAngajatorC4) so they stay reachable after being added.
Imports torvaTia.IST_PUB
Imports appShared.Shared
Imports torvaTia.IST_MEM
Imports appShared.SharedClient

Imports System.Data.SqlClient
Imports FastReport
Imports System.ServiceModel
Imports System.Data.OleDb
Imports CALLARO.CALLARO_MEM
Imports CALLARO.Declaratia112_2024_04

Partial Public Class D112_2024_04
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

#Region "Declaratii"

#End Region

#Region "Functii Private"


    ''' <summary>
    ''' Fills the single angajator row: identity and contact fields are copied from the company row,
    ''' and turnover and percentage fields from the payroll summary. The turnover and percentage
    ''' fields are kept only when a percentage reaches 80, and the row is added to its table only
    ''' after all fields are final.
    ''' </summary>
    Private Sub Secţiunea_Angajator()
        ' The row is held in the shared field drSecţiunea_Angajator rather than a local, because
        ' Secţiunea_Angajator_A later sets totalPlata_A on this same row.
        drSecţiunea_Angajator = dsD112.Tables("angajator").NewRow
        ist.setDataRowNonNull(drSecţiunea_Angajator)
        drSecţiunea_Angajator("cIf") = drSocietate("Societati_CIF")
        ' cIfS is set to null explicitly, after setDataRowNonNull has run on the new row.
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
        ' datCAM is always 1 here, so the two tests below depend only on the pond1 and pond1_a
        ' values.
        drSecţiunea_Angajator("datCAM") = 1
        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")

        ' The flags are set if either the previous-year or the current percentage is at least 80.
        ' Example: pond1_a = 85 and pond1 = 60 sets bifa_CAM and bifa_AgCon to 1 and keeps all six
        ' turnover and percentage fields.
        If drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80) Then
            drSecţiunea_Angajator("bifa_CAM") = 1
            drSecţiunea_Angajator("bifa_AgCon") = 1
        Else
            ' When neither percentage reaches 80, all six turnover and percentage fields are
            ' nulled, so they are not carried with a zero flag.
            drSecţiunea_Angajator("bifa_CAM") = 0
            drSecţiunea_Angajator("bifa_AgCon") = DBNull.Value
            drSecţiunea_Angajator("cifAf1_a") = DBNull.Value
            drSecţiunea_Angajator("cifAf2_a") = DBNull.Value
            drSecţiunea_Angajator("pond1_a") = DBNull.Value
            drSecţiunea_Angajator("cifAf1") = DBNull.Value
            drSecţiunea_Angajator("cifAf2") = DBNull.Value
            drSecţiunea_Angajator("pond1") = DBNull.Value
        End If

        ' This reads pond1 after the block above, so in the else case it sees the nulled value. In
        ' the kept case only the current-period percentage counts: pond1 = 60 with pond1_a = 85
        ' nulls caenC, and pond1 = 90 copies the CAEN symbol.
        If drSecţiunea_Angajator("datCAM") = 1 And ist.getIntegerValue(drSecţiunea_Angajator("pond1")) >= 80 Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If

        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)
    End Sub

    ''' <summary>
    ''' Adds one angajatorA row per obligation code, in a fixed order. For each row it computes
    ''' plata, adds that to the running total tVal, and finally stores the total in the angajator
    ''' row's totalPlata_A.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        Dim tVal As Integer = 0
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "602"

        ' The budget code depends on DataStat. Dates on or after 1 July 2018 take the first value,
        ' and dates on or before 1 June 2018 take the second. The same two-way choice repeats for
        ' the next four codes.
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "20470101XX"
        End Select

        ' Amounts from the previous month default to 0 when drStatPlataAnt is Nothing, so the
        ' first processed month adds nothing extra.
        Dim ipvStc = 0
        Dim aCASStc = 0
        Dim aCASsStc = 0
        If Not drStatPlataAnt Is Nothing Then
            ipvStc = ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc"))
            aCASStc = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc"))
            aCASsStc = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc"))
        End If

        ' Example: IPV 1000, previous-month IPVstc 50 and IPVlsc 0 give datorat 1050. With
        ' IPVscutit 200, plata is 1050 - 0 - 200 = 850, and 850 is added to tVal.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + ipvStc + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))

        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        tVal += CInt(drD112New("A_plata"))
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

        ' Code 412 sums the current aCAS, the previous month's aCASstc and the current aCASlsc;
        ' plata equals datorat because deductibil is 0.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + aCASStc + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        tVal += CInt(drD112New("A_plata"))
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

        ' Code 432 follows the 602 pattern, subtracting its own exempt amount aCASSscutit from
        ' datorat.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + aCASsStc + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        tVal += CInt(drD112New("A_plata"))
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
        ' Codes 481 and 482 are always written with zero amounts, so their rows are present but
        ' add nothing to tVal.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        tVal += CInt(drD112New("A_plata"))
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
        tVal += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)


        ' The 483 row is only added when Constructii is true. Its budget code is fixed and does
        ' not depend on DataStat.
        If Constructii Then
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "483"
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            tVal += CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        ' The 480 row is also kept in drAngajatorA_480 so that this row stays reachable after the
        ' method ends.
        drAngajatorA_480 = drD112New
        drD112New("A_codOblig") = "480"
        drD112New("A_codBugetar") = "20470300XX"
        ' This sum of sCAM and sCAMconstr is the same as C4_ct in Secţiunea_Angajator_C4, so both
        ' sections show one amount.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        tVal += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "458"
        drD112New("A_codBugetar") = "5503XXXXXX"
        ' Codes 458 and 459 are fixed zero rows; their additions to tVal leave it unchanged.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        tVal += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "459"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        tVal += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' tVal now holds the sum of plata across every row added above, including the optional 483
        ' row.
        drSecţiunea_Angajator("totalPlata_A") = tVal
    End Sub

    ''' <summary>
    ''' Fills the single angajatorB row with employee counts and the gross salary total; the
    ''' per-employee counts come from dtCalculStat.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()
        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Example: 12 employees and 2 pensioners give B_cnp = 10, while B_sanatate and B_sal both
        ' stay 12.
        drD112New("B_cnp") = CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati"))

        Dim nrPensie As Integer = 0

        ' An employee row counts once if any pension contribution is present: aCAS or aCAScons
        ' positive, or aCASlsc non-zero (negative included). Having several of them still counts
        ' as one.
        For Each dr As DataRow In dtCalculStat.Rows
            If CInt(dr("CalculStatPlata_aCAS")) > 0 OrElse CInt(dr("CalculStatPlata_aCAScons")) > 0 OrElse ist.getIntegerValue(dr("CalculStatPlata_aCASlsc")) <> 0 Then
                nrPensie += 1
            End If
        Next


        drD112New("B_pensie") = nrPensie

        Dim venitSTCLunaAnt = 0

        If Not drStatPlataAnt Is Nothing Then
            venitSTCLunaAnt = ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC"))
        End If


        ' The gross total adds realised income, indemnity IndS, the previous month's VenitSTC (0
        ' if that month is absent) and the current VenitLSC.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) + CInt(drStatPlata("StatePlata_IndS")) + venitSTCLunaAnt + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))
        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))

        ' These five fields are always written as 0.
        drD112New("nrSal1_111") = 0
        drD112New("nrSal2_111") = 0
        drD112New("bazaCAS_111") = 0
        drD112New("CAS_111") = 0
        drD112New("nrSal3_111") = 0
        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Fills angajatorC1 from a space-separated list of amounts plus the rounded base BazaCAScm.
    ''' The row is also kept in drAngajatorC1.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)
        drAngajatorC1 = drD112New

        ' Split() with no arguments splits on whitespace. The value must hold at least three
        ' integer tokens, or the indexing or CInt below throws.
        Dim val() As String = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split

        drD112New("C1_11") = CInt(val(0))
        drD112New("C1_12") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_13") = 0
        drD112New("C1_21") = CInt(val(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(val(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        ' C1_T1 adds only the second and third tokens. Example: "500 30 20" gives C1_11 = 500,
        ' C1_21 = 30, C1_31 = 20 and C1_T1 = 50.
        drD112New("C1_T1") = CInt(val(1)) + CInt(val(2))
        drD112New("C1_T2") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Fills angajatorC2 from five whitespace-separated lists in the summary row. Each list has
    ''' eight integers in one fixed category order (inc, sc, mat, gr, pat, bor, rec, ica): case
    ''' counts, day counts in two variants (s and f) and indemnities in the same two variants.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()

        ' Each list must have at least eight tokens, and each token must convert to Integer. A
        ' shorter list or a non-numeric token throws before any C2 row is created.
        Dim vals() As String = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split

        Dim inc1 As Integer = vals(0)
        Dim sc1 As Integer = vals(1)
        Dim mat1 As Integer = vals(2)
        Dim gr1 As Integer = vals(3)
        Dim pat1 As Integer = vals(4)
        Dim bor1f1 As Integer = vals(5)
        Dim rec1 As Integer = vals(6)
        Dim ica1 As Integer = vals(7)

        ' Day counts come in two lists, NrZileTipCMs and NrZileTipCMf. They give the s-suffixed
        ' and f-suffixed variables, in the same category order as above.
        Dim val() As String = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        Dim inc1z2 As Integer = val(0)
        Dim sc1z2 As Integer = val(1)
        Dim mat1z2 As Integer = val(2)
        Dim gr1z34 As Integer = val(3)
        Dim pat1z5 As Integer = val(4)
        Dim bor1z6 As Integer = val(5)
        Dim rec1z7 As Integer = val(6)
        Dim ica1z8 As Integer = val(7)


        Dim val2() As String = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        Dim inc1z2f As Integer = val2(0)
        Dim sc1z2f As Integer = val2(1)
        Dim mat1z2f As Integer = val2(2)
        Dim gr1z34f As Integer = val2(3)
        Dim pat1z5f As Integer = val2(4)
        Dim bor1z6f As Integer = val2(5)
        Dim rec1z7f As Integer = val2(6)
        Dim ica1z8f As Integer = val2(7)


        ' Indemnity amounts use the same s and f split and the same category order.
        Dim val17() As String = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        Dim inc1ind6 As Integer = val17(0)
        Dim sc1ind6 As Integer = val17(1)
        Dim mat1ind15 As Integer = val17(2)
        Dim gr1ind16 As Integer = val17(3)
        Dim pat1ind16 As Integer = val17(4)
        Dim bor1ind1frf3 As Integer = val17(5)
        Dim rec1ind5 As Integer = val17(6)
        Dim ica1ind6 As Integer = val17(7)


        Dim val18() As String = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        Dim inc1ind6f As Integer = val18(0)
        Dim sc1ind6f As Integer = val18(1)
        Dim mat1ind15f As Integer = val18(2)
        Dim gr1ind16f As Integer = val18(3)
        Dim pat1ind16f As Integer = val18(4)
        Dim bor1ind1frf3f As Integer = val18(5)
        Dim rec1ind5f As Integer = val18(6)
        Dim ica1ind6f As Integer = val18(7)


        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)
        ' For the inc, bor, sc and rec categories, the column ending 2 holds the sum of both day
        ' variants, 3 the s days, 4 the f days, 5 the s indemnity and 6 the f indemnity. Example:
        ' inc1z2 = 3 and inc1z2f = 5 give C2_12 = 8.
        drD112New("C2_11") = inc1
        drD112New("C2_12") = inc1z2 + inc1z2f
        drD112New("C2_13") = inc1z2
        drD112New("C2_14") = inc1z2f
        drD112New("C2_15") = inc1ind6
        drD112New("C2_16") = inc1ind6f
        drD112New("C2_111") = bor1f1
        drD112New("C2_112") = bor1z6f + bor1z6
        drD112New("C2_113") = bor1z6
        drD112New("C2_114") = bor1z6f
        drD112New("C2_115") = bor1ind1frf3
        drD112New("C2_116") = bor1ind1frf3f
        drD112New("C2_21") = sc1
        drD112New("C2_22") = sc1z2 + sc1z2f
        drD112New("C2_23") = sc1z2
        drD112New("C2_24") = sc1z2f
        drD112New("C2_25") = sc1ind6
        drD112New("C2_26") = sc1ind6f
        drD112New("C2_211") = rec1
        drD112New("C2_212") = rec1z7 + rec1z7f
        drD112New("C2_213") = rec1z7
        drD112New("C2_214") = rec1z7f
        drD112New("C2_215") = rec1ind5
        drD112New("C2_216") = rec1ind5f
        ' The mat, gr, ica and pat categories fill only the count, the day total, the f days and
        ' the f indemnity; their s-only columns are not written here.
        drD112New("C2_31") = mat1
        drD112New("C2_32") = mat1z2 + mat1z2f
        drD112New("C2_34") = mat1z2f
        drD112New("C2_36") = mat1ind15f
        drD112New("C2_41") = gr1
        drD112New("C2_42") = gr1z34 + gr1z34f
        drD112New("C2_41a") = ica1
        drD112New("C2_42a") = ica1z8 + ica1z8f
        drD112New("C2_44") = gr1z34f
        drD112New("C2_44a") = ica1z8f
        drD112New("C2_46") = gr1ind16f
        drD112New("C2_46a") = ica1ind6f


        drD112New("C2_51") = pat1
        drD112New("C2_52") = pat1z5 + pat1z5f
        drD112New("C2_54") = pat1z5f
        drD112New("C2_56") = pat1ind16f


        'suma rand 7.1
        drD112New("C2_T6") = inc1ind6f + sc1ind6f + mat1ind15f + gr1ind16f + pat1ind16f + ica1ind6f
        ' C2_T6, set just above, adds the f indemnities of six categories, leaving out bor and
        ' rec. C2_140 repeats C2_10, the IndF amount.
        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        drD112New("C2_140") = drD112New("C2_10")
        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one angajatorC3 row with every value set to 0, so that the section exists in the
    ''' dataset.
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
    ''' Adds the angajatorC4 row with the summed base and contribution for the regular and
    ''' construction parts, and keeps it in drAngajatorC4. Example: BazaCAM 10000 and BazaCAMconstr
    ''' 2000 give C4_baza = 12000.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C4()
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAngajatorC4 = drD112New
        drD112New("C4_baza") = CInt(drStatPlata("StatePlata_BazaCAM")) + CInt(drStatPlata("StatePlata_BazaCAMconstr"))
        drD112New("C4_ct") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        dsD112.Tables("angajatorC4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one angajatorC5 row that gets no values beyond what setDataRowNonNull gives it.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)

        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub

#End Region
End Class
