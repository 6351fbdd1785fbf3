Imports System.IO
Imports System.Xml
Imports appShared
Imports CALLARO
Imports Xunit

' Needs the SQL Server stand-in (stubs/sqlserver/start) with db/12-d112.sql: one computed pay
' statement per D112 period (ids 12001-12010, three employees each).
Public Class DeclaratiiTests
    Private Shared ReadOnly ist As New torvaTia.IST_PUB.Utile

    ' The statement header and its computed lines, as frmFisaStatPlata hands them to a D112 class.
    Private Shared Function Stat(idStat As Integer, ByRef drStat As DataRow) As DataTable
        drStat = New torvaTia.isInterog(3869, "StatePlata_Id=" & idStat).ispDataTable.Rows(0)
        Dim sql As String = ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        Return ist.GetTableFromSelect(sql & " WHERE CalculStatPlata.idStatPlata=" & idStat)
    End Function

    Private Shared Function Citeste(fisier As String) As XmlDocument
        Dim doc As New XmlDocument
        doc.Load(fisier)
        Return doc
    End Function

    <Fact>
    Public Sub D112_2025_02_ScrieDeclaratiaStatului()
        Pornire.Porneste()
        Dim drStat As DataRow = Nothing
        Dim dt = Stat(12010, drStat)
        Dim data As Date = drStat("StatePlata_DataStat")
        Dim d As New D112_2025_02(data, New torvaTia.isDateTime(data, data.AddMonths(1).AddDays(-1)), False, 12010, drStat, dt)
        Dim fisier As String = ""
        Assert.Equal("", d.ScrieD112(0, fisier))
        Dim doc = Citeste(fisier)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("d", "mfp:anaf:dgti:declaratie_unica:declaratie:v6")
        Assert.Equal("2", doc.DocumentElement.GetAttribute("luna_r"))
        Assert.Equal("RO12345678", doc.SelectSingleNode("/d:declaratieUnica/d:angajator", ns).Attributes("cIf").Value)
        Dim asig = doc.SelectNodes("/d:declaratieUnica/d:asigurat", ns)
        Assert.Equal(3, asig.Count)
        Dim ana = doc.SelectSingleNode("/d:declaratieUnica/d:asigurat[@cnpAsig='2870505400052']", ns)
        Assert.NotNull(ana.SelectSingleNode("d:asiguratD", ns))
        Assert.Equal("2820202400074", doc.SelectSingleNode("//d:coAsigurati", ns).Attributes("cnp").Value)
    End Sub
End Class
