Imports System.IO
Imports torvaTia.IST_PUB
Imports Xunit

''' <summary>
''' A file attached to a document (frmMain.AddDoc / frmDocument's add button, below their file
''' dialog) is stored in DocAtasate and opened again from a temporary copy.
''' </summary>
Public Class DocumenteTests
    <Fact>
    Public Sub FisierulAtasatSeStocheazaSiSeDeschideDinCopie()
        Pornire.Porneste()
        Dim ist As New Utile
        Dim fisier = ImportExportTests.Fisier("AnexaContract.txt")
        Dim id = ist.GetNewId("DocAtasate")
        ist.ExecuteNQ("INSERT INTO DocAtasate (Id, codDoc, Data) VALUES (" & id & ", 13001, '2025-01-10')")
        Try
            Assert.True(ist.InsertFileToSQL("DocAtasate", id, fisier, False))
            Assert.Equal("AnexaContract.txt", ist.GetTableFromSelect("SELECT FileName FROM DocAtasate WHERE Id = " & id).Rows(0)(0))

            Dim temp = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "temp")
            Dim inainte = If(Directory.Exists(temp), Directory.GetFiles(temp), {})
            ' Opening the copy needs the desktop's opener, which a test machine may lack (its message is answered).
            Dialoguri.Raspunde(Sub() ist.OpenFileFromSql("DocAtasate", id))
            Dim copie = Assert.Single(Directory.GetFiles(temp).Except(inainte))
            Assert.EndsWith("AnexaContract.txt", copie)
            Assert.Equal(File.ReadAllBytes(fisier), File.ReadAllBytes(copie))
            File.Delete(copie)
        Finally
            ist.ExecuteNQ("DELETE FROM DocAtasate WHERE Id = " & id)
        End Try
    End Sub
End Class
