' Handles the meal-voucher, leave and timesheet side of the pay-sheet form. It grants vouchers to
' selected employees based on their worked hours, writes leave periods chosen on the timesheet
' grid into the leave table, and switches which timesheet columns show. Changes are staged in
' DataTables loaded through ist and written back with ist.UpdateDataTable at the end of each
' operation, so an operation that exits early leaves the database untouched. Day columns are named
' MatrixPontaj_zNN, where NN counts days from the start of the period (DataStat or
' intervalStat.PrimaZi). It also picks the D112 declaration class from DataStat and wires the
' form's buttons to these routines.
Imports torvaTia
Imports CALLARO.CALLARO_PUB
Imports Interfaces
Imports System.Windows.Forms


Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm

    ''' <summary>
    ''' Grants meal vouchers to the employees selected in the timesheet grid. With automat False,
    ''' the count, the value and the proportional flag come once from the frmAddTichete dialog. With
    ''' automat True they come from each employee's contract, and proportional adjustment is always
    ''' on. An employee gets a voucher row only if the current contract is the base function and
    ''' there is at least one present hour; the rest are listed in the final message.
    ''' </summary>
    Private Sub AddTichete(ByVal automat As Boolean)
        ' These accumulators start as Nothing, and the & operator treats Nothing as an empty
        ' string, so the first append simply yields the appended text.
        Dim MsgZeroZileLuc, MsgRotunjire, mtchz, msgerr As String
        Dim nrSal, nuHasTichet As Integer
        If icgPontaj.Grid.SelectedRows.Count = 0 Then MsgBox("Selectați cel putin un salariat", MsgBoxStyle.Exclamation) : Exit Sub

        ' Turns on the extra-earnings view, whose checked state ShowHideColPontaj uses for the
        ' voucher and bonus columns.
        btnViewVenSup.Checked = True
        iscom.GetParamFisc(DataStat)
        Dim dtTichet As New DataTable("SalTichete")
        ' Only voucher rows for the month of DataStat are loaded, so the lookups below and the
        ' final update touch that month alone.
        ist.FillTable(dtTichet, "Luna ='" & ist.GetDateForSQL(DataStat) & "'", True)
        Dim dtSalariat As New DataTable("Salariat")
        ist.FillTable(dtSalariat, "", True)

        ' The dialog is built even in automatic mode because its IdTip decides which voucher-type
        ' rows are matched and created.
        Dim frmAddTichete As New frmAddTichete(iscom.pValTichetMasa, intervalStat.NrZileLucratoare)

        Dim msgTichete As String = ""

        Dim NrTichete As Integer = 0
        Dim ValTichet As Decimal = 0
        Dim Proportional As Boolean = False 'Se ajusteaza in functie de nr de zile prezent in unitate fata de zile lucrat norma intreaga
        Dim ZileProportional As Decimal = 0

        If Not automat Then
            ' Cancelling the dialog exits before any voucher row is touched.
            If frmAddTichete.ShowDialog <> Windows.Forms.DialogResult.OK Then frmAddTichete.Dispose() : Exit Sub
            NrTichete = frmAddTichete.txtNrTichete.Text
            ValTichet = frmAddTichete.txtValTichet.Text
            Proportional = frmAddTichete.ckbProportional.Checked
            ' Daily voucher rate. For example, 22 vouchers over 20 working days gives 1.1 vouchers
            ' per day present.
            ZileProportional = NrTichete / intervalStat.NrZileLucratoare
        End If

        For Each drv As DataGridViewRow In icgPontaj.Grid.SelectedRows
            msgTichete = drv.Cells("MatrixPontaj_Departament").Value & " - " & drv.Cells("MatrixPontaj_Nume").Value
            Dim idSal As Integer = drv.Cells("MatrixPontaj_IdSalariat").Value
            Dim drnConCM As DataRow = iscom.GetCMActual(DataStat, idSal)
            ' Employees whose current contract is not the base function are skipped and counted as
            ' not entitled.
            If Not drnConCM("ContractM_FunctiaDeBaza") Then
                mtchz = mtchz & vbNewLine & msgTichete & " - Nu are FUNCȚIE DE BAZĂ"
                nuHasTichet += 1

            Else

                If automat Then
                    ' Missing contract values count as 0, and ZileProportional is recomputed per
                    ' employee because NrTichete differs from contract to contract.
                    NrTichete = IIf(IsDBNull(drnConCM("ContractM_TicheteNr")), 0, drnConCM("ContractM_TicheteNr"))
                    ValTichet = IIf(IsDBNull(drnConCM("ContractM_TicheteVal")), 0, drnConCM("ContractM_TicheteVal"))
                    Proportional = True
                    ZileProportional = NrTichete / intervalStat.NrZileLucratoare

                End If

                Dim nZileLucr As Short = drv.Cells("MatrixPontaj_NormaOre").Value
                Dim OrePrNormal As Short = ist.getIntegerValue(drv.Cells("MatrixPontaj_OrePrNormal").Value)

                ' Days present are normal hours worked divided by the daily norm held in NormaOre.
                ' For example, 120 hours at 8 hours a day gives 15.
                Dim NrTHabt As Decimal = ist.RotRON(OrePrNormal / nZileLucr)
                Dim drnTichet As DataRow = Nothing
                Dim aDrnTich() As DataRow = dtTichet.Select("IdSalariat= " & idSal & " And IdTip = " & frmAddTichete.IdTip & "")
                ' Duplicates only raise a warning; the first row found is the one updated below.
                If aDrnTich.Count > 1 Then MsgBox("Salariatul " & msgTichete & " are mai multe alocari de tichete in această lună, vă rg verificați", MsgBoxStyle.OkOnly)
                If OrePrNormal < 1 Then
                    MsgZeroZileLuc = MsgZeroZileLuc & vbNewLine & msgTichete & " - Zile prezente în unitate = 0"
                    nuHasTichet += 1
                    If aDrnTich.Count = 1 Then aDrnTich(0).Delete()
                ElseIf NrTichete = 0 And aDrnTich.Count = 1 Then
                    aDrnTich(0).Delete()
                Else
                    If aDrnTich.Count > 0 Then
                        drnTichet = aDrnTich(0)
                    Else
                        drnTichet = dtTichet.NewRow()
                        drnTichet("Id") = ist.GetNewId("tichetMasa")
                        drnTichet("Luna") = ist.GetDateForSQL(DataStat)
                        drnTichet("IdTip") = frmAddTichete.IdTip
                        drnTichet("IdSalariat") = idSal
                        dtTichet.Rows.Add(drnTichet)
                    End If
                    Dim nrTichetePers As Decimal = 0

                    If Proportional Then
                        ' With 15 days present and 1.1 vouchers per day, the count is 16.5 before
                        ' ist.RotRON. A result below the entered count is reported in the rounding
                        ' message.
                        nrTichetePers = ist.RotRON(NrTHabt * ZileProportional)
                        If nrTichetePers < NrTichete Then MsgRotunjire = MsgRotunjire & vbNewLine & msgTichete & ": Numărul de zile prezent în unitate este mai mic decât " & intervalStat.NrZileLucratoare & ", numărul de tichete ajustat la: " & nrTichetePers
                    Else
                        nrTichetePers = NrTichete
                    End If

                    ' Valoare stores the total amount (count times unit value), not the count.
                    drnTichet("Valoare") = nrTichetePers * ValTichet

                    nrSal += 1
                    msgerr = msgerr & vbNewLine & msgTichete & " NR TICHETE: " & nrTichetePers & "; VALOARE = " & drnTichet("Valoare")
                End If

            End If
        Next
        frmAddTichete.Dispose()
        Dim msg As String = "Au fost acordate  tichete pentru " & nrSal & " persoane"
        If nuHasTichet > 0 Then msg &= vbNewLine & vbNewLine & "Un număr de " & nuHasTichet & " persoane nu au dreptul la Tichete"

        ist.msgErrEx(msg, msgerr & vbNewLine & vbNewLine & mtchz & vbNewLine & vbNewLine & MsgZeroZileLuc & vbNewLine & vbNewLine & MsgRotunjire)

        ' Inserts, updates and deletions are persisted in one call after the loop, and
        ' PreluareConcedii runs as the last step.
        ist.UpdateDataTable(dtTichet)

        PreluareConcedii()

    End Sub

    ''' <summary>
    ''' Toggles the visibility of day columns that fall on non-working days. Each column's current
    ''' visibility is flipped, so two calls restore the earlier state; HideWEnd records which state
    ''' the toggle is in.
    ''' </summary>
    Private Sub HideWEndPontaj()
        HideWEnd = Not HideWEnd
        For Each dgvCol As DataGridViewColumn In GridPontaj.Columns
            ' Only columns named as the prefix plus a number are day columns. The number is the
            ' day counted from intervalStat.PrimaZi.
            If IsNumeric(dgvCol.Name.Replace("MatrixPontaj_z", "")) Then
                Dim nZi As Integer = dgvCol.Name.Replace("MatrixPontaj_z", "")
                If Not isDateTime.Este_ZiLucratoare(intervalStat.PrimaZi.AddDays(nZi - 1)) Then
                    dgvCol.Visible = Not dgvCol.Visible
                End If
            End If
        Next
    End Sub

