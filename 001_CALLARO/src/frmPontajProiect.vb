' Form for one project: the constructor filters the icgPontaj grid's MatrixPontajProiect query by
' the project id, and a button opens a selection dialog.
Imports torvaTia.IST_PUB

Public Class frmPontajProiect
    Private idProiect As Integer

    Dim ist As New Utile

    Public Sub New(idProiect As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.idProiect = idProiect

        ' The id is concatenated into the filter text; for example, 7 gives
        ' MatrixPontajProiect_IdProiect=7.
        icgPontaj.ispWhereInterogare = "MatrixPontajProiect_IdProiect=" & idProiect
        icgPontaj.ispDenInterogare = "MatrixPontajProiect"

    End Sub

    Private Sub addSalariati_Click(sender As Object, e As EventArgs) Handles addSalariati.Click
        Dim frm As New torvaTia.frmAddFromList(2020)

        frm.ShowDialog()

        For Each row As DataGridViewRow In frm.dgvSelectedRows
        Next
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its rows are read.
        frm.Dispose()

    End Sub
  
End Class
