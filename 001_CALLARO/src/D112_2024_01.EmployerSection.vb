' Builds the employer part of the dsD112 declaration dataset from the company row drSocietate, the
' current pay statement drStatPlata and, when present, the previous statement drStatPlataAnt.
' Secţiunea_Angajator creates the header row. The _A through _C5 methods each add rows to their
' own table: angajatorA, angajatorB and angajatorC1 to angajatorC5. They all reuse the shared
' field drD112New for the row being built, and each calls ist.setDataRowNonNull on a new row
' before assigning columns. Secţiunea_Angajator must run before Secţiunea_Angajator_A, because A
' writes its payment total back onto drSecţiunea_Angajator. References to the 480 obligation row
' and the C4 row are kept in drAngajatorA_480 and drAngajatorC4.
Imports ISObject
Imports torvaTia
Imports isClient
Imports FastReport
Imports System.Security.AccessControl
Imports torvaTia.isSign.certificateList
Imports SpreadsheetGear
Imports torvaTia.serviciuD112

Imports ISO.CONTROLS
Imports ISO.D112_COMMON
Partial Public Class D112_2024_01
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

#Region "Date angajator"


    ''' <summary>
    ''' Creates the single "angajator" row and keeps it in drSecţiunea_Angajator, so later sections
    ''' can write into it after it has been added to the table.
    ''' </summary>
    Private Sub Secţiunea_Angajator()
        drSecţiunea_Angajator = dsD112.Tables("angajator").NewRow
        ist.setDataRowNonNull(drSecţiunea_Angajator)

        drSecţiunea_Angajator("cIf") = drSocietate("Societati_CIF")
        ' cIfS is always set to DBNull here, whatever the company row holds.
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

        ' datCAM is fixed at 1, so both conditions below depend only on the construction share
        ' values pond1 and pond1_a.
        drSecţiunea_Angajator("datCAM") = 1
        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")

        ' If either the current or the previous-year share is at least 80, both flags are set and
        ' all six turnover fields are kept. For example, pond1_a = 85 and pond1 = 40 gives
        ' bifa_CAM = 1. With pond1_a = 50 and pond1 = 70, bifa_CAM becomes 0 and all six turnover
        ' fields become DBNull.
        If drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80) Then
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

        ' Only the current share counts here. It is read through ist.getIntegerValue because the
        ' Else branch above may have set it to DBNull. In the example pond1_a = 85 and pond1 = 40,
        ' bifa_CAM is 1 but caenC stays DBNull.
        If drSecţiunea_Angajator("datCAM") = 1 And ist.getIntegerValue(drSecţiunea_Angajator("pond1")) >= 80 Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If

        ' The row is added only after every column has been assigned.
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)
    End Sub

