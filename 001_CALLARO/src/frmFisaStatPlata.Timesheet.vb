' Builds and totals the monthly timesheet grid of the pay-statement form, working on the rows of
' icgPontaj.dtGrid whose day columns are named MatrixPontaj_z01 to MatrixPontaj_z31.
' PreluareConcedii writes medical leave and the other absence codes from the database into each
' unverified row. Where a day already holds hours or another code, it marks the cell "xx" and
' reports the clash; it also fills the ticket total. CalculTotalOrePontaj always runs
' PreluareConcedii first, then turns the day cells into hour totals, holiday entitlement and
' overtime figures written back to each row. SetOreNormat fills the stored matrix with the daily
' norm, saves it and recalculates, and FormatIcgPontaj colours and labels the day columns.
Imports torvaTia.IST_PUB
Imports appShared

Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm

    ''' <summary>
    ''' For each unverified timesheet row, writes CM, CO and the other absence codes into the day
    ''' cells of the stat interval. A day already holding hours or a different code becomes "xx" and
    ''' is added to the trace. The traces of all employees are shown together at the end.
    ''' </summary>
    Private Sub PreluareConcedii()
        Dim tmpDTIni, tmpDTfin As Date
        Dim ziua As Date
        Dim NumeColoanaZi As String
        Dim traceText As String = ""
        Dim errText As String = ""
        Dim tmpIdSalariat As Integer = 0
        Dim totZile, nrICG As Integer
        Dim ColPunePontaj As Boolean = True

        totZile = Me.icgPontaj.dtGrid.Rows.Count
        nrICG = 0
        For Each oRow As DataRow In Me.icgPontaj.dtGrid.Rows
            ' Rows flagged Verificat are left untouched, including their ticket total; nrICG only
            ' counts them.
            If Not IsDBNull(oRow("MatrixPontaj_Verificat")) AndAlso oRow("MatrixPontaj_Verificat") Then
                nrICG += 1
                Continue For
            End If

            tmpIdSalariat = oRow("MatrixPontaj_IdSalariat")
            '--The point of this operations is to initialize the values of the columns
            For Each col As DataColumn In oRow.Table.Columns
                ' Non-numeric day cells are reset to empty, so codes from a previous run (CM, CO,
                ' xx) are cleared before being recomputed, while numeric hours are kept.
                If col.ColumnName.Contains("_z") AndAlso Not IsNumeric(oRow(col.ColumnName)) Then oRow(col.ColumnName) = ""
            Next

            Dim dtTabel As New DataTable("ConcediiMedicale")
            ' Only medical leaves lying wholly inside the stat interval match this filter: a leave
            ' starting in the previous month or ending in the next one is not returned.
            Dim whereText As String = "IdSalariat ='" & tmpIdSalariat.ToString _
                & "' AND DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.Data) _
                & "' AND DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.Data) & "'"
            ist.FillTable(dtTabel, whereText, True)
            traceText = ""
            For Each oRowc As DataRow In dtTabel.Rows
                tmpDTIni = CDate(oRowc("DataStart"))
                tmpDTfin = CDate(oRowc("DataStop"))
                ziua = tmpDTIni
                Do While ziua <= tmpDTfin
                    ' Builds the two-digit column suffix, e.g. day 5 gives z05 and day 17 gives
                    ' z17.
                    If ziua.Day < 10 Then
                        NumeColoanaZi = "z0" & ziua.Day
                    Else
                        NumeColoanaZi = "z" & ziua.Day.ToString
                    End If
                    ' A cell already holding hours or another code clashes with the leave and
                    ' becomes "xx", on any day including non-working ones. An empty, "0" or "CM"
                    ' cell gets CM only on working days, so empty weekend cells stay empty.
                    If Not {"", "CM", "0"}.Contains(oRow("MatrixPontaj_" & NumeColoanaZi).ToString) Then
                        traceText = traceText & vbNewLine & "[CM/" & oRow("MatrixPontaj_" & NumeColoanaZi).ToString & "]" & ziua.ToShortDateString
                        oRow("MatrixPontaj_" & NumeColoanaZi) = "xx"
                    ElseIf isDateTime.Este_ZiLucratoare(ziua) Then
                        oRow("MatrixPontaj_" & NumeColoanaZi) = "CM"
                    End If
                    ziua = ziua.AddDays(1)
                Loop

            Next
            Dim dtTabelCO As New DataTable("SalCO")
            ' Unlike the medical-leave query, this one takes every absence that overlaps the
            ' interval; the loop below clamps each one to the interval's first and last day.
            whereText = "IdSalariat ='" & tmpIdSalariat.ToString _
                    & "' AND DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.Data) _
                     & "' AND DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.Data) _
              & "' AND (IdObiectTipuri = 1 OR  IdObiectTipuri = 2 OR  IdObiectTipuri = 4 OR  IdObiectTipuri = 5 " &
"OR  IdObiectTipuri = 6 OR  IdObiectTipuri = 7 OR IdObiectTipuri = 8 OR        IdObiectTipuri = 9 " &
"OR IdObiectTipuri = 10)"
            ist.FillTable(dtTabelCO, whereText, True)

            For Each oRowc As DataRow In dtTabelCO.Rows
                Dim DataIniPeriod As DateTime
                Dim DataFinalPeriod As DateTime
                ' Clamping example: an absence from the 25th of the previous month to the 3rd is
                ' walked from PrimaZi to the 3rd.
                If CDate(oRowc("DataIni")) < CDate(intervalStat.PrimaZi) Then
                    DataIniPeriod = intervalStat.PrimaZi
                Else
                    DataIniPeriod = oRowc("DataIni")
                End If
                If CDate(oRowc("DataFinal")) > CDate(intervalStat.UltimaZi) Then
                    DataFinalPeriod = intervalStat.UltimaZi
                Else
                    DataFinalPeriod = oRowc("DataFinal")
                End If

                ziua = DataIniPeriod
                Do While ziua <= DataFinalPeriod
                    If ziua.Day < 10 Then
                        NumeColoanaZi = "z0" & ziua.Day
                    Else
                        NumeColoanaZi = "z" & ziua.Day.ToString
                    End If

                    NumeColoanaZi = "MatrixPontaj_" & NumeColoanaZi

                    ' Days that Este_ZiLucratoare rejects are skipped before any check or write,
                    ' so these absences never clash on non-working days.
                    If Not isDateTime.Este_ZiLucratoare(ziua) Then ziua = ziua.AddDays(1) : Continue Do

                    Dim ContinutCOCM As String = ""
                    ' Each type selected by the query has a code here; CalculTotalOrePontaj later
                    ' counts CP together with CO, and D1 and D2 as travel.
                    Select Case CInt(oRowc("idObiectTipuri"))
                        Case 1
                            ContinutCOCM = "CO"
                        Case 2
                            ContinutCOCM = "CFS"
                        Case 4
                            ContinutCOCM = "CC" 'Invoiri
                        Case 5
                            ContinutCOCM = "STC"
                        Case 6
                            ContinutCOCM = "LSC"
                        Case 7
                            ContinutCOCM = "NM"
                        Case 8
                            ContinutCOCM = "CP"
                        Case 9
                            ContinutCOCM = "D1"
                        Case 10
                            ContinutCOCM = "D2"
                    End Select

                    ' Only an empty or "0" cell takes the code; anything else, including a CM
                    ' written by the loop above, is a clash.
                    If {"", "0"}.Contains(oRow(NumeColoanaZi).ToString) Then
                        oRow(NumeColoanaZi) = ContinutCOCM
                    Else 'și Pontaj
                        Dim ContinutCODejaExistent As String = ""
                        ' ColPunePontaj is always True, so this tests whether the cell holds
                        ' hours: "8" meeting CO gives "Pontaj și CO", while "CM" meeting CO gives
                        ' "CM și CO".
                        If ColPunePontaj = IsNumeric(oRow(NumeColoanaZi)) Then
                            ContinutCODejaExistent = "Pontaj și " & ContinutCOCM
                        Else
                            ContinutCODejaExistent = oRow(NumeColoanaZi) & " și " & ContinutCOCM
                        End If
                        traceText = traceText & vbNewLine & ziua & " > " & ContinutCODejaExistent
                        ' "xx" is neither numeric nor a known code, so CalculTotalOrePontaj counts
                        ' that day as neither hours nor absence.
                        oRow(NumeColoanaZi) = "xx"
                    End If
                    ziua = ziua.AddDays(1)
                Loop
            Next

            Dim dtTicheteTV As New DataTable("SalTichete")
            whereText = "IdSalariat ='" & tmpIdSalariat.ToString _
            & "' AND Luna = '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.Data) & "'"
            ist.FillTable(dtTicheteTV, whereText, True)
            ' The month's ticket value is the sum of Valoare; with no ticket rows Compute yields
            ' DBNull, which clears the cell.
            oRow("MatrixPontaj_Tichete") = dtTicheteTV.Compute("SUM(Valoare)", "")


            ' traceText is reset for every row, so each employee's clashes are grouped under their
            ' name.
            If traceText <> "" Then errText = errText & vbNewLine & vbNewLine &
                oRow("MatrixPontaj_Nume").ToString &
                " pontajul și/sau concediile se suprapun:" & vbNewLine &
                traceText

        Next

        If errText <> "" Then MsgBox(errText)
        ' SetErrInStat is called even when errText is empty, so a run without clashes also passes
        ' its empty text.
        SetErrInStat(errText, True)
    End Sub
    ''' <summary>
    ''' Recomputes every row's hour totals from the day cells after PreluareConcedii has refreshed
    ''' the absence codes, then hands each row to isi.UpdateDataRowInterogare.
    ''' </summary>
    Private Sub CalculTotalOrePontaj()


        '---Calcul ore lucrate
        PreluareConcedii()

        ' DataIni and DataFinal span the calendar year of DataStat: when DataStat is the 1st of
        ' March, going back two months gives the 1st of January, and adding a year minus a day
        ' gives the 31st of December. The working-day count of that year divides the holiday
        ' entitlement below.
        Dim DataIni As Date = DataStat.AddMonths(1 - DataStat.Month)
        Dim tmpData As Date = DataStat.AddMonths(1 - DataStat.Month)
        Dim DataFinal As Date = (tmpData.AddYears(1)).AddDays(-1)
        Dim IntervalInteg As New torvaTia.isDateTime(DataIni, DataFinal)
        Dim oListDelete As New List(Of DataRow)
        Dim icgTotZLNormSummer As Integer
        icgTotZLNormSummer = IntervalInteg.NrZileLucratoare
        For Each oRow As DataRow In icgPontaj.dtGrid.Rows
            Dim totOrePont As Decimal = 0
            Dim totOrePontSarb_CO_CFS_CM As Decimal = 0
            Dim totOrePontNotSarb As Decimal = 0
            Dim totOrePontSarbNotCO_CFS_CM As Decimal = 0
            Dim totOreCO As Decimal = 0
            Dim totOreCFS As Decimal = 0
            Dim totOreConc As Decimal = 0
            Dim totOreCM As Decimal = 0
            Dim totOreNemot As Decimal = 0
            Dim totOreCD As Decimal = 0
            Dim totOreDeplas As Integer = 0
            Dim totNormaOre As Decimal = 0
            Dim totSupRecuperate As Integer = 0
            Dim totZiPontaj As Integer = 0
            Dim DrepturiCO As Decimal = 0

            Dim NumeAng As String = oRow("MatrixPontaj_Nume")
            For Each col As DataColumn In icgPontaj.dtGrid.Columns
                ' Only the day columns pass this test: removing the prefix from MatrixPontaj_z07
                ' leaves 07, which is numeric.
                If IsNumeric(col.ColumnName.Replace("MatrixPontaj_z", "")) Then
                    Dim NrDayInMonth As Short = col.ColumnName.Replace("MatrixPontaj_z", "")
                    If IsNumeric(oRow(col.ColumnName)) Then
                        ' Numeric cells are hours worked that day, and each one counts as a day
                        ' present.
                        Dim OrePont As Integer = oRow(col.ColumnName)
                        totZiPontaj += 1
                        If intervalStat.Este_ZiLucratoare(NrDayInMonth) Then


                            ' With a norm of 8, 10 hours on a working day add 8 to normal hours
                            ' and 2 to working-day overtime. Hours on a non-working day all go to
                            ' the non-working-day total.
                            If OrePont > oRow("MatrixPontaj_NormaOre") Then
                                Dim suppOre As Short = OrePont - oRow("MatrixPontaj_NormaOre")
                                totOrePontNotSarb += suppOre
                                totOrePont = totOrePont + OrePont - suppOre
                            Else
                                totOrePont += OrePont
                            End If

                        Else
                            totOrePontSarbNotCO_CFS_CM += OrePont
                        End If
                        ' This total takes every worked hour, normal and overtime alike, and is
                        ' what OrePont reports.
                        totOrePontSarb_CO_CFS_CM += OrePont
                    Else
                        ' Codes count days here. CP is added to the CO total, D1 and D2 to travel,
                        ' and CC goes to totOreConc, which is not written to the row.
                        If oRow(col.ColumnName).ToString = "CM" Then
                            totOreCM = totOreCM + 1
                        ElseIf oRow(col.ColumnName).ToString = "CO" Then
                            totOreCO = totOreCO + 1
                        ElseIf oRow(col.ColumnName).ToString = "CP" Then
                            totOreCO = totOreCO + 1
                        ElseIf oRow(col.ColumnName).ToString = "CFS" Then
                            totOreCFS = totOreCFS + 1
                        ElseIf oRow(col.ColumnName).ToString = "NM" Then
                            totOreNemot = totOreNemot + 1
                        ElseIf oRow(col.ColumnName).ToString = "CC" Then
                            totOreConc = totOreConc + 1
                        ElseIf oRow(col.ColumnName).ToString = "D1" OrElse oRow(col.ColumnName).ToString = "D2" Then
                            totOreDeplas = totOreDeplas + 1
                        End If
                    End If
                End If
            Next

            ' OrePont is written before the contract check, so a row skipped below for having no
            ' contract still gets this value.
            oRow("MatrixPontaj_OrePont") = totOrePontSarb_CO_CFS_CM
            ' Day counts become hours through the daily norm, e.g. 3 CO days with a norm of 8 give
            ' 24 hours.
            totOreCO = totOreCO * CInt(oRow("MatrixPontaj_NormaOre"))
            totOreCM = totOreCM * CInt(oRow("MatrixPontaj_NormaOre"))
            totOreCFS = totOreCFS * CInt(oRow("MatrixPontaj_NormaOre"))
            totOreNemot = totOreNemot * CInt(oRow("MatrixPontaj_NormaOre"))
            totOreDeplas = totOreDeplas * CInt(oRow("MatrixPontaj_NormaOre"))
            ' OreT is worked hours plus CO and CM hours. The entitlement below scales the yearly
            ' CO days by the share of the year's working days covered. Example: NormaCO 21, 250
            ' working days in the year, 160 worked plus 16 CO hours and a norm of 8 give 21/250 ×
            ' 176 / 8 = 1.848, stored as 1.85.
            totOreCD = totOrePontSarb_CO_CFS_CM + totOreCO + totOreCM
            '----End calcul ore lucrate
            DrepturiCO = (CDec(ist.getIntegerValue(oRow("MatrixPontaj_NormaCO")) / icgTotZLNormSummer) * (totOrePontSarb_CO_CFS_CM + totOreCO + totOreCM)) / CInt(oRow("MatrixPontaj_NormaOre"))
            '---Calcul ore standard    
            Dim oRowDatc As DataRow = iscom.GetCMActual(intervalStat.PrimaZi, oRow("MatrixPontaj_IdSalariat"))
            ' Without a contract active at PrimaZi, a verified row only triggers a warning and an
            ' unverified one is queued in oListDelete. Either way, the remaining totals for that
            ' row are not written.
            If IsNothing(oRowDatc) Then
                If Not IsDBNull(oRow("MatrixPontaj_Verificat")) AndAlso oRow("MatrixPontaj_Verificat") = True Then
                    MessageBox.Show("Angajatul " & oRow("MatrixPontaj_Nume") & " nu are contract definit." & vbNewLine &
                                    "Scoateti flagul ""Ok"" din linia pontajului")
                Else
                    oListDelete.Add(oRow)
                End If
                Continue For
            End If
            Dim dataIniTmp As Date = oRowDatc("ContractM_DataIni")
            Dim dataFinalTmp As Date
            ' An open-ended contract runs to the end of the interval. Both ends are then clamped,
            ' so the norm counts only the working days the contract covers this month.
            If IsDBNull(oRowDatc("ContractM_DataFinal")) Then
                dataFinalTmp = intervalStat.UltimaZi
            Else
                dataFinalTmp = oRowDatc("ContractM_DataFinal")
            End If
            If dataIniTmp < intervalStat.PrimaZi Then dataIniTmp = intervalStat.PrimaZi
            If dataFinalTmp > intervalStat.UltimaZi Then dataFinalTmp = intervalStat.UltimaZi
            Dim IntervalInteg1 As New torvaTia.isDateTime(dataIniTmp, dataFinalTmp)
            ' totNormaOre is the contract's working days times the daily norm, e.g. 21 × 8 = 168.
            ' totZlSummer then subtracts the CFS, NM, CM and CO hours to get the hours that should
            ' have been worked.
            totNormaOre = IntervalInteg1.NrZileLucratoare * CInt(oRow("MatrixPontaj_NormaOre"))
            Dim totZlSummer As Short = CShort(totNormaOre - totOreCFS - totOreNemot - totOreCM - totOreCO)
            '---End calcul

            If totOrePont < totZlSummer Then
                ' When normal hours fall short of that target, the shortfall is covered hour by
                ' hour from overtime. Working-day overtime is used first, then non-working-day
                ' hours, until the target is met or both pools are empty.
                Dim depasire As Integer = CInt(totZlSummer - totOrePont)
                ' Example: target 152, normal 144, working-day overtime 3 and non-working-day
                ' hours 10. Three hours come from overtime and five from non-working days, leaving
                ' normal 152, OreSupZL empty, OreSupZN 5 and 8 hours recovered.
                While Not (depasire = 0 Or (totOrePontNotSarb + totOrePontSarbNotCO_CFS_CM) = 0)
                    If totOrePontNotSarb > 0 Then
                        depasire -= 1
                        totOrePontNotSarb -= 1
                        totOrePont += 1
                        totSupRecuperate += 1
                    ElseIf totOrePontSarbNotCO_CFS_CM > 0 Then
                        depasire -= 1
                        totOrePontSarbNotCO_CFS_CM -= 1
                        totOrePont += 1
                        totSupRecuperate += 1
                    End If
                End While

            End If
            ' The days present are the days with numeric hours, minus the SalDiurna days starting
            ' this month. When the count is zero, ZilePrezent is cleared.
            If totZiPontaj = 0 Then
                oRow("MatrixPontaj_ZilePrezent") = System.DBNull.Value
            Else
                Dim dtSalDiurna As New DataTable("SalDiurna")
                ist.FillTable(dtSalDiurna, "DataIni >='" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.Data) & _
                                      "' AND DataIni <='" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.Data) & _
                                      "' AND IdSalariat=" & ist.getIntegerValue(oRow("MatrixPontaj_IdSalariat")), True)
                ' The days subtracted are the NrZile of SalDiurna rows that start inside the
                ' interval.
                Dim nrZileDiurna As Integer = ist.getIntegerValue(dtSalDiurna.Compute("SUM(NrZile)", ""))
                totZiPontaj = totZiPontaj - nrZileDiurna
                oRow("MatrixPontaj_ZilePrezent") = totZiPontaj
            End If
            ' Each total below is stored as DBNull instead of zero, so its grid cell stays blank.
            If totOrePontSarb_CO_CFS_CM = 0 Then
                oRow("MatrixPontaj_OrePont") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OrePont") = totOrePontSarb_CO_CFS_CM
            End If
            If totOreCO = 0 Then
                oRow("MatrixPontaj_OreCO") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreCO") = totOreCO
            End If
            If totOreCM = 0 Then
                oRow("MatrixPontaj_OreCM") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreCM") = totOreCM
            End If
            If totOreCFS = 0 Then
                oRow("MatrixPontaj_OreCFS") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreCFS") = totOreCFS
            End If
            If totOreNemot = 0 Then
                oRow("MatrixPontaj_OreNM") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreNM") = totOreNemot
            End If
            If totOreCD = 0 Then
                oRow("MatrixPontaj_OreT") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreT") = totOreCD
            End If
            If totOreDeplas = 0 Then
                oRow("MatrixPontaj_OreDet") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreDet") = totOreDeplas
            End If
            If totNormaOre = 0 Then
                oRow("MatrixPontaj_OreNorm") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreNorm") = totNormaOre
            End If
            If totOrePont = 0 Then
                oRow("MatrixPontaj_OrePrNormal") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OrePrNormal") = totOrePont
            End If
            If totOrePontNotSarb = 0 Then
                oRow("MatrixPontaj_OreSupZL") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreSupZL") = totOrePontNotSarb
            End If
            If totOrePontSarbNotCO_CFS_CM = 0 Then
                oRow("MatrixPontaj_OreSupZN") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreSupZN") = totOrePontSarbNotCO_CFS_CM
            End If
            If totSupRecuperate = 0 Then
                oRow("MatrixPontaj_OreSupRecuperate") = System.DBNull.Value
            Else
                oRow("MatrixPontaj_OreSupRecuperate") = totSupRecuperate
            End If
            If DrepturiCO = 0 Then
                oRow("MatrixPontaj_ZileDrepturiCO") = System.DBNull.Value
            Else
                ' The entitlement is rounded to two decimals only when stored.
                oRow("MatrixPontaj_ZileDrepturiCO") = System.Math.Round(DrepturiCO, 2)
            End If

            ' Only rows that passed the contract check reach this call, with all their totals
            ' written.
            isi.UpdateDataRowInterogare(oRow)
        Next

    End Sub
    ''' <summary>
    ''' When the detailed view button is checked, styles the grid's day columns. For every column it
    ''' also sets the selection colour from the back colour, then calls ShowHideColPontaj.
    ''' </summary>
    Private Sub FormatIcgPontaj()

        Dim vColor As Color
        Dim ModPontajDet As Boolean = btnViewPontDet.Checked
        For Each col As DataGridViewColumn In GridPontaj.Columns

            ' Day columns are those whose name, after MatrixPontaj_, starts with z.
            If col.Name.Replace("MatrixPontaj_", "").Substring(0, 1) = "z" Then
                If btnViewPontDet.Checked Then
                    Dim Test As Boolean
                    ' Column zNN maps to DataStat plus NN−1 days, which is day NN of the month
                    ' when DataStat is the 1st. In a 30-day month, z31 lands on the next month's
                    ' 1st and is hidden below.
                    Dim ziua As Date = DataStat.AddDays(CInt(col.Name.Replace("MatrixPontaj_z", "")) - 1)
                    Test = isDateTime.Este_ZiLucratoare(ziua)
                    If Not Test Then col.DefaultCellStyle.BackColor = colorBkWE : col.HeaderCell.Style.BackColor = colorBkWE
                    If ziua.Month <> DataStat.Month Then
                        col.Visible = False
                    Else
                        col.Visible = True
                    End If
                    ' Only an untouched header like z05 has three characters. Once rewritten as 05
                    ' plus the short day name it is longer, so repeated calls do not format it
                    ' twice.
                    If col.HeaderText.Length = 3 Then
                        col.HeaderText = col.HeaderText.Replace("z", "") & vbNewLine & _
                        isDateTime.NumeZiShort(ziua)
                        col.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                    End If
                End If
            End If
            ' The selection colour is the cell's back colour with each RGB channel multiplied by
            ' ISS.ColorpasContrast, so weekend columns keep their own selection shade.
            vColor = col.DefaultCellStyle.BackColor
            col.DefaultCellStyle.SelectionBackColor = Color.FromArgb(255, _
                                         CInt(vColor.R * ISS.ColorpasContrast), _
                                         CInt(vColor.G * ISS.ColorpasContrast), _
                                         CInt(vColor.B * ISS.ColorpasContrast))
        Next
        ShowHideColPontaj()
    End Sub
    ''' <summary>
    ''' Fills the stored MatrixPontaj rows of the month with the daily norm, then reloads and
    ''' recalculates the grid. It works on every row for that date, verified or not.
    ''' </summary>
    Private Sub SetOreNormat()
        Dim Data1 As Date = intervalStat.PrimaZi
        ' Day columns are mapped from PrimaZi by offset, so the interval must start on the 1st.
        If Data1.Day <> 1 Then
            MsgBox("Data stat plata trebuie să fie 01 ale lunii")
            Return
        End If
        Dim dtMatric As New DataTable("MatrixPontaj")
        ist.FillTable(dtMatric, _
             "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.Data) & "'", True)
        For Each oRow As DataRow In dtMatric.Rows
            For Each col As DataColumn In dtMatric.Columns
                If IsNumeric(col.ColumnName.Replace("z", "")) Then
                    Dim nrZi As Integer = CInt(col.ColumnName.Replace("z", ""))
                    ' Non-working days, and offsets that fall past the end of the month, are
                    ' cleared to DBNull.
                    If Not isDateTime.Este_ZiLucratoare(intervalStat.PrimaZi.AddDays(nrZi - 1)) _
                        Or intervalStat.PrimaZi.AddDays(nrZi - 1).Month <> intervalStat.PrimaZi.Month Then
                        oRow(col.ColumnName) = System.DBNull.Value : Continue For
                    End If
                    ' Since zl is True, each test reduces to its own condition: null, empty or
                    ' numeric cells take Normaore, while text codes such as CO or CM are kept.
                    Dim zl = True
                    If zl = (IsDBNull(oRow(col.ColumnName)) OrElse oRow(col.ColumnName) = "") Then
                        oRow(col.ColumnName) = oRow("Normaore")
                    ElseIf zl = Not IsDBNull(oRow(col.ColumnName)) AndAlso IsNumeric(oRow(col.ColumnName)) Then
                        oRow(col.ColumnName) = oRow("Normaore")
                    ElseIf zl = (Not IsDBNull(oRow(col.ColumnName)) AndAlso oRow(col.ColumnName) = "") Then
                        oRow(col.ColumnName) = oRow("Normaore")
                    End If
                End If
            Next
        Next
        ' The matrix is saved before FillPontaj and CalculTotalOrePontaj run. The latter
        ' re-applies absences through PreluareConcedii and recomputes the totals.
        ist.UpdateDataTable(dtMatric)
        FillPontaj()
        CalculTotalOrePontaj()
    End Sub

End Class
