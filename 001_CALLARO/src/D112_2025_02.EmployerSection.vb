' Builds the employer-section rows of the declaration dataset from the current payroll totals
' (drStatPlata), the previous period's totals (drStatPlataAnt) and per-row or per-company
' calculation tables. Each Secţiunea_Angajator_* method creates rows in its own table of dsD112
' and fills them from those sources. All of them reuse the shared field drD112New, so each row
' must be added before the next method overwrites the field. The class fields drStatPlata, dsD112
' and drSecţiunea_Angajator must be set before these methods run. Some methods keep row references
' in drAngajatorA_480, drAngajatorC1 and drAngajatorC4 for use elsewhere in the class. Every call
' adds new rows, so running a method twice leaves duplicate rows in its table.
Imports torvaTia.IST_PUB
Imports System.Drawing.Printing
Imports isClient.sClientData
Imports FastReport.Export
Imports FastReport
Partial Public Class D112_2025_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' Adds eight obligation rows to angajatorA, one per A_codOblig code, and sums their A_plata
    ''' into totalPlataA. Each row computes A_plata as A_datorat minus A_deductibil, and for some
    ''' rows minus A_scutit.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        ' Running total of A_plata across every row this method adds; it is written to
        ' drSecţiunea_Angajator at the end.
        Dim totalPlataA As Integer = 0
        Dim IPVcalcul As Integer = 0
        Dim CAScalcul As Integer = 0
        Dim CASScalcul As Integer = 0
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "602"
        ' A_codBugetar is chosen by comparing DataStat against two ist.GetData dates. Dates at or
        ' after the first use the first code; dates at or before the second use the second.
        Select Case DataStat
            Case Is >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Is <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "20470101XX"
        End Select
        IPVcalcul = 0
        CAScalcul = 0
        CASScalcul = 0

        ' Without a previous-period row the carried-over amounts stay 0, so A_datorat is built
        ' from the current period alone.
        If Not drStatPlataAnt Is Nothing Then
            'in mod normal am venituri impozabile din luna anterioara
            IPVcalcul = ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc"))
            CAScalcul = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc"))
            CASScalcul = ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc"))
        End If
        ' Example: StatePlata_IPV 1000, previous IPVstc 200 and IPVlsc 50 give A_datorat 1250.
        ' With IPVscutit 100, A_plata on the next lines becomes 1250 - 0 - 100 = 1150.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + IPVcalcul + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        ' The exempt amount is subtracted after the deductible amount, so A_plata here is the net
        ' amount owed after both.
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
        ' Same pattern as the previous row, using the aCAS figures and the previous-period aCASstc
        ' value, with no exempt amount subtracted.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + CAScalcul + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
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
        ' Uses the aCASS figures plus the previous-period aCASSstc value; the aCASSscutit amount
        ' is then taken out of A_plata.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + CASScalcul + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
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

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        ' The reference to the 480 row is kept in the class field so other code can reach that row
        ' after drD112New is reused.
        drAngajatorA_480 = drD112New
        drD112New("A_codOblig") = "480"
        drD112New("A_codBugetar") = "20470300XX"
        ' The amount owed is the sum of the two sCAM fields. The budget code is fixed here, not
        ' chosen by date.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' Rows 458 and 459 are always zero and use a fixed budget code.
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

        ' Stores the sum of all eight A_plata values on the section's header row.
        drSecţiunea_Angajator("totalPlata_A") = totalPlataA
    End Sub

    ''' <summary>
    ''' Adds a single angajatorB row with headcounts and the gross salary base taken from the
    ''' payroll totals and from dtCalculStat.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()
        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Example: 10 employees and 2 pensioners give B_cnp 8. B_sanatate and B_sal take the full
        ' count of 10.
        drD112New("B_cnp") = CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati"))
        Dim nrPensie As Integer = 0
        ' B_pensie counts the calculation rows that have a positive aCAS or aCAScons, or any
        ' non-zero aCASlsc. A negative lsc value also counts.
        For Each dr As DataRow In dtCalculStat.Rows
            If CInt(dr("CalculStatPlata_aCAS")) > 0 OrElse
                CInt(dr("CalculStatPlata_aCAScons")) > 0 OrElse
                 ist.getIntegerValue(dr("CalculStatPlata_aCASlsc")) <> 0 Then
                nrPensie += 1
            End If
        Next

        drD112New("B_pensie") = nrPensie
        Dim BrutSalariiCalcul As Integer = 0
        ' The previous period's VenitSTC is added into the current gross only when a
        ' previous-period row exists.
        If Not drStatPlataAnt Is Nothing Then
            BrutSalariiCalcul = ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC"))
        End If
        ' Example: VenitTotalRealizat 50000, IndS 3000, previous VenitSTC 1000 and VenitLSC 500
        ' give B_brutSalarii 54500.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) + CInt(drStatPlata("StatePlata_IndS")) + BrutSalariiCalcul +
            ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))
        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))
        'contributii individuale la asigurari sociale pentru conditii speciale
        drD112New("nrSal1_111") = 0
        drD112New("nrSal2_111") = 0
        drD112New("bazaCAS_111") = 0
        drD112New("CAS_111") = 0
        drD112New("nrSal3_111") = 0
        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one angajatorC1 row and keeps a reference to it in drAngajatorC1.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)
        drAngajatorC1 = drD112New
        ' Split with no arguments breaks the field on whitespace, so it must hold at least three
        ' numeric tokens. Fewer tokens raise an index error, and non-numeric text makes CInt
        ' throw.
        Dim vc1() As String = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split
        drD112New("C1_11") = CInt(vc1(0))
        drD112New("C1_12") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_13") = 0
        drD112New("C1_21") = CInt(vc1(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(vc1(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        ' C1_T1 adds only the second and third tokens. The first token goes into C1_11 alone.
        drD112New("C1_T1") = CInt(vc1(1)) + CInt(vc1(2))
        drD112New("C1_T2") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Builds one angajatorC2 row from five whitespace-separated payroll fields. Each field must
    ''' hold at least eight numeric tokens, which are read by position into case counts, two kinds
    ''' of day counts and two kinds of amounts.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()
        ' Assigning these string tokens straight to Integer relies on implicit conversion, so a
        ' non-numeric token throws at assignment.
        Dim vc2() As String = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split
        Dim cts1, cts2, cts3, cts4, cts5, cts6, cts7, cts8, ctf1, ctf2, ctf3, ctf4, ctf5, ctf6, ctf7, ctf8 As Integer
        Dim ci1, ci2, ci3, ci4, ci5, ci6, ci7, ci8 As Integer
        Dim c2_11 As Integer = vc2(0)
        Dim c2_21 As Integer = vc2(1)
        Dim c2_31 As Integer = vc2(2)
        Dim c2_41 As Integer = vc2(3)
        Dim c2_51 As Integer = vc2(4)
        Dim c2_T11 As Integer = vc2(5)
        Dim c2_T21 As Integer = vc2(6)
        Dim c2_B41 As Integer = vc2(7)

        ' Tokens from the NrZileTipCMs field; index i here lines up with index i in the
        ' NrZileTipCMf field below.
        Dim vt2() As String = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        cts1 = vt2(0)
        cts2 = vt2(1)
        cts3 = vt2(2)
        cts4 = vt2(3)
        cts5 = vt2(4)
        cts6 = vt2(5)
        cts7 = vt2(6)
        cts8 = vt2(7)

        Dim vc2tf() As String = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        ctf1 = vc2tf(0)
        ctf2 = vc2tf(1)
        ctf3 = vc2tf(2)
        ctf4 = vc2tf(3)
        ctf5 = vc2tf(4)
        ctf6 = vc2tf(5)
        ctf7 = vc2tf(6)
        ctf8 = vc2tf(7)

        '---sume
        Dim vi2() As String = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        ci1 = vi2(0)
        ci2 = vi2(1)
        ci3 = vi2(2)
        ci4 = vi2(3)
        ci5 = vi2(4)
        ci6 = vi2(5)
        ci7 = vi2(6)
        ci8 = vi2(7)

        ' Amounts from the IndTipCMf field. They feed the *6 columns and the C2_T6 total.
        Dim vi2f() As String = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        Dim c2_12 As Integer = vi2f(0)
        Dim c2_22 As Integer = vi2f(1)
        Dim c2_32 As Integer = vi2f(2)
        Dim c2_42 As Integer = vi2f(3)
        Dim c2_52 As Integer = vi2f(4)
        Dim c2_T12 As Integer = vi2f(5)
        Dim c2_T22 As Integer = vi2f(6)
        Dim c2_B42 As Integer = vi2f(7)

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("C2_11") = c2_11
        ' Each group's day total is the sum of the two day fields for the same position. Example:
        ' cts1 4 and ctf1 6 give C2_12 10, with 4 and 6 kept in C2_13 and C2_14.
        drD112New("C2_12") = cts1 + ctf1
        drD112New("C2_13") = cts1
        drD112New("C2_14") = ctf1
        drD112New("C2_15") = ci1
        drD112New("C2_16") = c2_12

        drD112New("C2_111") = c2_T11
        drD112New("C2_112") = cts6 + ctf6
        drD112New("C2_113") = cts6
        drD112New("C2_114") = ctf6
        drD112New("C2_115") = ci6
        drD112New("C2_116") = c2_T12

        drD112New("C2_21") = c2_21
        drD112New("C2_22") = cts2 + ctf2
        drD112New("C2_23") = cts2
        drD112New("C2_24") = ctf2
        drD112New("C2_25") = ci2
        drD112New("C2_26") = c2_22

        drD112New("C2_211") = c2_T21
        drD112New("C2_212") = cts7 + ctf7
        drD112New("C2_213") = cts7
        drD112New("C2_214") = ctf7
        drD112New("C2_215") = ci7
        drD112New("C2_216") = c2_T22

        drD112New("C2_31") = c2_31
        drD112New("C2_32") = cts3 + ctf3
        ' Groups 3, 4, 5 and the "a" variant write fewer columns than groups 1 and 2. For them
        ' only the ctf days and the IndTipCMf amount are stored beside the total.
        drD112New("C2_34") = ctf3
        drD112New("C2_36") = c2_32

        drD112New("C2_41") = c2_41
        drD112New("C2_42") = cts4 + ctf4
        drD112New("C2_41a") = c2_B41

        drD112New("C2_42a") = cts8 + ctf8
        drD112New("C2_44") = ctf4
        drD112New("C2_44a") = ctf8
        drD112New("C2_46") = c2_42
        drD112New("C2_46a") = c2_B42

        drD112New("C2_51") = c2_51
        drD112New("C2_52") = cts5 + ctf5
        drD112New("C2_54") = ctf5
        drD112New("C2_56") = c2_52
        ' C2_T6 sums the IndTipCMf amounts of groups 1 to 5 and the "a" variant. The positions 6
        ' and 7 amounts (C2_116, C2_216) are not included.
        drD112New("C2_T6") = c2_12 + c2_22 + c2_32 + c2_42 + c2_52 + c2_B42
        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        ' C2_140 repeats the IndF value written to C2_10.
        drD112New("C2_140") = drD112New("C2_10")
        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one angajatorC3 row with every listed field set to zero.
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
    ''' Adds one angajatorC4 row and keeps it in drAngajatorC4. Its base and contribution are each
    ''' the sum of the regular and construction sCAM figures, matching A_datorat of the 480 row.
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
    ''' Adds an angajatorC5 row holding only what ist.setDataRowNonNull puts into a new row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)

        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one F1 or F2 row for each company row whose Societati_IdObiectTipuri is 20 or 21,
    ''' adding in that company's carried amount from the previous-period table. Companies of any
    ''' other type produce no row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)
        For Each dr As DataRow In dtIPVSocietati.Rows
            Dim drIPVantSocietati As DataRow = Nothing
            ' Assigning Nothing to an Integer gives 0. The value stays 0 unless a previous-period
            ' row for the same company is found.
            Dim drIPVantSocietatiActual As Integer = Nothing
            ' The filter matches on IPV_IdSocietate and only the first match is used. When the
            ' previous table is absent, or has no row for this company, the carried amount is 0.
            If Not dtIPVantSocietati Is Nothing AndAlso
                dtIPVantSocietati.Select("IPV_IdSocietate=" & dr("IPV_IdSocietate")).Length > 0 Then
                drIPVantSocietati = dtIPVantSocietati.Select("IPV_IdSocietate=" & dr("IPV_IdSocietate"))(0)
                drIPVantSocietatiActual = ist.getIntegerValue(drIPVantSocietati("IPV_IPVstc"))
            ElseIf Not dtIPVantSocietati Is Nothing AndAlso
                dtIPVantSocietati.Select("IPV_IdSocietate=" & dr("IPV_IdSocietate")).Length = 0 Then
                'cazul unei societati noi intrata in plata
                drIPVantSocietati = dtIPVantSocietati.NewRow
                drIPVantSocietatiActual = 0
            ElseIf dtIPVantSocietati Is Nothing Then
                'solicitari cerere de rambursare
                drIPVantSocietatiActual = 0
            End If
            ' The type value decides the target table: 20 writes angajatorF1, 21 writes
            ' angajatorF2 with the company's CIF.
            If dr("Societati_IdObiectTipuri") = 20 Then
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                ' IPVscutit is added into F1_suma and then subtracted again in F1_deplata.
                ' Example: IPV 500, scutit 30, carried 20 and lsc 0 give suma 550 and deplata 520.
                drD112New("F1_suma") = dr("IPV_IPV") + dr("IPV_IPVscutit") + drIPVantSocietatiActual + ist.getIntegerValue(dr("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = dr("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf dr("Societati_IdObiectTipuri") = 21 Then
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F2_cif") = dr("Societati_CIF")
                ' F2_id is always set to "1". F2_suma and F2_deplata follow the same arithmetic as
                ' the F1 row.
                drD112New("F2_id") = "1"

                drD112New("F2_suma") = dr("IPV_IPV") + dr("IPV_IPVscutit") + drIPVantSocietatiActual + ist.getIntegerValue(dr("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = dr("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If

        Next
    End Sub

End Class
