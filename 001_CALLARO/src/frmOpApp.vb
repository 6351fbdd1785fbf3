' Sets up an administration form whose grid controls each get a filter and a query id or name in
' Ini, which runs on Load and again after a database switch. Selecting a row in one grid
' re-filters another through its CurrentCellChanged handler: roles to role keys, concepts to
' states and processes, processes to role-key processes, and annex lists to their contents. State
' such as server names, fonts, the current user and cached tables lives in shared ISS members.
' With Option Strict off, cell values are converted to Integer and String implicitly.
Option Strict Off

Imports appShared

Public Class frmOpApp
    ''' <summary>
    ''' Helper used for SQL reads, images, new ids and table updates; isc reloads the shared data
    ''' after a connection change.
    ''' </summary>
    Private ist As New torvaTia.IST_PUB.Utile
    Private int As torvaTia.isInterog
    Private isc As New CALLARO.CALLARO_PUB.isComune
    Private issObj As New appShared.ISS

    ''' <summary>
    ''' These grids are only set in Ini from the matching grid controls, so their Handles clauses
    ''' fire only after Ini has run.
    ''' </summary>
    Private WithEvents dgvListe, dgvListeElemente, dgvListeCol, dgvUserRol, dgvListeAnexe, dgvConcepte, dgvUseri, dgvProcese As DataGridView
    Private WithEvents btnGetRolKeys, btnAddNewUser As ToolStripButton
    Private WithEvents btnAddImages As System.Windows.Forms.ToolStripButton

    Private dtListeCol As DataTable
    Private frmMain As Form

    ''' <summary>
    ''' Safe to call more than once, because each control's filter is reassigned and the toolbar
    ''' buttons are created only on the first call.
    ''' </summary>
    Public Sub Ini()
        WindowState = FormWindowState.Maximized
        icgUsers.ispWhereInterogare = ""
        icgUsers.ispIdInterogare = 148549
        btnAddNewUser = icgUsers.btnAdd

        icgRol.ispWhereInterogare = ""
        icgRol.ispIdInterogare = 150381

        IcgRolKey.ispWhereInterogare = ""
        IcgRolKey.ispIdInterogare = 150382


        icgConcepte.ispWhereInterogare = ""
        icgConcepte.ispIdInterogare = 500529

        dgvConcepte = icgConcepte.Grid

        dgvUseri = icgUsers.Grid

        ' In implementation mode every row is listed; otherwise only rows with _OpApp_Visible = 1
        ' are listed.
        If ISS.AppOnImplementare Then
            icgOpApp.ispWhereInterogare = ""
        Else
            icgOpApp.ispWhereInterogare = "_OpApp_Visible = 1"
        End If
        icgOpApp.ispIdInterogare = 150746

        icgListeAnexe.ispWhereInterogare = "IdTip=32 AND (TipCompanie != 2 OR TipCompanie IS NULL)"
        icgListeAnexe.ispIdInterogare = 4
        dgvListeAnexe = icgListeAnexe.Grid
        icgListaAnexa.ispWhereInterogare = ""
        icgListaAnexa.ispIdInterogare = 0

        icgImagini.ispWhereInterogare = ""
        icgImagini.ispDenInterogare = "_Icons"

        icgSocietate.ispWhereInterogare = ""
        icgSocietate.ispIdInterogare = 4194


        ' Guards against adding duplicate toolbar buttons when Ini runs again after a database
        ' switch.
        If IsNothing(btnGetRolKeys) Then
            btnGetRolKeys = New ToolStripButton(ist.GetImageSql("refresh.ico"))
            btnAddImages = New ToolStripButton(ist.GetImageSql("down.ico"))

            icgImagini.bara.Items.Add(btnAddImages)
            IcgRolKey.bara.Items.Add(btnGetRolKeys)
        End If

        dgvUserRol = icgRol.Grid


        ' The logo is loaded only when companies exist and one of them has IdObiectTipuri = 20,
        ' the same type value that icgSocietate_Saving requires.
        If ISS.dtSocietati.Rows.Count > 0 Then
            Dim drSocPrinc = ist.GetDataRow("SELECT * FROM Societati WHERE IdObiectTipuri = 20")
            If IsNothing(drSocPrinc) Then
                MsgBox("Nicio societate nu este tip principal")
            Else
                Dim idSocietatePrincipala As Integer = drSocPrinc.Item("Id")
                pbLogo.Image = ist.GetImageSql("sigla.jpg")
                pbLogo.SizeMode = PictureBoxSizeMode.StretchImage
            End If
        End If
        lblSqlServer.Text = ISS.ServerName + ";    " + ISS.DataBaseName


        dgvProcese = icgProcese.Grid

        lblSqlServerSIG.Text = ISS.ServerNameSIGRID + ";    " + ISS.DataBaseNameSIGRID
    End Sub

    Private Sub fapOp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Ini()
    End Sub
    Public Sub New(ByRef frmMain As Form)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.frmMain = frmMain
    End Sub


    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click

    End Sub


    ''' <summary>
    ''' Cancelling the dialog leaves ISS.FontMediu unchanged. On OK the label shows, for example,
    ''' "Arial, 9, Bold = False".
    ''' </summary>
    Private Sub btnFont_Click(sender As Object, e As EventArgs) Handles btnFont.Click
        Dim d As New FontDialog()
        d.ShowColor = True
        If d.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        ISS.FontMediu = d.Font
        lblFont1.Font = ISS.FontMediu
        lblFont1.Text = ISS.FontMediu.FontFamily.Name & ", " & ISS.FontMediu.Size & ", Bold = " & ISS.FontMediu.Bold.ToString
    End Sub


    Private Sub btnLogo_Click(sender As Object, e As EventArgs) Handles btnLogo.Click
        MsgBox("Importati imaginea siglei cu denumirea sigla.jpg")
    End Sub

    ''' <summary>
    ''' After the icon rows are inserted, the grid is reset so they become visible.
    ''' </summary>
    Private Sub BtnAddImages_Click(sender As Object, e As EventArgs) Handles btnAddImages.Click
        ist.InsertToTableIcons("")
        icgImagini.ResetGrid()
    End Sub

    ''' <summary>
    ''' For each selected role and each row in ISS.dtInterogari, a key row granting view, add,
    ''' update and delete is added unless that role/query pair already exists. For example, 2 roles
    ''' with 10 queries and 3 existing pairs gives 17 new rows. Repeating the click adds nothing,
    ''' and all rows are saved in one update before the grid refills.
    ''' </summary>
    Private Sub btnGetRolKeys_Click(sender As Object, e As EventArgs) Handles btnGetRolKeys.Click
        Me.Cursor = Cursors.WaitCursor
        For Each drv As DataGridViewRow In icgRol.Grid.SelectedRows
            Dim IdRol As Integer = drv.Cells("UserRol_Id").Value
            For Each drvKey As DataRow In ISS.dtInterogari.Rows 'adaugare pentru toate tab-urile 
                Dim IdScop As Integer = drvKey.Item("Id")
                If ISS.dtUserRolKey.Select("IdRol=" & IdRol & " AND IdScop=" & IdScop).Length = 0 Then
                    Dim drNew As DataRow = ISS.dtUserRolKey.NewRow
                    drNew.Item("Id") = ist.GetNewId("UserRolKey")
                    drNew.Item("IdRol") = IdRol
                    drNew.Item("IdScop") = IdScop
                    drNew.Item("UserView") = 1
                    drNew.Item("UserAdd") = 1
                    drNew.Item("UserUp") = 1
                    drNew.Item("UserDel") = 1
                    ISS.dtUserRolKey.Rows.Add(drNew)
                End If
            Next
        Next
        ist.UpdateDataTable(ISS.dtUserRolKey)
        IcgRolKey.FillGridDataTable()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Re-filters the role-key grid to the role in the current row; the query id is set after the
    ''' filter.
    ''' </summary>
    Private Sub dgvUserRol_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvUserRol.CurrentCellChanged
        If Not (IsNothing(dgvUserRol.CurrentRow)) Then
            IcgRolKey.ispWhereInterogare = "UserRolKey_IdRol=" & dgvUserRol.CurrentRow.Cells("UserRol_Id").Value
            IcgRolKey.ispIdInterogare = 150382
        End If

    End Sub

    ''' <summary>
    ''' Gives the row just added an encrypted "default" password, keyed by that row's Users_Id.
    ''' </summary>
    Private Sub btnAddNewUser_MouseUp(sender As Object, e As MouseEventArgs) Handles btnAddNewUser.MouseUp
        icgUsers.drAdded("Users_pass") = New torvaTia.isCriptare(icgUsers.drAdded("Users_Id")).SetData("default")
    End Sub

    ''' <summary>
    ''' The annex content grid takes its query id from the selected annex row, so it shows whichever
    ''' query that row points to.
    ''' </summary>
    Private Sub ddgvListeAnexe_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvListeAnexe.CurrentCellChanged
        If Not (IsNothing(dgvListeAnexe.CurrentRow)) Then
            icgListaAnexa.ispWhereInterogare = ""
            icgListaAnexa.ispIdInterogare = dgvListeAnexe.CurrentRow.Cells("_Interogari_Id").Value
        End If
    End Sub

    Private Sub btnSqlServer_Click(sender As Object, e As EventArgs) Handles btnSqlServerIS.Click
        SetNewCnnDB()
    End Sub
    Private Sub btnSqlServerSIG_Click(sender As Object, e As EventArgs) Handles btnSqlServerSIG.Click
        SetDBNamesSIGRID()
    End Sub

    ''' <summary>
    ''' Set whenever a database change has reloaded the shared data, so that code holding this form
    ''' can react to it.
    ''' </summary>
    Public resetdb As Boolean = False
    ''' <summary>
    ''' SetSQLConnect is evaluated first and updates the ISS names, so the comparison sees the new
    ''' values. Nothing happens unless it succeeds and the server or database really changed.
    ''' </summary>
    Private Sub SetNewCnnDB()
        Dim PrevDB As String = ISS.DataBaseName
        Dim PrevServer As String = ISS.ServerName

        If ist.SetSQLConnect And (PrevDB <> ISS.DataBaseName Or PrevServer <> ISS.ServerName) Then
            ' On success Ini rebinds all grids to the new data. On failure the previous names are
            ' restored, the data is reloaded from them, and the method calls itself to prompt
            ' again.
            If isc.FillAll() Then
                Ini()
                resetdb = True

                lblSqlServer.Text = ISS.ServerName + ";    " + ISS.DataBaseName
            Else
                ISS.ServerName = PrevServer
                ISS.DataBaseName = PrevDB
                isc.FillAll()
                resetdb = True
                SetNewCnnDB()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the label is updated for this second connection; no data is reloaded.
    ''' </summary>
    Private Sub SetDBNamesSIGRID()
        Dim PrevDB As String = ISS.DataBaseNameSIGRID
        Dim PrevServer As String = ISS.ServerNameSIGRID

        If ist.SetSQLConnectSIGRID And (PrevDB <> ISS.DataBaseNameSIGRID Or PrevServer <> ISS.ServerNameSIGRID) Then
            lblSqlServerSIG.Text = ISS.ServerNameSIGRID + ";    " + ISS.DataBaseNameSIGRID

        End If
    End Sub

    Private Sub icgUsers_Load(sender As Object, e As EventArgs) Handles icgUsers.Load

    End Sub

    ''' <summary>
    ''' Only when ISS.idUser is negative or equals 150743, the selected user's password becomes the
    ''' encrypted "default" keyed by that user's id. The whole Users table is loaded and the row is
    ''' located with Rows.Find by primary key.
    ''' </summary>
    Private Sub dgvUseri_DoubleClick(sender As Object, e As EventArgs) Handles dgvUseri.DoubleClick
        Dim IdUser As Integer
        Dim Pass As String
        Dim enc As torvaTia.isCriptare


        If ISS.idUser < 0 Or ISS.idUser = 150743 Then
            IdUser = dgvUseri.CurrentRow.Cells("Users_Id").Value
            enc = New torvaTia.isCriptare(IdUser)
            Pass = enc.SetData("default")

            Dim dtUsers As New DataTable("Users")
            ist.FillTable(dtUsers, "", True)
            dtUsers.Rows.Find(IdUser).Item("pass") = Pass
            ist.UpdateDataTable(dtUsers)
            MsgBox("Parola a fost resetată")
        End If

    End Sub

    ''' <summary>
    ''' Both the states grid and the processes grid are filtered by the id of the selected concept.
    ''' </summary>
    Private Sub dgvConcepte_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvConcepte.CurrentCellChanged
        If Not (IsNothing(dgvConcepte.CurrentRow)) Then
            Dim idConcept As Integer = dgvConcepte.CurrentRow.Cells("_Concepte_Id").Value

            icgStari.ispWhereInterogare = "_Stari_IdConcept=" & idConcept
            icgStari.ispIdInterogare = 500530

            icgProcese.ispWhereInterogare = "_Procese_IdConcept=" & idConcept
            icgProcese.ispIdInterogare = 500531

        End If

    End Sub

    ''' <summary>
    ''' This grid is selected by query name through ispDenInterogare rather than by id.
    ''' </summary>
    Private Sub dgvProcese_CurrentCellChanged(sender As Object, e As EventArgs) Handles dgvProcese.CurrentCellChanged
        Try
            If dgvProcese.Rows.Count > 0 And Not (IsNothing(dgvProcese.CurrentRow)) Then
                Dim idProces As Integer = dgvProcese.CurrentRow.Cells("_Procese_Id").Value

                icgRolKeyProces.ispWhereInterogare = "UserRolKeyProces_IdProces=" & idProces
                icgRolKeyProces.ispDenInterogare = "UserRolKeyProces"
            End If
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The signatures box can be edited only while the company grid is in edit mode.
    ''' </summary>
    Private Sub icgSocietate_OnEtiareChange(OnEditare As Boolean) Handles icgSocietate._OnEditareChange
        txtSemnaturi.ReadOnly = Not OnEditare
    End Sub

    ''' <summary>
    ''' Row changes also set this text, and because the box is read-only outside edit mode, that
    ''' assignment is not written back as an edit.
    ''' </summary>
    Private Sub txtSemnaturi_TextChanged(sender As Object, e As EventArgs) Handles txtSemnaturi.TextChanged
        If Not txtSemnaturi.ReadOnly Then
            Dim dgvc As DataGridViewCell = icgSocietate.Grid.CurrentRow.Cells("Societati_semnaturi")
            dgvc.Value = txtSemnaturi.Text
            icgSocietate.CellEditat(dgvc)
        End If
    End Sub

    ''' <summary>
    ''' A DBNull value is replaced with an empty string before it is copied to the text box.
    ''' </summary>
    Private Sub icgSocietate_CurrentRowChanged(ByRef dgvRow As System.Windows.Forms.DataGridViewRow) Handles icgSocietate._CurrentRowChanged
        Dim dgvc As DataGridViewCell = dgvRow.Cells("Societati_semnaturi")
        If IsDBNull(dgvc.Value) Then
            dgvc.Value = ""
        End If
        txtSemnaturi.Text = dgvc.Value
    End Sub

    ''' <summary>
    ''' The save is cancelled when no company row has type 20; Ini uses the same value to pick the
    ''' company whose logo is shown.
    ''' </summary>
    Private Sub icgSocietate_Saving(ByRef Cancel As Boolean) Handles icgSocietate._Saving
        icgSocietate.dtGrid.AcceptChanges()
        Dim drs() = icgSocietate.dtGrid.Select("Societati_IdObiectTipuri=20")
        If drs.Count < 1 Then
            MsgBox("cel putin o societate trebuie sa fie Tip = Principal")
            Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Empty icon names get "32 Folder.png" and each such row is written at once. Reset becomes
    ''' True for any row, so the grid resets whenever the table is not empty.
    ''' </summary>
    Private Sub icgStari__Saved(Sender As torvaTia.isGrid) Handles icgStari._Saved
        Dim Reset As Boolean = False
        For Each dr As DataRow In icgStari.Tabel.Rows
            If IsDBNull(dr.Item("_Stari_ico")) OrElse dr.Item("_Stari_ico") = "" Then
                dr.Item("_Stari_ico") = "32 Folder.png"
                ist.UpdateDataRowInterogare(dr)
            End If
            Reset = True
        Next
        If Reset Then
            icgStari.ResetGrid()
        End If
    End Sub
End Class
