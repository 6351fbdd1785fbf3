' Builds the insured-person sections A1, B1, B2 and B3 of the D112 declaration from one payroll
' row (drCSP). Each section becomes new rows in the asiguratA1, asiguratB1, asiguratB2 and
' asiguratB3 tables of dsD112, each stamped with the current nrcrt as asigurat_Id. Every method
' builds its row in the shared field drD112New, and A1, B2 and B3 also keep it in drAsiguratA1,
' drAsiguratB2 and drAsiguratB3. B1 can add up to three rows per insured: a main row, a row for
' the STC days of the previous-period row, and a row for LSC days. B1 zeroes the shared B4 totals
' (bazaSomajB4_3, bazaCassB4_5, B4_2 and the CAS totals) before adding to them, and B2 also adds
' to bazaCassB4_5, so B2 must run after B1 for the same insured or its amount is lost.
Partial Public Class D112_2023_11
    Inherits System.Windows.Forms.Form
    Implements Declaratia112


#Region "D112 sectiuni"

    ''' <summary>
    ''' Runs only when Constructii is set. With Pilon2 true, the taxable fields are taken from
    ''' section A's drAsiguratA("A_13"), so the A row must already be filled, and the exempt fields
    ''' A_13f and A_14f are 0. Otherwise all four values come straight from the payroll row.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(drCSP As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratA1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratA1 = drD112New

            If drCSP("CalculStatPlata_Pilon2") Then
                drD112New("A_13i") = drAsiguratA("A_13")
            Else
                drD112New("A_13i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            End If

            If drCSP("CalculStatPlata_Pilon2") Then
                drD112New("A_13f") = 0
            Else
                drD112New("A_13f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            End If

            If drCSP("CalculStatPlata_Pilon2") Then
                ' The pillar-2 contribution is recomputed from A_13 and paCAS and rounded with
                ' ist.RotRON; for example, A_13 = 4000 with paCAS = 10 gives 400.
                drD112New("A_14i") = ist.RotRON(drAsiguratA("A_13") * iscom.paCAS / 100)
            Else
                drD112New("A_14i") = CInt(drCSP("CalculStatPlata_aCAS"))
            End If

            If drCSP("CalculStatPlata_Pilon2") Then
                drD112New("A_14f") = 0
            Else
                drD112New("A_14f") = CInt(drCSP("CalculStatPlata_aCAScons"))
            End If
            drD112New("SalBrut_A") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratA1").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' drCSPant is the previous-period payroll row and may be Nothing; it only drives the STC row.
    ''' The main, STC and LSC rows below are each added independently of the others.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(drCSP As DataRow, drCSPant As DataRow)
        Dim pensionar As Boolean = False

        ' Null S and F day counts are written back as 0 into the caller's row, so the CInt calls
        ' below don't throw. The other day fields read with CInt get no such guard, while STC and
        ' LSC days go through ist.getIntegerValue instead.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0


        Dim oreNelucrateBaz As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim oreLucrate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim oreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim oreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")

        ' Overtime on normal and free days is removed, so oreLucrate counts only regular hours;
        ' for example, 176 realized hours minus 8 and 4 overtime hours gives 164.
        oreLucrate -= oreSupZN
        oreLucrate -= oreSupZL

        ' Day counts become hours by multiplying by the daily norm; for example, 2 CO days at norm
        ' 8 give 16 hours.
        Dim oreCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreCFS As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreLSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' Hours declared in B1_6 are regular worked hours plus S and CO hours; for example, 164 +
        ' 16 + 16 = 196.
        Dim LucrateEncdr As Integer = oreLucrate + oreS + oreCO

        ' The B4 totals are reset here for each insured, then accumulated by the B1 rows below and
        ' by B2.
        bazaSomajB4_3 = 0
        bazaCassB4_5 = 0
        bazaCasB4_7 = 0
        bazaCASB4_21 = 0
        bazaCASB4_22 = 0
        bazaCASB4_23 = 0
        CASB4_25 = 0
        CASB4_26 = 0
        CASB4_27 = 0
        B4_2 = 0

        ' The main row is written in three cases: there are medical-leave days, or worked hours
        ' and income (taxable plus exempt) are both positive, or both are zero. It is skipped when
        ' exactly one of the two is zero and there are no medical days.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse
                (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso LucrateEncdr > 0 AndAlso
                        ((CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) > 0)) OrElse
                (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso LucrateEncdr = 0 AndAlso
                        (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) = 0) Then


            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            Dim drAsiguratB1 As DataRow = drD112New

            ' The insured type is 25 when the exemption flag is set and 52 when there is income
            ' without taxes. Otherwise it is the second space-separated token of codTipAsigurat,
            ' so "A 01" gives "01"; a code with no space makes the index throw.
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("B1_1") = 25
            ElseIf CType(drCSP("CalculStatPlata_VenitFaraTaxe"), Integer) > 0 Then
                drD112New("B1_1") = 52
            Else
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            drD112New("B1_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")

            ' pensionar ends True only when the row is not flagged as Pensionar, and that value
            ' decides below whether B1_10 is filled.
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                pensionar = False
            Else
                drD112New("B1_2") = 0
                pensionar = True
            End If

            ' A norm of 8 gives "N"; any other norm is written as "P" plus the hours, so a norm of
            ' 6 gives "P6".
            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    'ISX-18: fara cand norma = 5 ca sa NU apara codul din NOM 2021
                    drD112New("B1_3") = "P" & drCSP.Item("CalculStatPlata_NormaOre").ToString
            End Select

            drD112New("B1_4") = 8
            ' B1_5 adds the medical-leave CAM base to taxable and exempt income.
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) +
                    CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                    CInt(drCSP("CalculStatPlata_BazaCAMcm"))

            drD112New("B1_6") = LucrateEncdr

            ' Hours not counted as worked are the F, CFS and STC hours.
            drD112New("B1_7") = oreF + oreCFS + oreSTC
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0

            ' B1_10 is filled only for non-pensioner rows with worked hours, as taxable plus
            ' exempt income plus IndS, and the same amount is added to bazaSomajB4_3.
            If pensionar Then
                If LucrateEncdr = 0 Then
                    drD112New("B1_10") = 0
                Else
                    drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) +
                            CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                            CInt(drCSP("CalculStatPlata_IndS"))
                    bazaSomajB4_3 += drD112New("B1_10")
                End If
            Else
                drD112New("B1_10") = 0
            End If

            ' VB's / is floating division and CInt rounds halves to even, so 164 hours at norm 8
            ' (20.5) give 20 days; a norm of 0 makes CInt throw.
            drD112New("B1_15") = CInt(oreLucrate / CInt(drCSP("CalculStatPlata_NormaOre")))
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
        '########### STC
        pensionar = False
        ' The STC row is triggered by STC days in the previous-period row and filled with that
        ' row's VenitSTC. Pensioner status and norm still come from the current row.
        If drCSPant IsNot Nothing AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then

            pensionar = False


            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            Dim drAsiguratB1 As DataRow = drD112New

            'B1.1 = 32
            drD112New("B1_1") = 32

            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                pensionar = False
            Else
                drD112New("B1_2") = 0
                pensionar = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    'ISX-18: fara cand norma = 5 ca sa NU apara codul din NOM 2021
                    drD112New("B1_3") = "P" & drCSP.Item("CalculStatPlata_NormaOre").ToString
            End Select
            'B1.4 =  8
            drD112New("B1_4") = 8

            ' Only B1_10 and B1_17 carry amounts on this row; all hour and day fields are zero.
            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0
            If pensionar Then
                drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If

            drD112New("B1_15") = 0
            drD112New("B1_16") = 0
            ' The STC income is declared in B1_17 and added to bazaCassB4_5.
            drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))

            bazaCassB4_5 += drD112New("B1_17")

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
        '################### LSC

        pensionar = False

        ' The LSC row is added only when the current row has LSC days.
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            pensionar = False


            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            Dim drAsiguratB1 As DataRow = drD112New
            'B1.1 = 31
            'ISS-861 LSC-31 se declara ramane 31- angajatori cu indemnizatie de 75%
            'iar dap DataStat >= 1 Oct 2020 31 devine 39
            'codul 39-CAM 3,5% CAS 4% se applica 36 luni efectiv lucrate 
            'in perioade de 48 de luni consecutive


            If DateTime.Compare(DataStat, New Date(2020, 10, 1)) < 0 Then
                ' The two branches are exact complements, so B1_1 is always set: 31 before the
                ' cut-off compared against DataStat, 39 on or after it.
                drD112New("B1_1") = 31
            ElseIf DateTime.Compare(DataStat, New Date(2020, 10, 1)) >= 0 Then
                drD112New("B1_1") = 39
            End If
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                pensionar = False
            Else
                drD112New("B1_2") = 0
                pensionar = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8
                    drD112New("B1_3") = "N"
                Case Else

                    drD112New("B1_3") = "P" & drCSP.Item("CalculStatPlata_NormaOre").ToString
            End Select
            'B1.4 =  8 
            drD112New("B1_4") = 8
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))

            'b1.6 =0
            drD112New("B1_6") = 0
            ' LSC hours fill both B1_7 and B1_8, and the LSC days in B1_9 are summed into B4_2.
            drD112New("B1_7") = oreLSC
            drD112New("B1_8") = oreLSC

            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC"))
            B4_2 += drD112New("B1_9")

            If pensionar Then
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            ' Only code 39 rows add the LSC income to bazaCASB4_23 and the LSC CAS amount to
            ' CASB4_27; code 31 rows add to neither total.
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))


            End If

            ' As with STC, the LSC income also goes into B1_17 and bazaCassB4_5.
            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

            bazaCassB4_5 += drD112New("B1_17")


            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB1").Rows.Add(drD112New)

        End If


    End Sub

    ''' <summary>
    ''' Writes one B2 row on every call, with no condition on hours or income.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)

        drAsiguratB2 = drD112New

        drD112New("B2_1") = DBNull.Value

        Dim oreLucrate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim oreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim oreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")

        oreLucrate -= oreSupZN
        oreLucrate -= oreSupZL

        ' Days worked are regular hours divided by the norm, rounded half-to-even by CInt, plus CO
        ' days; for example, 164 hours at norm 8 plus 2 CO days gives 20 + 2 = 22.
        drD112New("B2_2") = (CInt(oreLucrate / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO"))
        drD112New("B2_3") = DBNull.Value
        drD112New("B2_4") = DBNull.Value
        ' With no days, B2_5 stays null and adds nothing to bazaCassB4_5. Otherwise taxable plus
        ' exempt income is declared there and added to the total.
        If drD112New("B2_2") = 0 Then
            drD112New("B2_5") = DBNull.Value
        Else
            drD112New("B2_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            bazaCassB4_5 += drD112New("B2_5")
        End If


        drD112New("B2_6") = DBNull.Value
        drD112New("B2_7") = DBNull.Value

        'In Rom */
        drD112New("B2_5P") = 0
        drD112New("B2_6P") = DBNull.Value
        drD112New("B2_7P") = DBNull.Value

        'In val */
        'neutralizare 2022
        'ISC-506
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            ' When there is income without taxes, B2_5S holds it and B2_5C adds it to B2_5, taking
            ' a null B2_5 as 0. For example, 0 days and 300 untaxed gives B2_5C = 300.
            drD112New("B2_5S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))
            drD112New("B2_5C") = If(IsDBNull(drD112New("B2_5")), 0, CInt(drD112New("B2_5"))) + CInt(drD112New("B2_5S"))
            drD112New("B2_6S") = 0
            drD112New("B2_6C") = 0
            drD112New("B2_7S") = 0
            drD112New("B2_7C") = 0
        Else
            drD112New("B2_5S") = 0
            drD112New("B2_5C") = 0
            drD112New("B2_6S") = 0
            drD112New("B2_6C") = 0
            drD112New("B2_7S") = 0
            drD112New("B2_7C") = 0
        End If

        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB2").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Writes one B3 row on every call. B3_1 and B3_6 both carry the medical-leave days, and B3_7
    ''' holds the CAS base for them.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)

        drAsiguratB3 = drD112New

        drD112New("B3_1") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_7") = CInt(drCSP("CalculStatPlata_BazaCAScm"))

        'neutralizare 2022
        'ISC-506
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            ' Untaxed income goes to B3_7S, and B3_7C is B3_7 + B3_7S. Without such income both
            ' are 0, so B3_7C is then not B3_7 alone.
            drD112New("B3_7S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))
            drD112New("B3_7C") = drD112New("B3_7") + drD112New("B3_7S")
        Else
            drD112New("B3_7S") = 0
            drD112New("B3_7C") = 0
        End If

        drD112New("B3_8") = 0
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0
        ' The IndS and IndF amounts are copied as integers into B3_12 and B3_13.
        drD112New("B3_12") = CInt(drCSP("CalculStatPlata_IndS"))
        drD112New("B3_13") = CInt(drCSP("CalculStatPlata_IndF"))

        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB3").Rows.Add(drD112New)

    End Sub
#End Region

End Class
