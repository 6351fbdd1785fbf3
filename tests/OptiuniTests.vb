Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient
Imports appShared
Imports torvaTia.IST_PUB
Imports Xunit

' Options, database administration and the implementation-mode jobs. Needs the SQL Server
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
        ' Opened twice: each page's grid shows its add, edit and delete buttons every time, also
        ' after its first opening, filled before the window shows, stored its look.
        For i = 1 To 2
            Using f As New CALLARO.frmOpApp(Nothing)
                f.Show()
                For Each icg In {f.icgUsers, f.icgRol, f.icgListeAnexe, f.icgSocietate, f.icgConcepte}
                    Dim pagina = icg.Parent
                    While Not TypeOf pagina Is TabPage
                        pagina = pagina.Parent
                    End While
                    CType(pagina.Parent, TabControl).SelectedTab = pagina
                    Application.DoEvents()
                    Assert.True(icg.btnAdd.Visible AndAlso icg.btnEdit.Visible AndAlso icg.btnDelete.Visible, icg.Name)
                Next
                Dim users = f.icgUsers
                Assert.NotEmpty(users.Tabel.Select("Users_username='admin'"))
                ' Its search box finds users by their names.
                Dim cauta = EcranTests.Camp(Of ToolStripTextBox)(users, "txtFind")
                cauta.Text = "zzz"
                Assert.Equal(0, users.dvGrid.Count)
                cauta.Text = "Admin"
                Assert.NotEqual(0, users.dvGrid.Count)
                cauta.Text = ""
                Dim anexe = f.icgListeAnexe
                ' Only the lists of type 32 are listed.
                Assert.Equal(2, anexe.Tabel.Rows.Count)
                Dim opApp = f.icgOpApp
                ' A user who is not implementing sees only the visible options (row 0 is hidden).
                Assert.Empty(opApp.Tabel.Select("_OpApp_Id=0"))
                Assert.NotEmpty(opApp.Tabel.Select("_OpApp_Id=1"))
                f.Close()
            End Using
        Next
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
        ' The script with an empty batch: two GO lines in a row.
        Dim script = Path.Combine(Windows.Forms.Application.StartupPath, "Referinte", "Versions", "100.isvrs")
        Dim text = File.ReadAllText(script)
        File.WriteAllText(script, text & "GO" & vbCrLf)
        Try
            Using f As New torvaTia.frmUpdateDB(99, ISS.VersBuild)
                Apasa(f, "btnOK_Click")
                Assert.Contains("succes", f.txtMesaj.Text)
            End Using
        Finally
            File.WriteAllText(script, text)
        End Try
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
        ' The server dialog's "Bază nouă" under the name of a database that exists leaves it as it is,
        ' and says only why: its data file is there (the program's own message), or, for the live
        ' database, the server refuses.
        Dim dialog As New torvaTia.frmSQLConnect(False)
        dialog.Show()
        For Each nume In {"CALLARO_T15", "CALLARO"}
            Dim numar = Scalar("SELECT COUNT(*) FROM Societati", nume)
            Dim tip As New Timer With {.Interval = 100}
            AddHandler tip.Tick,
                Sub()
                    For Each f In Application.OpenForms.OfType(Of torvaTia.frmImput).Where(Function(x) x.Modal).ToList()
                        f.Controls.OfType(Of TextBox).First().Text = nume
                        CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                    Next
                End Sub
            tip.Start()
            Dim mesaje = Dialoguri.Raspunde(Sub() dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "Bază nouă").PerformClick())
            tip.Dispose()
            Assert.Contains(mesaje, Function(m) m.Contains(If(nume = "CALLARO", "other than the existing", "Există deja un fișier")))
            Assert.DoesNotContain(mesaje, Function(m) m.Contains("a fost creată"))
            Assert.Equal(numar, Scalar("SELECT COUNT(*) FROM Societati", nume))
        Next
        dialog.Dispose()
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

    ''' <summary>
    ''' Runs job; the first modal window of type T that opens meanwhile is handed to raspunde (as a
    ''' user fills it in and clicks); message boxes are answered Yes and their texts returned.
    ''' </summary>
    Private Shared Function CuDialog(Of T As Form)(job As Action, raspunde As Action(Of T)) As List(Of String)
        Dim facut = False
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick,
            Sub()
                For Each f In Application.OpenForms.OfType(Of T)().ToList()
                    If Not facut AndAlso f.Modal AndAlso f.Visible Then
                        facut = True
                        raspunde(f)
                    End If
                Next
            End Sub
        tm.Start()
        Dim mesaje As List(Of String)
        Try
            mesaje = Dialoguri.Raspunde(job)
        Finally
            tm.Dispose()
        End Try
        Assert.True(facut, GetType(T).Name & " did not open")
        Return mesaje
    End Function

    Private Shared Function Membru(obj As Object, nume As String) As Object
        Dim t = obj.GetType()
        Dim p = t.GetProperty(nume, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If p IsNot Nothing Then Return p.GetValue(obj)
        Return t.GetField(nume, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(obj)
    End Function

    Private Shared Sub Sterge(sql As String, id As Integer)
        Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
            cnn.Open()
            Dim cmd As New SqlCommand(sql, cnn)
            cmd.Parameters.AddWithValue("@id", id)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub DrepturileRoluluiSiResetareaParolei()
        Pornire.Porneste()
        Dim ist As New Utile
        ' A second user, whose password the implementer resets.
        Dim dr As DataRow = ISS.dtUsers.NewRow
        dr("Id") = ist.GetNewId("User")
        dr("username") = "t15-" & dr("Id").ToString
        dr("NumePrenume") = "Test Optiuni"
        dr("idRol") = 1
        dr("activ") = True
        dr("pass") = New torvaTia.isCriptare(dr("Id")).SetData("veche")
        ISS.dtUsers.Rows.Add(dr)
        ist.UpdateDataTable(ISS.dtUsers)
        Dim maxCheie = CLng(Scalar("SELECT COALESCE(MAX(Id), 0) FROM UserRolKey"))
        Implementare()
        Try
            Using f As New CALLARO.frmOpApp(Nothing)
                f.Show()
                ' Rights: on the Rol page, with the role selected, the refresh button on the rights
                ' grid's toolbar gives it one key per query, all rights on; pressed again it adds none.
                f.tabListeAnexe.SelectedTab = f.pagRol
                Application.DoEvents()
                f.icgRol.Grid.Rows(0).Selected = True
                Dim idRol = CInt(f.icgRol.Grid.Rows(0).Cells("UserRol_Id").Value)
                Dim btnChei = DirectCast(Membru(f, "btnGetRolKeys"), ToolStripButton)
                Assert.True(btnChei.Visible)
                btnChei.PerformClick()
                Dim chei = CLng(Scalar("SELECT COUNT(*) FROM UserRolKey WHERE IdRol = " & idRol & " AND UserView = 1 AND UserDel = 1"))
                Assert.Equal(CLng(ISS.dtInterogari.Rows.Count), chei)
                btnChei.PerformClick()
                Assert.Equal(chei, CLng(Scalar("SELECT COUNT(*) FROM UserRolKey WHERE IdRol = " & idRol)))
                Assert.True(f.IcgRolKey.Tabel.Rows.Count > 0)
                ' A double click on the user resets the password to "default".
                Dim grila = f.icgUsers.Grid
                grila.CurrentCell = grila.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("Users_Id").Value) = CInt(dr("Id"))).Cells("Users_username")
                Dim mesaje = Dialoguri.Raspunde(Sub() Apasa(f, "dgvUseri_DoubleClick"))
                Assert.Contains(mesaje, Function(m) m.Contains("resetat"))
                f.Close()
            End Using
            Dim pass = ist.GetDataRow("Users", dr("Id"))("pass")
            Assert.Equal("default", New torvaTia.isCriptare(dr("Id")).GetData(pass))
        Finally
            Sterge("DELETE FROM UserRolKey WHERE Id > @id", maxCheie)
            Sterge("DELETE FROM Users WHERE Id = @id", dr("Id"))
            ISS.dtUsers.Rows.Remove(dr)
            Call New Utile().FillTable(ISS.dtUserRolKey, "", True)
            Utilizator()
        End Try
    End Sub

    <Fact>
    Public Sub OCopieEsuataOpresteActualizarea()
        Pornire.Porneste()
        Dim ist As New Utile
        Dim folder = ISS.FolderGarneTo_Date
        Assert.True(ist.ExecuteNQ("UPDATE _OpApp SET Valoare = '99' WHERE Id = 0", Nothing))
        Try
            ' The backup folder does not exist: BACKUP fails, no script runs, the version stays.
            ISS.FolderGarneTo_Date = Path.Combine(Path.GetTempPath(), "lipsa-" & Guid.NewGuid().ToString("N"))
            Using f As New torvaTia.frmUpdateDB(99, ISS.VersBuild)
                Dim mesaje = Dialoguri.Raspunde(Sub() Apasa(f, "btnOK_Click"))
                Assert.NotEmpty(mesaje)
                Assert.DoesNotContain("succes", f.txtMesaj.Text)
            End Using
            Assert.Equal("99", CStr(Scalar("SELECT Valoare FROM _OpApp WHERE Id = 0")))
        Finally
            ISS.FolderGarneTo_Date = folder
            ist.ExecuteNQ("UPDATE _OpApp SET Valoare = '" & ISS.VersBuild & "' WHERE Id = 0", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The program's main window as its start builds it (the splash's licence check, the database,
    ''' the login), with the login form answered Yes: LoginApp's own Yes branch sets implementation
    ''' mode. The licence check runs in a folder of its own, as in Pornire.
    ''' </summary>
    Private Shared Function FereastraImplementare() As CALLARO.frmMain
        Const Cheie As String = "Microsoft\Event Manager"
        Dim marcaj As Object
        Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Cheie)
            marcaj = k.GetValue("EventID")
            k.DeleteValue("EventID", False)
        End Using
        Dim folderLicenta = seldaza.valloch.Folder
        seldaza.valloch.Folder = Path.Combine(Path.GetTempPath(), "callaro-t15-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(seldaza.valloch.Folder)
        Dim frm As CALLARO.frmMain = Nothing
        Try
            CuDialog(Of torvaTia.frmLogin)(Sub() frm = New CALLARO.frmMain, Sub(l) l.DialogResult = DialogResult.Yes)
        Finally
            seldaza.valloch.Folder = folderLicenta
            Using k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Cheie)
                If marcaj Is Nothing Then k.DeleteValue("EventID", False) Else k.SetValue("EventID", marcaj)
            End Using
        End Try
        Assert.True(ISS.AppOnImplementare)
        frm.Show()
        Return frm
    End Function

    Private Shared Function RandNod(id As String) As DataRow
        Return New Utile().GetDataRow("_Noduri", CInt(id))
    End Function

    <Fact>
    Public Sub ArboreleSeEditeazaInModulImplementare()
        Pornire.Porneste()
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Dim culturaUI = Threading.Thread.CurrentThread.CurrentUICulture
        Dim ordine As New DataTable
        Call New SqlDataAdapter("SELECT Id, IndexNod FROM _Noduri", ISS.GetCnnStringCALLARO).Fill(ordine)
        Dim idMaxim = CInt(Scalar("SELECT MAX(Id) FROM _Noduri"))
        Dim frm As CALLARO.frmMain = Nothing
        Try
            frm = FereastraImplementare()
            Dim trv = DirectCast(Membru(frm, "trvCALLARO"), TreeView)
            Assert.True(DirectCast(Membru(frm, "barTree"), ToolStrip).Visible)
            ' Under the "Nave" folder: a new folder with two files (selecting a node runs its
            ' method, so the test stays among nodes that only show grids).
            trv.SelectedNode = trv.Nodes.Find("14000", True)(0)
            Apasa(frm, "btnAddFolder_Click")
            Dim folder = trv.SelectedNode
            Assert.Equal("Folder nou", RandNod(folder.Name)("Denumire"))
            Assert.True(CBool(RandNod(folder.Name)("tipFolder")))
            Apasa(frm, "btnAddFisier_Click")
            Dim fisier = trv.SelectedNode
            trv.SelectedNode = folder
            Apasa(frm, "btnAddFisier_Click")
            Dim alDoilea = trv.SelectedNode
            Assert.Equal(CInt(folder.Name), CInt(RandNod(fisier.Name)("idp")))
            Assert.False(CBool(RandNod(fisier.Name)("tipFolder")))
            ' Rename the first file (the label edited in the tree).
            frm.GetType().GetMethod("trvCALLARO_AfterLabelEdit", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(frm, {trv, New NodeLabelEditEventArgs(fisier, "Departamente")})
            fisier.Text = "Departamente" ' as the tree does when the edit ends
            Assert.Equal("Departamente", RandNod(fisier.Name)("Denumire"))
            ' A middle click on the selected node opens its settings (frmNod): filled in, OK.
            Dim setari = Sub(completeaza As Action(Of torvaTia.frmNod))
                             CuDialog(Of torvaTia.frmNod)(
                                 Sub() frm.GetType().GetMethod("trvCALLARO_MouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).
                                     Invoke(frm, {trv, New MouseEventArgs(MouseButtons.Middle, 1, 10, 10, 0)}),
                                 Sub(d)
                                     completeaza(d)
                                     Apasa(d, "btnOK_Click")
                                 End Sub)
                         End Sub
            ' The file's: a filter.
            trv.SelectedNode = fisier
            setari(Sub(d) d.txtWhere.Text = "_Noduri_Id > 0")
            Assert.Equal("_Noduri_Id > 0", RandNod(fisier.Name)("ispWhere"))
            ' Move the second file up, before the first.
            trv.SelectedNode = alDoilea
            Apasa(frm, "btnUpNod_Click")
            Assert.Equal(0, alDoilea.Index)
            Assert.Equal(0, CInt(RandNod(alDoilea.Name)("IndexNod")))
            Assert.Equal(1, CInt(RandNod(fisier.Name)("IndexNod")))
            ' Copy the first file and paste it into the folder: a row of its own, a node of its own.
            trv.SelectedNode = fisier
            Apasa(frm, "btnCopyNode_Click")
            trv.SelectedNode = folder
            Apasa(frm, "btnPasteNode_Click")
            Dim copie = folder.LastNode
            Assert.NotEqual(fisier.Name, copie.Name)
            Assert.Equal("Departamente", RandNod(copie.Name)("Denumire"))
            Assert.Equal(CInt(folder.Name), CInt(RandNod(copie.Name)("idp")))
            ' Delete the copy: the original stays.
            trv.SelectedNode = copie
            Apasa(frm, "btnDeleteNod_Click")
            Assert.Null(RandNod(copie.Name))
            Assert.NotNull(RandNod(fisier.Name))
            ' A folder that still holds files is not deleted.
            trv.SelectedNode = folder
            Dim mesaje = Dialoguri.Raspunde(Sub() Apasa(frm, "btnDeleteNod_Click"))
            Assert.Contains(mesaje, Function(m) m.Contains("fișierele"))
            Assert.NotNull(RandNod(folder.Name))
            ' Access: a folder inside with two roles picked in its editor; a file added under it
            ' takes them, kept under its own Id.
            Apasa(frm, "btnAddFolder_Click")
            Dim restrans = trv.SelectedNode
            setari(Sub(d) d.txtAcces.Text = "Admin Pontator")
            Apasa(frm, "btnAddFisier_Click")
            Dim mostenit = trv.SelectedNode.Name
            Assert.Equal("Admin Pontator", New torvaTia.isCriptare("").GetData(RandNod(mostenit)("Acces"), mostenit))
            ' The tree of a user of another role: the nodes left with no role (the first file was
            ' saved from its editor so) show, the folder with roles and its file do not; no message.
            ISS.idUser = ISS.dtUsers.Select("username='admin'")(0)("Id")
            ISS.RolName = "Operator"
            Dim arboreNou = Function() Dialoguri.Raspunde(Sub() frm.GetType().GetMethod("RefreshTree", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing))
            Assert.Empty(arboreNou())
            Assert.NotEmpty(trv.Nodes.Find(fisier.Name, True))
            Assert.Empty(trv.Nodes.Find(restrans.Name, True))
            ' A user of one of its roles sees the file.
            ISS.RolName = "Pontator"
            Assert.Empty(arboreNou())
            Assert.NotEmpty(trv.Nodes.Find(mostenit, True))
        Finally
            If frm IsNot Nothing Then frm.Dispose()
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            Threading.Thread.CurrentThread.CurrentUICulture = culturaUI
            Sterge("DELETE FROM _Noduri WHERE Id > @id", idMaxim)
            For Each r As DataRow In ordine.Rows
                Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
                    cnn.Open()
                    Dim cmd As New SqlCommand("UPDATE _Noduri SET IndexNod = @i WHERE Id = @id", cnn)
                    cmd.Parameters.AddWithValue("@i", r("IndexNod"))
                    cmd.Parameters.AddWithValue("@id", r("Id"))
                    cmd.ExecuteNonQuery()
                End Using
            Next
            Utilizator()
        End Try
    End Sub

    <Fact>
    Public Sub NodulSeConfigureazaCuButoaneAccesSiPivot()
        Pornire.Porneste()
        Implementare()
        Dim ist As New Utile
        Dim dtNoduri As New DataTable("_Noduri")
        Dim dtBTN As New DataTable("_NoduriBTN")
        ist.FillTable(dtNoduri, "", True)
        ist.FillTable(dtBTN, "", True)
        ' A file node under the root, as the tree's "add file" leaves it.
        Dim dr = dtNoduri.NewRow
        dr("Id") = ist.GetNewId("Noduri")
        dr("idp") = 1
        dr("IndexNod") = 99
        dr("LevelNod") = 1
        dr("Denumire") = "Fisier nou"
        dr("icon") = "32 Folder.png"
        dr("icoNodSelectat") = "32 Folder.png"
        dr("codSQL") = 15001
        dr("ispWhere") = ""
        dr("Acces") = ""
        dr("tipFolder") = False
        dtNoduri.Rows.Add(dr)
        ist.UpdateDataTable(dtNoduri)
        Dim id = CInt(dr("Id"))
        Dim nod As New TreeNode("Fisier nou") With {.Name = id.ToString, .Tag = New ArrayList From {dr}}
        Try
            Using f As New torvaTia.frmNod(nod, dtBTN)
                f.Show()
                Assert.Contains("Departamente", f.txtInterogare.Text)
                f.txtDenumire.Text = "Departamente"
                f.txtWhere.Text = "Departamente_Id > 0"
                f.txtAcces.Text = "Admin"
                ' A toolbar button, then its method and tooltip in the button's own dialog.
                Apasa(f, "btnAddButton_Click")
                Dim buton = f.bara.Items.OfType(Of ToolStripButton).Last()
                CuDialog(Of torvaTia.frmNodEditButton)(
                    Sub() f.EditBtn(buton, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)),
                    Sub(d)
                        d.txtCallMethode.Text = "#RefreshMain"
                        d.txtToolTip.Text = "Reîncarcă"
                        Apasa(d, "btnOK_Click")
                    End Sub)
                ' The pivot: average of the group column by name.
                CuDialog(Of torvaTia.frmTabelPivot)(
                    Sub() Apasa(f, "btnTabPiv_Click"),
                    Sub(p)
                        ' Just the query's columns.
                        Assert.Equal({"Departamente.Id", "Departamente.Denumire", "Departamente.Grup"}, p.lstVertical.Items.Cast(Of String))
                        p.rbtAVERAGE.Checked = True
                        p.lstVertical.SelectedItem = "Departamente.Denumire"
                        p.lstOrizontal.SelectedItem = "Departamente.Grup"
                        Apasa(p, "btnOK_Click")
                    End Sub)
                Apasa(f, "btnOK_Click")
            End Using
            Dim salvat = ist.GetDataRow("_Noduri", id)
            Assert.Equal("Departamente", salvat("Denumire"))
            Assert.Equal("Departamente_Id > 0", salvat("ispWhere"))
            Assert.Equal("Admin", New torvaTia.isCriptare("").GetData(salvat("Acces"), id))
            Assert.Equal("AVG;Departamente.Denumire;Departamente.Grup;200", salvat("TabelPivot"))
            Dim btn = ist.GetDataRow("SELECT * FROM _NoduriBTN WHERE IdNod = " & id)
            Assert.Equal("#RefreshMain", btn("MethodName"))
            Assert.Equal("Reîncarcă", btn("ToolTip"))
        Finally
            Sterge("DELETE FROM _NoduriBTN WHERE IdNod = @id", id)
            Sterge("DELETE FROM _Noduri WHERE Id = @id", id)
            Utilizator()
        End Try
    End Sub

    <Fact>
    Public Sub AlegerileNoduluiArataInterogarileSiRolurile()
        Pornire.Porneste()
        Implementare()
        Dim ist As New Utile
        Dim dtNoduri As New DataTable("_Noduri")
        Dim dtBTN As New DataTable("_NoduriBTN")
        ist.FillTable(dtNoduri, "", True)
        ist.FillTable(dtBTN, "", True)
        Dim nod As New TreeNode("Facturi") With {.Tag = New ArrayList From {dtNoduri.Rows.Find(8003)}}
        Try
            Using f As New torvaTia.frmNod(nod, dtBTN)
                f.Show()
                ' OK with no row picked takes the row shown first, as under Windows Forms.
                Dim primul As String = Nothing
                CuDialog(Of torvaTia.frmAddFromList)(Sub() f.btnAcces.PerformClick(),
                    Sub(d)
                        primul = CStr(d.icgLista.Grid.Rows(0).Cells("UserRol_Denumire").Value)
                        d.btnOK.PerformClick()
                    End Sub)
                Assert.Equal(primul, f.txtAcces.Text)
                ' The query picker and the role picker list the names: the row clicked is the one taken.
                CuDialog(Of torvaTia.frmAddFromList)(Sub() f.btnInterogare.PerformClick(), Sub(d) Alege(d, "_Interogari_Denumire", "Departamente"))
                Assert.Equal("Departamente", f.txtSQLDenInterogare.Text)
                CuDialog(Of torvaTia.frmAddFromList)(Sub() f.btnAcces.PerformClick(), Sub(d) Alege(d, "UserRol_Denumire", "Admin"))
                Assert.Equal("Admin", f.txtAcces.Text)
                ' Two roles with the mouse: a click on Admin, a Ctrl+click on Operator, OK.
                CuDialog(Of torvaTia.frmAddFromList)(Sub() f.btnAcces.PerformClick(),
                    Sub(d)
                        For Each rol In {"Admin", "Operator"}
                            Dim grila = d.icgLista.Grid
                            Dim celula = grila.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("UserRol_Denumire").Value) = rol).Cells("UserRol_Denumire")
                            Dim zona = grila.GetCellDisplayRectangle(celula.ColumnIndex, celula.RowIndex, False)
                            Dim punct = grila.PointToScreen(New Point(zona.X + zona.Width \ 2, zona.Y + zona.Height \ 2))
                            EvenimenteX("mousemove " & punct.X & " " & punct.Y, If(rol = "Admin", "", "keydown ctrl"), "click 1", "keyup ctrl")
                            ' On a busy machine the click may be taken later: OK waits for it.
                            Asteapta(Function() celula.OwningRow.Selected, 4)
                        Next
                        d.btnOK.PerformClick()
                    End Sub)
                Assert.Equal({"Admin", "Operator"}, f.txtAcces.Text.Split(" "c).OrderBy(Function(x) x))
            End Using
        Finally
            Utilizator()
        End Try
    End Sub

    Private Shared Sub Alege(d As torvaTia.frmAddFromList, coloana As String, valoare As String)
        Dim grila = d.icgLista.Grid
        Dim rand = grila.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(coloana).Value) = valoare)
        grila.CurrentCell = rand.Cells(coloana)
        grila.ClearSelection()
        rand.Selected = True
        d.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub ColoaneleGrileiSeProiecteazaInFieldProp()
        Pornire.Porneste()
        Implementare()
        Dim ist As New Utile
        Try
            Using frm As New Form With {.Name = "frmTest15"}
                Dim grila As New torvaTia.isGrid With {.Name = "icgTest15"}
                frm.Controls.Add(grila)
                frm.Show()
                grila.ispIdInterogare = 15001
                ' A grid met for the first time shows no column until the implementer shows it.
                Dim col = DirectCast(grila.Grid.Columns("Departamente_Denumire"), torvaTia.isColumn)
                Assert.False(col.Visible)
                ' The implementation panel (the grid's "OI" button): a caption, shown, saved.
                Apasa(grila, "btnSetOnImp_Click")
                Assert.True(grila.GridOnImplementare)
                col.ispLabelText = "Departament"
                col.ispVizibil = True
                ' The group column is picked from a list of types: its source query (its name column
                ' without an alias), then the mapping ticked in the mapping dialog (update the group
                ' from the type's name).
                Dim grup = DirectCast(grila.Grid.Columns("Departamente_Grup"), torvaTia.isColumn)
                grup.ispCodImput = "15002"
                CuDialog(Of torvaTia.frmOnImp)(
                    Sub() grup.ispStrImput = "*",
                    Sub(d)
                        Dim panouri = d.Controls.OfType(Of Panel)().ToList()
                        panouri.First(Function(p) p.Name = "Departamente_Grup").Controls.OfType(Of RadioButton)().First(Function(r) r.Text = "u").Checked = True
                        panouri.First(Function(p) p.Name = "Denumire").Controls.OfType(Of CheckBox)().First().Checked = True
                        d.DialogResult = DialogResult.OK
                    End Sub)
                Apasa(grila, "btnSalvareOnImp_Click")
                Assert.False(grila.GridOnImplementare)
            End Using
            Dim fp = ist.GetDataRow("SELECT * FROM _FieldProp WHERE Id = 'icgTest15.15001.Departamente_Denumire'")
            Assert.Equal("Departament", fp("asLabelText"))
            Assert.True(CBool(fp("asVizibil")))
            Dim fpGrup = ist.GetDataRow("SELECT * FROM _FieldProp WHERE Id = 'icgTest15.15001.Departamente_Grup'")
            Assert.Equal("15002", fpGrup("cmCodImput"))
            Assert.Equal("uDepartamente_Grup=Denumire;", fpGrup("cmStrImput"))
        Finally
            Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
                cnn.Open()
                Call New SqlCommand("DELETE FROM _FieldProp WHERE ParentName = 'icgTest15'", cnn).ExecuteNonQuery()
                Call New SqlCommand("DELETE FROM _GridProp WHERE icGridName = 'icgTest15'", cnn).ExecuteNonQuery()
            End Using
            For Each r In ISS.dtFieldProp.Select("ParentName = 'icgTest15'")
                ISS.dtFieldProp.Rows.Remove(r)
            Next
            Utilizator()
        End Try
    End Sub

    <Fact>
    Public Sub OInterogareNouaSiRedenumireaIdurilorFieldProp()
        Pornire.Porneste()
        Implementare()
        Dim ist As New Utile
        Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
            cnn.Open()
            For Each col In {"Departamente_Id", "Departamente_Denumire"}
                Dim cmd As New SqlCommand("INSERT INTO _FieldProp (Id, ParentName, IdInterogare, colName) VALUES (@id, 'icgVechi15', 15001, @col)", cnn)
                cmd.Parameters.AddWithValue("@id", "icgVechi15.15001." & col)
                cmd.Parameters.AddWithValue("@col", col)
                cmd.ExecuteNonQuery()
            Next
        End Using
        Try
            Using f As New torvaTia.frmSQLBuilder
                f.Show()
                ' A new query built in a new tab, saved under the name typed in its dialog.
                Apasa(f, "btnNew_Click")
                Dim editor = DirectCast(f.tabSQLBuilder.SelectedTab.Tag, torvaTia.isSQLBuilder)
                ' Built in the builder: the table's fields double-clicked in its schema tree, Id (the key)
                ' and Denumire.
                Dim qb = editor.QueryBuilder1
                Dim arbore = DirectCast(Membru(qb, "schemaTree"), TreeView)
                Dim tabel = arbore.Nodes.Cast(Of TreeNode).SelectMany(Function(d) d.Nodes.Cast(Of TreeNode)).
                    SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = "dbo.Departamente")
                tabel.Expand()
                For Each camp In {"Id (PK)", "Denumire"}
                    qb.GetType().GetMethod("SchemaTree_NodeMouseDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                        Invoke(qb, {arbore, New TreeNodeMouseClickEventArgs(tabel.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = camp), MouseButtons.Left, 2, 0, 0)})
                Next
                ' Denumire's expression edited without the database (a double click on it in the columns'
                ' grid, which the Advanced button shows, opens its editor), then the aliases reset.
                editor.btnAdvanced.PerformClick()
                Application.DoEvents()
                Dim coloane = DirectCast(Membru(qb, "columnGrid"), DataGridView)
                Dim zona = coloane.GetCellDisplayRectangle(0, 1, False)
                Dim mijloc As New Point(zona.X + zona.Width \ 2, zona.Y + zona.Height \ 2)
                Dim punct = coloane.PointToScreen(mijloc)
                ' The form moved so that the cell lies on the tests' X screen (640x480).
                f.Location = New Point(f.Left - Math.Max(0, punct.X - 500), f.Top - Math.Max(0, punct.Y - 400))
                Application.DoEvents()
                punct = coloane.PointToScreen(mijloc)
                CuDialog(Of Form)(
                    Sub() EvenimenteX("mousemove " & punct.X & " " & punct.Y, "click --repeat 2 1"),
                    Sub(d)
                        d.Controls.OfType(Of TextBox).Single().Text = "dbo.Departamente.Denumire"
                        CType(d.AcceptButton, Button).PerformClick()
                    End Sub)
                Assert.Equal("dbo.Departamente.Denumire", qb.Query.FirstSelect().QueryColumnList(1).ExpressionString)
                editor.btnResetAliases.PerformClick()
                Assert.Equal({"Departamente_Id", "Departamente_Denumire"}, qb.Query.FirstSelect().QueryColumnList.Select(Function(c) c.AliasString))
                ' Back on the tabs' strip, where the tab is closed.
                f.tabSQLBuilder.Focus()
                Dim mesaje = CuDialog(Of torvaTia.frmImputInterogare)(
                    Sub() Apasa(f, "btnSalvare_Click"),
                    Sub(d)
                        ' The name typed in its field (Modificare first), then OK.
                        Dim nume = d.iciReden.Controls.OfType(Of torvaTia.isTextPanel).Single(Function(p) p.Name = "_Interogari_Denumire")
                        Assert.True(nume.Visible)
                        d.iciReden.btnEdit.PerformClick()
                        nume.txt.Text = "Departamente T15"
                        d.btnOK.PerformClick()
                    End Sub)
                Assert.Equal("Departamente T15", f.tabSQLBuilder.SelectedTab.Text)
                Assert.Empty(mesaje)
                Dim nou = ist.GetDataRow("SELECT * FROM _Interogari WHERE Denumire = 'Departamente T15'")
                Assert.Equal("Departamente T15", nou("Denumire"))
                ' In the form the program reads (the node editor's pivot lists, the column names).
                Assert.Equal("Select dbo.Departamente.Id As Departamente_Id, dbo.Departamente.Denumire As Departamente_Denumire FROM dbo.Departamente", CStr(nou("Valoare")))
                Assert.Equal({"Departamente_Id", "Departamente_Denumire"}, New torvaTia.isInterog(CInt(nou("Id"))).ispColumnNames)
                Assert.Equal("Departamente.Id", nou("PK"))
                Assert.Equal(2, New torvaTia.isInterog(CInt(nou("Id"))).ispDataTable.Columns.Count)
                f.tabSQLBuilder.TabPages.Remove(f.tabSQLBuilder.SelectedTab)
                ' Another new query whose name is left empty: the dialog's buttons below its fields,
                ' its message at OK, and no query without a name.
                Apasa(f, "btnNew_Click")
                mesaje = CuDialog(Of torvaTia.frmImputInterogare)(
                    Sub() Apasa(f, "btnSalvare_Click"),
                    Sub(d)
                        Assert.True(d.iciReden.Bottom <= d.Panel1.Top AndAlso d.Panel1.Bottom <= d.ClientSize.Height)
                        d.iciReden.btnEdit.PerformClick()
                        d.iciReden.Controls.OfType(Of torvaTia.isTextPanel).Single(Function(p) p.Name = "_Interogari_Denumire").txt.Text = ""
                        d.btnOK.PerformClick()
                    End Sub)
                Assert.Contains(mesaje, Function(m) m.Contains("obligatorii"))
                Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM _Interogari WHERE Denumire = ''")))
                f.tabSQLBuilder.TabPages.Remove(f.tabSQLBuilder.SelectedTab)
                ' An empty query saved under a name, then opened again from the list (double click).
                Apasa(f, "btnNew_Click")
                CuDialog(Of torvaTia.frmImputInterogare)(
                    Sub() Apasa(f, "btnSalvare_Click"),
                    Sub(d)
                        d.iciReden.btnEdit.PerformClick()
                        d.iciReden.Controls.OfType(Of torvaTia.isTextPanel).Single(Function(p) p.Name = "_Interogari_Denumire").txt.Text = "Gol T15"
                        d.btnOK.PerformClick()
                    End Sub)
                f.tabSQLBuilder.TabPages.Remove(f.tabSQLBuilder.SelectedTab)
                Dim lista = f.icgSQLBuilder.Grid
                lista.CurrentCell = lista.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("_Interogari_Denumire").Value) = "Gol T15").Cells("_Interogari_Denumire")
                Assert.Empty(Dialoguri.Raspunde(Sub() f.GetType().GetMethod("GridSQLB_CellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                    Invoke(f, {lista, New DataGridViewCellEventArgs(lista.CurrentCell.ColumnIndex, lista.CurrentCell.RowIndex)})))
                Assert.Equal("Gol T15", f.tabSQLBuilder.SelectedTab.Text)
                f.tabSQLBuilder.TabPages.Remove(f.tabSQLBuilder.SelectedTab)
                ' Its text edited in the SQL editor (the list's edit button): one more column.
                Dim rand = lista.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("_Interogari_Id").Value) = CInt(nou("Id")))
                lista.CurrentCell = rand.Cells("_Interogari_Denumire")
                lista.ClearSelection()
                rand.Selected = True
                CuDialog(Of torvaTia.frmSQLEdit)(
                    Sub() Apasa(f, "btnCkInterogari_Click"),
                    Sub(d)
                        Assert.Equal("Departamente.Id", d.txtPK.Text)
                        d.txtSQL.Text = d.txtSQL.Text.Replace("As Departamente_Denumire", "As Departamente_Denumire, dbo.Departamente.Grup As Departamente_Grup")
                        d.DialogResult = DialogResult.OK
                    End Sub)
                Dim editat = New torvaTia.isInterog(CInt(nou("Id")))
                Assert.Equal("Departamente.Id", editat.ispPKName)
                Assert.Equal(3, editat.ispDataTable.Columns.Count)
                ' The field settings of query 15001 listed, the old grid's renamed in one go.
                f.btnFiledProp.Checked = True
                lista.CurrentCell = lista.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("_Interogari_Id").Value) = 15001).Cells("_Interogari_Denumire")
                Dim previz = f.icgPreview.Grid
                previz.ClearSelection()
                For Each r As DataGridViewRow In previz.Rows
                    r.Selected = CStr(r.Cells("_FieldProp_Id").Value).StartsWith("icgVechi15.")
                Next
                Assert.Equal(2, previz.SelectedRows.Count)
                CuDialog(Of appShared.frmFindReplace)(
                    Sub() Apasa(f, "btnReplaceID_Click"),
                    Sub(d)
                        DirectCast(Membru(d, "cmbFind"), ComboBox).Text = "icgVechi15."
                        DirectCast(Membru(d, "cmbReplace"), ComboBox).Text = "icgNou15."
                        d.DialogResult = DialogResult.OK
                    End Sub)
                f.Close()
            End Using
            Assert.Equal(2L, CLng(Scalar("SELECT COUNT(*) FROM _FieldProp WHERE Id LIKE 'icgNou15.15001.%'")))
            Assert.Equal(0L, CLng(Scalar("SELECT COUNT(*) FROM _FieldProp WHERE Id LIKE 'icgVechi15.%'")))
        Finally
            Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
                cnn.Open()
                Call New SqlCommand("DELETE FROM _FieldProp WHERE ParentName = 'icgVechi15'", cnn).ExecuteNonQuery()
            End Using
            Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
                cnn.Open()
                Call New SqlCommand("DELETE FROM _Interogari WHERE Denumire IN ('Departamente T15', 'Gol T15', 'NewSQL') OR Valoare = 'x'", cnn).ExecuteNonQuery()
            End Using
            For Each r In ISS.dtInterogari.Select("Denumire IN ('Departamente T15', 'Gol T15')")
                ISS.dtInterogari.Rows.Remove(r)
            Next
            Utilizator()
        End Try
    End Sub

    <Fact>
    Public Sub SocietateaPrincipalaIsiSalveazaSemnaturile()
        Pornire.Porneste()
        Implementare()
        Dim inainte = Scalar("SELECT semnaturi FROM Societati WHERE IdObiectTipuri = 20")
        Try
            Using f As New CALLARO.frmOpApp(Nothing)
                f.Show()
                f.tabListeAnexe.SelectedTab = f.pagSocietate
                Dim grila = f.icgSocietate
                ' Edit, the signatures typed in their box, save.
                Apasa(grila, "btnEdit_Click")
                Assert.False(f.txtSemnaturi.ReadOnly)
                f.txtSemnaturi.Text = "DIRECTOR" & vbCrLf & "CONTABIL SEF"
                Dim mesaje = Dialoguri.Raspunde(Sub() Apasa(grila, "btnUpdate_Click_1"))
                Assert.Empty(mesaje)
                f.Close()
            End Using
            Assert.Equal("DIRECTOR" & vbCrLf & "CONTABIL SEF", CStr(Scalar("SELECT semnaturi FROM Societati WHERE IdObiectTipuri = 20")))
        Finally
            Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
                cnn.Open()
                Dim cmd As New SqlCommand("UPDATE Societati SET semnaturi = @s WHERE IdObiectTipuri = 20", cnn)
                cmd.Parameters.AddWithValue("@s", inainte)
                cmd.ExecuteNonQuery()
            End Using
            Utilizator()
        End Try
    End Sub

    <Fact>
    Public Sub OStareNouaAConceptuluiPrimesteIconita()
        Pornire.Porneste()
        Try
            Using f As New CALLARO.frmOpApp(Nothing)
                f.Show()
                f.tabListeAnexe.SelectedTab = f.pagConcepte
                Dim concepte = f.icgConcepte.Grid
                concepte.CurrentCell = concepte.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("_Concepte_Denumire").Value) = "Documente").Cells("_Concepte_Denumire")
                ' The concept's states: add one, name it, save.
                Dim stari = f.icgStari
                Apasa(stari, "btnAdd_Click")
                Assert.Equal(1, CInt(stari.drAdded("_Stari_IdConcept")))
                stari.drAdded("_Stari_Denumire") = "In lucru"
                stari.CellEditat(stari.Grid.CurrentRow.Cells("_Stari_Denumire"))
                Dim mesaje = Dialoguri.Raspunde(Sub() Apasa(stari, "btnUpdate_Click_1"))
                Assert.Empty(mesaje)
                f.Close()
            End Using
            Dim stare = New Utile().GetDataRow("SELECT * FROM _Stari WHERE Denumire = 'In lucru'")
            Assert.Equal("In lucru", stare("Denumire"))
            Assert.Equal(1, CInt(stare("IdConcept")))
            Assert.Equal("32 Folder.png", stare("ico"))
        Finally
            Using cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
                cnn.Open()
                Call New SqlCommand("DELETE FROM _Stari WHERE Denumire = 'In lucru'", cnn).ExecuteNonQuery()
            End Using
        End Try
    End Sub
End Class
