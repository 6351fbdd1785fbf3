Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient
Imports appShared
Imports torvaTia.IST_PUB
Imports Xunit

' Options, database administration and the implementation-mode jobs (issue 15). Needs the SQL Server
' stand-in (stubs/sqlserver/start) with the shipped database.
Public Class OptiuniTests
    Private Shared Sub Apasa(obj As Object, handler As String)
        obj.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(obj, {Nothing, EventArgs.Empty})
    End Sub

    Private Shared Function Scalar(sql As String, Optional db As String = Nothing) As Object
        Using cnn As New SqlConnection(If(db Is Nothing, ISS.GetCnnStringCALLARO, ISS.GetCnnStringMaster(ISS.ServerName).Replace("Initial Catalog=master", "Initial Catalog=" & db)))
            cnn.Open()
            Return New SqlCommand(sql, cnn).ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub OptiunileArataUtilizatoriiRoluriileSiListeleAnexe()
        Pornire.Porneste()
        ISS.RolName = "Admin"
        Using f As New CALLARO.frmOpApp(Nothing)
            f.Show()
            Dim users = f.icgUsers
            Assert.NotEmpty(users.Tabel.Select("Users_username='admin'"))
            Dim anexe = f.icgListeAnexe
            ' Only the lists of type 32 are listed.
            Assert.Equal(2, anexe.Tabel.Rows.Count)
            Dim opApp = f.icgOpApp
            ' A user who is not implementing sees only the visible options (row 0 is hidden).
            Assert.Empty(opApp.Tabel.Select("_OpApp_Id=0"))
            Assert.NotEmpty(opApp.Tabel.Select("_OpApp_Id=1"))
            f.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ActualizareaBazeiFaceCopiaRuleazaScriptulSiRidicaVersiunea()
        Pornire.Porneste()
        Dim ist As New Utile
        ' A database of the previous build: no _Interogari.TipCompanie, version 99.
        Assert.True(ist.ExecuteNQ("ALTER TABLE _Interogari DROP COLUMN TipCompanie", Nothing))
        Assert.True(ist.ExecuteNQ("UPDATE _OpApp SET Valoare = '99' WHERE Id = 0", Nothing))
        Dim folder = ISS.FolderGarneTo_Date & "\SQL_CALLARO\Backup"
        Dim inainte = Directory.GetFiles(folder, "*.bak").Length
        Using f As New torvaTia.frmUpdateDB(99, ISS.VersBuild)
            Apasa(f, "btnOK_Click")
            Assert.Contains("succes", f.txtMesaj.Text)
        End Using
        Assert.Equal(inainte + 1, Directory.GetFiles(folder, "*.bak").Length)
        Assert.Equal(ISS.VersBuild.ToString, Scalar("SELECT Valoare FROM _OpApp WHERE Id = 0"))
        Assert.Equal(0, Scalar("SELECT COUNT(TipCompanie) FROM _Interogari"))
    End Sub

    <Fact>
    Public Sub BazaNouaDinSablonSiRestaurareaUneiCopii()
        Pornire.Porneste()
        Dim ist As New Utile
        Assert.Equal("ok", ist.RestoreBkUpDB("CALLARO_T15", Application.StartupPath & "\Referinte\MDB\CALLARO_New.bak", ISS.ServerName))
        Assert.Equal("VersiuneDB: CALLARO2016", Scalar("SELECT Explicatii FROM _OpApp WHERE Id = 0", "CALLARO_T15"))
        ' A backup of the new database, changed afterwards, then restored: the change is gone.
        Dim bak = Path.Combine(Path.GetTempPath(), "callaro-t15-" & Guid.NewGuid().ToString("N") & ".bak")
        Using cnn As New SqlConnection(ISS.GetCnnStringMaster(ISS.ServerName))
            Assert.True(ist.ExecuteNQ("BACKUP DATABASE [CALLARO_T15] TO DISK = N'" & bak & "' WITH INIT", cnn))
        End Using
        Using cnn As New SqlConnection(ISS.GetCnnStringMaster(ISS.ServerName).Replace("Initial Catalog=master", "Initial Catalog=CALLARO_T15"))
            Assert.True(ist.ExecuteNQ("DELETE FROM Societati", cnn))
        End Using
        Assert.Equal("ok", ist.RestoreBkUpDB("CALLARO_T15", bak, ISS.ServerName))
        Assert.Equal(1L, CLng(Scalar("SELECT COUNT(*) FROM Societati", "CALLARO_T15")))
        ' A missing backup file is an error, not a restore.
        Assert.NotEqual("ok", ist.RestoreBkUpDB("CALLARO_T15", bak & ".lipsa", ISS.ServerName))
        File.Delete(bak)
    End Sub

    ''' <summary>The state frmMain.LoginApp's Yes branch sets (implementation mode).</summary>
    Private Shared Sub Implementare()
        ISS.AppOnImplementare = True
        ISS.idUser = -1
        ISS.idRol = -1
        ISS.RolName = "Implementare"
        ISS.userDenumire = "Implementare"
    End Sub

    Private Shared Sub Utilizator()
        Pornire.Porneste()
        Dim admin = ISS.dtUsers.Select("username='admin'")(0)
        ISS.idUser = admin("Id")
        ISS.idRol = admin("IdRol")
        ISS.RolName = "Admin"
        ISS.AppOnImplementare = False
    End Sub

    <Fact>
    Public Sub PivotulCuMedieSeCalculeaza()
        Pornire.Porneste()
        Implementare()
        Try
            Using f As New torvaTia.frmTabelPivot(New List(Of String) From {"Salariat_Denumire", "ContractM_SalTarifar"})
                f.rbtAVERAGE.Checked = True
                Apasa(f, "btnOK_Click")
                Dim dt As New DataTable
                dt.Columns.Add("Dep")
                dt.Columns.Add("Sal", GetType(Decimal))
                dt.Rows.Add("A", 4000D)
                dt.Rows.Add("A", 6000D)
                dt.Rows.Add("B", 3000D)
                ' As frmMain.SetTabelPivot computes a cell.
                Assert.Equal(5000D, CDec(dt.Compute(f.ComputeType & "(Sal)", "Dep='A'")))
            End Using
        Finally
            Utilizator()
        End Try
    End Sub

    <Fact>
    Public Sub ConstructorulDeInterogariSalveazaInterogarea()
        Pornire.Porneste()
        Implementare()
        Dim sqlInainte = CStr(Scalar("SELECT Valoare FROM _Interogari WHERE Id = 15001"))
        Try
            Using f As New torvaTia.frmSQLBuilder
                f.Show()
                f.GetType().GetMethod("OpenSQL", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {15001})
                Dim editor = DirectCast(f.tabSQLBuilder.SelectedTab.Tag, torvaTia.isSQLBuilder)
                editor.QueryBuilder1.SQL = "SELECT dbo.Departamente.Id As Departamente_Id, dbo.Departamente.Denumire As Departamente_Denumire FROM dbo.Departamente"
                f.GetType().GetMethod("SalvareCurrentSQL", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                f.tabSQLBuilder.TabPages.Remove(f.tabSQLBuilder.SelectedTab)
                f.Close()
            End Using
            Assert.DoesNotContain("Grup", CStr(Scalar("SELECT Valoare FROM _Interogari WHERE Id = 15001")))
            Assert.Equal(2, New torvaTia.isInterog(15001).ispDataTable.Columns.Count)
        Finally
            ' The query as it was, for the tests after this one.
            Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
                cnn.Open()
                Dim cmd As New SqlCommand("UPDATE _Interogari SET Valoare = @v WHERE Id = 15001", cnn)
                cmd.Parameters.AddWithValue("@v", sqlInainte)
                cmd.ExecuteNonQuery()
            End Using
            Dim dr = ISS.dtInterogari.Rows.Find(15001)
            dr("Valoare") = sqlInainte
            dr.AcceptChanges()
            Utilizator()
        End Try
    End Sub
End Class
