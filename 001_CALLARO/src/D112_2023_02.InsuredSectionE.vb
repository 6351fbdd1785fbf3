' Builds the declaration rows for one insured person from that person's payroll row (drCSP) and,
' if there is one, the previous month's payroll row (drCSPant). It first adds one summary row, to
' asiguratE1 for a main job or to asiguratE2 otherwise. It then adds one or more detail rows to
' asiguratE3. Each detail row's amounts are added into the summary row, and the E3_3 value on each
' detail row decides which summary row receives them. Every row built here goes through the
' class-level drD112New and is linked to the person by asigurat_Id = nrcrt. E1_4 is filled last,
' once all detail rows have added their deductions.
Imports System.Drawing.Printing

Partial Public Class D112_2023_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112
    ''' <summary>
    ''' Called once per insured person. drCSP must hold every CalculStatPlata_ column read below,
    ''' and these are converted with CInt or tested as Booleans directly. drCSPant may be Nothing,
    ''' which means no previous-month row exists. The class members drD112New, drAsigurat, dsD112,
    ''' nrcrt, intervalStat, DataStat and DataStatLunaAnt must already be set. This method rewrites
    ''' drD112New for every row it builds.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        '1.e1,e2
        Dim drAsiguratE1 As DataRow = Nothing
        ' Only one of drAsiguratE1 and drAsiguratE2 is ever set, depending on
        ' CalculStatPlata_FunctiaDeBaza. The other stays Nothing, so every later update must go
        ' through the E3_3 check.
        Dim drAsiguratE2 As DataRow = Nothing
        '2
        If drCSP("CalculStatPlata_FunctiaDeBaza") Then
            ' drD112New is reused for every row in this method, so each block must add its row to
            ' the table before the next NewRow call replaces the reference.
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ist.setDataRowNonNull(drD112New)

            ' A separate reference is kept because drD112New moves on to the E3 rows. The detail
            ' blocks use this reference to add into the summary row after it has already been
            ' placed in its table.
            drAsiguratE1 = drD112New
            drD112New("E1_1") = 0
            drD112New("E1_2") = 0
            ' E1_3 is the one summary field copied straight from the payroll row. The other E1
            ' fields start at zero so that the detail rows can add into them.
            drD112New("E1_3") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
            drD112New("E1_4") = 0
            ' E1_41 collects the E3_12 deduction of each main-job detail row. E1_42 is never
            ' changed here and only enters the final E1_4 sum.
            drD112New("E1_41") = 0
            drD112New("E1_42") = 0
            drD112New("E1_421") = 0
            drD112New("E1_422") = 0
            drD112New("E1_5") = 0
            drD112New("E1_6") = 0
            drD112New("E1_7") = 0
            ' Every row built in this method gets the same nrcrt, which ties the summary and
            ' detail rows to one person.
            drD112New("asigurat_Id") = nrcrt

            ' The row goes into the table before any detail row exists. The later += updates
            ' through drAsiguratE1 then change the stored row.
            dsD112.Tables("asiguratE1").Rows.Add(drD112New)
        Else
            ' The secondary-job counterpart has four totals. E2_1 to E2_4 receive E3_8, E3_9,
            ' E3_14 and E3_15 from every detail row whose E3_3 is 2.
            drD112New = dsD112.Tables("asiguratE2").NewRow
            ist.setDataRowNonNull(drD112New)

            drAsiguratE2 = drD112New
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE2").Rows.Add(drD112New)
        End If


        '3.e3
        Dim totalOre As Integer = drCSP("CalculStatPlata_OreRealizate")

        Dim totalOreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")

        Dim totalOreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")

        ' Overtime hours are taken out of the realised hours. For example, 176 total minus 8 and 4
        ' overtime hours gives 164.
        Dim nrOreLucr As Integer = totalOre - totalOreSupZN - totalOreSupZL

        ' Leave days are turned into hours with the daily norm. For example, 2 days at a norm of 8
        ' gives 16 hours.
        Dim nrOreSupCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim nrOreSupS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim nrOreSupB As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' perioadaLucrata is read only in the condition that decides whether the main B detail row
        ' is written. For example, 164 worked hours + 0 S hours + 16 CO hours gives 180.
        Dim perioadaLucrata As Integer = nrOreLucr + nrOreSupS + nrOreSupCO

        ' With no previous-month row this stays 0, so only the current month's CM and LSC days can
        ' move the person out of the single-line A case.
        Dim nrZileSTlunaAnt As Integer = 0
        If drCSPant IsNot Nothing Then
            nrZileSTlunaAnt = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
        End If

        Dim tipVen As DataTable = Nothing
        ' When CM days, previous-month STC days and LSC days are all zero, exactly one detail row
        ' is written, marked "A". If any of them is non-zero, the Else branch writes up to three
        ' "B" rows: the main row, the LSC row and the previous-month STC row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrZileSTlunaAnt = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then

            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)

            ' E3_1 is "A" only in this single-line branch. Every row built in the Else branch gets
            ' "B".
            drD112New("E3_1") = "A"

            ' The checks run in a fixed order. AsigScutConstr comes first, then a positive
            ' VenitFaraTaxe, and only then the code taken from codTipAsigurat.
            If drCSP("CalculStatPlata_AsigScutConstr") Then
                drD112New("E3_2") = 25
            ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                drD112New("E3_2") = 52
            Else
                ' The code splits codTipAsigurat on spaces and keeps the trimmed second piece, so
                ' "X 7" gives "7". A value with no space makes index 1 throw
                ' IndexOutOfRangeException.
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            ' The same flag that chose the E1 summary row sets E3_3 to 1 here. That keeps
            ' drAsiguratE1 non-null wherever E3_3 = 1 sends an update to it.
            If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                'modificare pentru 2022
                'Angajatii care au depus la funcţia de bază declaraţia privind venitul propriu, aceştia au dreptul la deducere suplimentarătotală sau parţială. Astfel, în cazul în care şi cônjugele realizează venituri din salarii sau asimilate salariilor, pentru stabilirea cuantumului deducerii totale sau par?iale, se ?ine seama de suma tuturor veniturilor realizate de contribuabili.
                drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))

                ' IIf evaluates both branches before choosing one, and the division gives a
                ' fractional value that CInt rounds. For example, a pSalMin of 3000 gives 450, and
                ' 3333 gives 499.95, which rounds to 500.
                drD112New("E3_1221") = CInt(IIf(drCSP("CalculStatPlata_VarstaSub26"), iscom.pSalMin * 15 / 100, 0))


                ' The count is multiplied by 100, so 2 gives 200.
                drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                ' Only E3_121 and E3_122 make up E3_12; for example, 510 + 200 = 710. That total
                ' is what reaches E1_41.
                drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")

                ' Only main-job detail rows reach this line. The LSC and STC rows set E3_12 to 0
                ' and never add to E1_41.
                drAsiguratE1("E1_41") += drD112New("E3_12")

                drD112New("E3_13") = 0
            Else
                ' For a secondary job the deduction fields are DBNull and nothing is added to
                ' E1_41. The amounts flow to drAsiguratE2 through E3_3 = 2.
                drD112New("E3_3") = 2

                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If


            ' E3_4 is "P" on rows for the current month. Only the previous-month STC row uses "A".
            drD112New("E3_4") = "P"

            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value

            ' E3_37 to E3_42 carry data only on the previous-month STC row and are DBNull on
            ' current-month rows.
            drD112New("E3_37") = DBNull.Value
            drD112New("E3_38") = DBNull.Value
            drD112New("E3_39") = DBNull.Value
            drD112New("E3_40") = DBNull.Value
            drD112New("E3_41") = DBNull.Value
            drD112New("E3_42") = DBNull.Value

            drD112New("E3_7") = DBNull.Value

            ' E3_8 adds realised income, exempt realised income and the S and F indemnities. For
            ' example, 4000 + 0 + 300 + 0 = 4300.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
    CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))

            ' E3_3 has just been set to 1 or 2, so exactly one branch runs, and it targets the
            ' summary row that actually exists. The same routing repeats for E3_9, E3_14 and
            ' E3_15.
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_1") += drD112New("E3_8")
            End If

            ' E3_9 adds the five contributions. For example, 1000 + 0 + 400 + 0 + 0 = 1400, which
            ' then goes to E1_2 or E2_2.
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_2") += drD112New("E3_9")
            End If
            '8.2
            tipVen = Nothing
            ' The other-income table is fetched only when one of the two amounts is positive. In
            ' the chains below, tipVen is read only under conditions that imply this fetch
            ' happened.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                tipVen = iscom.getVenitAsimilatAvantaje(drCSP("CalculStatPlata_IdSalariat"), intervalStat)
            End If

            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                ' DataTable.Compute sums SalAlteVenituri_Valoare over the rows whose code matches
                ' and returns DBNull when none match; that result is passed to getIntegerValue.
                ' E3_61 comes from code '8.1' and is not part of E3_59.
                drD112New("E3_61") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))
                drD112New("E3_52") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'"))
                drD112New("E3_53") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                drD112New("E3_54") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                drD112New("E3_55") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                drD112New("E3_56") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                ' E3_59 adds the five '8.2.x' fields E3_52 to E3_56.
                drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")

                ' E3_10 comes from Tichete on the payroll row, not from tipVen, but it still
                ' enters E3_60.
                drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                drD112New("E3_72") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'"))
                drD112New("E3_73") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'"))
                drD112New("E3_74") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'"))
                drD112New("E3_75") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'"))
                drD112New("E3_57") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'"))
                drD112New("E3_58") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'"))
                drD112New("E3_44") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'"))
                ' E3_60 adds E3_10 and the seven '8.3' fields. For example, 150 in tichete plus 50
                ' under '8.3.2' gives 200.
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

            ' The twelve '8.4.x' codes do not map to fields in numeric order. '8.4.7' goes to
            ' E3_71, '8.4.8' to E3_68, and '8.4.9' to '8.4.12' go to E3_76 to E3_79.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                drD112New("E3_62") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                drD112New("E3_63") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                drD112New("E3_64") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                drD112New("E3_65") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                drD112New("E3_66") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                drD112New("E3_67") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                drD112New("E3_71") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                drD112New("E3_68") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                drD112New("E3_76") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9'"))
                drD112New("E3_77") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                drD112New("E3_78") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                drD112New("E3_79") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.12'"))
                ' E3_69 adds all twelve non-taxable benefit fields.
                drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_67") + drD112New("E3_68") +
    drD112New("E3_71") + drD112New("E3_76") + drD112New("E3_77") + drD112New("E3_78") + drD112New("E3_79")
            ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) = 0 Then
                drD112New("E3_62") = DBNull.Value
                drD112New("E3_63") = DBNull.Value
                drD112New("E3_64") = DBNull.Value
                drD112New("E3_65") = DBNull.Value
                drD112New("E3_66") = DBNull.Value
                drD112New("E3_67") = DBNull.Value
                drD112New("E3_68") = DBNull.Value
                drD112New("E3_71") = DBNull.Value
                drD112New("E3_76") = DBNull.Value
                drD112New("E3_77") = DBNull.Value
                drD112New("E3_78") = DBNull.Value
                drD112New("E3_79") = DBNull.Value
                drD112New("E3_69") = DBNull.Value
            End If

            ' E3_14 is the full calculation base, including the exempt part. E3_18 below repeats
            ' that exempt part on its own.
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_3") += drD112New("E3_14")
            End If

            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))

            ' drAsigurat is the person's class-level row. In this branch Timp_E3 is assigned and
            ' replaces any earlier value, while every detail row in the Else branch adds to it
            ' with +=.
            drAsigurat("Timp_E3") = drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_7") += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_4") += drD112New("E3_15")
            End If

            ' E3_19 is 0 and E3_20 to E3_32 are DBNull on current-month rows. The LSC and STC rows
            ' fill most of these same fields with 0 instead.
            drD112New("E3_19") = 0

            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = DBNull.Value
            drD112New("E3_32") = DBNull.Value
            drD112New("E3_23") = DBNull.Value
            '121023
            drD112New("E3_24") = DBNull.Value
            drD112New("E3_25") = DBNull.Value
            drD112New("E3_26") = DBNull.Value
            drD112New("E3_27") = DBNull.Value
            drD112New("E3_28") = DBNull.Value
            drD112New("E3_29") = DBNull.Value
            drD112New("E3_30") = DBNull.Value


            ' The detail row carries the same nrcrt as the summary row, so the two stay linked.
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        Else
            '5
            If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse
            (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso perioadaLucrata > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0) OrElse
            (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso perioadaLucrata = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then

                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)

                ' From here to its Rows.Add, this block fills the same fields as the A row in the
                ' same way. The differences are E3_1 = "B" and that Timp_E3 is added to rather
                ' than assigned.
                drD112New("E3_1") = "B"

                If drCSP("CalculStatPlata_AsigScutConstr") Then
                    drD112New("E3_2") = 25
                ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                    drD112New("E3_2") = 52
                Else
                    drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
                End If


                ' As in the A row, E3_3 follows the main-job flag, so the summary updates below
                ' reach the row that was created at the top.
                If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                    'modificare pentru 2022
                    'Angajatii care au depus la funcţia de bază declaraţia privind venitul propriu, aceştia au dreptul la deducere suplimentarătotală sau parţială. Astfel, în cazul în care şi cônjugele realizează venituri din salarii sau asimilate salariilor, pentru stabilirea cuantumului deducerii totale sau par?iale, se ?ine seama de suma tuturor veniturilor realizate de contribuabili.
                    drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))

                    drD112New("E3_1221") = CInt(IIf(drCSP("CalculStatPlata_VarstaSub26"), iscom.pSalMin * 15 / 100, 0))

                    drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                    drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                    drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")

                    drAsiguratE1("E1_41") += drD112New("E3_12")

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
                drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
    CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_1") += drD112New("E3_8")
                End If

                drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_2") += drD112New("E3_9")
                End If
                '8.2
                tipVen = Nothing
                ' tipVen is reset just before this call, so a table fetched for an earlier row
                ' cannot be reused here.
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                    tipVen = iscom.getVenitAsimilatAvantaje(drCSP("CalculStatPlata_IdSalariat"), intervalStat)
                End If

                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                    drD112New("E3_61") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))
                    drD112New("E3_52") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'"))
                    drD112New("E3_53") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                    drD112New("E3_54") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                    drD112New("E3_55") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                    drD112New("E3_56") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                    drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")

                    drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                    drD112New("E3_72") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'"))
                    drD112New("E3_73") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'"))
                    drD112New("E3_74") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'"))
                    drD112New("E3_75") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'"))
                    drD112New("E3_57") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'"))
                    drD112New("E3_58") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'"))
                    drD112New("E3_44") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'"))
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
                    drD112New("E3_62") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                    drD112New("E3_63") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                    drD112New("E3_64") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                    drD112New("E3_65") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                    drD112New("E3_66") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                    drD112New("E3_67") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                    drD112New("E3_71") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                    drD112New("E3_68") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                    drD112New("E3_76") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9'"))
                    drD112New("E3_77") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                    drD112New("E3_78") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                    drD112New("E3_79") = ist.getIntegerValue(tipVen.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.12'"))
                    drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_67") + drD112New("E3_68") +
        drD112New("E3_71") + drD112New("E3_76") + drD112New("E3_77") + drD112New("E3_78") + drD112New("E3_79")
                ElseIf CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) = 0 Then
                    drD112New("E3_62") = DBNull.Value
                    drD112New("E3_63") = DBNull.Value
                    drD112New("E3_64") = DBNull.Value
                    drD112New("E3_65") = DBNull.Value
                    drD112New("E3_66") = DBNull.Value
                    drD112New("E3_67") = DBNull.Value
                    drD112New("E3_68") = DBNull.Value
                    drD112New("E3_71") = DBNull.Value
                    drD112New("E3_76") = DBNull.Value
                    drD112New("E3_77") = DBNull.Value
                    drD112New("E3_78") = DBNull.Value
                    drD112New("E3_79") = DBNull.Value
                    drD112New("E3_69") = DBNull.Value
                End If

                drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_3") += drD112New("E3_14")
                End If

                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
                drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
                drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
                drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))

                ' The += keeps the E3_15 of any B rows written in this call in Timp_E3.
                drAsigurat("Timp_E3") += drD112New("E3_15")

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_4") += drD112New("E3_15")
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

                ' Once this row is added, drD112New is free for the LSC and STC rows that may
                ' follow.
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If


            'A2-i
            If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)

                drD112New("E3_1") = "B"
                ' E3_2 depends only on whether DataStat falls before a fixed cutoff date, not on
                ' the person's insurance type.
                If DataStat < New Date(2020, 10, 1) Then
                    drD112New("E3_2") = 31
                Else
                    drD112New("E3_2") = 39
                End If

                ' For a main job the deduction fields are 0 rather than DBNull. Nothing is added
                ' to E1_41, so LSC income never raises E1_4.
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
                ' The LSC row reports only LSC income and its two contributions. None of the
                ' current-month salary fields are used.
                drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_1") += drD112New("E3_8")
                End If

                ' E3_9 adds the two LSC contributions and is routed like the other rows.
                drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_2") += drD112New("E3_9")
                End If

                'd3
                '8.2
                drD112New("E3_10") = DBNull.Value
                ' E3_10 is DBNull, and E3_43 and E3_44 are 0, on this row.
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                ' E3_14 is LSC income minus both contributions. For example, 1000 - 250 - 100 =
                ' 650.
                drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_3") += drD112New("E3_14")
                End If

                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))

                ' Timp_E3 adds this row's tax to whatever earlier B rows have already put there.
                drAsigurat("Timp_E3") += drD112New("E3_15")

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_4") += drD112New("E3_15")
                End If

                ' E3_16 recomputes E3_14 and also subtracts the LSC tax. Continuing the example,
                ' 650 - 65 = 585.
                drD112New("E3_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
                drD112New("E3_18") = 0
                drD112New("E3_21") = 0

                drD112New("E3_19") = 0

                drD112New("E3_31") = DBNull.Value
                drD112New("E3_20") = DBNull.Value
                ' This row uses 0, not DBNull, for E3_22 to E3_30; only E3_31 and E3_20 stay
                ' DBNull.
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

                ' E3_52 to E3_75 are set to 0 and E3_76 to E3_79 to DBNull. No benefit income is
                ' read from tipVen for this row.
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
                drD112New("E3_76") = DBNull.Value
                drD112New("E3_77") = DBNull.Value
                drD112New("E3_78") = DBNull.Value
                drD112New("E3_79") = DBNull.Value
                drD112New("asigurat_Id") = nrcrt

                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If
            '6
            'A1-a
            If drCSPant IsNot Nothing AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)

                drD112New("E3_1") = "B"
                ' E3_2 and, below, E3_7 are fixed values on this row. They are not taken from
                ' codTipAsigurat or from the flags used on the current-month rows.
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

                ' E3_4 = "A" marks the one row whose amounts all come from drCSPant rather than
                ' drCSP.
                drD112New("E3_4") = "A"

                drD112New("E3_5") = DBNull.Value
                drD112New("E3_6") = DBNull.Value

                ' E3_37 holds the previous statement date as a two-digit month, a hyphen and a
                ' four-digit year.
                drD112New("E3_37") = Format(DataStatLunaAnt, "MM-yyyy")
                drD112New("E3_38") = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
                ' E3_39 and E3_41 both take VenitSTC. They pair with the two contributions, CAS in
                ' E3_40 and CASS in E3_42.
                drD112New("E3_39") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                drD112New("E3_40") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
                drD112New("E3_41") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                drD112New("E3_42") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

                drD112New("E3_7") = 70
                ' E3_8 on this row is the previous month's STC income, and it is added into this
                ' month's E1_1 or E2_1.
                drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_1") += drD112New("E3_8")
                End If

                drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_2") += drD112New("E3_9")
                End If

                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                ' E3_14 is STC income minus its two contributions. For example, 800 - 200 - 80 =
                ' 520.
                drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_3") += drD112New("E3_14")
                End If

                drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
                drAsigurat("Timp_E3") += drD112New("E3_15")

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_4") += drD112New("E3_15")
                End If

                ' E3_16 is taken from fields already on this row. Continuing the example, 520 - 52
                ' = 468.
                drD112New("E3_16") = drD112New("E3_14") - drD112New("E3_15")
                drD112New("E3_18") = 0
                drD112New("E3_21") = 0

                drD112New("E3_19") = 0

                drD112New("E3_31") = DBNull.Value
                drD112New("E3_20") = DBNull.Value
                ' As on the LSC row, these fields are 0 rather than the DBNull used on
                ' current-month rows.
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
                drD112New("E3_76") = DBNull.Value
                drD112New("E3_77") = DBNull.Value
                drD112New("E3_78") = DBNull.Value
                drD112New("E3_79") = DBNull.Value
                ' The STC row is linked to the same person as every other row built in this call.
                drD112New("asigurat_Id") = nrcrt

                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If
        End If

        ' E1_4 is computed only after every E3 line has added into E1_41. It is set only for a
        ' main job, because drAsiguratE1 is Nothing otherwise.
        If drCSP("CalculStatPlata_FunctiaDeBaza") Then
            ' E1_42 is never changed here, so E1_4 equals the sum of E3_12 over the main or A row.
            ' For example, E1_41 = 710 gives E1_4 = 710 + 0 = 710.
            drAsiguratE1("E1_4") = drAsiguratE1("E1_41") + drAsiguratE1("E1_42")
        End If

    End Sub
End Class
