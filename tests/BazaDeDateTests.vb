Imports System.Data.SqlClient
Imports Xunit
Imports appShared

' Needs the SQL Server stand-in (stubs/sqlserver/start) running with the shipped database.
Public Class BazaDeDateTests
    <Fact>
    Public Sub PornireaCiteste_OpApp_PrinConexiuneaProgramului()
        Using cn As New SqlConnection(ISS.GetCnnStringCALLARO())
            cn.Open()
            Dim semnatura = New SqlCommand("SELECT Explicatii FROM _OpApp WHERE Id = 0", cn).ExecuteScalar()
            Assert.Equal(ISS.SemnaturaApp, semnatura)
        End Using

        ISS.dtOpApp.Clear()
        Dim da As New SqlDataAdapter("Select  * FROM _OpApp", New SqlConnection(ISS.GetCnnStringCALLARO()))
        Dim cb As New SqlCommandBuilder(da)
        da.Fill(ISS.dtOpApp)
        ISS.dtOpApp.PrimaryKey = New DataColumn() {ISS.dtOpApp.Columns("Id")}
        Assert.Equal("100", ISS.dtOpApp.Rows.Find(0)("Valoare"))
        Assert.True(ISS.IniVariabile())
        Assert.True(ISS.opAppSigrid)
    End Sub
End Class