#End Region
#Region "Obligatii fata de buget A"
    ''' <summary>
    ''' Adds the budget obligation rows in a fixed order: 602, 412, 432, 481, 482, 483 (only when
    ''' Constructii is set), 480, 458 and 459. Each row's A_plata is added to totalPlata, which ends
    ''' up on the header row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        Dim totalPlata As Integer = 0
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "602"
        ' The budget code depends on DataStat compared with the two dates built by ist.GetData. A
        ' DataStat that falls strictly between those two dates matches neither Case, and
        ' A_codBugetar keeps whatever setDataRowNonNull left in it.
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "20470101XX"
        End Select

        ' These carry-over amounts come from the previous statement. They stay 0 when
        ' drStatPlataAnt is Nothing.
        Dim IPV_sTCant As Integer = 0
        Dim aCAS_sTCant As Integer = 0
        Dim aCASS_sTCant As Integer = 0
        If Not drStatPlataAnt Is Nothing Then
            IPV_sTCant = ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc"))
            aCAS_sTCant = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc"))
            aCASS_sTCant = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc"))
        End If

        ' The amount owed is the current IPV plus the previous statement's stc amount plus the
        ' current lsc amount. For example, 1000 + 50 + 20 = 1070. With IPVscutit = 70, A_plata
        ' becomes 1070 - 0 - 70 = 1000.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + IPV_sTCant _
            + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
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
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + aCAS_sTCant _
            + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        ' Row 412 has no exempt part, so the payment equals the amount owed.
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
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
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + aCASS_sTCant _
            + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        ' Row 432 does not assign A_deductibil, so the subtraction on the next line uses the value
        ' setDataRowNonNull left in that column.
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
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
        ' Rows 481 and 482 are always zero, but they are still added and counted in totalPlata.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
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
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' Row 483 is added only when Constructii is set. Its budget code is fixed and does not
        ' depend on DataStat.
        If Constructii Then
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)

            drD112New("A_codOblig") = "483"
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            totalPlata = totalPlata + CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        ' This row reference is kept in drAngajatorA_480 after the row is added to the table.
        drAngajatorA_480 = drD112New

        drD112New("A_codOblig") = "480"
        drD112New("A_codBugetar") = "20470300XX"
        ' Sums the standard and construction CAM amounts. These are the same two fields that give
        ' C4_ct in Secţiunea_Angajator_C4, so the two values match.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'censuri
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Rows 458 and 459 are always all zero and always added.
        drD112New("A_codOblig") = "458"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "459"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        totalPlata = totalPlata + CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' Writes the sum of every A_plata above onto the header row, which is already in the
        ' "angajator" table.
        drSecţiunea_Angajator("totalPlata_A") = totalPlata
    End Sub
    ''' <summary>
    ''' Builds the single "angajatorB" row of headcounts and gross income. B_cnp is employees minus
    ''' pensioners, for example 12 - 2 = 10.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()
        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("B_cnp") = CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati"))
        Dim nrAsigPens As Integer = 0
        ' Counts the dtCalculStat rows with a positive aCAS, a positive aCAScons or a nonzero
        ' aCASlsc. Because of OrElse, each row adds at most one to the count.
        For Each dr As DataRow In dtCalculStat.Rows
            If CInt(dr("CalculStatPlata_aCAS")) > 0 OrElse CInt(dr("CalculStatPlata_aCAScons")) > 0 OrElse ist.getIntegerValue(dr("CalculStatPlata_aCASlsc")) <> 0 Then
                nrAsigPens = nrAsigPens + 1
            End If
        Next
        drD112New("B_pensie") = nrAsigPens
        Dim venitSTCant As Integer = 0
        If Not drStatPlataAnt Is Nothing Then
            venitSTCant = ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC"))
        End If
        ' Gross salaries are total realised income plus IndS plus the previous statement's
        ' VenitSTC (0 without one) plus the current VenitLSC.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) _
            + CInt(drStatPlata("StatePlata_IndS")) + venitSTCant + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))

        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))
        ' All "_111" columns are written as zero.
        drD112New("nrSal1_111") = 0
        drD112New("nrSal2_111") = 0
        drD112New("bazaCAS_111") = 0
        drD112New("CAS_111") = 0
        drD112New("nrSal3_111") = 0
        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub
    Private Sub Secţiunea_Angajator_C1()
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)
        ' The total income by working conditions is stored as one string and split on whitespace.
        ' It must hold at least three numbers in order, otherwise the indexing or CInt throws.
        Dim arrVenit() As String = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split
        ' For "5000 300 0", C1_11 is 5000, C1_21 is 300 and C1_31 is 0, so C1_T1 becomes 5300.
        drD112New("C1_11") = CInt(arrVenit(0))
        ' The CAS base is rounded by ist.RotRON and written to both C1_12 and C1_T2. The other
        ' conditions get no base.
        drD112New("C1_12") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_13") = 0
        drD112New("C1_21") = CInt(arrVenit(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(arrVenit(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        drD112New("C1_T1") = CInt(arrVenit(0)) + CInt(arrVenit(1)) + CInt(arrVenit(2))
        drD112New("C1_T2") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_T") = 0
        ' C1_T3 takes sCAS directly from the statement.
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub
    Private Sub Secţiunea_Angajator_C2()
        ' Five statement fields each hold eight whitespace-separated values in the same position
        ' order: MAE0, BS0, CMS0, SAR0, IRS0, MAE1, ACCM1, AMAC1. Each value is converted
        ' implicitly to Integer, so a string with fewer than eight numeric parts throws.
        Dim arrNrCazAcc() As String = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split
        Dim MAE0S As Integer = arrNrCazAcc(0)
        Dim BS0S As Integer = arrNrCazAcc(1)
        Dim CMS0S As Integer = arrNrCazAcc(2)
        Dim SAR0S As Integer = arrNrCazAcc(3)
        Dim IRS0S As Integer = arrNrCazAcc(4)
        Dim MAE1S As Integer = arrNrCazAcc(5)
        Dim ACCM1S As Integer = arrNrCazAcc(6)
        Dim AMAC1S As Integer = arrNrCazAcc(7)

        ' Days come in two strings, the "s" field and the "f" field. Indemnities are split the
        ' same way below.
        Dim arrZilCaz() As String = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        Dim MAE0S_zile As Integer = arrZilCaz(0)
        Dim BS0S_zile As Integer = arrZilCaz(1)
        Dim CMS0S_zile As Integer = arrZilCaz(2)
        Dim SAR0S_zile As Integer = arrZilCaz(3)
        Dim IRS0S_zile As Integer = arrZilCaz(4)
        Dim MAE1S_zile As Integer = arrZilCaz(5)
        Dim ACCM1S_zile As Integer = arrZilCaz(6)
        Dim AMAC1S_zile As Integer = arrZilCaz(7)

        Dim arrZilCazx() As String = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        Dim MAE0F_zile As Integer = arrZilCazx(0)
        Dim BS0F_zile As Integer = arrZilCazx(1)
        Dim CMS0F_zile As Integer = arrZilCazx(2)
        Dim SAR0F_zile As Integer = arrZilCazx(3)
        Dim IRS0F_zile As Integer = arrZilCazx(4)
        Dim MAE1F_zile As Integer = arrZilCazx(5)
        Dim ACCM1F_zile As Integer = arrZilCazx(6)
        Dim AMAC1F_zile As Integer = arrZilCazx(7)

        Dim arrIndCaz() As String = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        Dim MAE0S_ind As Integer = arrIndCaz(0)
        Dim BS0S_ind As Integer = arrIndCaz(1)
        Dim CMS0S_ind As Integer = arrIndCaz(2)
        Dim SAR0S_ind As Integer = arrIndCaz(3)
        Dim IRS0S_ind As Integer = arrIndCaz(4)
        Dim MAE1S_ind As Integer = arrIndCaz(5)
        Dim ACCM1S_ind As Integer = arrIndCaz(6)
        Dim AMAC1S_ind As Integer = arrIndCaz(7)

        Dim arrIndCaz2() As String = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        Dim MAE0F_ind As Integer = arrIndCaz2(0)
        Dim BS0F_ind As Integer = arrIndCaz2(1)
        Dim CMS0F_ind As Integer = arrIndCaz2(2)
        Dim SAR0F_ind As Integer = arrIndCaz2(3)
        Dim IRS0F_ind As Integer = arrIndCaz2(4)
        Dim MAE1F_ind As Integer = arrIndCaz2(5)
        Dim ACCM1F_ind As Integer = arrIndCaz2(6)
        Dim AMAC1F_ind As Integer = arrIndCaz2(7)

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Each full group is written as the case count, then the total days (s + f), the s days,
        ' the f days, the s indemnity and the f indemnity. For example, MAE0S_zile = 3 and
        ' MAE0F_zile = 7 give C2_12 = 10, C2_13 = 3 and C2_14 = 7.
        drD112New("C2_11") = MAE0S
        drD112New("C2_12") = MAE0S_zile + MAE0F_zile
        drD112New("C2_13") = MAE0S_zile
        drD112New("C2_14") = MAE0F_zile
        drD112New("C2_15") = MAE0S_ind
        drD112New("C2_16") = MAE0F_ind

        drD112New("C2_111") = MAE1S
        drD112New("C2_112") = MAE1S_zile + MAE1F_zile
        drD112New("C2_113") = MAE1S_zile
        drD112New("C2_114") = MAE1F_zile
        drD112New("C2_115") = MAE1S_ind
        drD112New("C2_116") = MAE1F_ind

        drD112New("C2_21") = BS0S
        drD112New("C2_22") = BS0S_zile + BS0F_zile
        drD112New("C2_23") = BS0S_zile
        drD112New("C2_24") = BS0F_zile
        drD112New("C2_25") = BS0S_ind
        drD112New("C2_26") = BS0F_ind

        ' The ACCM1 values go into the "21x" columns, next to the BS0 group.
        drD112New("C2_211") = ACCM1S
        drD112New("C2_212") = ACCM1S_zile + ACCM1F_zile
        drD112New("C2_213") = ACCM1S_zile
        drD112New("C2_214") = ACCM1F_zile
        drD112New("C2_215") = ACCM1S_ind
        drD112New("C2_216") = ACCM1F_ind

        ' For CMS0, SAR0, AMAC1 and IRS0 only the count, the total days, the f days and the f
        ' indemnity are written. The s days and s indemnities are read above but not stored for
        ' these groups.
        drD112New("C2_31") = CMS0S
        drD112New("C2_32") = CMS0S_zile + CMS0F_zile
        drD112New("C2_34") = CMS0F_zile
        drD112New("C2_36") = CMS0F_ind

        drD112New("C2_41") = SAR0S
        drD112New("C2_42") = SAR0S_zile + SAR0F_zile
        ' The AMAC1 values go into the "a" suffixed columns of the SAR0 group.
        drD112New("C2_41a") = AMAC1S
        drD112New("C2_42a") = AMAC1S_zile + AMAC1F_zile

        drD112New("C2_44") = SAR0F_zile
        drD112New("C2_44a") = AMAC1F_zile
        drD112New("C2_46") = SAR0F_ind
        drD112New("C2_46a") = AMAC1F_ind
        drD112New("C2_51") = IRS0S
        drD112New("C2_52") = IRS0S_zile + IRS0F_zile
        drD112New("C2_54") = IRS0F_zile
        drD112New("C2_56") = IRS0F_ind
        ' Sums the f indemnities of six groups (MAE0, BS0, CMS0, SAR0, IRS0, AMAC1). MAE1 and
        ' ACCM1 are not included.
        drD112New("C2_T6") = MAE0F_ind + BS0F_ind + CMS0F_ind + SAR0F_ind + IRS0F_ind + AMAC1F_ind
        ' C2_10 is read from IndF directly, not from the sums above. C2_140 copies it.
        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))

        drD112New("C2_140") = drD112New("C2_10")
        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Adds one "angajatorC3" row with every assigned column at zero.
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
    ''' Stores the C4 row in drAngajatorC4 and fills it with the CAM base and the CAM amount. Each
    ''' value is the standard part plus the construction part.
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
    ''' Adds one "angajatorC5" row that holds only what setDataRowNonNull puts into it.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)
        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub
#End Region

End Class
