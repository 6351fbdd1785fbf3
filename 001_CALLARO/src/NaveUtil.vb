''' <summary>
''' Sets up the grids behind a named tab; only "pagEchipaj" does any work, filtering the crew grid
''' by ship id and setting its query id.
''' </summary>
Public Class NaveUtil
    Dim ist As torvaTia.IST_PUB.Utile = New torvaTia.IST_PUB.Utile

    Sub New()

    End Sub

    Public Sub InitializareTaburi(ByVal TabName As String, ByVal IdNava As Double, ByVal GridEchipaj As torvaTia.isGrid, ByVal GridPontaj As torvaTia.isGrid)
        Select Case TabName
            Case "pagGeneral"
            Case "pagEchipaj"
                ' The id is joined straight into the filter text, so IdNava 5 gives
                ' "navLinkNaveAngajati_IdNava=5".
                GridEchipaj.ispWhereInterogare = "navLinkNaveAngajati_IdNava=" & IdNava
                GridEchipaj.ispIdInterogare = 647277
            Case "pagPontaje"
        End Select
    End Sub

End Class
