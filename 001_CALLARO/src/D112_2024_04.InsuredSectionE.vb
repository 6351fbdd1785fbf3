' Builds the E-section rows of a declaration dataset for one insured person from that person's
' payroll row and, optionally, the previous-period payroll row. A single Sub creates one summary
' row, in asiguratE1 when the base-function flag is set or in asiguratE2 otherwise. It then adds
' up to three detail rows to asiguratE3: a main row, a row for LSC income, and a row for STC
' income taken from the previous-period row. Each detail row adds its income, contributions,
' calculation base and tax into the summary row, so the summary row must exist before any detail
' row. The Sub depends on state shared across the partial form: dsD112, the drD112New cursor,
' drAsigurat, nrcrt, ist, iscom, intervalStat and DataStat.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.DirectoryServices

Imports CALLARO.OLAPiser
Imports System.Xml.Serialization
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports CALLARO.DSStocuri
Imports CALLARO.DSVenituri
Imports System.Data.Common

Imports System.Math

Imports FastReport
Imports FastReport.Data



Partial Public Class D112_2024_04
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' drCSP is the current payroll row and drCSPant the previous-period row, which may be Nothing;
    ''' only its STC columns are read. Every row added here gets asigurat_Id = nrcrt, tying it to
    ''' the current insured person. drD112New is a shared field used as a cursor: after the call it
    ''' points to the last row added, and earlier rows stay reachable only through drE1, drE2 or the
    ''' table itself.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        ' Only one of drE1 and drE2 is ever assigned, chosen by FunctiaDeBaza; the other stays
        ' Nothing. Every later accumulation picks its target from E3_3, which mirrors the same
        ' flag (1 with flag set, 2 otherwise), so the assigned row is always the one written to.
        Dim drE1 As DataRow
        Dim drE2 As DataRow
        ' The flag is used directly as a condition here, relying on implicit conversion of the
        ' cell value; later checks wrap the same column in CBool.
        If drCSP("CalculStatPlata_FunctiaDeBaza") Then
            ' The summary row is added to its table right away (below), and drE1 keeps a reference
            ' to it, so the += updates made by the detail rows change the row already stored in
            ' the dataset.
            drD112New = dsD112.Tables("asiguratE1").NewRow
            'population of asiguratE1 element
            ist.setDataRowNonNull(drD112New)
            drE1 = drD112New
            ' The running totals start at zero because the detail rows later add to them with +=.
            ' They must be numeric, not DBNull, before the first addition.
            drD112New("E1_1") = 0
            drD112New("E1_2") = 0
            ' E1_3 is the only summary value taken straight from the payroll row: the count of
            ' dependants, converted with CInt.
            drD112New("E1_3") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
            drD112New("E1_4") = 0
            drD112New("E1_41") = 0
            drD112New("E1_42") = 0
            drD112New("E1_421") = 0
            drD112New("E1_422") = 0
            ' E1_42 is never raised in this Sub, so the final E1_4 = E1_41 + E1_42 equals the
            ' accumulated E1_41.
            drD112New("E1_5") = 0
            drD112New("E1_6") = 0
            drD112New("E1_7") = 0

            ' The summary row shares the same nrcrt key as the detail rows, which is how the E1/E2
            ' totals are matched to their E3 rows.
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE1").Rows.Add(drD112New)
        Else
            ' Secondary-function path: asiguratE2 has only four totals, and the detail rows add
            ' into them instead of into the E1 columns.
            drD112New = dsD112.Tables("asiguratE2").NewRow
            'population of asiguratE2 element
            ist.setDataRowNonNull(drD112New)
            drE2 = drD112New
            ' E2_1 through E2_4 start at zero for the same reason as the E1 totals: later += steps
            ' need a numeric start.
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE2").Rows.Add(drD112New)

        End If

        ' '' '' ''       'population of asiguratE3 element
        Dim oreRealizate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim oreSupZn As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim oreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")

        ' Overtime hours of both kinds are removed from the realized hours before the leave hours
        ' are added back.
        Dim oreZLRealizate As Integer = oreRealizate - oreSupZn - oreSupZL
        Dim oreZCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreZS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreZF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        ' oreZF is computed above but is not part of this total; only regular hours, S days and CO
        ' days count.
        Dim oreTotalLucrate As Integer = oreZLRealizate + oreZS + oreZCO

        ' NrZileSTC stays 0 when there is no previous-period row, so a missing drCSPant never
        ' blocks the type-A row.
        Dim NrZileSTC As Integer = 0
        If drCSPant IsNot Nothing Then
            NrZileSTC = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
        End If

        Dim dtAvantaje As DataTable
        Dim drE3 As DataRow
        ' Type-A main row only when ZileCM, previous-period STC days and LSC days are all zero. If
        ' any of them is non-zero, the Else branch decides whether a type-B main row is still
        ' written.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso NrZileSTC = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drE3 = drD112New
            ' E3_1 = "A" marks this as the plain case. The type-B branch below fills the same
            ' columns by the same rules, apart from this marker and how Timp_E3 is updated.
            drD112New("E3_1") = "A"
            ' E3_2 precedence: the construction-exemption flag wins with 25, then any untaxed
            ' income gives 52, and only then is the code taken from the insured-type text.
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("E3_2") = 25
            ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                drD112New("E3_2") = 52
            Else
                ' Takes the second space-separated token of codTipAsigurat and trims it. For
                ' example, "X 1" yields "1". The text must contain at least one space, or the
                ' index (1) is out of range.
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim()
            End If
            ' Base-function rows carry the dependants and deductions; secondary-function rows set
            ' E3_11 to E3_13 to DBNull instead.
            If drCSP("CalculStatPlata_FunctiaDeBaza") Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                ' The under-26 amount is 15% of iscom.pSalMin, rounded by CInt (to even on .5).
                ' For example, pSalMin 3700 gives 555; without the flag it is 0. E3_1221 and
                ' E3_1222 are stored but are not part of E3_12.
                drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0))
                ' E3_1222 is the count from CopiiEleviIntretinere times 100. For example, 2 gives
                ' 200.
                drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                ' E3_12 combines only the base deduction and the supplementary deduction. For
                ' example, 300 + 150 = 450, and that 450 is added to E1_41 below.
                drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                ' drE1 is safe to use here because this branch runs only when FunctiaDeBaza is
                ' set, which is the same condition under which drE1 was assigned.
                drE1("E1_41") += drD112New("E3_12")
                drD112New("E3_13") = 0
            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If
            ' Every main row is written with E3_4 = "P" and E3_5 to E3_7 as DBNull. Only the STC
            ' row later in this Sub uses "A" with E3_7 filled.
            drD112New("E3_4") = "P"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_7") = DBNull.Value
            ' Gross income for the row: total realized income, its exempt part, and the IndS and
            ' IndF amounts. For example, 5000 + 0 + 200 + 100 gives 5300, which is then added to
            ' E1_1 or E2_1.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_1") += drD112New("E3_8")
            End If
            ' E3_9 is the sum of the five employee contribution columns: CAS, CAScons, CASS,
            ' exempt CASS and SOMAJ. It is added to E1_2 or E2_2.
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) +
                                CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) +
                                CInt(drCSP("CalculStatPlata_aSOMAJ"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_2") += drD112New("E3_9")
            End If

            ' Reset to Nothing on every call. The benefit table is fetched only when either
            ' benefit total is positive, and each Compute below runs only under one of those same
            ' two conditions, so the table is never used while Nothing.
            dtAvantaje = Nothing
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 _
                    OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                dtAvantaje = iscom.getVenitAsimilatAvantaje(drCSP("CalculStatPlata_IdSalariat"), intervalStat)
            End If
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                ' Each field is DataTable.Compute summing SalAlteVenituri_Valoare over the rows
                ' whose D112 code matches the filter. With no match Compute returns DBNull, and
                ' the result goes through ist.getIntegerValue before it is stored.
                drD112New("E3_61") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.1'"))

                drD112New("E3_52") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.2.1'"))
                drD112New("E3_53") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.2.2'"))
                drD112New("E3_54") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.2.3'"))
                drD112New("E3_55") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.2.4'"))
                drD112New("E3_56") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.2.5'"))
                ' E3_59 is the subtotal of the five 8.2.x amounts. For example, 100 + 0 + 50 + 0 +
                ' 0 = 150.
                drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")

                ' The tickets value comes from the payroll row, not from the benefit table, yet it
                ' is part of the E3_60 subtotal below.
                drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))

                drD112New("E3_72") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.3.1.1'"))
                drD112New("E3_73") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.3.1.2'"))
                drD112New("E3_74") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.3.1.3'"))
                drD112New("E3_75") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.3.1.4'"))
                drD112New("E3_57") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.3.2'"))
                drD112New("E3_58") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.3.3'"))
                drD112New("E3_44") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.3.4'"))
                ' E3_60 adds tickets plus the 8.3.x amounts (E3_72 to E3_75, E3_57, E3_58, E3_44).
                ' For example, tickets 400 and 8.3.2 = 100 give 500 when the rest are zero.
                drD112New("E3_60") = drD112New("E3_10") + drD112New("E3_72") + drD112New("E3_73") + drD112New("E3_74") + drD112New("E3_75") +
                                     drD112New("E3_57") + drD112New("E3_58") + drD112New("E3_44")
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
            ' The non-taxable benefits are handled separately from the taxable ones, so a row can
            ' have one group filled and the other DBNull.
            If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                drD112New("E3_62") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.1'"))
                drD112New("E3_63") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.2'"))
                drD112New("E3_64") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.3'"))
                drD112New("E3_65") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.4'"))
                drD112New("E3_66") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.5'"))
                drD112New("E3_67") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.6'"))
                drD112New("E3_71") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.7'"))
                drD112New("E3_68") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.8'"))
                drD112New("E3_77") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.10'"))
                drD112New("E3_78") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.11'"))
                ' E3_79 is read from code 8.5.7 while its neighbours use 8.4.x codes; each field
                ' maps to exactly one filter code.
                drD112New("E3_79") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.5.7'")) '73015
                drD112New("E3_86") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.1B'"))
                drD112New("E3_87") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.2B'"))
                drD112New("E3_88") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.4.7B'"))
                drD112New("E3_91") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.5.1B'"))
                drD112New("E3_94") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.5.8'"))
                drD112New("E3_95") = ist.getIntegerValue(dtAvantaje.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                            "xTipVenitD112_CodD112='8.5.9'"))
                ' E3_69 groups the 8.4.1 to 8.4.5 amounts with their "B" variants 8.4.1B, 8.4.2B
                ' and 8.4.7B. Note that 8.4.7B counts here while plain 8.4.7 (E3_71) counts in
                ' E3_90.
                drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") + drD112New("E3_66") + drD112New("E3_86") + drD112New("E3_87") + drD112New("E3_88")
                ' E3_90 sums the remaining non-taxable fields: 8.4.6, 8.4.8, 8.4.7, 8.4.10,
                ' 8.4.11, 8.5.7, 8.5.1B, 8.5.8 and 8.5.9. No field appears in both E3_69 and
                ' E3_90.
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
            ' The calculation base adds the normal base and its exempt part. For example, 4000 +
            ' 500 gives 4500, which is added to E1_6 or E2_3. The exempt part alone is also stored
            ' in E3_18.
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_3") += drD112New("E3_14")
            End If
            ' E3_15 is the income tax (IPV). It feeds the E1_7 or E2_4 total and the insured row's
            ' Timp_E3.
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))
            ' Plain assignment, not +=: the type-A row sets Timp_E3 outright, and the LSC and STC
            ' rows that may follow add to it.
            drAsigurat("Timp_E3") = drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drE1("E1_7") += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_4") += drD112New("E3_15")
            End If

            ' E3_19 is the only field in this group set to 0; the other columns in the group are
            ' written as DBNull for main rows, unlike the LSC and STC rows, which use 0 for many
            ' of them.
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
            ' The row is added only after every column is set, so a conversion failure above
            ' leaves no partial E3 row in the table. The summary row, however, has already been
            ' added.
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        Else
            ' Type-B main row when ZileCM > 0, or when ZileCM = 0 and hours and income are both
            ' positive or both zero. For example, with ZileCM 0, 5 LSC days, 0 hours and 0 income,
            ' the third test holds and a zero-income B row is still written. With 0 hours but
            ' income 1000, none holds and no main row is written.
            If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse
                    (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTotalLucrate > 0 AndAlso (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0)) OrElse
                    (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTotalLucrate = 0 AndAlso (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0)) Then

                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)
                drE3 = drD112New
                ' Same layout as the type-A row except for this "B" marker and the Timp_E3 update,
                ' so a change to one main-row branch usually has to be repeated in the other.
                drD112New("E3_1") = "B"
                If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                    drD112New("E3_2") = 25
                ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                    drD112New("E3_2") = 52
                Else
                    drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim()
                End If

                ' Here the flag goes through CBool, whereas the type-A branch tests it directly;
                ' both select the same E3_3 value.
                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                    drD112New("E3_121") = CInt(drCSP("CalculStatPlata_Deduceri"))
                    drD112New("E3_1221") = CInt(IIf(CBool(drCSP("CalculStatPlata_VarstaSub26")), iscom.pSalMin * 15 / 100, 0))
                    drD112New("E3_1222") = CInt(drCSP("CalculStatPlata_CopiiEleviIntretinere")) * 100
                    drD112New("E3_122") = CInt(drCSP("CalculStatPlata_DeducereSuplimentara"))
                    drD112New("E3_12") = drD112New("E3_121") + drD112New("E3_122")
                    ' Same deduction accumulation as in the type-A row. Only base-function rows
                    ' touch drE1, which exists in exactly that case.
                    drE1("E1_41") += drD112New("E3_12")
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
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If
                drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) +
                                CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) +
                                CInt(drCSP("CalculStatPlata_aSOMAJ"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If

                ' A separate local table for this branch, fetched under the same condition as
                ' dtAvantaje, so the Compute calls below only run when it was loaded.
                Dim dtAvantajeL As DataTable = Nothing
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 _
                OrElse CInt(drCSP("CalculStatPlata_VenitAsimAvantajeNEimp")) > 0 Then
                    dtAvantajeL = iscom.getVenitAsimilatAvantaje(drCSP("CalculStatPlata_IdSalariat"), intervalStat)
                End If
                If CInt(drCSP("CalculStatPlata_VenitAsimAvantajeImp")) > 0 Then
                    drD112New("E3_61") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                                "xTipVenitD112_CodD112='8.1'"))

                    drD112New("E3_52") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                              "xTipVenitD112_CodD112='8.2.1'"))
                    drD112New("E3_53") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.2.2'"))
                    drD112New("E3_54") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                              "xTipVenitD112_CodD112='8.2.3'"))
                    drD112New("E3_55") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.2.4'"))
                    drD112New("E3_56") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                              "xTipVenitD112_CodD112='8.2.5'"))
                    ' Same E3_59 subtotal as the type-A row: the five 8.2.x amounts.
                    drD112New("E3_59") = drD112New("E3_52") + drD112New("E3_53") + drD112New("E3_54") + drD112New("E3_55") + drD112New("E3_56")

                    drD112New("E3_10") = ist.getIntegerValue(drCSP("CalculStatPlata_Tichete"))

                    drD112New("E3_72") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                              "xTipVenitD112_CodD112='8.3.1.1'"))
                    drD112New("E3_73") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.3.1.2'"))
                    drD112New("E3_74") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.3.1.3'"))
                    drD112New("E3_75") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.3.1.4'"))
                    drD112New("E3_57") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                              "xTipVenitD112_CodD112='8.3.2'"))
                    drD112New("E3_58") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.3.3'"))
                    drD112New("E3_44") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.3.4'"))
                    ' Same E3_60 subtotal: tickets plus the 8.3.x fields.
                    drD112New("E3_60") = drD112New("E3_10") + drD112New("E3_72") + drD112New("E3_73") + drD112New("E3_74") + drD112New("E3_75") +
                                     drD112New("E3_57") + drD112New("E3_58") + drD112New("E3_44")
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
                    drD112New("E3_62") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                              "xTipVenitD112_CodD112='8.4.1'"))
                    drD112New("E3_63") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.2'"))
                    drD112New("E3_64") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.3'"))
                    drD112New("E3_65") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.4'"))
                    drD112New("E3_66") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.5'"))
                    drD112New("E3_67") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.6'"))
                    drD112New("E3_71") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.7'"))
                    drD112New("E3_68") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.8'"))
                    drD112New("E3_77") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.10'"))
                    drD112New("E3_78") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.11'"))
                    drD112New("E3_79") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.5.7'"))
                    drD112New("E3_86") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.1B'"))
                    drD112New("E3_87") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.2B'"))
                    drD112New("E3_88") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.4.7B'"))
                    drD112New("E3_91") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.5.1B'"))
                    drD112New("E3_94") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.5.8'"))
                    drD112New("E3_95") = ist.getIntegerValue(dtAvantajeL.Compute("SUM(SalAlteVenituri_Valoare)",
                                                                             "xTipVenitD112_CodD112='8.5.9'"))

                    ' Same grouping as the type-A row: the 8.4.1 to 8.4.5 amounts plus the three
                    ' "B" codes 8.4.1B, 8.4.2B and 8.4.7B.
                    drD112New("E3_69") = drD112New("E3_62") + drD112New("E3_63") + drD112New("E3_64") + drD112New("E3_65") +
                                         drD112New("E3_66") + drD112New("E3_86") + drD112New("E3_87") + drD112New("E3_88")
                    ' Same grouping as the type-A row for E3_90, with E3_71 (8.4.7) here rather
                    ' than in E3_69.
                    drD112New("E3_90") = drD112New("E3_67") + drD112New("E3_68") + drD112New("E3_71") + drD112New("E3_77") +
                                         drD112New("E3_78") + drD112New("E3_79") + drD112New("E3_91") + drD112New("E3_94") + drD112New("E3_95")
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
                ' The calculation base is accumulated into E1_6 or E2_3 exactly as in the type-A
                ' row.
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
                ' Adds rather than assigns, because a type-A row never precedes this one. Timp_E3
                ' therefore grows from whatever drAsigurat already held.
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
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
                ' After this, drD112New points to the type-B row until the LSC or STC block below
                ' moves it.
                dsD112.Tables("asiguratE3").Rows.Add(drD112New)
            End If
        End If

        ' The LSC row is independent of the main-row choice: it is added whenever NrZileLSC > 0,
        ' even when a type-B row was also written above.
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            ' drE3 is not reassigned for this row; only drD112New tracks it.
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"
            ' The insured-type code depends on which side of the fixed cutoff in the code the
            ' shared DataStat falls: 31 before it, 39 on or after.
            If DataStat < #10/1/2020# Then
                drD112New("E3_2") = 31
            Else
                drD112New("E3_2") = 39
            End If
            ' Base-function LSC rows carry zeros, not the person's deductions, in E3_11 to E3_13,
            ' and add nothing to E1_41.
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
            ' LSC income alone is the gross amount. For example, VenitLSC 1000 is added to E1_1 or
            ' E2_1.
            drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_1") += drD112New("E3_8")
            End If
            ' Only CAS and CASS on LSC income are counted as contributions. For example, 250 + 100
            ' = 350.
            drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) +
                                ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_2") += drD112New("E3_9")
            End If

            ' E3_10 is DBNull for LSC rows, but E3_43 and E3_44 are set explicitly to 0.
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            ' The base is income minus both LSC contributions. For example, 1000 - 250 - 100 =
            ' 650, which is added to E1_6 or E2_3.
            drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) -
                                 ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) -
                                ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_3") += drD112New("E3_14")
            End If
            ' Tax on LSC income goes into this row, into Timp_E3 and into E1_7 or E2_4. Only this
            ' line uses CInt; the other LSC columns go through ist.getIntegerValue.
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drE1("E1_7") += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_4") += drD112New("E3_15")
            End If

            ' Net is recomputed from the payroll cells rather than taken from E3_14. For example,
            ' 650 - 65 tax gives 585.
            drD112New("E3_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) -
                                 ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) -
                                 ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) -
                                 ist.getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
            ' LSC rows have no exempt part, so E3_18 and E3_21 are fixed at 0.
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
            ' The benefit fields that main rows leave as DBNull are zero here, including the
            ' subtotals E3_59, E3_60, E3_69 and E3_70. E3_90 is not set explicitly.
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
            ' E3_77 onward (apart from E3_90) stay DBNull even on LSC rows, matching the main-row
            ' treatment of those columns.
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
            ' Added like the other E3 rows under the same nrcrt, so one person can end up with a
            ' main row, an LSC row and an STC row.
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If

        ' The STC row comes entirely from the previous-period payroll row, apart from the
        ' base-function flag, which is read from the current row.
        If Not drCSPant Is Nothing Then
            ' This is the same test that blocked the type-A row above, so an STC row never
            ' coexists with a type-A main row.
            If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                ' Fixed insured-type code 32 for STC rows, regardless of DataStat or the person's
                ' own code.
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
                ' Unlike every other E3 row here, the STC row uses E3_4 = "A" and sets E3_7 to 70
                ' instead of DBNull.
                drD112New("E3_4") = "A"
                drD112New("E3_5") = DBNull.Value
                drD112New("E3_6") = DBNull.Value
                drD112New("E3_7") = 70
                ' Gross STC income from the previous-period row is added to the current E1_1 or
                ' E2_1 total.
                drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If
                ' Contributions for STC are only CAS and CASS from the previous-period row. For
                ' example, 300 + 120 = 420.
                drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) +
                                ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If

                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                ' Base = STC income minus both contributions. For example, 1200 - 300 - 120 = 780.
                drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) -
                                     ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) -
                                    ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") += drD112New("E3_14")
                End If
                ' STC tax also comes from the previous-period row and is added to Timp_E3 and to
                ' the E1_7 or E2_4 total.
                drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))

                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15")

                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
                End If
                ' Net is taken from the row's own cells, not from the payroll columns as in the
                ' LSC row. For example, base 780 minus tax 78 gives 702.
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
                ' Benefit and subtotal columns are zeroed exactly as in the LSC row, with E3_77
                ' onward left DBNull.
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
        ' Runs after every detail row has added its E3_12 into E1_41, so E1_4 holds the final
        ' deduction total. LSC and STC rows contribute nothing to it. Secondary-function rows skip
        ' this because drE1 is Nothing.
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
            drE1("E1_4") = drE1("E1_41") + drE1("E1_42")
        End If

    End Sub

End Class
