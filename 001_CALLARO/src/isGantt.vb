''' <summary>
''' Empty class whose only constructor takes no arguments and does nothing.
''' </summary>
Public Class isGantt

    Public Sub New()
    End Sub

End Class
