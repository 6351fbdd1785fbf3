' Builds the insured-person section E of a D112 declaration dataset from one payroll calculation
' row, drCSP, and an optional second row, drCSPant. It first adds one summary row: to asiguratE1
' when the row is flagged FunctiaDeBaza, otherwise to asiguratE2. It then adds one or more
' asiguratE3 detail rows, and each detail row adds its income, contributions, base and tax into
' that summary row through a kept reference. All rows share the form fields dsD112, drD112New and
' nrcrt. The method also reads drAsiguratA, intervalStat and DataStat and writes Timp_E3 into
' drAsigurat, so these must be set for the current insured person before the call.
Imports torvaTia.IST_PUB.Utile
Imports torvaTia.iscom
Imports torvaTia.isbase
Imports System.Data.SqlClient
Partial Public Class D112_2025_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' Adds this insured person's E rows for one payroll row. When ZileCM, the STC day count on
    ''' drCSPant and NrZileLSC are all zero, a single type A row is written. Otherwise up to three
    ''' type B rows are written in this order, each chosen by its own test: the main-income row, an
    ''' LSC row and an STC row. drCSPant may be Nothing; that only removes the STC row and treats
    ''' its day count as zero.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(drCSP As DataRow, drCSPant As DataRow)
        ' Only one of these two is ever assigned, by the same FunctiaDeBaza flag that later sets
        ' E3_3 to 1 or 2. So each accumulation below touches only the summary row that was really
        ' created.
        Dim drE1 As DataRow
        Dim drE2 As DataRow
        'declaratie cu prima categorie de asigurare: E1
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
            ' drD112New is a shared form field reused for every row this method builds. The
            ' summary row survives that reuse only because drE1 or drE2 keeps a reference to it.
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ' setDataRowNonNull runs on each new row before any column is written, so the explicit
            ' assignments that follow take precedence over whatever it fills in.
            setDataRowNonNull(drD112New)
            drE1 = drD112New
            ' The E1 amounts start at zero because they are running totals that the E3 rows below
            ' add into.
            drD112New("E1_1") = 0
            drD112New("E1_2") = 0
            ' E1_3 copies the dependant count once; unlike the other E1 columns, nothing is added
            ' to it later.
            drD112New("E1_3") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
            drD112New("E1_4") = 0
            drD112New("E1_41") = 0
            drD112New("E1_42") = 0
            drD112New("E1_421") = 0
            drD112New("E1_422") = 0
            drD112New("E1_5") = 0
            drD112New("E1_6") = 0
            drD112New("E1_7") = 0
            ' nrcrt ties every row written by this method to the same insured person in the
            ' dataset.
            drD112New("asigurat_Id") = nrcrt
            ' The row is added before any totals are known. Later additions through drE1 still
            ' reach it because the variable refers to the same DataRow object the table holds.
            dsD112.Tables("asiguratE1").Rows.Add(drD112New)
        Else
            ' Non-main-function rows get the shorter E2 summary. Its four running totals receive
            ' E3_8, E3_9, E3_14 and E3_15 respectively.
            drD112New = dsD112.Tables("asiguratE2").NewRow
            setDataRowNonNull(drD112New)
            drE2 = drD112New
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE2").Rows.Add(drD112New)
        End If

        'ore lucrate
        Dim OreLucrate As Integer
        Dim OreNormale As Integer
        Dim OreSupZN As Integer
        Dim OreSupZL As Integer
        ' These hours feed only the main-income test of the type B branch. Overtime is taken out
        ' first: 168 realised hours with OreSupZN 8 and OreSupZL 0 leave 160 normal hours.
        OreLucrate = CInt(drCSP("CalculStatPlata_OreRealizate"))
        OreSupZN = CInt(drCSP("CalculStatPlata_OreSupZN"))
        OreSupZL = CInt(drCSP("CalculStatPlata_OreSupZL"))
        OreNormale = OreLucrate - OreSupZN - OreSupZL

        Dim OreCODate As Integer
        Dim OreConcediuMedical As Integer
        Dim OreConcediuFaraPlata As Integer
        ' Leave day counts are turned into hours with the daily norm NormaOre. For example, 2
        ' ZileCO days at a norm of 8 give 16 hours, and 1 NrZileS day gives 8.
        OreCODate = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreConcediuMedical = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreConcediuFaraPlata = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim OreLucrateDinLuna As Integer
        ' Continuing the example, 160 + 8 + 16 = 184. Hours from NrZileF days are left out of this
        ' sum.
        OreLucrateDinLuna = OreNormale + OreConcediuMedical + OreCODate


        'concedii medicale
        Dim zileConcediiMedicalePrevVenit As Integer = 0
        ' Without the second row the STC day count stays 0. It then cannot push the method into
        ' the type B branch or produce an STC row.
        If Not drCSPant Is Nothing Then
            zileConcediiMedicalePrevVenit = getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
        End If
        ' Type A is written only when all three counts are exactly zero. Any non-zero value, even
        ' a negative one, sends the method to the type B branch below.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso zileConcediiMedicalePrevVenit = 0 AndAlso getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            setDataRowNonNull(drD112New)
            drD112New("E3_1") = "A"
            ' E3_2 is 51 when the row has untaxed income and column A_3 of drAsiguratA holds N;
            ' otherwise it is read from the insured-type code text. drAsiguratA must therefore be
            ' loaded for this person before the call.
            If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso drAsiguratA("A_3") = "N" Then
                drD112New("E3_2") = 51
            Else
                ' The code text must contain a space. The part after the first space is taken and
                ' trimmed, so 'X 1' gives '1'. Text without a space has no element 1 and raises an
                ' exception.
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
            ' Main-function rows carry the dependant and deduction figures. Other rows leave them
            ' null because there is no E1 summary to add E3_12 to.
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                ' E3_1221 is 15% of iscom.pSalMin for rows flagged VarstaSub26, else 0. For
                ' example, a pSalMin of 3700 gives 555.
                drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0))
                ' E3_1222 is 100 per count in CopiiEleviIntretinere; for example, 2 gives 200.
                drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                ' E3_12 adds only E3_121 and E3_122; E3_1221 and E3_1222 are stored but do not
                ' enter it. With Deduceri 300 and DeducereSuplimentara 200, E3_12 is 500, and that
                ' amount is added to E1_41 next.
                drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                drE1!E1_41 = drE1!E1_41 + drD112New("E3_12")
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
            drD112New("E3_7") = DBNull.Value
            ' E3_8 is taxable plus exempt total income plus the IndS and IndF amounts. It goes
            ' into E1_1 or E2_1.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
            ' E3_3 is set from the same flag that chose drE1 or drE2, and it picks which summary
            ' total receives the amount. The same pattern repeats for E3_9, E3_14 and E3_15.
            If drD112New("E3_3") = 1 Then
                drE1!E1_1 = drE1!E1_1 + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2!E2_1 = drE2!E2_1 + drD112New("E3_8")
            End If
            ' E3_9 sums the five a-prefixed columns and goes to E1_2 or E2_2. Its LSC and STC
            ' counterparts below use only their CAS and CASS pair.
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
            If drD112New("E3_3") = 1 Then
                drE1!E1_2 = drE1!E1_2 + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2!E2_2 = drE2!E2_2 + drD112New("E3_9")
            End If
            '8.1 - 8.1.2.1.1 pana in 2023
            'declararea castigului
            Dim drVenitAsimilatAvantaje As DataTable = Nothing
            ' The benefits table is fetched once, and only when the taxable or the non-taxable
            ' total is positive. Every Compute below sits under one of these same positive tests,
            ' so none runs while the table is still Nothing.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                drVenitAsimilatAvantaje = iscom.getVenitAsimilatAvantaje(CInt(drCSP("CalculStatPlata_IdSalariat")), intervalStat)
            End If
            'cod 8.1 - suma totala (Impozabil + neimpozabil)
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                ' Each figure is the SUM of SalAlteVenituri_Valoare over the rows carrying one
                ' D112 code. DataTable.Compute returns DBNull when no row has that code, which
                ' CInt would reject, so every sum passes through getIntegerValue.
                drD112New("E3_61") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))

                Dim valoareTotalaALTc812 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2'"))
                Dim valoareTotalaALTc821 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'"))
                Dim valoareTotalaALTc822 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                Dim valoareTotalaALTc823 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                Dim valoareTotalaALTc824 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                Dim valoareTotalaALTc825 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                drD112New("E3_52") = valoareTotalaALTc821
                drD112New("E3_53") = valoareTotalaALTc822
                drD112New("E3_54") = valoareTotalaALTc823
                drD112New("E3_55") = valoareTotalaALTc824
                drD112New("E3_56") = valoareTotalaALTc825
                ' E3_59 adds the code 8.2 amount to the five 8.2.x columns. For example, 8.2 = 100
                ' and 8.2.1 = 50 with the rest absent give E3_59 = 150. E3_61 (code 8.1) is kept
                ' separate and is not part of this sum.
                drD112New("E3_59") = valoareTotalaALTc812 + drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")
                '8.2 - Tichete cadou 
                drD112New("E3_10") = getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                '8.3 - Rambursari, alocatii, diurna
                Dim dsVSDS_31_312 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'"))
                Dim dsVSDS_31_313 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'"))
                Dim dsVSDS_31_314 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'"))
                Dim dsVSDS_31_315 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'"))
                Dim dsVSDS_32 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'"))
                Dim dsVSDS_33 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'"))
                Dim dsVSDS_34 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'"))
                ' The four 8.3.1.x sums fill E3_72 to E3_75, and the 8.3.2, 8.3.3 and 8.3.4 sums
                ' fill E3_57, E3_58 and E3_44. E3_60 then adds these seven to the ticket value in
                ' E3_10.
                drD112New("E3_72") = dsVSDS_31_312
                drD112New("E3_73") = dsVSDS_31_313
                drD112New("E3_74") = dsVSDS_31_314
                drD112New("E3_75") = dsVSDS_31_315
                drD112New("E3_57") = dsVSDS_32
                drD112New("E3_58") = dsVSDS_33
                drD112New("E3_44") = dsVSDS_34
                '8.4 - Cod 8.3.5.2 pentru tipul de rand ‘Suma acoperita de card’
                drD112New("E3_60") = drD112New("E3_10") + drD112New("E3_72") + drD112New("E3_73") + drD112New("E3_74") + drD112New("E3_75") + drD112New("E3_57") + drD112New("E3_58") + drD112New("E3_44")
            ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) = 0 AndAlso CInt(drCSP("CalculStatPlata_Tichete")) > 0 Then
                ' With no taxable benefits but tickets present, only the ticket value is reported.
                ' E3_10 and E3_60 both equal Tichete, and every other column of this group is
                ' null.
                drD112New("E3_61") = DBNull.Value
                drD112New("E3_52") = DBNull.Value
                drD112New("E3_53") = DBNull.Value
                drD112New("E3_54") = DBNull.Value
                drD112New("E3_55") = DBNull.Value
                drD112New("E3_56") = DBNull.Value
                drD112New("E3_59") = DBNull.Value
                drD112New("E3_10") = CInt(drCSP("CalculStatPlata_Tichete"))
                drD112New("E3_72") = DBNull.Value
                drD112New("E3_73") = DBNull.Value
                drD112New("E3_74") = DBNull.Value
                drD112New("E3_75") = DBNull.Value
                drD112New("E3_57") = DBNull.Value
                drD112New("E3_58") = DBNull.Value
                drD112New("E3_44") = DBNull.Value
                drD112New("E3_60") = drD112New("E3_10")
            ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) = 0 AndAlso CInt(drCSP("CalculStatPlata_Tichete")) = 0 Then
                ' With neither taxable benefits nor tickets, the whole group is null. A negative
                ' taxable total, or zero with negative tickets, matches none of the three branches
                ' and leaves these columns as setDataRowNonNull left them.
                drD112New("E3_61") = DBNull.Value
                drD112New("E3_52") = DBNull.Value
                drD112New("E3_53") = DBNull.Value
                drD112New("E3_54") = DBNull.Value
                drD112New("E3_55") = DBNull.Value
                drD112New("E3_56") = DBNull.Value
                drD112New("E3_59") = DBNull.Value
                drD112New("E3_10") = DBNull.Value
                drD112New("E3_72") = DBNull.Value
                drD112New("E3_73") = DBNull.Value
                drD112New("E3_74") = DBNull.Value
                drD112New("E3_75") = DBNull.Value
                drD112New("E3_57") = DBNull.Value
                drD112New("E3_58") = DBNull.Value
                drD112New("E3_44") = DBNull.Value
                drD112New("E3_60") = DBNull.Value
            End If
            '8.4 - 8.4.1 pana in 2023
            '8.5 dupa 2023
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                ' Codes 8.4, 8.4.1 to 8.4.5, 8.4.1B, 8.4.2B and 8.4.7B feed E3_69. Codes 8.4.6,
                ' 8.4.7, 8.4.8, 8.4.10, 8.4.11, 8.5.7, 8.5.1B, 8.5.8 and 8.5.9 feed E3_90.
                Dim valoareTotalaALT84 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4'"))
                Dim valoareTotalaALT841 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                Dim valoareTotalaALT842 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                Dim valoareTotalaALT843 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                Dim valoareTotalaALT844 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                Dim valoareTotalaALT845 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                Dim valoareTotalaALT846 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                ' From here the variable names do not match the codes they sum: this one holds
                ' 8.4.7, the next 8.4.8, then 8.4.10. The filter text, not the name, decides which
                ' column each value lands in.
                Dim valoareTotalaALT8410 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                Dim valoareTotalaALT847 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                Dim valoareTotalaALT849 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                Dim valoareTotalaALT8411 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                drD112New("E3_62") = valoareTotalaALT841
                drD112New("E3_63") = valoareTotalaALT842
                drD112New("E3_64") = valoareTotalaALT843
                drD112New("E3_65") = valoareTotalaALT844
                drD112New("E3_66") = valoareTotalaALT845
                drD112New("E3_67") = valoareTotalaALT846
                drD112New("E3_71") = valoareTotalaALT8410
                drD112New("E3_68") = valoareTotalaALT847
                drD112New("E3_77") = valoareTotalaALT849
                drD112New("E3_78") = valoareTotalaALT8411
                drD112New("E3_79") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.7'"))

                ' The B-suffixed codes are distinct codes in the benefits table, summed the same
                ' way and written to their own columns E3_86, E3_87, E3_88 and E3_91.
                drD112New("E3_86") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1B'")) '8.4.1.1 Contributia manager/administrator 
                drD112New("E3_87") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2B'")) '8.4.2.1 Suma determinata de manager/administrator
                drD112New("E3_88") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7B'")) '8.4.7.1 Suma neacoperita de card/voucher de vacanta suportata de administratorul/managerul societatii
                drD112New("E3_91") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.1B'")) '8.4.1.1 
                drD112New("E3_94") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.8'")) '8.4.10.1 Rambursari de cheltuieli
                drD112New("E3_95") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.9'")) '8.4.10.2 Alocatii de hrana
                ' E3_69 totals its group: 8.4 = 40, 8.4.1 = 10 and 8.4.1B = 5 with the rest absent
                ' give 55.
                drD112New("E3_69") = valoareTotalaALT84 + drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_86") + drD112New("E3_87") + drD112New("E3_88")
                ' E3_90 totals the other nine columns set above. E3_69 and E3_90 share no column,
                ' so every value read in this block lands in exactly one of the two totals.
                drD112New("E3_90") = drD112New("E3_67") + drD112New("E3_68") + drD112New("E3_71") + drD112New("E3_77") + drD112New("E3_78") + drD112New("E3_79") + drD112New("E3_91") + drD112New("E3_94") + drD112New("E3_95")
            ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) = 0 Then
                ' With no non-taxable benefits the whole group, both totals included, is null. A
                ' negative total matches neither branch.
                drD112New("E3_62") = DBNull.Value
                drD112New("E3_63") = DBNull.Value
                drD112New("E3_64") = DBNull.Value
                drD112New("E3_65") = DBNull.Value
                drD112New("E3_66") = DBNull.Value
                drD112New("E3_67") = DBNull.Value
                drD112New("E3_68") = DBNull.Value
                drD112New("E3_71") = DBNull.Value
                drD112New("E3_77") = DBNull.Value
                drD112New("E3_78") = DBNull.Value
                drD112New("E3_79") = DBNull.Value
                drD112New("E3_69") = DBNull.Value
                drD112New("E3_86") = DBNull.Value
                drD112New("E3_87") = DBNull.Value
                drD112New("E3_88") = DBNull.Value
                drD112New("E3_91") = DBNull.Value
                drD112New("E3_90") = DBNull.Value
                drD112New("E3_94") = DBNull.Value
                drD112New("E3_95") = DBNull.Value
            End If
            ' E3_14 is the taxable base plus its exempt part and is added to E1_6 or E2_3.
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            If drD112New("E3_3") = 1 Then
                drE1!E1_6 = drE1!E1_6 + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drE2!E2_3 = drE2!E2_3 + drD112New("E3_14")
            End If
            ' E3_15 goes to E1_7 or E2_4 and also into Timp_E3 of drAsigurat. E3_16 is copied from
            ' SalariuNet and enters no total.
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            ' The type A row assigns Timp_E3 outright, while each type B row below adds to it. On
            ' the type A path this is the only E3 row, so the assignment holds the full value.
            drAsigurat("Timp_E3") = drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drE1!E1_7 = drE1!E1_7 + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drE2!E2_4 = drE2!E2_4 + drD112New("E3_15")
            End If
            ' The E3 columns this row does not use are set to 0 or null explicitly rather than
            ' kept from setDataRowNonNull.
            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_23") = DBNull.Value
            drD112New("E3_24") = DBNull.Value
            drD112New("E3_27") = DBNull.Value
            drD112New("E3_28") = DBNull.Value
            drD112New("E3_80") = DBNull.Value
            drD112New("E3_81") = DBNull.Value
            drD112New("E3_82") = DBNull.Value
            drD112New("E3_83") = DBNull.Value
            drD112New("E3_92") = DBNull.Value
            drD112New("E3_93") = DBNull.Value
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        Else
            ' The main-income row is written when ZileCM is positive. With ZileCM = 0, it is
            ' written when OreLucrateDinLuna and total income are both positive or both zero;
            ' otherwise it is skipped, for example with 0 hours and income 500. It is also skipped
            ' for a negative ZileCM. A month with LSC days, 0 hours and 0 income still gets a
            ' zero-valued main row beside its LSC row.
            If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso OreLucrateDinLuna > 0 AndAlso ((CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) > 0)) OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso OreLucrateDinLuna = 0 AndAlso (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) = 0) Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                ' Unlike type A, code 51 here depends only on untaxed income, not on column A_3 of
                ' drAsiguratA.
                If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                    drD112New("E3_2") = 51
                Else
                    drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
                End If
                ' From here to this row's Rows.Add, the amounts, their routing into E1 or E2 and
                ' the benefit handling repeat the type A row. Only E3_1, the E3_2 rule, the null
                ' E3_25 and E3_26 and the way Timp_E3 is updated differ. Changes to either copy
                ' must be mirrored in the other.
                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                    drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                    drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0))
                    drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                    drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                    drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                    drE1!E1_41 = drE1!E1_41 + drD112New("E3_12")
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
                drD112New("E3_7") = DBNull.Value
                drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_1 = drE1!E1_1 + drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_1 = drE2!E2_1 + drD112New("E3_8")
                End If
                drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_2 = drE1!E1_2 + drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_2 = drE2!E2_2 + drD112New("E3_9")
                End If
                '8.1 - 8.1.2.1.1 pana in 2023
                'declararea castigului
                Dim drVenitAsimilatAvantaje As DataTable = Nothing
                ' This is the same fetch guard as in the type A row. The benefit code mapping that
                ' follows must stay in step with that copy.
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                    drVenitAsimilatAvantaje = iscom.getVenitAsimilatAvantaje(CInt(drCSP("CalculStatPlata_IdSalariat")), intervalStat)
                End If
                'cod 8.1 - suma totala (Impozabil + neimpozabil)
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                    drD112New("E3_61") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))
                    Dim valoareTotalaALTc812 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2'"))
                    Dim valoareTotalaALTc821 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'"))
                    Dim valoareTotalaALTc822 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                    Dim valoareTotalaALTc823 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                    Dim valoareTotalaALTc824 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                    Dim valoareTotalaALTc825 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                    drD112New("E3_52") = valoareTotalaALTc821
                    drD112New("E3_53") = valoareTotalaALTc822
                    drD112New("E3_54") = valoareTotalaALTc823
                    drD112New("E3_55") = valoareTotalaALTc824
                    drD112New("E3_56") = valoareTotalaALTc825
                    drD112New("E3_59") = valoareTotalaALTc812 + drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")
                    '8.2 - Tichete cadou 
                    drD112New("E3_10") = getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                    '8.3 - Rambursari, alocatii, diurna
                    Dim dsVSDS_31_312 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'"))
                    Dim dsVSDS_31_313 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'"))
                    Dim dsVSDS_31_314 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'"))
                    Dim dsVSDS_31_315 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'"))
                    Dim dsVSDS_32 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'"))
                    Dim dsVSDS_33 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'"))
                    Dim dsVSDS_34 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'"))
                    drD112New("E3_72") = dsVSDS_31_312
                    drD112New("E3_73") = dsVSDS_31_313
                    drD112New("E3_74") = dsVSDS_31_314
                    drD112New("E3_75") = dsVSDS_31_315
                    drD112New("E3_57") = dsVSDS_32
                    drD112New("E3_58") = dsVSDS_33
                    drD112New("E3_44") = dsVSDS_34
                    '8.4 - Cod 8.3.5.2 pentru tipul de rand ‘Suma acoperita de card’
                    drD112New("E3_60") = drD112New("E3_10") + drD112New("E3_72") + drD112New("E3_73") + drD112New("E3_74") + drD112New("E3_75") + drD112New("E3_57") + drD112New("E3_58") + drD112New("E3_44")
                ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) = 0 AndAlso CInt(drCSP("CalculStatPlata_Tichete")) > 0 Then
                    drD112New("E3_61") = DBNull.Value
                    drD112New("E3_52") = DBNull.Value
                    drD112New("E3_53") = DBNull.Value
                    drD112New("E3_54") = DBNull.Value
                    drD112New("E3_55") = DBNull.Value
                    drD112New("E3_56") = DBNull.Value
                    drD112New("E3_59") = DBNull.Value
                    drD112New("E3_10") = CInt(drCSP("CalculStatPlata_Tichete"))
                    drD112New("E3_72") = DBNull.Value
                    drD112New("E3_73") = DBNull.Value
                    drD112New("E3_74") = DBNull.Value
                    drD112New("E3_75") = DBNull.Value
                    drD112New("E3_57") = DBNull.Value
                    drD112New("E3_58") = DBNull.Value
                    drD112New("E3_44") = DBNull.Value
                    drD112New("E3_60") = drD112New("E3_10")
                ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) = 0 AndAlso CInt(drCSP("CalculStatPlata_Tichete")) = 0 Then
                    drD112New("E3_61") = DBNull.Value
                    drD112New("E3_52") = DBNull.Value
                    drD112New("E3_53") = DBNull.Value
                    drD112New("E3_54") = DBNull.Value
                    drD112New("E3_55") = DBNull.Value
                    drD112New("E3_56") = DBNull.Value
                    drD112New("E3_59") = DBNull.Value
                    drD112New("E3_10") = DBNull.Value
                    drD112New("E3_72") = DBNull.Value
                    drD112New("E3_73") = DBNull.Value
                    drD112New("E3_74") = DBNull.Value
                    drD112New("E3_75") = DBNull.Value
                    drD112New("E3_57") = DBNull.Value
                    drD112New("E3_58") = DBNull.Value
                    drD112New("E3_44") = DBNull.Value
                    drD112New("E3_60") = DBNull.Value
                End If
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                    Dim valoareTotalaALT84 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4'"))
                    Dim valoareTotalaALT841 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                    Dim valoareTotalaALT842 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                    Dim valoareTotalaALT843 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                    Dim valoareTotalaALT844 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                    Dim valoareTotalaALT845 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                    Dim valoareTotalaALT846 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                    Dim valoareTotalaALT8410 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                    Dim valoareTotalaALT847 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                    Dim valoareTotalaALT849 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                    Dim valoareTotalaALT8411 As Integer = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                    drD112New("E3_62") = valoareTotalaALT841
                    drD112New("E3_63") = valoareTotalaALT842
                    drD112New("E3_64") = valoareTotalaALT843
                    drD112New("E3_65") = valoareTotalaALT844
                    drD112New("E3_66") = valoareTotalaALT845
                    drD112New("E3_67") = valoareTotalaALT846
                    drD112New("E3_71") = valoareTotalaALT8410
                    drD112New("E3_68") = valoareTotalaALT847
                    drD112New("E3_77") = valoareTotalaALT849
                    drD112New("E3_78") = valoareTotalaALT8411
                    drD112New("E3_79") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.7'"))
                    drD112New("E3_86") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1B'")) '8.4.1.1 Contributia manager/administrator 
                    drD112New("E3_87") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2B'")) '8.4.2.1 Suma determinata de manager/administrator
                    drD112New("E3_88") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7B'")) '8.4.7.1 Suma neacoperita de card/voucher de vacanta suportata de administratorul/managerul societatii
                    drD112New("E3_91") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.1B'")) '8.4.1.1 
                    drD112New("E3_94") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.8'")) '8.4.10.1 Rambursari de cheltuieli
                    drD112New("E3_95") = getIntegerValue(drVenitAsimilatAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.9'")) '8.4.10.2 Alocatii de hrana
                    drD112New("E3_69") = valoareTotalaALT84 + drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_86") + drD112New("E3_87") + drD112New("E3_88")
                    drD112New("E3_90") = drD112New("E3_67") + drD112New("E3_68") + drD112New("E3_71") + drD112New("E3_77") + drD112New("E3_78") + drD112New("E3_79") + drD112New("E3_91") + drD112New("E3_94") + drD112New("E3_95")
                ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) = 0 Then
                    drD112New("E3_62") = DBNull.Value
                    drD112New("E3_63") = DBNull.Value
                    drD112New("E3_64") = DBNull.Value
                    drD112New("E3_65") = DBNull.Value
                    drD112New("E3_66") = DBNull.Value
                    drD112New("E3_67") = DBNull.Value
                    drD112New("E3_68") = DBNull.Value
                    drD112New("E3_71") = DBNull.Value
                    drD112New("E3_77") = DBNull.Value
                    drD112New("E3_78") = DBNull.Value
                    drD112New("E3_79") = DBNull.Value
                    drD112New("E3_69") = DBNull.Value
                    drD112New("E3_86") = DBNull.Value
                    drD112New("E3_87") = DBNull.Value
                    drD112New("E3_88") = DBNull.Value
                    drD112New("E3_91") = DBNull.Value
                    drD112New("E3_90") = DBNull.Value
                    drD112New("E3_94") = DBNull.Value
                    drD112New("E3_95") = DBNull.Value
                End If
                ' Base and tax are routed into the same summary totals as in the type A row.
                drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_6 = drE1!E1_6 + drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_3 = drE2!E2_3 + drD112New("E3_14")
                End If
                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
                drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
                ' This adds rather than assigns, so the main, LSC and STC rows together accumulate
                ' their tax into Timp_E3.
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1!E1_7 = drE1!E1_7 + drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_4 = drE2!E2_4 + drD112New("E3_15")
                End If
                drD112New("E3_19") = 0
                drD112New("E3_31") = DBNull.Value
                drD112New("E3_20") = DBNull.Value
                drD112New("E3_23") = DBNull.Value
                drD112New("E3_24") = DBNull.Value
                ' E3_25 and E3_26 are nulled here, which the type A row does not do.
                drD112New("E3_25") = DBNull.Value
                drD112New("E3_26") = DBNull.Value
                drD112New("E3_27") = DBNull.Value
                drD112New("E3_28") = DBNull.Value
                drD112New("E3_80") = DBNull.Value
                drD112New("E3_81") = DBNull.Value
                drD112New("E3_82") = DBNull.Value
                drD112New("E3_83") = DBNull.Value
                drD112New("E3_92") = DBNull.Value
                drD112New("E3_93") = DBNull.Value
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If

            'LSC
            If getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                'cod motiv IT este 3. Cod motiv VI este 31 sau 39 dupa 01.10.2020
                If DataStat < New Date(2020, 10, 1) Then
                    ' DataStat is a form field and must hold the statement date before this method
                    ' is called.
                    drD112New("E3_2") = 31
                Else
                    drD112New("E3_2") = 39
                End If
                ' Main-function LSC rows report zero dependants and deductions. E1_41 is not
                ' touched by this row; only the type A and main-income rows add to it.
                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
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
                drD112New("E3_7") = DBNull.Value
                ' This row's amounts come only from the LSC columns of drCSP: income VenitLSC,
                ' contributions aCASlsc and aCASSlsc, and tax IPVlsc.
                drD112New("E3_8") = getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_1 = drE1!E1_1 + drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_1 = drE2!E2_1 + drD112New("E3_8")
                End If
                drD112New("E3_9") = getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_2 = drE1!E1_2 + drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_2 = drE2!E2_2 + drD112New("E3_9")
                End If
                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                ' The base is LSC income less both contributions: VenitLSC 1000, aCASlsc 250 and
                ' aCASSlsc 100 give E3_14 = 650.
                drD112New("E3_14") = getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_6 = drE1!E1_6 + drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_3 = drE2!E2_3 + drD112New("E3_14")
                End If
                ' IPVlsc goes through CInt rather than getIntegerValue, so it must hold a
                ' convertible value whenever LSC days are positive.
                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1!E1_7 = drE1!E1_7 + drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_4 = drE2!E2_4 + drD112New("E3_15")
                End If
                ' Net is recomputed from the raw columns rather than from E3_14. With the figures
                ' above and IPVlsc 65, E3_16 = 1000 - 250 - 100 - 65 = 585.
                drD112New("E3_16") = getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) - getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
                drD112New("E3_19") = 0
                drD112New("E3_31") = DBNull.Value
                drD112New("E3_20") = DBNull.Value
                drD112New("E3_23") = 0
                drD112New("E3_24") = 0
                drD112New("E3_27") = 0
                drD112New("E3_28") = 0
                ' The benefit columns are 0 on this row, not null as on the main-income rows,
                ' while E3_77 onward are null.
                drD112New("E3_52") = 0
                drD112New("E3_53") = 0
                drD112New("E3_54") = 0
                drD112New("E3_55") = 0
                drD112New("E3_56") = 0
                drD112New("E3_57") = 0
                drD112New("E3_58") = 0
                drD112New("E3_59") = 0
                drD112New("E3_60") = 0
                drD112New("E3_61") = 0
                drD112New("E3_62") = 0
                drD112New("E3_63") = 0
                drD112New("E3_64") = 0
                drD112New("E3_65") = 0
                drD112New("E3_66") = 0
                drD112New("E3_67") = 0
                drD112New("E3_68") = 0
                drD112New("E3_69") = 0
                drD112New("E3_70") = 0
                drD112New("E3_71") = 0
                drD112New("E3_72") = 0
                drD112New("E3_73") = 0
                drD112New("E3_74") = 0
                drD112New("E3_75") = 0
                drD112New("E3_77") = DBNull.Value
                drD112New("E3_78") = DBNull.Value
                drD112New("E3_79") = DBNull.Value
                drD112New("E3_80") = DBNull.Value
                drD112New("E3_81") = DBNull.Value
                drD112New("E3_82") = DBNull.Value
                drD112New("E3_83") = DBNull.Value
                drD112New("E3_92") = DBNull.Value
                drD112New("E3_93") = DBNull.Value
                drD112New("E3_94") = DBNull.Value
                drD112New("E3_95") = DBNull.Value
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If

            'STC
            If Not drCSPant Is Nothing AndAlso getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                drD112New("E3_2") = 32
                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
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
                ' This row uses E3_4 = A and a fixed E3_7 of 70, where the other rows use P and a
                ' null E3_7.
                drD112New("E3_4") = "A"
                drD112New("E3_5") = DBNull.Value
                drD112New("E3_6") = DBNull.Value
                drD112New("E3_7") = 70
                ' Every amount on this row comes from drCSPant. The FunctiaDeBaza flag, and so the
                ' E1 or E2 routing, still comes from drCSP.
                drD112New("E3_8") = getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_1 = drE1!E1_1 + drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_1 = drE2!E2_1 + drD112New("E3_8")
                End If
                drD112New("E3_9") = getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_2 = drE1!E1_2 + drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_2 = drE2!E2_2 + drD112New("E3_9")
                End If
                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                ' The base is STC income less its two contributions; for example, VenitSTC 800,
                ' aCASstc 200 and aCASSstc 80 give 520.
                drD112New("E3_14") = getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1!E1_6 = drE1!E1_6 + drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_3 = drE2!E2_3 + drD112New("E3_14")
                End If
                drD112New("E3_15") = getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1!E1_7 = drE1!E1_7 + drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2!E2_4 = drE2!E2_4 + drD112New("E3_15")
                End If
                ' Net is derived from this row's own columns. With the example above and IPVstc
                ' 52, E3_16 = 520 - 52 = 468.
                drD112New("E3_16") = drD112New("E3_14") - drD112New("E3_15")
                drD112New("E3_19") = 0
                drD112New("E3_31") = DBNull.Value
                drD112New("E3_20") = DBNull.Value
                drD112New("E3_23") = 0
                drD112New("E3_24") = 0
                drD112New("E3_25") = 0
                drD112New("E3_26") = 0
                drD112New("E3_27") = 0
                drD112New("E3_28") = 0
                drD112New("E3_52") = 0
                drD112New("E3_53") = 0
                drD112New("E3_54") = 0
                drD112New("E3_55") = 0
                drD112New("E3_56") = 0
                drD112New("E3_57") = 0
                drD112New("E3_58") = 0
                drD112New("E3_59") = 0
                drD112New("E3_60") = 0
                drD112New("E3_61") = 0
                drD112New("E3_62") = 0
                drD112New("E3_63") = 0
                drD112New("E3_64") = 0
                drD112New("E3_65") = 0
                drD112New("E3_66") = 0
                drD112New("E3_67") = 0
                drD112New("E3_68") = 0
                drD112New("E3_69") = 0
                drD112New("E3_70") = 0
                drD112New("E3_71") = 0
                drD112New("E3_72") = 0
                drD112New("E3_73") = 0
                drD112New("E3_74") = 0
                drD112New("E3_75") = 0
                drD112New("E3_77") = DBNull.Value
                drD112New("E3_78") = DBNull.Value
                drD112New("E3_79") = DBNull.Value
                drD112New("E3_80") = DBNull.Value
                drD112New("E3_81") = DBNull.Value
                drD112New("E3_82") = DBNull.Value
                drD112New("E3_83") = DBNull.Value
                drD112New("E3_92") = DBNull.Value
                drD112New("E3_93") = DBNull.Value
                drD112New("E3_94") = DBNull.Value
                drD112New("E3_95") = DBNull.Value
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If
        End If

        ' E1_4 is finalised only after every E3 row has added into E1_41. E1_42 is only set to 0
        ' in this method, so here E1_4 ends equal to E1_41, for example 500 for the deduction
        ' example above.
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
            drE1!E1_4 = drE1!E1_41 + drE1!E1_42
        End If
    End Sub

End Class