#Disable Warning BC42105 ' Funcția nu returnează o valoare pe toate căile de cod
    ''' <summary>
    ''' Recomputes the visibility of every timesheet column from the view buttons, each column's
    ''' ispVizibil setting and the configured bonus types. Order matters. The five bonus columns are
    ''' hidden first and then shown again only for bonus types with a positive value. The final loop
    ''' then hides any column whose ispVizibil is False, whatever the earlier steps set.
    ''' </summary>
    Private Sub ShowHideColPontaj()
        GridPontaj.Columns("MatrixPontaj_OrePrNormal").Visible = btnViewPontDet.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OrePrNormal"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OreSupZN").Visible = btnViewPontDet.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreSupZN"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OreSupZL").Visible = btnViewPontDet.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreSupZL"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OreSupRecuperate").Visible = btnViewPontDet.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreSupRecuperate"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OrePont").Visible = btnViewPontDet.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OrePont"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OreCFS").Visible = btnViewPontDet.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreCFS"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OreNM").Visible = btnViewPontDet.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreNM"), torvaTia.isColumn).ispVizibil

        GridPontaj.Columns("MatrixPontaj_OreCM").Visible = btnViewCO.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreCM"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OreCO").Visible = btnViewCO.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreCO"), torvaTia.isColumn).ispVizibil
        GridPontaj.Columns("MatrixPontaj_OreCCC").Visible = btnViewCO.Checked And DirectCast(GridPontaj.Columns("MatrixPontaj_OreCCC"), torvaTia.isColumn).ispVizibil

        GridPontaj.Columns("MatrixPontaj_OrePont1").Visible = False
        GridPontaj.Columns("MatrixPontaj_OrePont2").Visible = False
        GridPontaj.Columns("MatrixPontaj_OrePont3").Visible = False
        GridPontaj.Columns("MatrixPontaj_OrePont4").Visible = False
        GridPontaj.Columns("MatrixPontaj_OrePont5").Visible = False

        For Each dr As DataRow In ist.GetFilledTable("SporTipuri", "").Select("Valoare > 0")
            Dim Denumire As String = dr("Denumire")
            ' TipOra picks which of OrePont1 to OrePont5 the bonus type uses, and the header shows
            ' its name, value and unit.
            icgPontaj.Grid.Columns("MatrixPontaj_OrePont" & dr("TipOra").ToString).HeaderText = dr("Denumire") & " " & dr("Valoare") & " " & dr("UM")
            icgPontaj.Grid.Columns("MatrixPontaj_OrePont" & dr("TipOra").ToString).Visible = btnViewVenSup.Checked
        Next
        GridPontaj.Columns("MatrixPontaj_Tichete").Visible = btnViewVenSup.Checked

        For Each col As isColumn In GridPontaj.Columns
            If col.Name Like "*_z*" Then
                col.Visible = btnViewPontaj.Checked
                ' Day NN maps to DataStat plus NN-1 days. For example, z31 in a 30-day month falls
                ' in the next month and is hidden.
                Dim dt As Date = DataStat.AddDays(CInt(col.Name.Replace("MatrixPontaj_z", "")) - 1)
                If dt.Month <> DataStat.Month Then col.Visible = False
            End If
            If Not col.ispVizibil Then col.Visible = col.ispVizibil
        Next
    End Sub

    ''' <summary>
    ''' Switches between leave-editing mode and normal mode according to the checked state of
    ''' btnEditCo. Entering the mode locks the other toolbar items and lets single day cells be
    ''' selected. Leaving it restores the toolbar, row selection and grid editing.
    ''' </summary>
    Private Sub EditConcedii()
        If btnEditCo.Checked Then
            For Each btnItem As ToolStripItem In arrToolItems
                btnItem.Enabled = False
            Next
            ' The original caption is saved here and put back when the mode is left.
            btEditCoText = btnEditCo.Text
            btnEditCo.Text = "Salvare Co"
            ' Set after the loop so these two buttons stay usable whatever the loop disabled.
            btnEditCo.Enabled = True
            btnAddCo.Enabled = True
            ' Cell selection lets individual days be picked for AddConcedii, and the grid is made
            ' non-editable while in this mode.
            GridPontaj.SelectionMode = DataGridViewSelectionMode.CellSelect
            icgPontaj.isGridEditabil = False
        Else
            For Each btnItem As ToolStripItem In arrToolItems
                btnItem.Enabled = True
            Next

            GridPontaj.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            btnEditCo.Text = btEditCoText

            btnAddCo.Enabled = False
            icgPontaj.isGridEditabil = True

            ' Totals are recomputed once on leaving, after the leave codes have been written into
            ' the cells.
            CalculTotalOrePontaj()
        End If

    End Sub

    ''' <summary>
    ''' Records a leave of type tipCO for the selected day cells. All selected cells are validated
    ''' first, so a non-day cell or a day already holding a non-numeric code aborts before any cell
    ''' or record changes. Rows are then collected without duplicates, because SelectedCells is not
    ''' in day order. Each row is walked again cell by cell to group its days.
    ''' </summary>
    Private Sub AddConcedii(ByVal tipCO As Integer)
        Dim dtCO As DataTable = ist.GetFilledTable("SalCO", "")

        Dim RowsSel As New List(Of DataGridViewRow)

        Dim valStr As String
        For Each cellSel As DataGridViewCell In GridPontaj.SelectedCells
            If Not cellSel.OwningColumn.Name Like "*_z*" Then
                MsgBox("Vă rog selectați doar celule din calendar!", MsgBoxStyle.Information)
                Exit Sub

            Else
                valStr = ""
                If Not IsDBNull(cellSel.Value) Then valStr = cellSel.Value

                If valStr <> "" AndAlso Not IsNumeric(valStr) Then
                    MsgBox("Vă rog selectați doar zile fără concedii!", MsgBoxStyle.Information)
                    Exit Sub
                Else
                    If Not RowsSel.Contains(cellSel.OwningRow) Then RowsSel.Add(cellSel.OwningRow)
                End If
            End If
        Next

        For Each Row As DataGridViewRow In RowsSel

            Dim DaysSel As New List(Of Integer)

            Dim PrimaZi As Integer = 0
            Dim ZiCurenta As Integer = 0
            Dim UltimaZi As Integer = 0

            ' Cells are walked in column order; the day number is that of the column zNN (its
            ' header reads "zNN", or "NN" and the weekday once FormatIcgPontaj has run).
            ' Consecutive selected days form one period. For example, days 3, 4, 5 and 8 give
            ' periods 3–5 and 8–8.
            For Each cellSel As DataGridViewCell In Row.Cells

                If cellSel.Selected Then

                    Dim ZiDataView As Integer = CInt(cellSel.OwningColumn.Name.Replace("MatrixPontaj_z", ""))

                    If PrimaZi = 0 Then
                        PrimaZi = ZiDataView
                        ZiCurenta = ZiDataView
                        UltimaZi = ZiDataView
                    Else
                        If ZiDataView = UltimaZi + 1 Then
                            UltimaZi = ZiDataView
                            ZiCurenta = ZiDataView

                        Else
                            AddCO(Row.Cells("MatrixPontaj_IdSalariat").Value, PrimaZi, ZiCurenta, tipCO, dtCO)
                            PrimaZi = ZiDataView
                            ZiCurenta = ZiDataView
                            UltimaZi = ZiDataView

                        End If
                    End If

                    ' Writes the leave abbreviation into the cell. A tipCO not listed here, such
                    ' as 4, leaves the cell text unchanged, but the period is still recorded.
                    Select Case tipCO
                        Case 1
                            cellSel.Value = "CO"
                        Case 2
                            cellSel.Value = "CFS"
                        Case 3
                            cellSel.Value = "CCC"
                        Case 5
                            cellSel.Value = "STC"
                        Case 6
                            cellSel.Value = "LSC"
                        Case 7
                            cellSel.Value = "NM"
                        Case 8
                            cellSel.Value = "CP"
                        Case 9
                            cellSel.Value = "D1"
                        Case 10
                            cellSel.Value = "D2"
                    End Select

                End If
            Next
            ' Flushes the row's last open period. PrimaZi is nonzero here because each collected
            ' row has at least one selected cell.
            AddCO(Row.Cells("MatrixPontaj_IdSalariat").Value, PrimaZi, ZiCurenta, tipCO, dtCO)
        Next
        ' All periods are saved together after every row is processed.
        ist.UpdateDataTable(dtCO)

    End Sub

    ''' <summary>
    ''' Adds one unsaved leave row for days PrimaZi to UltimaZi, where day 1 is DataStat; for
    ''' example, days 3 to 5 become DataStat+2 to DataStat+4. Working and calendar day counts come
    ''' from isDateTime over that interval. Saving is left to the caller's ist.UpdateDataTable.
    ''' </summary>
    Private Sub AddCO(ByVal idSalariat As Integer, ByVal PrimaZi As Integer, ByVal UltimaZi As Integer, ByVal tipConcediu As Integer, ByRef dtCO As DataTable)
        Dim interv As torvaTia.isDateTime = New torvaTia.isDateTime(DataStat.AddDays(PrimaZi - 1), DataStat.AddDays(UltimaZi - 1))
        Dim drco As DataRow = dtCO.NewRow()
        drco("Id") = ist.GetNewId("CONCEDII")
        drco("IdSalariat") = idSalariat
        drco("DataIni") = interv.PrimaZi
        drco("DataFinal") = interv.UltimaZi
        drco("nrZileLucr") = interv.NrZileLucratoare
        drco("nrZileCalen") = interv.NrZileCalendaristice
        drco("idObiectTipuri") = tipConcediu
        dtCO.Rows.Add(drco)

    End Sub

    ''' <summary>
    ''' Builds the D112 declaration with the class that matches the month of DataStat, refusing
    ''' months before the guard's cutoff. Select Case True runs the first case whose condition
    ''' holds, testing the newest range first, and the ranges follow each other from the cutoff
    ''' onward. drStatPlata is refreshed from iciFisa.drImput first because the chosen class
    ''' receives it.
    ''' </summary>
    Private Sub Fill_D112()

        If DataStat < ist.GetData(1, 2, 2018) Then
            MsgBox("Algoritm D112 invalid pentru data anterior 01.02.2018")
            Exit Sub
        End If

        Dim decl112 As Declaratia112 = Nothing

        drStatPlata = iciFisa.drImput

        Select Case True
            Case DataStat >= ist.GetData(1, 1, 2025)
                decl112 = New D112_2025_02(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 4, 2024) AndAlso DataStat <= ist.GetData(31, 12, 2024)
                decl112 = New D112_2024_04(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 1, 2024) AndAlso DataStat <= ist.GetData(31, 3, 2024)
                decl112 = New D112_2024_01(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 11, 2023) AndAlso DataStat <= ist.GetData(31, 12, 2023)
                decl112 = New D112_2023_11(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 1, 2023) AndAlso DataStat <= ist.GetData(31, 10, 2023)
                decl112 = New D112_2023_02(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 8, 2022) AndAlso DataStat <= ist.GetData(31, 12, 2022)
                decl112 = New D112_2022_09(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 6, 2022) AndAlso DataStat <= ist.GetData(31, 7, 2022)
                decl112 = New D112_2022_07(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 1, 2021) AndAlso DataStat <= ist.GetData(31, 5, 2022)
                decl112 = New D112_2021_02(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 10, 2020) AndAlso DataStat <= ist.GetData(31, 12, 2020)
                decl112 = New D112_2020_10(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

            Case DataStat >= ist.GetData(1, 2, 2018) AndAlso DataStat < ist.GetData(1, 10, 2020)
                decl112 = New D112_2020_04(DataStat, intervalStat, Constructii, IdFisa, drStatPlata, dtCalculStat)

        End Select


        decl112.Fill_D112()
    End Sub

    ''' <summary>
    ''' Average headcount for the period. For each day column of the query result, a working day
    ''' counts the rows holding a number or CO. A non-working day does not reset the counter, so it
    ''' repeats the previous working column's count. Days beyond the interval's last day are
    ''' skipped, and the sum is divided by the calendar days. For example, 10 people counted on
    ''' every day of a 30-day month give 300 / 30 = 10.
    ''' </summary>
    Private Function GetNrMediuSalariati() As Double

        Dim dtZi As DataTable = New torvaTia.isInterog(132925, "MatrixPontaj_Data ='" & ist.GetDateForSQL(intervalStat.PrimaZi) & "'").ispDataTable
        Dim ziData As Date = intervalStat.PrimaZi
        Dim tot As Integer = 0

        Dim nrSalTotaliTmp As Integer = 0

        For Each dgvCol As DataColumn In dtZi.Columns
            Dim colName = dgvCol.ColumnName.Replace("MatrixPontaj_", "")
            If colName.Length = 3 Then
                ' "z05" gives "05"; three-character names with a non-numeric tail are ignored.
                Dim colNr As String = colName.Substring(1, 2)
                If IsNumeric(colNr) Then
                    If isDateTime.Este_ZiLucratoare(ziData.AddDays(CInt(colNr) - 1)) Then
                        nrSalTotaliTmp = 0
                        For Each dr As DataRow In dtZi.Rows
                            If IsNumeric(dr(dgvCol.ColumnName)) Or dr(dgvCol.ColumnName).ToString = "CO" Then nrSalTotaliTmp += 1
                        Next

                    End If

                    If CInt(colNr) <= intervalStat.UltimaZi.Day Then tot += nrSalTotaliTmp

                End If
            End If
        Next

        Return tot / intervalStat.NrZileCalendaristice

    End Function


