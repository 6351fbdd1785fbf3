' Handles the timesheet grid and toolbar of a pay-statement form: flagging selected rows as
' verified or not, toggling the error panel, salary transfer exports, adding vouchers and leave,
' and opening an employee form on double-click. Several handlers call CalculTotalOrePontaj after
' changing grid data, including whenever icgPontaj raises _Saving. Leave-type buttons are built on
' the first mouse press of btnAddCo and route their clicks through drBtnAddCO_Click. Toolbar items
' in arrToolItems follow the grid's edit mode.
Imports torvaTia
Imports appShared.ISS
Imports appShared.ISU
Imports Interfaces
Imports SpreadsheetGear
Imports System.Math
Imports seldaza.SeldazaCore

Partial Public Class frmFisaStatPlata
    Inherits isForm

#Region " Grid Pontaj "

    ''' <summary>
    ''' Sets Verificat to 1 on every selected row, then calls CalculTotalOrePontaj once after all
    ''' flags are set.
    ''' </summary>
    Private Sub btnValidatOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidatOK.Click
        Cursor = Cursors.WaitCursor
        For Each drvr As DataGridViewRow In GridPontaj.SelectedRows
            drvr.Cells("MatrixPontaj_Verificat").Value = 1
        Next
        CalculTotalOrePontaj()
        Cursor = Cursors.Default
    End Sub

    Private Sub IcgD112_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Same as btnValidatOK_Click but clears the flag to 0.
    ''' </summary>
    Private Sub btnValidatNO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidatNO.Click
        Cursor = Cursors.WaitCursor
        For Each drvr As DataGridViewRow In GridPontaj.SelectedRows
            drvr.Cells("MatrixPontaj_Verificat").Value = 0
        Next
        CalculTotalOrePontaj()
        Cursor = Cursors.Default
    End Sub



#End Region


    ''' <summary>
    ''' Passes True, where the advance export passes False; any failure shows a message that MS
    ''' Excel is required.
    ''' </summary>
    Private Sub btnExportCSV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExportCSVLich.Click
        Try
            icsal.GetOPViramentSalarii(True, dtCalculStat, intervalStat)
        Catch ex As Exception
            ist.msgErrEx("Pentru generarea fișierului este necesară instalarea MS Excel", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the export above, this call has no Try block, so an exception propagates.
    ''' </summary>
    Private Sub btnCSVAvans_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCSVAvans.Click
        icsal.GetOPViramentSalarii(False, dtCalculStat, intervalStat)
    End Sub

    Private Sub btnAddTichete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTichete.Click
        AddTichete(False)
    End Sub

    ''' <summary>
    ''' Cancel is never set, so saving always continues after the recalculation.
    ''' </summary>
    Private Sub icgPontaj_Saving(ByRef Cancel As Boolean) Handles icgPontaj._Saving
        CalculTotalOrePontaj()
    End Sub

    Private Sub btnErr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnErr.Click, btnErrStat.Click
        panMain.Panel2Collapsed = Not panMain.Panel2Collapsed
    End Sub

    Private Sub btnViewCal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewCO.CheckedChanged, btnViewPontaj.CheckedChanged, btnViewPontDet.CheckedChanged, btnViewVenSup.CheckedChanged
        ' While Initializare is True the check changes are ignored, so column visibility is not
        ' recomputed during setup.
        If Initializare = True Then Return
        ShowHideColPontaj()
    End Sub

    ''' <summary>
    ''' Toolbar items are enabled only when the grid is not in edit mode.
    ''' </summary>
    Private Sub icgPontaj_OnEditareChange(ByVal sender As Object) Handles icgPontaj._OnEditareChange
        For Each tlImRapInd As ToolStripItem In arrToolItems
            tlImRapInd.Enabled = Not icgPontaj.OnEditare
        Next
    End Sub

    Private Sub GridPontaj_MouseDoubleClick(ByVal sender As System.Object, ByVal e As MouseEventArgs) Handles GridPontaj.MouseDoubleClick
        ' With no current row nothing happens; otherwise the IdSalariat cell goes through CInt and
        ' a non-modal employee form opens.
        If GridPontaj.CurrentRow Is Nothing Then Return
        Dim idSalariat As Integer = CInt(GridPontaj.CurrentRow.Cells("MatrixPontaj_IdSalariat").Value)
        Dim frmd As New frmFisaSalariat(idSalariat, icgStat)
        frmd.Show()
    End Sub
    Private Sub btnEditCo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditCo.Click
        EditConcedii()
    End Sub

    Private Sub ToolStripDropDownButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnAddCo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddCo.Click
    End Sub
    Private Sub drBtnAddCO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The button's Name holds the leave-type Id set in btnAddCo_MouseDown, so a Name of "2"
        ' yields 2; sender is late-bound.
        AddConcedii(CInt(sender.Name))
    End Sub
    Private Sub btnAddTichAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddTichAuto.Click
        ' Same entry point as btnAddTichete_Click, but with True instead of False.
        AddTichete(True)
    End Sub

    Private Sub btnAddCo_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnAddCo.MouseDown
        ' Builds the dropdown once, while empty: 'SalCO' rows of dtTipuri, ordered by Pozitie and
        ' skipping Id 4, each become a button named after its Id.
        If btnAddCo.DropDownItems.Count = 0 Then
            For Each dr As DataRow In dtTipuri.Select("Obiect = 'SalCO'", "Pozitie")
                If Not dr("Id") = 4 Then
                    Dim drBtn As New ToolStripButton
                    drBtn.Name = dr("Id")
                    drBtn.Text = dr("Tip")
                    AddHandler drBtn.Click, AddressOf drBtnAddCO_Click
                    btnAddCo.DropDownItems.Add(drBtn)
                End If
            Next
        End If
    End Sub

End Class
