''' <summary>
''' Defers tab setup until after the tab switch: selecting a tab records its name and starts a 5 ms
''' timer, whose first tick runs MyIni for that tab and stops. Only the pagActeAditionale page is
''' configured, pointing icgCMaa at query 2006 filtered by IdFisa.
''' </summary>
Public Class frmFisaContractM
    Inherits torvaTia.isForm
    Dim ist As New torvaTia.IST_PUB.Utile
    Dim isdt As New torvaTia.isDateTime

    Private WithEvents t As New Timer
    Dim crrTabPageName As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal IdLinie As Integer, ByVal icgParent As torvaTia.isGrid)
        MyBase.New(2005, IdLinie, icgParent)
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        drFormProp = appShared.ISS.dtFormProp.Rows.Find(Me.Name)
        ist.SetDimForm(Me, drFormProp)
    End Sub

    Private Sub MyIni(ByVal PageName As String)
        If PageName = pagActeAditionale.Name Then
            With icgCMaa
                ' IdFisa is concatenated into the filter, e.g. IdFisa 17 gives
                ' "oCMaa_idContractM=17".
                .ispWhereInterogare = "oCMaa_idContractM=" & IdFisa
                .ispIdInterogare = 2006
            End With
        End If
    End Sub

#Region "Events"
    Private Sub tab_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tab.Selected
        crrTabPageName = e.TabPage.Name

        t.Interval = 5
        t.Start()
    End Sub
    Private Sub t_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles t.Tick
        MyIni(crrTabPageName)
        ' Stopping after the first tick makes MyIni run once per tab selection.
        t.Stop()
    End Sub
#End Region

End Class
