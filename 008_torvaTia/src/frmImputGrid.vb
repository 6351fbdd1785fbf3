''' <summary>
''' Form that passes a query id and an optional filter row to its icImput control; the id-only
''' constructor sets the row to Nothing.
''' </summary>
Public Class frmImputGrid
    Public Sub New(ByVal drGrid As DataRow, ByVal IdInterogare As Integer)
        InitializeComponent()
        icImput.ispIdStringInterogare = IdInterogare
        icImput.ispFiltruDataRow = drGrid
    End Sub
    Public Sub New(ByVal IdInterogare As Integer)
        InitializeComponent()
        icImput.ispIdStringInterogare = IdInterogare
        icImput.ispFiltruDataRow = Nothing
    End Sub
End Class