#Enable Warning BC42105 ' Funcția nu returnează o valoare pe toate căile de cod
    'Formare pontaj

    Private Sub btnEditPontaj_Click(sender As Object, e As EventArgs) Handles btnCancelPontaj.Click, btnSavePontaj.Click, btnEditPontaj.Click, btnRefreshPontaj.Click
        ' Each of the four timesheet buttons reformats the grid after its click.
        FormatIcgPontaj()
    End Sub

    Private Sub btnEditPontaj_Click2(sender As Object, e As EventArgs) Handles btnSavePontaj.Click
    End Sub

    Private Sub GridPontaj_MouseClick(sender As Object, e As MouseEventArgs) Handles GridPontaj.MouseClick
        ' A middle click is a shortcut for reformatting the grid.
        If e.Button = Windows.Forms.MouseButtons.Middle Then FormatIcgPontaj()
    End Sub

    Private Sub frmFisaStatPlata_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Initialises the general tab on load; tab_Selected does the same for each tab picked
        ' later.
        MyIni(Me.pagGenerale.Name)
    End Sub

    Private Sub tab_Selected(sender As Object, e As TabControlEventArgs) Handles tab.Selected
        MyIni(e.TabPage.Name)
    End Sub

    Private Sub btnCalcul_Click(sender As Object, e As EventArgs) Handles btnGenerareStatLich.Click
        ' True for the final-pay sheet button, False for the advance sheet.
        GenerareStat(True)
    End Sub

    Private Sub btnGenStatAvans_Click(sender As Object, e As EventArgs) Handles btnGenStatAvans.Click
        GenerareStat(False)
    End Sub

    Private Sub btnResetCoCm_Click(sender As Object, e As EventArgs)

    End Sub


    Private Sub lstDepartamente_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstDepartamente.SelectedIndexChanged, lstDepAvans.SelectedIndexChanged
    End Sub

    Private Sub lblMesajErr_TextChanged(sender As Object, e As EventArgs)
    End Sub


    Private Sub btnHideTree_Click(sender As Object, e As EventArgs) Handles btnDepLich.Click
        spanStatLich.Panel1Collapsed = Not spanStatLich.Panel1Collapsed
    End Sub

    Private Sub GridStat_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GridStat.CellEndEdit
    End Sub


    Private Sub btnShowCMedicale_Click(sender As Object, e As EventArgs) Handles btnShowColSporRetinere.Click, btnShowCMedicale.Click, btnShowContrA.Click, btnShowDeduceri.Click
        ShowHideColStatPlata()
    End Sub

    Private Sub GridStat_DoubleClick(sender As Object, e As EventArgs) Handles GridStat.DoubleClick

        ' Opens the employee card for the current row and passes icgStat along.
        Dim idSalariat As Integer = icgStat.Grid.CurrentRow.Cells("CalculStatPlata_IdSalariat").Value

        Dim frmFSalariat As New frmFisaSalariat(idSalariat, icgStat)

        frmFSalariat.Show()


    End Sub

    Private Sub btnD112_Click(sender As Object, e As EventArgs) Handles btnD112.Click
        ' btnD112 is also handled by btnFinalizareDiversa_Click, which warns about pay-sheet
        ' errors.
        Fill_D112()
    End Sub

    Private Sub btnFinalizareDiversa_Click(sender As Object, e As EventArgs) Handles btnPrintLich.Click, btnExportCSVLich.Click, btnD112.Click
        ' This is only a warning. The print, CSV export and D112 handlers on the same buttons
        ' still run.
        If iciFisa.drImput("StatePlata_MsgErr").ToString <> "" Then
            MsgBox("Statul de plată conține erori. Documentul generat poate fi invalid." & vbNewLine & vbNewLine & "Click pe butonul Erori pentru a afișa erorile!")
        End If
    End Sub

    Private Sub btnPreluarePontajeSIG_Click(sender As Object, e As EventArgs) Handles btnPreluarePontajeSIG.Click
        ' Runs only when appShared.ISS.opAppSigrid is set. A blank timesheet is generated first,
        ' and the sync runs for the CIF of the first company typed as principal. The grid is
        ' reloaded and the totals recomputed only after the sync, so they show synced values. The
        ' sync message is also stored as the sheet's error text.
        If appShared.ISS.opAppSigrid Then

            GenerarePontajBlank(intervalStat.PrimaZi, prBara, False)

            Dim cifPrinc As String = appShared.ISS.dtSocietati.Select("_Tipuri_Tip='Principală'")(0)("Societati_CIF")

            Dim msgErr As String = icsal.SincroPontaj(intervalStat, prBara, cifPrinc)

            If msgErr <> "" Then MsgBox(msgErr)

            FillPontaj()
            CalculTotalOrePontaj()

            SetErrInStat(msgErr, True)
        End If

    End Sub

    Private Sub btnDep_Click(sender As Object, e As EventArgs) Handles btnDepAva.Click
        spanStatAvans.Panel1Collapsed = Not spanStatAvans.Panel1Collapsed
    End Sub

    Private Sub btnCalculTotalOre_Click(sender As Object, e As EventArgs) Handles btnCalculTotalOre.Click
        CalculTotalOrePontaj()
    End Sub

    Private Sub btnGenerarePontajBlanck_Click(sender As Object, e As EventArgs) Handles btnGenerarePontajBlanck.Click
        ' Same generate, fill and recalculate sequence as the sync button, with the last flag of
        ' GenerarePontajBlank set to True.
        GenerarePontajBlank(intervalStat.PrimaZi, prBara, True)
        FillPontaj()
        CalculTotalOrePontaj()
    End Sub

    Private Sub btnAscundeWEnd_Click(sender As Object, e As EventArgs) Handles btnAscundeWEnd.Click
        HideWEndPontaj()
    End Sub

    Private Sub btnSetOreNormat_Click(sender As Object, e As EventArgs) Handles btnSetOreNormat.Click
        SetOreNormat()
    End Sub

    Private Sub btnPrintLich_Click(sender As Object, e As EventArgs) Handles btnPrintLich.Click
        ' Opens the report for the current row of the parent grid; the same button also triggers
        ' the error warning.
        Dim rp As New frmFastReport(icgParinte.Grid.CurrentRow)
        rp.Show()
    End Sub

    Private Sub btnRapAvans_Click(sender As Object, e As EventArgs) Handles btnRapAvans.Click
        ' Opens the same report form, on the parent grid's current row.
        Dim rp As New frmFastReport(icgParinte.Grid.CurrentRow)
        rp.Show()
    End Sub

End Class
