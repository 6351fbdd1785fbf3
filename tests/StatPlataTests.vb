Imports System.Windows.Forms
Imports appShared
Imports torvaTia
Imports Xunit

' Pay statement jobs (frmFisaStatPlata, query 3869). Needs the SQL Server stand-in with the shipped database.
Public Class StatPlataTests

    ''' <summary>
    ''' A statement of the month, written the way the main window's Add writes one: a new line, the
    ''' advance id, the month's working days; then a grid of query 3869 showing it (the parent grid).
    ''' </summary>
    Private Shared Function StatNou(luna As Date, ByRef id As Integer) As isGrid
        Dim ist As New IST_PUB.Utile
        id = ist.InsertNewLine("StatePlata", "")
        Dim dt = New isInterog(3869, "StatePlata_Id=" & id).ispDataTable
        Dim dr = dt.Rows(0)
        dr("StatePlata_dataStat") = luna
        dr("StatePlata_IdAvans") = ist.GetNewId("IdAvansStatPlata")
        dr("StatePlata_Denumire") = luna.ToString("MMMM yyyy")
        dr("StatePlata_LunaStatPlata") = luna.ToString("MMMM")
        dr("StatePlata_ZileLuna") = New isDateTime(luna, luna.AddMonths(1).AddDays(-1)).NrZileLucratoare
        dr("StatePlata_Editabil") = True
        dr("StatePlata_PondereConstructii") = 0
        dr("StatePlata_PondereConstructiiAnAnt") = 0
        Call New isInterog().UpdateDataRowInterogare(dr)
        Dim frm As New Form With {.Width = 1200, .Height = 700}
        Dim icg As New isGrid With {.Dock = DockStyle.Fill}
        frm.Controls.Add(icg)
        frm.Show()
        icg.ispWhereInterogare = "StatePlata_Id=" & id
        icg.ispIdInterogare = 3869
        Return icg
    End Function

    <Fact>
    Public Sub StatulLunii_PontajNormatSiLichidare()
        Pornire.Porneste()
        ' A company that does not take its employees from SIGRID.
        Dim sigrid = ISS.opAppSigrid
        ISS.opAppSigrid = False
        Dim id As Integer
        Try
            Dim mesaje = Dialoguri.Raspunde(
                Sub()
                    Dim icg = StatNou(New Date(2025, 3, 1), id)
                    Dim frm As New CALLARO.frmFisaStatPlata(id, icg)
                    Try
                        frm.Show()
                        Application.DoEvents()
                        frm.tab.SelectedTab = frm.pagPontaj
                        frm.btnGenerarePontajBlanck.PerformClick()
                        ' The three employees of the shipped database (data.sql).
                        Assert.Equal(3, frm.icgPontaj.dtGrid.Rows.Count)
                        frm.btnSetOreNormat.PerformClick()
                        frm.tab.SelectedTab = frm.pagLichidare
                        frm.btnGenerareStatLich.PerformClick()
                    Finally
                        frm.Close()
                        icg.FindForm().Close()
                    End Try
                End Sub)
            Assert.Contains(mesaje, Function(m) m.Contains("Generat cu succes"))
            Assert.Contains(mesaje, Function(m) m.Contains("Statul de plată generat cu succes"))
            ' Popa Andrei, 4500 lei for a full month (2025 rates): CAS 25% = 1125, CASS 10% = 450, CAM 2.25% = 101.25.
            Dim popa = New isInterog(3917, "CalculStatPlata_IdStatPlata=" & id & " AND CalculStatPlata_IdSalariat=2").ispDataTable.Rows(0)
            Assert.Equal(1125D, CDec(popa("CalculStatPlata_aCAS")))
            Assert.Equal(450D, CDec(popa("CalculStatPlata_aCASS")))
            Assert.Equal(101.25D, CDec(popa("CalculStatPlata_sCAM")))
        Finally
            ISS.opAppSigrid = sigrid
            ' The statement with its timesheet and payroll rows goes, so the database stays as loaded.
            Dim ist As New IST_PUB.Utile
            For Each t In {"CalculStatPlata", "MatrixPontaj", "IPV"}
                ist.ExecuteNQ("DELETE FROM " & t & " WHERE IdStatPlata = " & id)
            Next
            ist.ExecuteNQ("DELETE FROM StatePlata WHERE Id = " & id)
        End Try
    End Sub
End Class
