Imports System.Reflection
Imports Xunit

Public Class ClientiTests
    ''' <summary>
    ''' Reads the non-public InnerInstance field of an isClient.Salarii built for cif, which is the
    ''' object the class keeps for that CIF.
    ''' </summary>
    Private Shared Function Varianta(cif As Long?) As Object
        Return GetType(isClient.Salarii).GetField("InnerInstance", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(New isClient.Salarii(cif))
    End Function

    <Fact>
    Public Sub SalariiAlegeVariantaDupaCIF()
        ' The CIF each variant answers with (the program compares it at the start: VerificareIsClient).
        Assert.Contains("5716737", New isClient.Salarii(5716737).CIF)
        Assert.Contains("47635972", New isClient.Salarii(47635972).CIF)
        Assert.Equal("17771735", New isClient.Salarii(17771735).CIF)
        ' A CIF with no variant of its own gets the generic variant, which answers with its own
        ' CIF rather than the one given.
        Assert.Equal("33322231", New isClient.Salarii(12345678).CIF)
        Assert.IsType(Of isClient_Norlarel.Salarii)(Varianta(1955979))
        Assert.IsType(Of isClient_Generic.Salarii)(Varianta(12345678))
    End Sub
End Class
