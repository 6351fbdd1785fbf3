Imports appShared
Imports Xunit

' Needs the SQL Server stand-in (stubs/sqlserver/start) running with the shipped database.
Public Class PornireTests
    <Fact>
    Public Sub PornireaVerificaBazaSiIncarcaTabeleleComune()
        ' Porneste does its work only once per test run, so this test checks the same shared state
        ' that the other test classes build on.
        Pornire.Porneste()
        Assert.True(ISS.INFO.LicCapacitate AndAlso ISS.INFO.LicDataCurentaOK)
        ' Rows.Find(0) looks up dtOpApp by its primary key value 0.
        Assert.Equal("VersiuneDB: CALLARO2016", ISS.dtOpApp.Rows.Find(0)("Explicatii"))
        Assert.NotEmpty(ISS.dtSocietati.Select("Societati_IdObiectTipuri=20"))
        Assert.True(IsNumeric(ISS.CIF))
        Assert.True(ISS.dtInterogari.Rows.Count > 0 AndAlso ISS.ParamFisc.Rows.Count > 0)
    End Sub
End Class
