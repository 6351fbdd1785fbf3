' Turns one employee's monthly payroll row (drCSP), and the previous month's row (drCSPant) when
' there is one, into rows of the asiguratE1, asiguratE2 and asiguratE3 tables of dsD112, each
' tagged with the current nrcrt as asigurat_Id. One totals row is created first: in asiguratE1
' when the main-function flag is set, and in asiguratE2 otherwise. Every E3 row written afterwards
' adds its E3_8, E3_9, E3_14 and E3_15 into that totals row through the drE1 or drE2 reference. Up
' to three E3 rows follow: a regular row coded A or B, a row for NrZileLSC days, and a row built
' from the previous month's STC amounts. The method depends on class-level state it does not set
' up (drD112New, dsD112, nrcrt, drAsigurat, intervalStat, DataStat and the ist and iscom helpers),
' and it updates drAsigurat("Timp_E3") as it goes.
Imports CALLARO.isCommon
Partial Public Class D112_2023_11
    Inherits Form
    Implements Declaratia112

    ''' <summary>
    ''' Expects nrcrt and drAsigurat to already refer to the person being written, because every new
    ''' row takes asigurat_Id = nrcrt and Timp_E3 is written on drAsigurat. drCSPant may be Nothing;
    ''' in that case the STC count stays 0 and no previous-month row is written.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(drCSP As DataRow,
                                        drCSPant As DataRow)
        ' E1
        Dim drE1 As DataRow
        ' E2
        Dim drE2 As DataRow

        ' The flag is an Object converted to Boolean at run time. Only one of drE1 and drE2 is
        ' ever assigned. Later code touches drE1 only inside this same flag test or when E3_3 is
        ' 1, and E3_3 is set to 1 exactly when the flag is true, so the unassigned reference is
        ' never used.
        If drCSP("CalculStatPlata_FunctiaDeBaza") Then
            ' Secţiunea Asigurat- Rând tip E1, 
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ' Runs on the fresh row before any column is set, so every column this method never
            ' assigns keeps whatever this helper puts there.
            ist.setDataRowNonNull(drD112New)
            ' The reference lets later steps add into this row after it has been added to the
            ' table. DataRow is a reference type, so those later additions land in the stored row.
            drE1 = drD112New
            ' The accumulators start at zero because every later E3 step adds to them with +. A
            ' DBNull start value would break that late-bound arithmetic.
            drD112New("E1_1") = 0
            drD112New("E1_2") = 0
            ' E1_3 is the only E1 column copied directly from the payroll row instead of being
            ' accumulated.
            drD112New("E1_3") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
            drD112New("E1_4") = 0
            drD112New("E1_41") = 0
            drD112New("E1_42") = 0
            drD112New("E1_421") = 0
            drD112New("E1_422") = 0
            drD112New("E1_5") = 0
            drD112New("E1_6") = 0
            drD112New("E1_7") = 0

            ' Links the totals row to the same person as the E3 rows written below.
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE1").Rows.Add(drD112New)
        Else
            ' Secţiunea Asigurat- Rând tip E2, 
            drD112New = dsD112.Tables("asiguratE2").NewRow
            ist.setDataRowNonNull(drD112New)
            drE2 = drD112New
            ' E2 has four accumulators. E2_1 collects E3_8, E2_2 collects E3_9, E2_3 collects
            ' E3_14 and E2_4 collects E3_15, the same values that E1_1, E1_2, E1_6 and E1_7
            ' collect in the E1 case.
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE2").Rows.Add(drD112New)

        End If

        Dim OreRealizate As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim OreSupZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim OreSupZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        ' Realised hours minus both kinds of overtime hours. For example, 168 hours with 8 and 0
        ' overtime gives 160.
        Dim nZAveOS = OreRealizate - OreSupZN - OreSupZL
        ' Day counts become hours when multiplied by the daily norm. For example, 2 CO days at a
        ' norm of 8 gives 16.
        Dim nZileCO = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nZileS = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nZileF = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        ' Continuing the example with one NrZileS day (8 hours): 160 + 8 + 16 = 184. Below, the
        ' code only checks whether this sum is zero or positive, as part of the rule that decides
        ' whether a B row is written.
        Dim ZilePersStat = nZAveOS + nZileS + nZileCO
        ' calculul CSP pentru luna anterioara pentru suma NrZileSTC
        Dim NrZileSTC As Integer = 0
        ' Without a previous-month row the STC count stays 0. That keeps the A row possible and
        ' skips the last E3 block.
        If Not drCSPant Is Nothing Then
            NrZileSTC = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
        End If


        ' The regular A row needs no ZileCM, no previous-month STC days and no LSC days. Any one
        ' of them sends the person to the B branch, and the LSC and STC blocks further down can
        ' then add their own rows as well.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso NrZileSTC = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            'Secţiunea Asigurat- Rând tip E3
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "A"   'curent
            ' E3_2 is chosen in priority order: 25 when the construction exemption flag is set,
            ' else 52 when there is tax-free income, else a token taken from codTipAsigurat.
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("E3_2") = 25
            ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                drD112New("E3_2") = 52
            Else
                ' Reads element 1 of a split on single spaces, so the value must contain at least
                ' one space or the index throws. A value like "X 7" yields "7"; two spaces in a
                ' row would yield an empty token.
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            ' Only main-function rows carry dependants and deductions; for the other rows these
            ' columns are DBNull.
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                ' Under 26 the value is 15% of iscom.pSalMin, rounded by CInt: a pSalMin of 3000
                ' gives 450, otherwise the value is 0. IIf evaluates both arguments before it
                ' chooses one.
                drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0))
                ' Each counted child adds 100, so 2 children give 200.
                drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                ' E3_12 adds only E3_121 and E3_122; E3_1221 and E3_1222 are stored but left out
                ' of this sum. Row values are Objects, so the + is resolved at run time.
                drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                ' The deduction total goes into E1_41, which feeds E1_4 at the end of the method.
                drE1("E1_41") = drE1("E1_41") + drD112New("E3_12")
                drD112New("E3_13") = 0
            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If
            drD112New("E3_4") = "P" 'atribut declaraţie
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_7") = DBNull.Value
            ' Row gross is taxed income plus exempt income plus IndS and IndF. For example, 4000 +
            ' 0 + 200 + 0 gives 4200, which is then added to E1_1 or E2_1.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
            ' E3_3 decides the target totals row: 1 adds into drE1 and 2 into drE2. The same test
            ' repeats for each accumulated column below.
            If drD112New("E3_3") = 1 Then
                drE1("E1_1") = drE1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_1") = drE2("E2_1") + drD112New("E3_8")
            End If
            ' Adds the five amounts aCAS, aCAScons, aCASS, aCASSscutit and aSOMAJ. The sum goes
            ' into E1_2 or E2_2.
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_2") = drE1("E1_2") + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_2") = drE2("E2_2") + drD112New("E3_9")
            End If
            ' Stays Nothing unless one of the two benefit totals is positive. Every Compute call
            ' below sits under one of those same positive checks, so the table is queried only
            ' after it has been loaded.
            Dim tbVenitAvantaje As DataTable = Nothing
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse
                CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                ' tabela cu avantajele: din punct de vedere al nomenclaturii: SALTipTumuriView, SALMasuriView, SALMasuriTratamenteView
                tbVenitAvantaje = iscom.getVenitAsimilatAvantaje(CInt(drCSP("CalculStatPlata_IdSalariat")), intervalStat)
            End If
            ' Each benefit column sums SalAlteVenituri_Valoare over the rows that carry one D112
            ' code. DataTable.Compute returns DBNull when no row matches, and each result passes
            ' through ist.getIntegerValue.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                drD112New("E3_61") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))
                drD112New("E3_52") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'")) 'Cheltuieli pentru masurile de imbunatatire a condiţiilor de tratament
                drD112New("E3_53") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                drD112New("E3_54") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                drD112New("E3_55") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                drD112New("E3_56") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                ' E3_59 totals the five 8.2.x columns; for example 100, 0, 50, 0 and 0 give 150.
                drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")
                ' Tickets come from the payroll row, not the benefits table, and are the first
                ' term of E3_60.
                drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                drD112New("E3_72") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'")) 'Telefon
                drD112New("E3_73") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'")) 'Transport
                drD112New("E3_74") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'")) 'Cazare
                drD112New("E3_75") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'")) 'Masa
                drD112New("E3_57") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'")) 'Prime de asigurare non-viata
                drD112New("E3_58") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'")) 'Prime de asigurare de viata
                drD112New("E3_44") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'")) 'Alt avantaj
                ' E3_60 totals tickets and the seven 8.3.x columns. E3_61 (code 8.1) belongs to
                ' neither subtotal.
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
                drD112New("E3_72") = DBNull.Value 'Telefon
                drD112New("E3_73") = DBNull.Value 'Transport
                drD112New("E3_74") = DBNull.Value 'Cazare
                drD112New("E3_75") = DBNull.Value 'Masa
                drD112New("E3_57") = DBNull.Value
                drD112New("E3_58") = DBNull.Value
                drD112New("E3_44") = DBNull.Value
                ' E3_60 equals the ticket value here because tickets are its only term.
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
            ' Non-taxable benefits follow the same pattern, with codes 8.4.1 to 8.4.12 summed from
            ' the same table.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                drD112New("E3_62") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                drD112New("E3_63") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                drD112New("E3_64") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                drD112New("E3_65") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                drD112New("E3_66") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                drD112New("E3_67") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                ' Code 8.4.7 is stored in E3_71 and 8.4.8 in E3_68, so the column numbers do not
                ' follow code order here. E3_70 is not written in this block.
                drD112New("E3_71") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                drD112New("E3_68") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                drD112New("E3_76") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9'"))
                drD112New("E3_77") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                drD112New("E3_78") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                drD112New("E3_79") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.12'"))
                ' E3_69 totals all twelve non-taxable benefit columns, whatever their column
                ' numbers.
                drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_67") + drD112New("E3_68") + drD112New("E3_71") + drD112New("E3_76") + drD112New("E3_77") + drD112New("E3_78") + drD112New("E3_79")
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
            ' Base is taxed base plus exempt base, accumulated into E1_6 or E2_3.
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_6") = drE1("E1_6") + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_3") = drE2("E2_3") + drD112New("E3_14")
            End If
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            ' E3_18 holds the exempt part of the base again; that part is already included in
            ' E3_14.
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))

            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))
            ' Here Timp_E3 is overwritten rather than added to. The A condition requires zero LSC
            ' and STC days, so neither later block runs after an A row, and Timp_E3 ends equal to
            ' this row's E3_15.
            drAsigurat("Timp_E3") = drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drE1("E1_7") = drE1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_4") = drE2("E2_4") + drD112New("E3_15")
            End If
            ' Columns the payroll row does not supply are set explicitly to 0 or DBNull instead of
            ' relying on the helper's defaults.
            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_23") = DBNull.Value
            drD112New("E3_24") = DBNull.Value
            drD112New("E3_25") = DBNull.Value
            drD112New("E3_26") = DBNull.Value
            drD112New("E3_27") = DBNull.Value
            drD112New("E3_28") = DBNull.Value
            drD112New("E3_80") = DBNull.Value
            drD112New("E3_81") = DBNull.Value
            drD112New("E3_82") = DBNull.Value
            drD112New("E3_83") = DBNull.Value

            ' The row is added to asiguratE3 only after every column is filled. The E1 and E2
            ' totals were already updated above.
            drD112New("E3_92") = DBNull.Value
            drD112New("E3_93") = DBNull.Value
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        Else
            ' A B row is written when there are ZileCM days, or when there are none and hours and
            ' income are both positive or both zero. With ZileCM at 0, positive hours and no
            ' income (or income but no hours), no regular row is written. Example: ZileCM 0,
            ' ZilePersStat 184 and income 3000 writes a B row.
            If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse
                (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
                ZilePersStat > 0 AndAlso
                (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) > 0) OrElse
                (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
                ZilePersStat = 0 AndAlso
                (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) = 0) Then
                'Secţiunea Asigurat- Rând tip E3, cod B = "rând imediat de concediu medical"
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)
                ' Apart from the "B" code and the Timp_E3 update, the column rules below match the
                ' A branch.
                drD112New("E3_1") = "B"
                If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                    drD112New("E3_2") = 25
                ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                    drD112New("E3_2") = 52
                Else
                    ' The same split rule as the A row applies: codTipAsigurat needs at least one
                    ' space.
                    drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
                End If

                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                    drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                    drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0))
                    drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                    drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                    drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                    drE1("E1_41") = drE1("E1_41") + drD112New("E3_12")
                    drD112New("E3_13") = 0
                Else
                    drD112New("E3_3") = 2
                    drD112New("E3_11") = DBNull.Value
                    drD112New("E3_12") = DBNull.Value
                    drD112New("E3_13") = DBNull.Value
                End If
                drD112New("E3_4") = "P" 'atribut declaraţie
                drD112New("E3_5") = DBNull.Value
                drD112New("E3_6") = DBNull.Value
                drD112New("E3_7") = DBNull.Value
                drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") = drE1("E1_1") + drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") = drE2("E2_1") + drD112New("E3_8")
                End If
                drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") = drE1("E1_2") + drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") = drE2("E2_2") + drD112New("E3_9")
                End If
                ' Loaded under the same positive-total rule as in the A branch. This declaration
                ' is local to the B block.
                Dim tbVenitAvantaje As DataTable = Nothing
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse
                    CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                    ' tabela cu avantajele: din punct de vedere al nomenclaturii: SALTipTumuriView, SALMasuriView, SALMasuriTratamenteView
                    tbVenitAvantaje = iscom.getVenitAsimilatAvantaje(CInt(drCSP("CalculStatPlata_IdSalariat")), intervalStat)
                End If
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                    drD112New("E3_61") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))
                    drD112New("E3_52") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'")) 'Cheltuieli pentru masurile de imbunatatire a condiţiilor de tratament
                    drD112New("E3_53") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                    drD112New("E3_54") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                    drD112New("E3_55") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                    drD112New("E3_56") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                    drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")
                    drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                    drD112New("E3_72") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'")) 'Telefon
                    drD112New("E3_73") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'")) 'Transport
                    drD112New("E3_74") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'")) 'Cazare
                    drD112New("E3_75") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'")) 'Masa
                    drD112New("E3_57") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'")) 'Prime de asigurare non-viata
                    drD112New("E3_58") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'")) 'Prime de asigurare de viata
                    drD112New("E3_44") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'")) 'Alt avantaj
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
                    drD112New("E3_72") = DBNull.Value 'Telefon
                    drD112New("E3_73") = DBNull.Value 'Transport
                    drD112New("E3_74") = DBNull.Value 'Cazare
                    drD112New("E3_75") = DBNull.Value 'Masa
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
                    drD112New("E3_62") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                    drD112New("E3_63") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                    drD112New("E3_64") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                    drD112New("E3_65") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                    drD112New("E3_66") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                    drD112New("E3_67") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                    drD112New("E3_71") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                    drD112New("E3_68") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                    drD112New("E3_76") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9'"))
                    drD112New("E3_77") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                    drD112New("E3_78") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                    drD112New("E3_79") = ist.getIntegerValue(tbVenitAvantaje.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.12'"))
                    drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_67") + drD112New("E3_68") + drD112New("E3_71") + drD112New("E3_76") + drD112New("E3_77") + drD112New("E3_78") + drD112New("E3_79")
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
                    drE1("E1_6") = drE1("E1_6") + drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") = drE2("E2_3") + drD112New("E3_14")
                End If
                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
                drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
                drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
                drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))
                ' Added to, not overwritten, so any Timp_E3 value drAsigurat already holds is
                ' kept. The LSC and STC blocks below add to it further.
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") = drE1("E1_7") + drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") = drE2("E2_4") + drD112New("E3_15")
                End If
                drD112New("E3_19") = 0
                drD112New("E3_31") = DBNull.Value
                drD112New("E3_20") = DBNull.Value
                drD112New("E3_23") = DBNull.Value
                drD112New("E3_24") = DBNull.Value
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
                ' From here the code no longer depends on which branch ran above. The totals rows
                ' already include this row's contribution.
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If

        End If
        ' Runs on its own test: any LSC days add a separate B row. That row can appear next to a
        ' regular B row, because LSC days already rule out the A row.
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            'Secţiunea Asigurat- Rând tip E3, cod B
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"
            ' E3_2 depends only on whether DataStat falls before the cut-off in this comparison,
            ' not on the employee's insured-type code.
            If DataStat < #10/1/2020# Then
                drD112New("E3_2") = 31
            Else
                drD112New("E3_2") = 39
            End If

            ' For the main function the deduction columns are 0 rather than copied. This row
            ' carries no deductions, and nothing is added to E1_41.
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
            drD112New("E3_4") = "P" 'atribut declaraţie
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_7") = DBNull.Value
            ' E3_8 comes only from VenitLSC and is accumulated into E1_1 or E2_1 like the regular
            ' row.
            drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

            If drD112New("E3_3") = 1 Then
                drE1("E1_1") = drE1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_1") = drE2("E2_1") + drD112New("E3_8")
            End If
            ' Only the two LSC contributions are counted here, not the five used by the regular
            ' row.
            drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_2") = drE1("E1_2") + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_2") = drE2("E2_2") + drD112New("E3_9")
            End If

            ' E3_10 is DBNull here, while E3_43 and E3_44 are 0.
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            ' Base is VenitLSC minus both LSC contributions: 3000 - 750 - 300 = 1950.
            drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(
                drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_6") = drE1("E1_6") + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_3") = drE2("E2_3") + drD112New("E3_14")
            End If

            ' Tax for the row. It is added both to Timp_E3 and to the E1_7 or E2_4 accumulator.
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drE1("E1_7") = drE1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_4") = drE2("E2_4") + drD112New("E3_15")
            End If
            ' Net is recomputed from the source fields as base minus tax. Continuing the example
            ' with IPVlsc 195: 1950 - 195 = 1755.
            drD112New("E3_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(
                drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(
                drCSP("CalculStatPlata_aCASSlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
            ' This row has no exempt base and no exempt tax.
            drD112New("E3_18") = 0
            drD112New("E3_21") = 0

            drD112New("E3_19") = 0

            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value

            ' Unlike the regular rows, where E3_23 to E3_28 are DBNull, this row sets them to 0.
            drD112New("E3_23") = 0
            drD112New("E3_24") = 0
            drD112New("E3_25") = 0
            drD112New("E3_26") = 0
            drD112New("E3_27") = 0
            drD112New("E3_28") = 0

            ' E3_52 to E3_75 are 0 here, where the regular rows use DBNull or real sums. E3_70 is
            ' written only in this block and the STC block.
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
            ' E3_76 to E3_79 stay DBNull, matching the regular rows when there are no non-taxable
            ' benefits.
            drD112New("E3_76") = DBNull.Value
            drD112New("E3_77") = DBNull.Value
            drD112New("E3_78") = DBNull.Value
            drD112New("E3_79") = DBNull.Value

            drD112New("E3_80") = DBNull.Value
            drD112New("E3_81") = DBNull.Value
            drD112New("E3_82") = DBNull.Value
            drD112New("E3_83") = DBNull.Value

            drD112New("E3_92") = DBNull.Value
            drD112New("E3_93") = DBNull.Value
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If
        ' Repeats the STC test that set NrZileSTC. Every amount in this row comes from drCSPant,
        ' while the function flag still comes from the current month.
        If Not drCSPant Is Nothing AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            'Secţiunea Asigurat- Rând tip E3, cod B
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"
            ' A fixed code 32, together with E3_4 "A" and E3_7 70 set below, sets this row apart
            ' from the LSC row.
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
            ' This is the only E3 row in the method with E3_4 other than "P" and with E3_7 set to
            ' a value.
            drD112New("E3_4") = "A"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_7") = 70
            ' The previous month's VenitSTC feeds E3_8 and this month's E1_1 or E2_1 total.
            drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))

            If drD112New("E3_3") = 1 Then
                drE1("E1_1") = drE1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_1") = drE2("E2_1") + drD112New("E3_8")
            End If
            drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_2") = drE1("E1_2") + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_2") = drE2("E2_2") + drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            ' Base is VenitSTC minus both STC contributions, for example 2000 - 500 - 200 = 1300.
            drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_6") = drE1("E1_6") + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_3") = drE2("E2_3") + drD112New("E3_14")
            End If

            ' The previous month's STC tax is added to Timp_E3 and to E1_7 or E2_4 of the current
            ' totals row.
            drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drE1("E1_7") = drE1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_4") = drE2("E2_4") + drD112New("E3_15")
            End If
            ' Net comes from the two row values just set rather than from drCSPant. With E3_15 at
            ' 130: 1300 - 130 = 1170.
            drD112New("E3_16") = drD112New("E3_14") - drD112New("E3_15")
            drD112New("E3_18") = 0
            drD112New("E3_21") = 0

            drD112New("E3_19") = 0

            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value

            drD112New("E3_23") = 0
            drD112New("E3_24") = 0
            drD112New("E3_25") = 0
            drD112New("E3_26") = 0
            drD112New("E3_27") = 0
            drD112New("E3_28") = 0

            ' The benefit columns follow the same 0 and DBNull pattern as the LSC row.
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

            drD112New("E3_80") = DBNull.Value
            drD112New("E3_81") = DBNull.Value
            drD112New("E3_82") = DBNull.Value
            drD112New("E3_83") = DBNull.Value

            drD112New("E3_92") = DBNull.Value
            drD112New("E3_93") = DBNull.Value
            ' Like the other E3 rows, this one is tied to the person through nrcrt before it is
            ' added.
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If
        ' E1_4 is rebuilt from E1_41 (deductions added by the regular row) plus E1_42, which this
        ' method leaves at 0. For example, an E3_12 of 500 gives E1_4 = 500. The step is skipped
        ' without an E1 row, since drE1 is then Nothing.
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
            drE1("E1_4") = drE1("E1_41") + drE1("E1_42")
        End If
    End Sub

End Class
