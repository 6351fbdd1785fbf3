''' <summary>
''' Opens a form for one line id, passing a fixed numeric code, that id and the parent grid to the
''' base form; choosing a tab hands that tab's name, IdFisa and both grids to NaveUtil to set that
''' tab up.
''' </summary>
Public Class FrmNave
    Private _naveUtil As New NaveUtil
    Private _idNava As Int32 = Nothing

    Public Sub New(IdLinie As Int32, icgParent As torvaTia.isGrid)
        MyBase.New(647249, IdLinie, icgParent)
        InitializeComponent()
        _idNava = IdLinie
    End Sub

    Private Sub tabMain_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabMain.Selected
        Dim numeTab As String = e.TabPage.Name
        _naveUtil.InitializareTaburi(numeTab, IdFisa, GridEchipaj, GridPontaj)
    End Sub

End Class
