' Builds the insured-person parts of the D112 declaration for one payroll row. It appends rows to
' the det1, asiguratB1 and asiguratB2 tables of dsD112, and tags each row with the current nrcrt
' so they link to the same insured. Secondment periods come from the daily MatrixPontaj timesheet.
' B1 and B2 values come from CalculStatPlata_ columns of the payroll row and, for the STC
' carry-over, of the previous month's row. All methods write through the shared drD112New field
' and add into form-level totals such as bazaCassB4_5, B4_2 and C1_11. B1 zeroes its B4 totals, so
' B2's additions to bazaCassB4_5 are kept only when B2 runs after B1 for the same insured.
Imports System.Data.SqlClient
Imports torvaTia.StringManipulation
Imports torvaTia.isDateTime
Imports torvaTia.IST_PUB
Imports CALLARO.BD

Partial Public Class D112_2025_02
    Inherits Form
    Implements Declaratia112

    ''' <summary>
    ''' Turns the daily D1/D2 marks of the timesheet into secondment periods and writes one det1 row
    ''' per period. A period starts on a D1 or D2 day and continues across days with the same code
    ''' and across non-working days. It closes on the day before a code switch or before a working
    ''' day with no D mark.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_Det(ByVal drCSP As DataRow, ByVal CUIangajator As String)
        ' Collected periods, keyed by the day of the month on which each one starts.
        Dim dictdet1 As Dictionary(Of Integer, detasat) = New Dictionary(Of Integer, detasat)
        ' Holds the period being built; after a period is closed it still points to it, which the
        ' check after the loop relies on.
        Dim rdet As detasat = Nothing
        Dim sel As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & drCSP("CalculStatPlata_idSalariat") & " AND Data >= '" & ist.GetDateForSQL(intervalStat.PrimaZi) & "' " & " AND Data <= '" & ist.GetDateForSQL(intervalStat.UltimaZi) & "' " & " AND OreDet>0"
        Dim ds As DataTable = ist.GetTableFromSelect(sel)
        'numaru asta e ca pp e matrice 1 rand 1 salariat 1 luna 31 rep z1..z31
        For Each dr2 As DataRow In ds.Rows
            ' Code of the open period, or empty when none is open; it starts empty for each
            ' timesheet row.
            Dim cod As String = ""
            Dim z As String = ""
            ' Each timesheet row holds one month in columns z01 to z31, so the day number is
            ' zero-padded to build the column name.
            For x = 1 To 31
                If x < 10 Then
                    z = "0" & x.ToString
                Else
                    z = x.ToString
                End If
                ' Opens a period on a D1 or D2 day when none is open: j keeps only the digit, and
                ' plata34 is 3 for D1 and 4 for D2.
                If {"D1", "D2"}.Contains(ist.getStringValue(dr2("z" & z))) AndAlso cod = "" Then
                    'aici s-a detas
                    rdet = New detasat()
                    rdet.j = ist.getStringValue(dr2("z" & z)).Replace("D", "")
                    rdet.cif_detasat = CUIangajator
                    rdet.dataD1 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, x)
                    rdet.plata34 = IIf(ist.getStringValue(dr2("z" & z)) = "D1", 3, 4)
                    cod = ist.getStringValue(dr2("z" & z))
                ElseIf (ist.getStringValue(dr2("z" & z)) = "D1" AndAlso cod = "D1") OrElse (ist.getStringValue(dr2("z" & z)) = "D2" AndAlso cod = "D2") Then
                    cod = ist.getStringValue(dr2("z" & z))
                ElseIf (ist.getStringValue(dr2("z" & z)) = "D1" AndAlso cod = "D2") OrElse (ist.getStringValue(dr2("z" & z)) = "D2" AndAlso cod = "D1") Then
                    rdet.dataD2 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, x - 1)
                    dictdet1.Add(rdet.dataD1.Day, rdet)
                    rdet = New detasat()
                    rdet.j = ist.getStringValue(dr2("z" & z)).Replace("D", "")
                    rdet.cif_detasat = CUIangajator
                    rdet.dataD1 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, x)
                    rdet.plata34 = IIf(ist.getStringValue(dr2("z" & z)) = "D1", 3, 4)
                    cod = ist.getStringValue(dr2("z" & z))
                ElseIf Not {"D1", "D2"}.Contains(ist.getStringValue(dr2("z" & z))) AndAlso intervalStat.Este_ZiLucratoare(x) AndAlso {"D1", "D2"}.Contains(cod) Then
                    rdet.dataD2 = New Date(intervalStat.PrimaZi.Year, intervalStat.PrimaZi.Month, x - 1)
                    dictdet1.Add(rdet.dataD1.Day, rdet)
                    If intervalStat.Este_ZiLucratoare(x) Then
                        cod = ""
                    End If
                End If
            Next
        Next
        ' A period still open after the loop has not been stored yet, so it ends on the last day
        ' of the statement interval. The key check skips a last period that was already closed
        ' inside the loop.
        If Not IsNothing(rdet) AndAlso Not dictdet1.ContainsKey(rdet.dataD1.Day) Then
            rdet.dataD2 = New Date(intervalStat.UltimaZi.Year, intervalStat.UltimaZi.Month, intervalStat.UltimaZi.Day)
            dictdet1.Add(rdet.dataD1.Day, rdet)
        End If

        ' One det1 row per period; dates are written as short date strings, and the state and
        ' agreement fields stay null.
        For Each pereche As KeyValuePair(Of Integer, detasat) In dictdet1
            drD112New = dsD112.Tables("det1").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("detasat") = pereche.Value.j
            drD112New("cif_detasat") = pereche.Value.cif_detasat
            drD112New("dataD1") = pereche.Value.dataD1.ToShortDateString
            drD112New("dataD2") = pereche.Value.dataD2.ToShortDateString
            drD112New("bifa_stat") = DBNull.Value
            drD112New("stat_detasat") = DBNull.Value
            drD112New("acord_stat") = DBNull.Value
            drD112New("plata34") = pereche.Value.plata34
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("det1").Rows.Add(drD112New)
        Next
    End Sub

    ''' <summary>
    ''' Writes up to three asiguratB1 rows for the insured: the main row for the month, a code 32
    ''' row for STC income from the previous month's payroll row, and a row for LSC leave. Each
    ''' row's bases are added to the form totals.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(ByVal drCSP As DataRow, drCSPant As DataRow)
        Dim estePensionar As Boolean = False

        ' Null day counts are stored back as 0 in the payroll row, so the CInt conversions below
        ' do not fail on DBNull.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0

        'ca sa nu plateasca impozit pe venitul in baza conventiilor CFS si STC pe luna asta
        Dim totalOre As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))
        ' oarem sa nu fie adaugate orele cfs si stc la ore lucrate si din sold anterior verificate dupa ce adauga in B1_8 totalul
        Dim nrOreLucrate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim oreS As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim oreSL As Integer = drCSP("CalculStatPlata_OreSupZL")
        ' Worked hours exclude overtime on normal days and on free days.
        nrOreLucrate = nrOreLucrate - oreS - oreSL


        ' Day counts are turned into hours by multiplying with the daily norm; for example, 3 CO
        ' days at norm 8 give 24 hours.
        Dim oreCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim zileS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim zileSF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreCFS As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreLSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' totalOre is replaced here by worked hours without overtime, plus NrZileS hours, plus CO
        ' hours; the earlier norm-based value is not used.
        totalOre = nrOreLucrate + zileS + oreCO

        ' These totals start from zero for each insured; C1_11 is not reset here and keeps
        ' accumulating across calls.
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

        ' AndAlso binds tighter than OrElse, so the main row is written when there are CM days,
        ' when there are both hours and income, or when both are zero. Without CM days, hours with
        ' no income, or income with no hours, skip the row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso totalOre > 0 AndAlso
                                                       CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 OrElse
                                                        CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso totalOre = 0 AndAlso
                                       CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drB1 As DataRow = drD112New
            'cod functie
            Dim norma As Integer = drCSP("CalculStatPlata_NormaOre")
            ' Norm 8 is coded N; any other norm becomes P followed by the hours, for example P4.
            Select Case norma
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select

            ' Full-time insured with tax-free income get type 51; otherwise the type is the second
            ' space-separated token of codTipAsigurat.
            If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso drD112New("B1_3") = "N" Then
                drD112New("B1_1") = 51
            Else
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            drD112New("B1_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")

            ' estePensionar ends up True when the Pensionar flag is not set, and only then is
            ' B1_10 filled below.
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                estePensionar = False
            Else
                drD112New("B1_2") = 0
                estePensionar = True
            End If
            drD112New("B1_4") = 8
            ' B1_5 sums total income, exempt income and the CAM base for medical leave.
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + _
            CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
            CInt(drCSP("CalculStatPlata_BazaCAMcm"))
            '6  Nr. total de 
            ' ore lucrate si ore de  
            ' concediu de odihna + 
            ' Nr. zile CM*NORMA + 
            ' NR Ore cfs 

            drD112New("B1_6") = totalOre

            ' B1_7 adds the hours of NrZileF, CFS and STC days.
            drD112New("B1_7") = zileSF + oreCFS + oreSTC

            drD112New("B1_8") = 0
            drD112New("B1_9") = 0
            'Baza impozit
            If estePensionar Then
                ' With no hours counted, the tax base is 0 even if there is income. Otherwise it
                ' is income plus exempt income plus IndS, and it counts toward bazaSomajB4_3.
                If totalOre = 0 Then
                    drD112New("B1_10") = 0
                Else
                    drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + _
                    CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
                    CInt(drCSP("CalculStatPlata_IndS")) 'venit zile CM daca sunt
                    bazaSomajB4_3 += drD112New("B1_10")
                End If
            Else
                drD112New("B1_10") = 0
            End If

            ' Converts worked hours into days. CInt rounds halves to even, so 164 hours at norm 8
            ' gives 20.5 and becomes 20, while 172 hours gives 21.5 and becomes 22.
            drD112New("B1_15") = CInt(nrOreLucrate / CInt(drCSP("CalculStatPlata_NormaOre")))
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        estePensionar = False
        'sold anterior pt STC

        If Not drCSPant Is Nothing AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            estePensionar = False
            ' This row exists only when a previous payroll row was passed and it has STC days. It
            ' reports only that row's VenitSTC: as B1_10 for non-pensioners, and in every case as
            ' B1_17.
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drB12 As DataRow = drD112New
            'cod functie

            drD112New("B1_1") = 32

            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                estePensionar = False
            Else
                drD112New("B1_2") = 0
                estePensionar = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select

            drD112New("B1_4") = 8
            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0
            'orele de sarbatoare in ani au fost scoase din saptamana 1 suplimentara
            drD112New("B1_8") = 0

            drD112New("B1_9") = 0
            'Baza impozit
            If estePensionar Then
                ' The previous month's STC income feeds bazaSomajB4_3 here and bazaCassB4_5
                ' through B1_17 below.
                drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            'Baza CAS_Somaj
            drD112New("B1_15") = 0

            drD112New("B1_16") = 0
            drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            bazaCassB4_5 += drD112New("B1_17")

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        estePensionar = False


        'sold anterior pt LSC
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            estePensionar = False
            ' LSC row. The type code is 31 when DataStat falls before the cutoff date in the code
            ' and 39 on or after it.
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drB12 As DataRow = drD112New
            'cod functie
            If DataStat < New DateTime(2020, 10, 1) Then
                drD112New("B1_1") = 31
            ElseIf DataStat >= New DateTime(2020, 10, 1) Then
                drD112New("B1_1") = 39
            End If

            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                estePensionar = False
            Else
                drD112New("B1_2") = 0
                estePensionar = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select

            drD112New("B1_4") = 8
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B1_6") = 0
            drD112New("B1_7") = oreLSC
            ' B1_7 and B1_8 both carry the LSC hours, and B1_9 carries the LSC days, which add to
            ' B4_2.
            drD112New("B1_8") = oreLSC
            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC"))
            'orele de sarbatoare in ani au fost scoase din saptamana 1 suplimentara
            B4_2 += drD112New("B1_9")

            'Baza impozit
            If estePensionar Then
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            'Baza CAS_Somaj
            drD112New("B1_15") = 0

            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            ' Only code 39 rows add the LSC base to bazaCASB4_23 and the aCASlsc amount to
            ' CASB4_27.
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            End If

            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            bazaCassB4_5 += drD112New("B1_17")

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        ' This adds B1_16 from the leave row when one was written this call. Only the leave row
        ' above sets B1_16 to a non-zero value.
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then C1_11 += ist.getIntegerValue(drD112New("B1_16"))
    End Sub

    ''' <summary>
    ''' Writes the single asiguratB2 row for the insured and keeps it in drAsiguratB2; its income
    ''' fields add to bazaCassB4_5 and C1_11.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB2 = drD112New

        drD112New("B2_1") = DBNull.Value

        Dim nrOreLucrate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim oreS As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim oreSL As Integer = drCSP("CalculStatPlata_OreSupZL")
        nrOreLucrate = nrOreLucrate - oreS - oreSL

        ' B2_2 is worked days (overtime excluded, rounded as in B1_15) plus CO days; for example,
        ' 160 hours at norm 8 with 2 CO days give 22.
        drD112New("B2_2") = CInt(nrOreLucrate / drCSP("CalculStatPlata_NormaOre")) + (drCSP("CalculStatPlata_ZileCO"))
        drD112New("B2_3") = DBNull.Value

        drD112New("B2_4") = DBNull.Value

        ' With no days, the income field stays null and nothing is added to bazaCassB4_5.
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

        ' Tax-free income goes to B2_5S, and B2_5C is the sum of B2_5 and B2_5S. Without tax-free
        ' income, every S and C field is 0.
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

        ' C1_11 receives both the taxed income and the tax-free part of this row.
        C1_11 += ist.getIntegerValue(drD112New("B2_5"))
        C1_11 += ist.getIntegerValue(drD112New("B2_5S"))

    End Sub

End Class
