' Fills the per-insured tables of the declaration dataset dsD112 from one payroll calculation row
' (drCSP). It writes timesheet posting periods to det1, a construction-sector row to asiguratA1,
' one or more typed rows to asiguratB1 and a single asiguratB2 row. Every method reuses the
' form-level scratch row drD112New and tags each row with nrcrt so all rows of one insured stay
' linked. Secţiunea_Asigurat_B1 zeroes the per-insured contribution bases that it and
' Secţiunea_Asigurat_B2 then add to, so B1 has to run before B2 for each insured. C1_11 only ever
' grows here and is never reset.
Imports CALLARO.CALLARO_PUB
Imports System.DirectoryServices
Imports System.Data.SqlClient
Imports torvaTia.IST_PUB
Imports CALLARO.CALLARO_PUB_SALARIIDataTable
Imports System.Net.Mail


Partial Public Class D112_2024_04
    Inherits System.Windows.Forms.Form
    Implements Declaratia112


    ''' <summary>
    ''' Turns runs of D1/D2 day codes in the timesheet into posting periods, one det1 row per
    ''' period. Example: days 1-5 D1, a blank weekend on 6-7, days 8-10 D2, then a blank working day
    ''' 11. This gives D1 from the 1st to the 7th (plata34 = 3) and D2 from the 8th to the 10th
    ''' (plata34 = 4).
    ''' </summary>
    Private Sub Secţiunea_Asigurat_Det(ByVal drCSP As DataRow, CUIangajator As String)
        ' se creaza pentru fiecare CSP linii detasari pe zile lucrate
        Dim dicD2CSP As New Dictionary(Of Integer, detasat)

        Dim dataSQL As String
        ' Only timesheet rows of this employee that fall inside the statement interval and have
        ' posted hours are read. The day codes are then taken from the columns z01 to z31.
        dataSQL = "SELECT * FROM MatrixPontaj " &
                  "WHERE Idsalariat = " & drCSP("CalculStatPlata_idSalariat") & " " &
                  "AND Data >= '" & ist.GetDateForSQL(intervalStat.PrimaZi) & "' " &
                  " AND Data <= '" & ist.GetDateForSQL(intervalStat.UltimaZi) & "' " &
                  " AND OreDet>0"
        Dim dtPont As DataTable = ist.GetTableFromSelect(dataSQL)

        Dim p As String, zi As String
        Dim idx As Integer
        Dim obDetCSP As detasat = Nothing
        For Each drPont As DataRow In dtPont.Rows
            ' p holds the code of the period that is currently open, or "" when none is open. It
            ' restarts for every timesheet row, but obDetCSP carries over to the next row.
            p = "" : zi = ""
            idx = 1
            Do
                If idx < 10 Then
                    ' Pads the day number so that it matches the two-digit column names, as in z01
                    ' to z09.
                    zi = "0" & idx.ToString
                Else
                    zi = idx.ToString
                End If
                ' A D code while no period is open starts a new one. k keeps only the digit of the
                ' code, and plata34 is 3 for D1 and 4 for D2.
                If {"D1", "D2"}.Contains(ist.getStringValue(drPont("z" & zi))) AndAlso p = "" Then
                    'Se creaza detasare
                    obDetCSP = New detasat
                    obDetCSP.k = ist.getStringValue(drPont("z" & zi)).Replace("D", "")
                    obDetCSP.cif_detasat = CUIangajator
                    obDetCSP.dataD1 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, idx)

                    obDetCSP.plata34 = IIf(ist.getStringValue(drPont("z" & zi)) = "D1", 3, 4)

                    p = ist.getStringValue(drPont("z" & zi))
                ElseIf ist.getStringValue(drPont("z" & zi)) = "D1" AndAlso p = "D1" OrElse ist.getStringValue(drPont("z" & zi)) = "D2" AndAlso p = "D2" Then
                    p = ist.getStringValue(drPont("z" & zi))
                ElseIf ist.getStringValue(drPont("z" & zi)) = "D1" AndAlso p = "D2" OrElse
                    ist.getStringValue(drPont("z" & zi)) = "D2" AndAlso p = "D1" Then
                    'Se inchide detasare, prin punerea  datei D2
                    obDetCSP.dataD2 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, idx - 1)
                    dicD2CSP.Add(obDetCSP.dataD1.Day, obDetCSP)
                    'se creaza detasare
                    obDetCSP = New detasat
                    obDetCSP.k = ist.getStringValue(drPont("z" & zi)).Replace("D", "")
                    obDetCSP.cif_detasat = CUIangajator
                    obDetCSP.dataD1 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, idx)
                    obDetCSP.plata34 = IIf(ist.getStringValue(drPont("z" & zi)) = "D1", 3, 4)
                    p = ist.getStringValue(drPont("z" & zi))
                ElseIf Not {"D1", "D2"}.Contains(ist.getStringValue(drPont("z" & zi))) AndAlso intervalStat.Este_ZiLucratoare(idx) Then
                    If {"D1", "D2"}.Contains(p) Then
                        obDetCSP.dataD2 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, idx - 1)
                        dicD2CSP.Add(obDetCSP.dataD1.Day, obDetCSP)
                        If intervalStat.Este_ZiLucratoare(idx) Then
                            p = ""
                        End If

                    End If
                End If
                idx += 1
            Loop Until idx > 31
            ' A period still open at the end of the row runs to the last day of the interval. The
            ' key check stops a period that was already closed from being stored twice.
            If {"D1", "D2"}.Contains(p) AndAlso Not dicD2CSP.ContainsKey(obDetCSP.dataD1.Day) Then
                obDetCSP.dataD2 = New Date(intervalStat.UltimaZi.Year, intervalStat.UltimaZi.Month, intervalStat.UltimaZi.Day)
                dicD2CSP.Add(obDetCSP.dataD1.Day, obDetCSP)
            End If
        Next
        ' A posting still open here is closed on the last day of the period unless it was already
        ' stored.
        If Not IsNothing(obDetCSP) AndAlso Not dicD2CSP.ContainsKey(obDetCSP.dataD1.Day) Then
            obDetCSP.dataD2 = New Date(intervalStat.UltimaZi.Year, intervalStat.UltimaZi.Month, intervalStat.UltimaZi.Day)
            dicD2CSP.Add(obDetCSP.dataD1.Day, obDetCSP)
        End If

        ' Dates are written as short date strings. The three stat_ and acord_ fields are cleared
        ' on purpose after setDataRowNonNull fills the row.
        For Each ob As KeyValuePair(Of Integer, detasat) In dicD2CSP
            drD112New = dsD112.Tables("det1").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("detasat") = ob.Value.k
            drD112New("cif_detasat") = ob.Value.cif_detasat
            drD112New("dataD1") = ob.Value.dataD1.ToShortDateString
            drD112New("dataD2") = ob.Value.dataD2.ToShortDateString
            drD112New("bifa_stat") = DBNull.Value
            drD112New("stat_detasat") = DBNull.Value
            drD112New("acord_stat") = DBNull.Value

            drD112New("plata34") = ob.Value.plata34

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("det1").Rows.Add(drD112New)
        Next

    End Sub

    ''' <summary>
    ''' Runs only for construction employers and keeps the new row in drAsiguratA1.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(ByVal drCSP As DataRow)
        If Constructii Then ' Din salvarea datasetD112 pentru constructii rezulta 1 = True si 0 = False
            drD112New = dsD112.Tables("asiguratA1").NewRow
            ist.setDataRowNonNull(drD112New)
            'ISD-759
            drAsiguratA1 = drD112New
            'salariul brut
            'ISD-554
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
            'ISD-554
            If drCSP("CalculStatPlata_Pilon2") Then
                ' With Pilon2, the contribution is recomputed from A_13 and rounded by RotRON. For
                ' example, A_13 = 3000 with paCAS = 10 gives 3000 * 10 / 100 = 300.
                drD112New("A_14i") = ist.RotRON(drAsiguratA("A_13") * iscom.paCAS / 100)
            Else
                drD112New("A_14i") = CInt(drCSP("CalculStatPlata_aCAS"))
            End If
            'scutiri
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
    ''' Writes up to three asiguratB1 rows: the main row, a code 32 row for STC days of the previous
    ''' period (drCSPant), and a row for LSC days. It also adds to the per-insured totals reset
    ''' below.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim pensionar As Boolean = False
        ' Null day counts are written back into drCSP as 0. The caller's row is changed, and the
        ' CInt calls below then do not fail.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then
            drCSP("CalculStatPlata_NrZileS") = 0
        End If
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then
            drCSP("CalculStatPlata_NrZileF") = 0
        End If
        Dim nrorecuperat As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim orelucrate As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim suznL As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim suszlL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        ' Overtime hours are left out of the worked hours. Example with an 8-hour norm: 176
        ' realised hours minus 8 overtime gives 168, and 2 CO days add 16, so oreTotal is 184 when
        ' there are no S days.
        orelucrate = orelucrate - suznL - suszlL
        Dim oreco As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim orescoP As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim orescoPF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim orescfs As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreLSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreTotal As Integer = orelucrate + orescoP + oreco

        ' These totals belong to one insured, so each call of B1 starts them at 0. B2 then adds to
        ' bazaCassB4_5 after this.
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


        ' The main row is written when there are medical leave days, when hours and income are
        ' both above zero, or when both are zero. It is skipped only without CM days and with just
        ' one of hours or income above zero.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTotal > 0 AndAlso
                                                       CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0) OrElse
                                                   (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTotal = 0 AndAlso
                                                       CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then
            'daca este suspendare contract sau suspendare totala cu impozit acolo se face linia cu motiv
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            ' The insured type is 25 for the construction exemption and 52 when there is tax-free
            ' income. Otherwise it is the second space-separated token of codTipAsigurat, so a
            ' value without a space makes the index fail.
            If drCSP("CalculStatPlata_AsigScutConstr") Then
                drD112New("B1_1") = 25
            ElseIf CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                drD112New("B1_1") = 52
            Else
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
            drD112New("B1_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")
            ' The local pensionar is True only when the pensioner flag is off. Only then is B1_10
            ' filled and added to bazaSomajB4_3.
            If drCSP("CalculStatPlata_Pensionar") Then
                drD112New("B1_2") = 1
                pensionar = False
            Else
                drD112New("B1_2") = 0
                pensionar = True
            End If

            Dim tipNrOre As Integer = CInt(drCSP("CalculStatPlata_NormaOre"))
            ' An 8-hour norm is written as "N", and any other norm as "P" followed by the hours,
            ' for example "P4".
            If tipNrOre = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If
            drD112New("B1_4") = 8
            ' Includes the medical leave base BazaCAMcm on top of the taxable and exempt income.
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
            drD112New("B1_6") = oreTotal ' suma de sus momentan
            drD112New("B1_7") = orescoPF + orescfs + oreSTC
            'campul b4_8 se pune manual mai incolo
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0

            If pensionar Then
                If oreTotal = 0 Then
                    drD112New("B1_10") = 0
                Else
                    drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
                    bazaSomajB4_3 += drD112New("B1_10")
                End If
            Else
                drD112New("B1_10") = 0
            End If

            ' Worked days come from worked hours divided by the norm, and CInt rounds half to
            ' even. 168 / 8 gives 21, while 164 / 8 = 20.5 gives 20.
            drD112New("B1_15") = CInt(orelucrate / CInt(drCSP("CalculStatPlata_NormaOre"))) ' campul b4_14 este numar de zile lucrate
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
        pensionar = False
        'suspendari cu plata de la angajator-- trebuie adaugata o linie cu 32-> prima lunii
        'daca este doar o zi de CFS , peste si CM atunci se adauga linie 25 pentru cm si motiv data incasarii si venitul si o linie 32 pentru data de 1 a lunii si venit 32 
        If Not drCSPant Is Nothing AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            pensionar = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("B1_1") = 32
            If drCSP("CalculStatPlata_Pensionar") Then
                drD112New("B1_2") = 1
                pensionar = False
            Else
                drD112New("B1_2") = 0
                pensionar = True
            End If
            Dim tipNrOre As Integer = CInt(drCSP("CalculStatPlata_NormaOre"))
            If tipNrOre = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If
            drD112New("B1_4") = 8
            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0
            'campul b4_8 se pune manual mai incolo
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0
            If pensionar Then
                drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0 ' campul b4_14 este numar de zile lucrate
            drD112New("B1_16") = 0
            drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            ' The STC income goes into the bazaCassB4_5 base.
            bazaCassB4_5 += drD112New("B1_17")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
        pensionar = False
        'concedii medicale de boala  acopera si accidente munca
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            pensionar = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            If DataStat < New DateTime(2020, 10, 1) Then
                drD112New("B1_1") = 31
            ElseIf DataStat >= New DateTime(2020, 10, 1) Then
                drD112New("B1_1") = 39
            End If

            If drCSP("CalculStatPlata_Pensionar") Then
                drD112New("B1_2") = 1
                pensionar = False
            Else
                drD112New("B1_2") = 0
                pensionar = True
            End If
            Dim tipNrOre As Integer = CInt(drCSP("CalculStatPlata_NormaOre"))
            If tipNrOre = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If
            drD112New("B1_4") = 8
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B1_6") = 0
            drD112New("B1_7") = oreLSC
            'campul b4_8 se pune manual mai incolo
            drD112New("B1_8") = oreLSC
            ' The LSC day count goes both into B1_9 and into the running B4_2 total.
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
            ' Only type 39 adds to the bazaCASB4_23 base and to the CASB4_27 contribution. Rows
            ' dated before October 2020 add nothing here.
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            End If
            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            bazaCassB4_5 += drD112New("B1_17")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
            ' Of the rows built in this method, only the LSC row sets B1_16 to non-zero.
            C1_11 += ist.getIntegerValue(drD112New("B1_16"))
        End If
    End Sub

    ''' <summary>
    ''' Builds exactly one asiguratB2 row per insured and keeps it in drAsiguratB2. Its income is
    ''' added to bazaCassB4_5 and to C1_11.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(ByVal drCSP As DataRow)

        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB2 = drD112New
        drD112New("B2_1") = DBNull.Value
        Dim orelucrate As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim suznL As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim suszlL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        orelucrate = orelucrate - suznL - suszlL

        ' Days are worked hours without overtime, divided by the norm, plus CO days. Example with
        ' an 8-hour norm: 168 hours and 2 CO days give 21 + 2 = 23.
        drD112New("B2_2") = CInt(orelucrate / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")
        drD112New("B2_3") = DBNull.Value
        drD112New("B2_4") = DBNull.Value

        ' With no days the income field stays null, and nothing is added to bazaCassB4_5.
        If drD112New("B2_2") = 0 Then
            drD112New("B2_5") = DBNull.Value
        Else
            drD112New("B2_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            bazaCassB4_5 += drD112New("B2_5")
        End If

        drD112New("B2_6") = DBNull.Value
        drD112New("B2_7") = DBNull.Value
        drD112New("B2_5P") = 0
        drD112New("B2_6P") = DBNull.Value
        drD112New("B2_7P") = DBNull.Value
        ' Tax-free income goes in B2_5S. B2_5C is the sum of that income and B2_5, and a null B2_5
        ' counts as 0.
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
            drD112New("B2_5S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))
            drD112New("B2_5C") = ist.getIntegerValue(drD112New("B2_5")) + drD112New("B2_5S")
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

        ' C1_11 is not reset by these methods, so it adds up B2_5 and B2_5S over every insured
        ' processed.
        C1_11 += ist.getIntegerValue(drD112New("B2_5"))
        C1_11 += ist.getIntegerValue(drD112New("B2_5S"))
    End Sub

End Class
