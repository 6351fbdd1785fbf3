Public Class frmTask
    Private ist As New IST_PUB.Utile
    Dim filtru As String

    Sub New(filtru As String)
        InitializeComponent()
        Me.filtru = filtru
    End Sub

    Private Sub frmTask_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Selecting the first interval keeps SelectedItem set for btnAmanat_Click.
        cmbAmanat.SelectedIndex = 0
        UpdateRefillGrid(False)
    End Sub

    Private Sub btnAmanat_Click(sender As System.Object, e As System.EventArgs) Handles btnAmanat.Click
        Dim Amanare As String = cmbAmanat.SelectedItem
        ' Each item is a count, a space and a unit word; leading spaces only align the list. The
        ' unit's first letter picks the interval, so " 2 ore" gives 2 hours.
        Dim tm As String = Amanare.Trim.Split()(1).Trim.Substring(0, 1)
        Dim td As Integer = Amanare.Trim.Split()(0).Trim

        For Each row As DataGridViewRow In icgTaskuri.Grid.SelectedRows
            Select Case tm
                Case "m"
                    row.Cells("Taskuri_Scadent").Value = Now.AddMinutes(td)
                Case "o"
                    row.Cells("Taskuri_Scadent").Value = Now.AddHours(td)
                Case "z"
                    row.Cells("Taskuri_Scadent").Value = Now.AddDays(td)
                Case "s"
                    ' Weeks are counted as days, so " 2 săptămâni" adds 14 days.
                    row.Cells("Taskuri_Scadent").Value = Now.AddDays(td * 7)
            End Select
            icgTaskuri.CellEditat(row.Cells("Taskuri_Scadent"))
        Next
        UpdateRefillGrid(True)
    End Sub

    Private Sub btnRezolvat_Click(sender As System.Object, e As System.EventArgs) Handles btnRezolvat.Click
        For Each row As DataGridViewRow In icgTaskuri.Grid.SelectedRows
            row.Cells("Taskuri_Deschis").Value = False
            icgTaskuri.CellEditat(row.Cells("Taskuri_Deschis"))
        Next
        UpdateRefillGrid(True)
    End Sub

    Private Sub UpdateRefillGrid(update As Boolean)
        If update Then
            ' Edits are saved before the query properties are set again.
            icgTaskuri.UpdateGrid(False)
        End If

        With icgTaskuri
            .ispWhereInterogare = filtru
            .ispDenInterogare = "Taskuri"
        End With

        ' With no rows left the form is closed (a Dispose inside ShowDialog leaves the main window
        ' disabled under Mono; frmMain.CkTask disposes it).
        If icgTaskuri.dtGrid.Rows.Count = 0 Then Me.Close() Else PrimaLinieCurenta()
    End Sub

    ' Mono binds the rows without making one current: the first row becomes current (and selected),
    ' as on Windows, so that the buttons act on it.
    Private Sub PrimaLinieCurenta()
        If icgTaskuri.Grid.CurrentRow Is Nothing AndAlso icgTaskuri.Grid.Rows.Count > 0 Then
            icgTaskuri.Grid.CurrentCell = icgTaskuri.Grid.Rows(0).Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
        End If
    End Sub

    ' A task without a description (or title) shows an empty box: "&" takes a null cell as "".
    Private Sub icgTaskuri_CurrentRowChanged(ByRef dgvRow As System.Windows.Forms.DataGridViewRow) Handles icgTaskuri._CurrentRowChanged
        txtDetalii.Text = dgvRow.Cells("Taskuri_Descriere").Value & ""
        TextBox1.Text = dgvRow.Cells("Taskuri_Task").Value & ""
    End Sub

    Private Sub frmTask_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        PrimaLinieCurenta()
        txtDetalii.Text = icgTaskuri.Grid.CurrentRow.Cells("Taskuri_Descriere").Value & ""
        TextBox1.Text = icgTaskuri.Grid.CurrentRow.Cells("Taskuri_Task").Value & ""
        Me.Text = "Taskuri scadente"
    End Sub
End Class
