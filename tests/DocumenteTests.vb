Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports torvaTia.IST_PUB
Imports Xunit

''' <summary>
''' A document of the register opened from its grid (frmDocument): its attachments listed at once, a
''' file attached with the form's add button (stored in DocAtasate) and opened again with a double
''' click, from a temporary copy.
''' </summary>
Public Class DocumenteTests
    <Fact>
    Public Sub FisierulAtasatSeStocheazaSiSeDeschideDinCopie()
        Pornire.Porneste()
        Dim ist As New Utile
        Dim fisier = ImportExportTests.Fisier("AnexaContract.txt")
        ' The row frmMain.AddDoc adds for the document before its file dialog.
        Dim id = ist.GetNewId("DocAtasate")
        ist.ExecuteNQ("INSERT INTO DocAtasate (Id, codDoc, Data) VALUES (" & id & ", 13001, '2025-01-10')")
        Dim temp = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "temp")
        Dim inainte = If(Directory.Exists(temp), Directory.GetFiles(temp), {})
        Dim deschis As String = Nothing
        Try
            ' The register's grid on the Documente node, as frmMain shows it.
            Using gazda As New Form, registru As New torvaTia.isGrid With {.Name = "icgMain"}
            gazda.Controls.Add(registru)
            gazda.Show()
            registru.ispIdInterogare = 649856
            Using f As New CALLARO.frmDocument(13001, registru)
                f.Show()
                ' The attachments tab is set up by the form's timer once it is shown.
                Asteapta(Function() f.icgDoc.ispIdInterogare = 649984, 10)
                Assert.Equal(1, f.icgDoc.Tabel.Select("DocAtasate_Id = " & id).Length)
                f.icgDoc.Grid.CurrentCell = f.icgDoc.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("DocAtasate_Id").Value) = id).Cells("DocAtasate_FileName")
                ImportExportTests.AlegeFisier(Sub() f.btnAddDoc.PerformClick(), fisier)
                Assert.Equal("AnexaContract.txt", f.icgDoc.Tabel.Select("DocAtasate_Id = " & id)(0)("DocAtasate_FileName"))
                ' A double click opens it: its copy goes to the desktop's opener (tests/date/deschidere's
                ' stand-in, which writes the path down).
                Dim cale = Environment.GetEnvironmentVariable("PATH")
                Dim jurnal = Path.GetTempFileName()
                Environment.SetEnvironmentVariable("PATH", ImportExportTests.Fisier("deschidere") & ":" & cale)
                Environment.SetEnvironmentVariable("XDG_OPEN_JURNAL", jurnal)
                Try
                    Dim mesaje = Dialoguri.Raspunde(Sub() f.icgDoc.Grid.GetType().GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.icgDoc.Grid, {EventArgs.Empty}))
                    Assert.Empty(mesaje)
                    Asteapta(Function() New FileInfo(jurnal).Length > 0, 10)
                Finally
                    Environment.SetEnvironmentVariable("PATH", cale)
                End Try
                deschis = File.ReadAllText(jurnal).Trim()
                File.Delete(jurnal)
                f.Close()
            End Using
            ' The register, refilled when the form closed, acts on the data row of its current row
            ' (the one before left the table).
            Assert.Same(registru.dtGrid.Rows.Find(registru.Grid.CurrentRow.Cells("Documente_Id").Value), registru.CurrentDataRow)
            End Using
            Dim copie = Assert.Single(Directory.GetFiles(temp).Except(inainte))
            Assert.EndsWith("AnexaContract.txt", copie)
            Assert.Equal(copie, deschis)
            Assert.Equal(File.ReadAllBytes(fisier), File.ReadAllBytes(copie))
            File.Delete(copie)
        Finally
            ist.ExecuteNQ("DELETE FROM DocAtasate WHERE Id = " & id)
        End Try
    End Sub
End Class
