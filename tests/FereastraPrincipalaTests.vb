Imports System.Drawing
Imports System.Reflection
Imports appShared
Imports torvaTia
Imports torvaTia.IST_PUB
Imports Xunit

' The jobs every screen rests on: login, the grids' add/edit/save/delete, icons, find and replace.
' Needs the SQL Server stand-in (stubs/sqlserver/start) running with the shipped database.
Public Class FereastraPrincipalaTests
    Private ReadOnly ist As New Utile

    ''' <summary>
    ''' Reads a non-public instance property of the form by name through reflection and casts it to
    ''' T, so the tests can reach controls the form does not expose. If no property has that name,
    ''' GetProperty returns Nothing and the call throws NullReferenceException.
    ''' </summary>
    Private Shared Function Control(Of T)(frm As Object, nume As String) As T
        Return CType(frm.GetType().GetProperty(nume, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), T)
    End Function

    <Fact>
    Public Sub UnUtilizatorNouIsiStabilesteParolaLaPrimaIntrare()
        ' Each test starts with Pornire.Porneste before it touches ISS tables, the Utile helpers
        ' or any form.
        Pornire.Porneste()
        ' A user as the login form adds one: password "default", role 0.
        Dim dr As DataRow = ISS.dtUsers.NewRow
        dr("Id") = ist.GetNewId("User")
        ' The username is built from the new Id, so users made by separate runs get different
        ' names while their Ids differ.
        dr("username") = "test" & dr("Id").ToString
        dr("NumePrenume") = "Test Login"
        dr("idRol") = 0
        dr("activ") = True
        ' The password is encrypted by an isCriptare keyed on the row's Id, and an isCriptare made
        ' with the same Id reads it back after the login.
        dr("pass") = New isCriptare(dr("Id")).SetData("default")
        ISS.dtUsers.Rows.Add(dr)
        ' The row is written to the database as well as to the cached ISS.dtUsers, so both
        ' frmLogin and GetDataRow can find it.
        ist.UpdateDataTable(ISS.dtUsers)
        Try
            Using frm As New frmLogin
                Control(Of ComboBox)(frm, "cmbUser").SelectedValue = dr("Id")
                Control(Of TextBox)(frm, "txtPass").Text = "parola-noua"
                Control(Of TextBox)(frm, "txtPass2").Text = "parola-noua"
                ' Both password boxes hold the same new text. CkPass accepts it, and a role 0 user
                ' is reported as "Utilizator".
                Assert.True(frm.CkPass())
                Assert.Equal("Utilizator", frm.RolName)
            End Using
            ' The password is read back from the database rather than from ISS.dtUsers, so the
            ' check covers what CkPass actually saved.
            Dim pass = ist.GetDataRow("Users", dr("Id"))("pass")
            Assert.Equal("parola-noua", New isCriptare(dr("Id")).GetData(pass))
            ' Logging in again (the status bar's user label) asks only for the password just set.
            Using frm As New frmLogin
                Control(Of ComboBox)(frm, "cmbUser").SelectedValue = dr("Id")
                Control(Of TextBox)(frm, "txtPass").Text = "parola-noua"
                ' Dialoguri.Raspunde runs the action and returns the messages of the dialogs it
                ' answered. An empty result means the login showed no dialog.
                Assert.Empty(Dialoguri.Raspunde(Sub() Assert.True(frm.CkPass())))
            End Using
        Finally
            ' Cleanup runs even when an assertion fails. It deletes the database row and also
            ' removes the cached row, so later tests see dtUsers as it was loaded.
            ist.ExecuteNQ("DELETE FROM Users WHERE Id = " & CInt(dr("Id")), New Data.SqlClient.SqlConnection(ISS.GetCnnStringCALLARO))
            ISS.dtUsers.Rows.Remove(dr)
        End Try
    End Sub

    <Fact>
    Public Sub GrilaTaskurilorAdaugaModificaSalveazaSiSterge()
        Pornire.Porneste()
        Using frm As New Form
            Dim grila As New isGrid With {.Name = "icgMain"}
            frm.Controls.Add(grila)
            ' The grid sits on a form that is shown before its query and filter are set.
            frm.Show()
            ' The filter frmMain gives the task grid: the user's own tasks and those for everyone.
            grila.ispWhereInterogare = "Taskuri_idUserOwner =" & ISS.idUser & " OR Taskuri_idUserCreator =" & ISS.idUser & " OR Taskuri_idUserOwner =-1"
            grila.ispIdInterogare = 503127
            ' InsertGrid creates a new row, exposed as drAdded, whose columns are named
            ' Taskuri_<column>. The owner is already filled with the current user.
            grila.InsertGrid()
            Dim id As Integer = grila.drAdded("Taskuri_Id")
            Assert.Equal(ISS.idUser, CInt(grila.drAdded("Taskuri_idUserOwner")))
            grila.drAdded("Taskuri_Task") = "Test grila"
            grila.drAdded("Taskuri_Deschis") = False
            ' UpdateGrid(False) writes the row to the Taskuri table, where the same value is read
            ' back under the column name without the Taskuri_ prefix.
            grila.UpdateGrid(False)
            Dim salvat = ist.GetDataRow("Taskuri", id)
            Assert.Equal("Test grila", salvat("Task"))
            ' DelJoin removes the task by its Id, after which GetDataRow returns Nothing for it.
            grila.DelJoin(id)
            Assert.Null(ist.GetDataRow("Taskuri", id))
        End Using
    End Sub

    <Fact>
    Public Sub IconitaCautataDupaIdEsteImagineaEi()
        Pornire.Porneste()
        ' Width and height differ, so an image returned with its sides swapped would fail the size
        ' checks.
        Dim bmp As New Bitmap(7, 5)
        Dim ms As New IO.MemoryStream
        bmp.Save(ms, Imaging.ImageFormat.Png)
        Dim dr = ISS.dtIcons.NewRow
        dr("_Icons_Id") = 99001
        dr("_Icons_ico") = "test-icon"
        dr("_Icons_icoimage") = ms.ToArray
        ' The row is added only to the cached ISS.dtIcons and never saved, so GetImageSql has to
        ' find it in that table.
        ISS.dtIcons.Rows.Add(dr)
        Try
            Dim img = ist.GetImageSql(99001)
            Assert.Equal(7, img.Width)
            Assert.Equal(5, img.Height)
        Finally
            ' The cached icons table is restored for later tests even if an assertion fails.
            ISS.dtIcons.Rows.Remove(dr)
        End Try
    End Sub

    <Fact>
    Public Sub CautaSiInlocuiesteGasesteTabelaColoanei()
        ' The expected names keep everything before the column's last part, including a leading
        ' underscore: "_Noduri_Denumire" gives "_Noduri".
        Assert.Equal("Taskuri", ist.GetNumeTabelaFromColInt("Taskuri_Task"))
        Assert.Equal("_Noduri", ist.GetNumeTabelaFromColInt("_Noduri_Denumire"))
    End Sub
End Class
