' Builds the insured-person rows of the D112 declaration's sections A1, B1, B2 and B3 in the
' dataset dsD112 from one payroll calculation row (drCSP). B1 also reads the previous period's row
' for the journalist case. Each method creates a row through the shared field drD112New and passes
' it through ist.setDataRowNonNull. It then writes the values, stamps asigurat_Id with the current
' nrcrt and adds the row to its table. The methods add to class-level totals (bazaSomajB4_3,
' bazaCassB4_5, bazaCASB4_23, CASB4_27, B4_2) that B1 first resets to zero, so for one person B1
' must run before B2 and B3 or their additions are lost.
#Region "Imports"

Imports System.Data.SqlClient
Imports CALLARO.CALLARO_PUB
Imports IST_PUB
#End Region

Partial Public Class D112_2024_01
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

#Region "Declaratia112 Members"


#Region "Variabile DATE IN sectiunea asigurat"

#End Region

    ''' <summary>
    ''' Writes an asiguratA1 row only when Constructii is set, and keeps it in drAsiguratA1. With
    ''' CalculStatPlata_Pilon2 set, A_13i copies A_13 from drAsiguratA, which must already hold this
    ''' person's row. A_14i is that amount times iscom.paCAS percent, rounded by ist.RotRON; for
    ''' example 4000 at a rate of 25 gives RotRON(1000). Both f columns are then 0. Otherwise all
    ''' four values come from the payroll row's income and CAS columns, converted with CInt.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(ByVal drCSP As DataRow)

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
    ''' Adds up to three asiguratB1 rows for one person: the main row, a journalist row driven by
    ''' the previous period's STC days, and a row for LSC days.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim plateste_CAS As Boolean = False
        Dim stringaux As String
        Dim pontaj1, pontaj2, pontaj3, pontaj4 As Integer

        ' Missing day counts are written back as 0 into the caller's payroll row itself, so later
        ' readers of drCSP see 0 instead of DBNull.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then
            drCSP("CalculStatPlata_NrZileS") = 0
        End If
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then
            drCSP("CalculStatPlata_NrZileF") = 0
        End If

#Region "Calcul"

        pontaj1 = (intervalStat.NrZileLucratoare) * CInt(drCSP("CalculStatPlata_NormaOre"))  ' norma de ore
        pontaj2 = drCSP("CalculStatPlata_OreRealizate")
        pontaj3 = drCSP("CalculStatPlata_OreSupZN")
        pontaj4 = drCSP("CalculStatPlata_OreSupZL")
        ' Overtime on normal and non-working days is removed, so pontaj2 holds only regular hours;
        ' for example 168 hours realised with 8 hours of overtime leaves 160.
        pontaj2 = pontaj2 - pontaj3 - pontaj4

        ' Each day count is turned into hours with the daily norm. pontajlucO adds regular, sick
        ' and leave hours: with an 8-hour norm, one sick day and two leave days give 160 + 8 + 16
        ' = 184.
        Dim pontajO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))                        ' zile de CO
            Dim pontajS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))                        ' zile de SN
            Dim pontajF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))                        ' zile de Absente nemotivante\
            Dim pontajCF As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))                        ' zile de Absente cfs\
            Dim pontajZSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))   ' zile de STC  RS!!   DC!!!
            Dim pontajZLSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))   ' zile de LSC  MT!!
            Dim pontajlucO As Integer = pontaj2 + pontajS + pontajO

        ' The per-person totals are cleared here, and the rows below plus B2 and B3 add to them
        ' afterwards.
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

