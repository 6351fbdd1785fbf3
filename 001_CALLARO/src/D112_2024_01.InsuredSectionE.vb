' Fills the E-section tables of dsD112 for one person from the CalculStatPlata values in drCSP
' and, when present, drCSPant. It first creates one header row, in asiguratE1 when FunctiaDeBaza
' is set and in asiguratE2 otherwise. Every E3 detail row written afterwards adds its E3_8, E3_9,
' E3_14 and E3_15 amounts into that header, so the header totals are complete only once the method
' returns. There are three kinds of E3 row: one main row typed A or B, one built from the LSC
' columns of drCSP, and one built from the STC columns of drCSPant. Form-level state is read and
' written throughout: dsD112, drD112New, drAsigurat, nrcrt, ist, iscom, intervalStat and DataStat.
Partial Public Class D112_2024_01
    Inherits Form
    Implements Declaratia112

    ''' <summary>
    ''' Needs drCSP to carry every CalculStatPlata column read below; drCSPant may be Nothing, and
    ''' then no STC row is written. Before calling, nrcrt and drAsigurat must already refer to the
    ''' current person, because each new row is keyed with nrcrt and drAsigurat("Timp_E3") is
    ''' written here. Every row is built in the shared field drD112New, so each row must be added to
    ''' its table before the next NewRow replaces that reference.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(drCSP As DataRow, drCSPant As DataRow)
        ' Only one of these is ever assigned, as chosen by FunctiaDeBaza. Every later use of drE1
        ' sits behind an E3_3 = 1 test or a FunctiaDeBaza test, and E3_3 is 1 only when that flag
        ' is set, so the unassigned one is never dereferenced.
        Dim drE1 As DataRow, drE2 As DataRow

        ' Secţiunea = Asigurat_E1
        ' *OBSERVATIE:
        ' * DESTINATIE SECTIUNE: QRID_E(1), QRID_E(2), QRID_E(3), TOTAL_E1_6(7), TOTAL_E1_7(8);  
        If drCSP("CalculStatPlata_FunctiaDeBaza") Then
            ' NewRow only builds a detached row with the table's schema; it enters the table on
            ' Rows.Add further down.
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ' Runs before any field is set, so the explicit zeros and DBNull values assigned
            ' afterwards override whatever this helper put in the row.
            ist.setDataRowNonNull(drD112New)

            ' Keeps a reference to the header, because drD112New is reused for each E3 row while
            ' the E3 code keeps adding into this row.
            drE1 = drD112New

            ' The E1 amount fields start at zero because later steps add into them with +=. On a
            ' DBNull field that addition would not give a number.
            drD112New("E1_1") = 0
            drD112New("E1_2") = 0
            ' E1_3 is the only header field copied straight from the source; every other amount is
            ' built up from the E3 rows.
            drD112New("E1_3") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
            drD112New("E1_4") = 0
            drD112New("E1_41") = 0
            drD112New("E1_42") = 0
            drD112New("E1_421") = 0
            drD112New("E1_422") = 0
            drD112New("E1_5") = 0
            drD112New("E1_6") = 0
            drD112New("E1_7") = 0
            ' nrcrt links this header to the E3 rows written by this call, which are keyed with
            ' the same value.
            drD112New("asigurat_Id") = nrcrt
            ' The row is added before its totals are final. Later += updates act on this same
            ' DataRow object, so the row in the table reflects them without being added again.
            dsD112.Tables("asiguratE1").Rows.Add(drD112New)
        Else
            ' Secţiunea = Asigurat_E2
            ' *OBSERVATIE:
            ' * DESTINATIE SECTIUNE: QRID_E(1), QRID_E(2), QRID_E(6), QRID_E(7);  
            drD112New = dsD112.Tables("asiguratE2").NewRow
            ist.setDataRowNonNull(drD112New)

            ' Reference for the E2 accumulation, used the same way drE1 is used for E1 rows.
            drE2 = drD112New

            ' Zero starting values for the E2 running sums, as for E1 above.
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0
            ' Same nrcrt key as the E3 rows written below.
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE2").Rows.Add(drD112New)
        End If

        'pregatire date angajat
        Dim grosOre As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim oreSupZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim oreSupZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        Dim oreLucrate As Integer = grosOre - oreSupZN - oreSupZL

        ' Leave days turned into hours by multiplying by the daily norm. For example, 2 days at a
        ' norm of 8 gives 16.
        Dim codeCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' Same days-times-norm conversion for the S days, such as 3 days at 8 hours giving 24.
        Dim codeS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim codeF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' oreLegale feeds only the B-row test further down. With the figures above it is 164 + 24
        ' + 16 = 204.
        Dim oreLegale As Integer = oreLucrate + codeS + codeCO
        ' zileST stays 0 when there is no drCSPant, so a missing second row counts as no STC days.
        Dim zileST As Integer = 0
        If drCSPant IsNot Nothing Then
            zileST = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
        End If

        ' The single A row is written only when ZileCM, the NrZileSTC value from drCSPant and
        ' NrZileLSC are all zero. If any of them is nonzero, the Else side runs and can write up
        ' to three B rows instead: a main one, an LSC one and an STC one.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso zileST = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            ' E3_1 = A
            '*OBSERVATIE: care e destinatia corecta pt tichete: E3_10 => TOTAL_E1_5(6), E3_70 => (2)
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)

            ' Only one E3 row, of type A, is written on this side, so the E1 or E2 totals receive
            ' just this row's amounts.
            drD112New("E3_1") = "A"
            ' The first match sets E3_2: the AsigScutConstr flag gives 25, a positive
            ' VenitFaraTaxe gives 52, and otherwise the code comes from codTipAsigurat.
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("E3_2") = 25
            ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                drD112New("E3_2") = 52
            Else
                ' Takes the second space-separated token of codTipAsigurat and trims it; for
                ' example "abc 07" yields "07". The value needs at least one space, or the index 1
                ' lookup throws.
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            ' E3_3 records which header this row feeds. It is 1 for the E1 header and 2 for the E2
            ' header, and each accumulation below branches on it.
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere")) 'altele decat copiii/elevii
                drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                ' Fifteen percent of iscom.pSalMin when VarstaSub26 is set, else 0. The result is
                ' a Double rounded by CInt, so 3333 gives 499.95, stored as 500. IIf computes both
                ' branches before choosing.
                drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0)) 'suma fixa
                ' Count times 100, so 2 gives 200.
                drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100  'suma fixa
                drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                ' E3_12 sums only E3_121 and E3_122; E3_1221 and E3_1222 are stored but not added
                ' in. For example, 500 + 200 gives 700.
                drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                ' Adds into E1_41, which the last step of the method copies into E1_4 (plus
                ' E1_42).
                drE1("E1_41") += drD112New("E3_12")
                drD112New("E3_13") = 0 'fara deduceri pentru grad invalid
            Else
                ' For E2 rows the E3_11 to E3_13 fields are DBNull, and E1_41 is not touched.
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value  'altele decat copiii/elevii
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If

            drD112New("E3_4") = "P"
            drD112New("E3_5") = DBNull.Value 'CODCOR nu mai e retinut
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_7") = DBNull.Value

            ' E3_8 sums four source amounts. For example, 4000 + 0 + 300 + 0 = 4300, which is then
            ' added to E1_1 or E2_1.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
            ' The comparison is late-bound on the Object field value. Only 1 and 2 are ever
            ' stored, so exactly one header sum is updated.
            If drD112New("E3_3") = 1 Then
                drE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_1") += drD112New("E3_8")
            End If

            ' E3_9 is the total of five amounts from drCSP, added to E1_2 or E2_2 just below.
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_2") += drD112New("E3_9")
            End If

            ' dtAV is loaded only if at least one of the two VenitAsimAvantaje fields is positive.
            ' Each block that reads dtAV below is guarded by its own positive test, so dtAV is
            ' never Nothing when Compute is called.
            Dim dtAV As DataTable = Nothing
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                dtAV = iscom.getVenitAsimilatAvantaje(CInt(drCSP("CalculStatPlata_IdSalariat")), intervalStat)
            End If

            ' Three branches cover a positive value, zero with tickets, and zero without tickets.
            ' A negative value matches none of them, and those fields keep what setDataRowNonNull
            ' set.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                ' DataTable.Compute sums SalAlteVenituri_Valoare over the rows whose code equals
                ' the literal. When no row matches it returns DBNull, and ist.getIntegerValue
                ' receives that as its input.
                drD112New("E3_61") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))
                drD112New("E3_52") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'"))
                drD112New("E3_53") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                drD112New("E3_54") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                drD112New("E3_55") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                drD112New("E3_56") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                ' E3_59 is the sum of the five '8.2.x' fields just read.
                drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")
                drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                drD112New("E3_72") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'"))
                drD112New("E3_73") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'"))
                drD112New("E3_74") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'"))
                drD112New("E3_75") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'"))
                drD112New("E3_57") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'"))
                drD112New("E3_58") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'"))
                drD112New("E3_44") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'"))
                ' E3_60 adds the ticket amount E3_10 to the seven '8.3.x' fields. For example,
                ' tickets of 400 with 100 under '8.3.2' give 500.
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
            ' The non-imposable group is read from the same dtAV. E3_89 and E3_91 are filled here
            ' but are left out of both subtotals below.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                drD112New("E3_62") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                drD112New("E3_63") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                drD112New("E3_64") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                drD112New("E3_65") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                drD112New("E3_66") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                drD112New("E3_67") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                drD112New("E3_71") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                drD112New("E3_68") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                drD112New("E3_76") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9'"))
                drD112New("E3_77") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                drD112New("E3_78") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                drD112New("E3_86") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1B'"))
                drD112New("E3_87") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2B'"))
                drD112New("E3_88") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7B'"))
                drD112New("E3_89") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9B'"))
                drD112New("E3_91") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.1B'"))
                ' E3_69 sums '8.4.1' to '8.4.5' plus the three 'B' codes '8.4.1B', '8.4.2B' and
                ' '8.4.7B'.
                drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_86") + drD112New("E3_87") + drD112New("E3_88")
                ' E3_90 sums the remaining '8.4.x' fields: 8.4.6, 8.4.7, 8.4.8, 8.4.9, 8.4.10 and
                ' 8.4.11.
                drD112New("E3_90") = drD112New("E3_67") + drD112New("E3_68") + drD112New("E3_71") + drD112New("E3_76") + drD112New("E3_77") + drD112New("E3_78")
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
                drD112New("E3_69") = DBNull.Value
                drD112New("E3_86") = DBNull.Value
                drD112New("E3_87") = DBNull.Value
                drD112New("E3_88") = DBNull.Value
                drD112New("E3_89") = DBNull.Value
                drD112New("E3_91") = DBNull.Value
                drD112New("E3_90") = DBNull.Value
            End If

            ' E3_14 is the sum of the two VenitBazaCalcul amounts. It feeds E1_6 or E2_3.
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_3") += drD112New("E3_14")
            End If

            ' E3_15 is copied from IPV. It is also written to drAsigurat and to the header below.
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))

            ' Plain assignment, because this A row is the only E3 row for the person. The B rows
            ' further down add into Timp_E3 instead.
            drAsigurat("Timp_E3") = drD112New("E3_15")

            ' Adds IPV to E1_7 or E2_4, the last of the header sums.
            If drD112New("E3_3") = 1 Then
                drE1("E1_7") += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_4") += drD112New("E3_15")
            End If

            ' Fields that are not derived here get a fixed 0 or DBNull, overriding the helper's
            ' defaults.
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
            ' Adding the row is the last step, after every field it needs has been set.
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)

        Else
            'ELSE - urmeaza ascunzatoarea
            ' * =====================================
            If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreLegale > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0) OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreLegale = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then
                '? E3_1 = B
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ' This main B row is written when ZileCM is positive, or when ZileCM is 0 and
                ' oreLegale and the summed VenitTotalRealizat are both positive or both zero. For
                ' example, ZileCM 0 with oreLegale 8 and income 0 matches none of these, and then
                ' only the LSC or STC rows below can appear.
                ist.setDataRowNonNull(drD112New)

                ' Apart from the "B" type and the += on Timp_E3, this row is filled by the same
                ' steps as the A row above.
                drD112New("E3_1") = "B"
                If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                    drD112New("E3_2") = 25
                ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                    drD112New("E3_2") = 52
                Else
                    ' Needs the same "token token" format of codTipAsigurat as the A row.
                    drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
                End If

                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere")) 'altele decat copiii/elevii
                    drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                    ' Same rounded fifteen percent of pSalMin as on the A side, stored but not
                    ' part of E3_12.
                    drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0)) 'suma fixa
                    drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100  'suma fixa
                    drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                    drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                    ' E1_41 also receives this row's deductions. The LSC and STC rows below add 0
                    ' here, because their E3_12 is 0 or DBNull.
                    drE1("E1_41") += drD112New("E3_12")
                    drD112New("E3_13") = 0 'fara deduceri pentru grad invalid
                Else
                    drD112New("E3_3") = 2
                    drD112New("E3_11") = DBNull.Value  'altele decat copiii/elevii
                    drD112New("E3_12") = DBNull.Value
                    drD112New("E3_13") = DBNull.Value
                End If

                drD112New("E3_4") = "P"
                drD112New("E3_5") = DBNull.Value 'CODCOR nu mai e retinut
                drD112New("E3_6") = DBNull.Value
                drD112New("E3_7") = DBNull.Value

                ' E3_8 for the main B row uses the same four-amount sum as the A row.
                drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If

                drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If

                ' Same conditional loading of dtAV as on the A side; the blocks below rely on the
                ' same guard.
                Dim dtAV As DataTable = Nothing
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                    dtAV = iscom.getVenitAsimilatAvantaje(CInt(drCSP("CalculStatPlata_IdSalariat")), intervalStat)
                End If

                ' As on the A side, a negative VenitAsimAvantajeImp matches none of the three
                ' branches.
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                    drD112New("E3_61") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.1'"))
                    drD112New("E3_52") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.1'"))
                    drD112New("E3_53") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.2'"))
                    drD112New("E3_54") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.3'"))
                    drD112New("E3_55") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.4'"))
                    drD112New("E3_56") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.2.5'"))
                    ' Sum of the five '8.2.x' fields, as for the A row.
                    drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")
                    drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))
                    drD112New("E3_72") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.1'"))
                    drD112New("E3_73") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.2'"))
                    drD112New("E3_74") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.3'"))
                    drD112New("E3_75") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.1.4'"))
                    drD112New("E3_57") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.2'"))
                    drD112New("E3_58") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.3'"))
                    drD112New("E3_44") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.3.4'"))
                    ' Tickets plus the seven '8.3.x' fields.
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
                ' E3_89 and E3_91 are stored but left out of E3_69 and E3_90, as on the A side.
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                    drD112New("E3_62") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1'"))
                    drD112New("E3_63") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2'"))
                    drD112New("E3_64") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.3'"))
                    drD112New("E3_65") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.4'"))
                    drD112New("E3_66") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.5'"))
                    drD112New("E3_67") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.6'"))
                    drD112New("E3_71") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7'"))
                    drD112New("E3_68") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.8'"))
                    drD112New("E3_76") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9'"))
                    drD112New("E3_77") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.10'"))
                    drD112New("E3_78") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.11'"))
                    drD112New("E3_86") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.1B'"))
                    drD112New("E3_87") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.2B'"))
                    drD112New("E3_88") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.7B'"))
                    drD112New("E3_89") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.4.9B'"))
                    drD112New("E3_91") = ist.getIntegerValue(dtAV.Compute("SUM(SalAlteVenituri_Valoare)", "xTipVenitD112_CodD112='8.5.1B'"))
                    ' E3_69 covers '8.4.1' to '8.4.5' and the three 'B' codes.
                    drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_86") + drD112New("E3_87") + drD112New("E3_88")
                    drD112New("E3_90") = drD112New("E3_67") + drD112New("E3_68") + drD112New("E3_71") + drD112New("E3_76") + drD112New("E3_77") + drD112New("E3_78")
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
                    drD112New("E3_69") = DBNull.Value
                    drD112New("E3_86") = DBNull.Value
                    drD112New("E3_87") = DBNull.Value
                    drD112New("E3_88") = DBNull.Value
                    drD112New("E3_89") = DBNull.Value
                    drD112New("E3_91") = DBNull.Value
                    drD112New("E3_90") = DBNull.Value
                End If

                ' The sum of the two VenitBazaCalcul amounts goes to E1_6 or E2_3.
                drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") += drD112New("E3_14")
                End If

                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
                drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
                drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
                drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))

                ' Accumulates, because the LSC and STC rows below also add their E3_15 to Timp_E3.
                drAsigurat("Timp_E3") += drD112New("E3_15")

                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
                End If

                ' Unused fields get fixed values, exactly as on the A row.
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
                ' Same nrcrt key as the header and the other E3 rows of this call.
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If

            'cod conditii speciale
            If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
                ' Written whenever NrZileLSC is positive, whether or not the main B row was
                ' written. Its amounts come only from the LSC columns of drCSP.
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)

                drD112New("E3_1") = "B"
                ' E3_2 is chosen by comparing DataStat with a fixed cutoff. Earlier statements get
                ' 31, and statements on or after the cutoff get 39.
                If DataStat < New Date(2020, 10, 1) Then
                    drD112New("E3_2") = 31
                Else
                    drD112New("E3_2") = 39
                End If

                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                    drD112New("E3_3") = 1
                    ' Deduction fields are zero, not copied, so this row adds nothing to E1_41.
                    drD112New("E3_11") = 0 'altele decat copiii/elevii
                    drD112New("E3_12") = 0
                    drD112New("E3_13") = 0
                Else
                    drD112New("E3_3") = 2
                    drD112New("E3_11") = DBNull.Value  'altele decat copiii/elevii
                    drD112New("E3_12") = DBNull.Value
                    drD112New("E3_13") = DBNull.Value
                End If

                drD112New("E3_4") = "P"
                drD112New("E3_5") = DBNull.Value 'CODCOR nu mai e retinut
                drD112New("E3_6") = DBNull.Value
                drD112New("E3_7") = DBNull.Value

                ' E3_8 is VenitLSC alone, added to E1_1 or E2_1.
                drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If

                ' Only the CAS and CASS LSC amounts count here. For example, 750 + 300 = 1050.
                drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If

                ' E3_10 is DBNull, so no ticket amount is reported on the LSC row.
                drD112New("E3_10") = System.DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0


                ' E3_14 is VenitLSC minus the two LSC contributions. For example, 3000 - 750 - 300
                ' = 1950.
                drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") += drD112New("E3_14")
                End If

                ' IPVlsc is added to Timp_E3 and to the header, just as IPV is for the main row.
                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))
                drAsigurat("Timp_E3") += drD112New("E3_15")

                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
                End If

                ' E3_16 is VenitLSC minus both contributions and IPVlsc. With the figures above
                ' and an IPVlsc of 195, that is 1950 - 195 = 1755.
                drD112New("E3_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
                ' This row has no VenitAsimAvantaje breakdown, so those fields are 0 where the
                ' main rows use DBNull.
                drD112New("E3_18") = 0
                drD112New("E3_21") = 0
                drD112New("E3_19") = 0
                drD112New("E3_31") = System.DBNull.Value
                drD112New("E3_20") = System.DBNull.Value
                drD112New("E3_23") = 0
                drD112New("E3_24") = 0
                drD112New("E3_25") = 0
                drD112New("E3_26") = 0
                drD112New("E3_27") = 0
                drD112New("E3_28") = 0
                ' Zeros for the whole VenitAsimAvantaje group, E3_70 included, which the main rows
                ' never set.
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

                ' These fields stay DBNull, the same as on the main rows.
                drD112New("E3_76") = System.DBNull.Value
                drD112New("E3_77") = System.DBNull.Value
                drD112New("E3_78") = System.DBNull.Value
                drD112New("E3_80") = System.DBNull.Value
                drD112New("E3_81") = System.DBNull.Value
                drD112New("E3_82") = System.DBNull.Value
                drD112New("E3_83") = System.DBNull.Value
                drD112New("E3_92") = System.DBNull.Value
                drD112New("E3_93") = System.DBNull.Value

                ' Keyed with nrcrt like the other rows of this person.
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If
            ' The STC row is written only when drCSPant is present and its NrZileSTC is positive.
            ' All of its amounts are read from drCSPant, not from drCSP.
            If drCSPant IsNot Nothing AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)

                drD112New("E3_1") = "B"
                ' E3_2 is fixed at 32 for this row, with no date or flag test.
                drD112New("E3_2") = 32
                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = 0 'altele decat copiii/elevii
                    drD112New("E3_12") = 0
                    drD112New("E3_13") = 0
                Else
                    drD112New("E3_3") = 2
                    drD112New("E3_11") = DBNull.Value  'altele decat copiii/elevii
                    drD112New("E3_12") = DBNull.Value
                    drD112New("E3_13") = DBNull.Value
                End If

                ' E3_4 is "A" and E3_7 is 70 on this row, while the other E3 rows use "P" and
                ' DBNull.
                drD112New("E3_4") = "A"
                drD112New("E3_5") = DBNull.Value 'CODCOR nu mai e retinut
                drD112New("E3_6") = DBNull.Value
                drD112New("E3_7") = 70

                ' E3_8 is VenitSTC from drCSPant, added to E1_1 or E2_1.
                drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If

                ' E3_9 sums the two STC contributions from drCSPant.
                drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If

                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0

                ' Net base, for example 2000 - 500 - 200 = 1300.
                drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") += drD112New("E3_14")
                End If

                ' IPVstc is added to Timp_E3 and to E1_7 or E2_4.
                drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
                drAsigurat("Timp_E3") += drD112New("E3_15")

                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
                End If

                ' E3_16 is derived from the two fields already stored on this row. With the
                ' figures above and an IPVstc of 130, it is 1300 - 130 = 1170.
                drD112New("E3_16") = drD112New("E3_14") - drD112New("E3_15")
                drD112New("E3_18") = 0
                drD112New("E3_21") = 0
                drD112New("E3_19") = 0
                drD112New("E3_31") = System.DBNull.Value
                drD112New("E3_20") = System.DBNull.Value
                ' Zero-filled fields, the same as on the LSC row.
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
                ' DBNull fields, the same as on the other rows.
                drD112New("E3_76") = System.DBNull.Value
                drD112New("E3_77") = System.DBNull.Value
                drD112New("E3_78") = System.DBNull.Value
                drD112New("E3_80") = System.DBNull.Value
                drD112New("E3_81") = System.DBNull.Value
                drD112New("E3_82") = System.DBNull.Value
                drD112New("E3_83") = System.DBNull.Value
                drD112New("E3_92") = System.DBNull.Value
                drD112New("E3_93") = System.DBNull.Value

                ' Same nrcrt key.
                drD112New("asigurat_Id") = nrcrt
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If
        End If

        ' Runs after every E3 row has added to E1_41. E1_42 stays at its initial 0 in this method,
        ' so E1_4 here equals E1_41: for example, 700 + 0 = 700. E2 headers have no such step.
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
            drE1("E1_4") = drE1("E1_41") + drE1("E1_42")
        End If
    End Sub
End Class
