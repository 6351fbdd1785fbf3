Public Class isFilterButtons

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Tag lets handlers given only the button reach this control.
        btnFiltru.Tag = Me
        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