#End Region

        ' The main row is written when there are medical-leave days. Without them, worked hours
        ' and income must be both positive or both zero; hours with no income, for example, add no
        ' main row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso pontajlucO > 0 AndAlso (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) > 0) OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso pontajlucO = 0 AndAlso (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))) = 0) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            ' The insurance code is the construction-exempt code first, then the pensioner code
            ' when tax-free income exists. Otherwise it is the second space-separated token of
            ' codTipAsigurat, so "x 1" gives "1"; that field needs at least one space or the index
            ' fails.
            If drCSP("CalculStatPlata_AsigScutConstr") Then
                drD112New("B1_1") = IST_PUB.cod_incasare.pensionar_scutit_constructii
            Else
                If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                    drD112New("B1_1") = cod_incasare.pensionar_art_104
                Else
                    drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
                End If
            End If

            drD112New("B1_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")


            ' Pensioners are flagged with 1 and plateste_CAS is cleared, which keeps B1_10 at 0
            ' below.
            If drCSP("CalculStatPlata_Pensionar") Then
                drD112New("B1_2") = 1
                plateste_CAS = False
            Else
                drD112New("B1_2") = 0
                plateste_CAS = True
            End If


            Dim OrePerZi As Integer = drCSP("CalculStatPlata_NormaOre")

            ' Work norm code: "N" for an 8-hour day, otherwise "P" plus the hours, so 6 gives
            ' "P6".
            If OrePerZi = 8 Then
                stringaux = "N"
            Else
                stringaux = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If
            drD112New("B1_3") = stringaux         ' norma de lucru
            drD112New("B1_4") = 8      ' numar zile lucratoare pe saptamana

            ' Taxable and exempt income are summed with the medical-leave base BazaCAMcm.
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) 'totaluri baza CAS
            drD112New("B1_6") = pontajlucO
            ' Unexcused-absence, unpaid-leave and STC days are summed here, all as hours.
            drD112New("B1_7") = pontajF + pontajCF + pontajZSTC
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0

            ' B1_10 is filled only for non-pensioners who have regular, sick or leave hours. It
            ' adds IndS to the income and is added to bazaSomajB4_3.
            If plateste_CAS Then
                If pontajlucO = 0 Then
                    drD112New("B1_10") = 0
                Else
                    drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))

                    bazaSomajB4_3 += drD112New("B1_10")
                End If
            Else
                drD112New("B1_10") = 0
            End If

            ' Worked days are regular hours divided by the norm, rounded by CInt with banker's
            ' rounding: 160/8 gives 20, and 164/8 (20.5) also gives 20. A norm of 0 makes the
            ' conversion throw.
            drD112New("B1_15") = CInt(pontaj2 / CInt(drCSP("CalculStatPlata_NormaOre")))  ' zile lucrate
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        plateste_CAS = False


        ' An extra row is added when the previous period's row has STC days. It carries the
        ' ziarist code and takes its amounts from the previous period's VenitSTC, while pensioner
        ' status is read from the current row.
        If drCSPant IsNot Nothing Then
            ' ZIARISTI !!!
            If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then ' RS de la DC
                plateste_CAS = False
                drD112New = dsD112.Tables("asiguratB1").NewRow
                ist.setDataRowNonNull(drD112New)

                drD112New("B1_1") = IST_PUB.cod_incasare.ziarist

                If drCSP("CalculStatPlata_Pensionar") Then
                    drD112New("B1_2") = 1
                    plateste_CAS = False
                Else
                    drD112New("B1_2") = 0
                    plateste_CAS = True
                End If

                Dim OrePerZi As Integer = drCSP("CalculStatPlata_NormaOre")

                If OrePerZi = 8 Then
                    stringaux = "N"
                Else
                    stringaux = "P" & drCSP("CalculStatPlata_NormaOre").ToString
                End If
                drD112New("B1_3") = stringaux         ' norma de lucru
                drD112New("B1_4") = 8 * 1  ' numar zile lucratoare pe saptamana

                drD112New("B1_5") = 0 'totaluri baza CAS
                drD112New("B1_6") = 0  'zile CO
                drD112New("B1_7") = 0  'CFS nemotivate
                drD112New("B1_8") = 0
                drD112New("B1_9") = 0     'LSC


                ' VenitSTC counts toward bazaSomajB4_3 only for non-pensioners.
                If plateste_CAS Then
                    drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) 'RS!!!
                    bazaSomajB4_3 += drD112New("B1_10")
                Else
                    drD112New("B1_10") = 0
                End If

                drD112New("B1_15") = 0  'zile lucrate
                drD112New("B1_16") = 0  'baza CASSP

                ' Regardless of pensioner status, VenitSTC also goes to B1_17 and to bazaCassB4_5.
                drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) 'RS!!!
                bazaCassB4_5 += drD112New("B1_17")

                drD112New("asigurat_Id") = nrcrt

                dsD112.Tables("asiguratB1").Rows.Add(drD112New)

            End If
        End If

        plateste_CAS = False

        ' A separate row is added for LSC days, with every amount taken from VenitLSC.
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then

            plateste_CAS = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            ' The code chosen depends on whether DataStat falls before the cutoff written here.
            If DataStat < #10/1/2020# Then
                drD112New("B1_1") = IST_PUB.cod_incasare.platit_ZLSC       ' 31
            ElseIf DataStat >= #10/1/2020# Then   ' noua codificare care se va aproba in CD
                drD112New("B1_1") = IST_PUB.cod_incasare.platit_ZLSC_ANAF
            End If

            If drCSP("CalculStatPlata_Pensionar") Then
                drD112New("B1_2") = 1
                plateste_CAS = False
            Else
                drD112New("B1_2") = 0
                plateste_CAS = True
            End If

            Dim OrePerZi As Integer = drCSP("CalculStatPlata_NormaOre")

            If OrePerZi = 8 Then
                stringaux = "N"
            Else
                stringaux = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If

            drD112New("B1_3") = stringaux         ' norma de lucru
            drD112New("B1_4") = 8 ' numar zile lucratoare pe saptamana

            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))  'totaluri baza CAS
            drD112New("B1_6") = 0
            ' B1_7 and B1_8 both take the LSC days converted to hours, while B1_9 keeps the day
            ' count, which is also added to B4_2.
            drD112New("B1_7") = pontajZLSC    ' zile CFS
            drD112New("B1_8") = pontajZLSC
            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC"))    ' zile LSC

            B4_2 += drD112New("B1_9")

            If plateste_CAS Then
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0  'zile lucrate
            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))   'baza CASSP

            ' Only when the chosen code equals 39 is the LSC base added to bazaCASB4_23 and
            ' aCASlsc added to CASB4_27.
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            End If

            ' B1_17 repeats the VenitLSC amount of B1_16 and always adds it to bazaCassB4_5.
            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))   'baza CASSP
            bazaCassB4_5 += drD112New("B1_17")

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If


    End Sub
    ''' <summary>
    ''' Writes one asiguratB2 row per call and keeps it in drAsiguratB2. Several fields are forced
    ''' to DBNull, and the rest are set below.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(ByVal drCSP As DataRow)

        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)

        drAsiguratB2 = drD112New

        drD112New("B2_1") = DBNull.Value

        Dim pontaj2, pontaj3, pontaj4 As Integer

        pontaj2 = drCSP("CalculStatPlata_OreRealizate")
        pontaj3 = drCSP("CalculStatPlata_OreSupZN")
        pontaj4 = drCSP("CalculStatPlata_OreSupZL")

        pontaj2 = pontaj2 - pontaj3 - pontaj4

        ' Days are regular hours over the norm, rounded by CInt, plus leave days, so 160/8 + 2 =
        ' 22.
        drD112New("B2_2") = CInt(pontaj2 / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")   ' zile lucrate
        drD112New("B2_3") = DBNull.Value    ' zile CO
        drD112New("B2_4") = DBNull.Value    ' zile CM suportate
        ' With no days the base stays DBNull and nothing is added to bazaCassB4_5.
        If drD112New("B2_2") = 0 Then
            drD112New("B2_5") = DBNull.Value
        Else
            drD112New("B2_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            bazaCassB4_5 += drD112New("B2_5")
        End If


        drD112New("B2_6") = DBNull.Value ' DUPA IMPOZITARE
        drD112New("B2_7") = DBNull.Value  ' DESCUERE PENTRU  CM
        ' B2_5P = 221 - Suma din baza de asigurări sociale de sănătate (c.6.1.6) realizată de asiguraţii proveniţi din conversie profesională
        drD112New("B2_5P") = 0  ' DUPA CONV PROF
        drD112New("B2_6P") = DBNull.Value
        drD112New("B2_7P") = DBNull.Value

        ' When tax-free income exists, B2_5S holds it and B2_5C adds it to B2_5, which is read
        ' through ist.getIntegerValue because it may be DBNull. Otherwise all S and C columns are
        ' 0.
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            drD112New("B2_5S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))  ' DUPA ART 60
            drD112New("B2_5C") = ist.getIntegerValue(drD112New("B2_5")) + drD112New("B2_5S")
            drD112New("B2_6S") = 0                                                  ' DUPA ART 60
            drD112New("B2_6C") = 0
            drD112New("B2_7S") = 0                                                  ' DUPA ART 60
            drD112New("B2_7C") = 0
        Else
            drD112New("B2_5S") = 0                                                  ' DUPA ART 60
            drD112New("B2_5C") = 0
            drD112New("B2_6S") = 0                                                  ' DUPA ART 60
            drD112New("B2_6C") = 0
            drD112New("B2_7S") = 0                                                  ' DUPA ART 60
            drD112New("B2_7C") = 0
        End If


        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB2").Rows.Add(drD112New)


    End Sub
    ''' <summary>
    ''' Writes one asiguratB3 row, kept in drAsiguratB3, with the medical-leave days in both B3_1
    ''' and B3_6 and with IndS and IndF in B3_12 and B3_13.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(ByVal drCSP As DataRow)

        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB3 = drD112New

        drD112New("B3_1") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = CInt(drCSP("CalculStatPlata_ZileCM"))
        ' BazaCAScm is added to bazaCassB4_5, the same total that B1 and B2 add to.
        drD112New("B3_7") = CInt(drCSP("CalculStatPlata_BazaCAScm"))   ' baza CASSP
        bazaCassB4_5 += drD112New("B3_7")

        ' As in B2, tax-free income fills B3_7S, and B3_7C = B3_7 + B3_7S, so 1000 + 300 = 1300.
        ' Otherwise both are 0.
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            drD112New("B3_7S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))   ' ART 60
            drD112New("B3_7C") = drD112New("B3_7") + drD112New("B3_7S")   ' ART 60
        Else
            drD112New("B3_7S") = 0
            drD112New("B3_7C") = 0
        End If
        drD112New("B3_8") = 0
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0

        drD112New("B3_12") = CInt(drCSP("CalculStatPlata_IndS"))
        drD112New("B3_13") = CInt(drCSP("CalculStatPlata_IndF"))
        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB3").Rows.Add(drD112New)
    End Sub

#End Region


End Class
