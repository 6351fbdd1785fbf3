Imports System.Security.Cryptography
Imports torvaTia.IST_PUB
Imports appShared

Public Class frmLogin

    Private ist As New Utile
    ''' <summary>
    ''' True means the typed password is checked against the stored one. False means the selected
    ''' user still has the "default" password, so the form asks for a new password twice. Only
    ''' ckUser sets this flag.
    ''' </summary>
    Dim ckMode As Boolean = True

    ''' <summary>
    ''' These public fields are filled by CkPass only when it succeeds, so the caller can read them
    ''' after the dialog returns OK.
    ''' </summary>
    Public UserName As String
    Public idUser As Integer
    Public idRol As Integer
    Public RolName As String
    Public userDenumire As String
    Public versiune As Integer
    Public Sub New()
        Me.versiune = ISS.VersMajor
        ' This call is required by the designer.
        InitializeComponent()

        ' The DataView sorts the combo's list by username without reordering ISS.dtUsers itself.
        Dim dv As New DataView
        dv.Table = ISS.dtUsers
        dv.Sort = "Username ASC"

        Me.cmbUser.DataSource = dv
        Me.cmbUser.DisplayMember = "username"
        Me.cmbUser.ValueMember = "Id"
        ' This preselects the last user who logged in successfully. ckUser then sets the form's
        ' mode for that user.
        Me.cmbUser.Text = My.Settings.lastUserLogin

        ckUser()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click


        If CkPass() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    ''' <summary>
    ''' Empty fields are rejected first. In check mode, the stored password is decrypted and
    ''' compared with the typed text. In new-password mode, the two boxes must match and the new
    ''' password is saved. Both successful paths then copy the user's row into the public fields.
    ''' </summary>
    Public Function CkPass() As Boolean
        If txtPass.Text = "" Or cmbUser.Text = "" Then
            MsgBox("Introduceti userul și parola", MsgBoxStyle.Critical)
            Return False
        End If
        If Me.ckMode Then
            Try

                ' The cipher is keyed by the user's Id. The password is stored and read with the
                ' same row Id, so a password decrypts only for its own user.
                Dim cripObj As New isCriptare(Me.cmbUser.SelectedValue)
                Dim dr As DataRow = ISS.dtUsers.Rows.Find(Me.cmbUser.SelectedValue)

                ' If decryption gives Nothing, the method returns False without showing a message.
                If IsNothing(cripObj.GetData(dr("pass"))) Then
                    Return False
                End If
                If txtPass.Text <> cripObj.GetData(dr("pass")) Then
                    MsgBox("Parola incorectă", MsgBoxStyle.Critical)
                    Return False
                End If
            Catch ex As Exception
                MsgBox("Parola incorectă", MsgBoxStyle.Critical)
                Return False
            End Try
        Else
            If txtPass.Text <> txtPass2.Text Then
                MsgBox("Parolele introduse nu sunt identice", MsgBoxStyle.Critical)
                Return False
            End If

            Dim cripObj As New isCriptare(Me.cmbUser.SelectedValue)
            ' The encrypted password is written to the database and to the cached row.
            ' AcceptChanges marks the in-memory row as unchanged.
            ist.UpdateSQLTable("Users", New String() {"Id", "pass"}, New Object() {Me.cmbUser.SelectedValue, cripObj.SetData(txtPass.Text)})
            With ISS.dtUsers.Rows.Find(Me.cmbUser.SelectedValue)
                .Item("pass") = cripObj.SetData(txtPass.Text)
                .AcceptChanges()
            End With
        End If
        Dim dr2 As DataRow = ISS.dtUsers.Rows.Find(Me.cmbUser.SelectedValue)

        ' This setting is written to disk later, by the Closing handler.
        My.Settings.lastUserLogin = Me.cmbUser.Text
        idUser = dr2("Id")
        idRol = dr2("IdRol")
        UserName = dr2("username")
        userDenumire = dr2("NumePrenume")


        ' The role name is found through the primary key of ISS.dtUserRol, using the user's IdRol.
        Me.RolName = ISS.dtUserRol.Rows.Find(idRol)("Denumire")

        Return True
    End Function

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtPass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPass.KeyDown

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' With SIGRID enabled, users are imported in bulk from the SIGRID usu table. Otherwise one
        ' user is entered by hand.
        If ISS.opAppSigrid Then

            Dim sql As String = "SELECT cod, res 
                                    FROM  [" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.usu"
            Dim dt As DataTable = ist.FillTableSIGRID(sql)
            Dim r As Integer = 0
            Me.Cursor = Cursors.WaitCursor
            For Each dr As DataRow In dt.Rows
                ' Apostrophes are doubled so the filter expression stays valid. Only codes not
                ' already present as usernames are added. For example, 5 SIGRID rows with 2
                ' already known add 3 users.
                If ISS.dtUsers.Select("username='" & dr("cod").ToString.Replace("'", "''") & "'").Length = 0 Then
                    Dim dr2 As DataRow = ISS.dtUsers.NewRow
                    ' Each new user gets role 0 and is active. Its password is "default",
                    ' encrypted with its own Id, so ckUser switches that user to new-password
                    ' mode.
                    dr2("Id") = ist.GetNewId("User")
                    dr2("username") = dr("cod")
                    dr2("NumePrenume") = dr("res")
                    dr2("idRol") = 0
                    dr2("activ") = True
                    Dim cripObj As New isCriptare(dr2("Id"))
                    dr2("pass") = cripObj.SetData("default")
                    ISS.dtUsers.Rows.Add(dr2)
                    r += 1
                End If
            Next
            ' All added rows are saved in one batch after the loop. r counts them.
            ist.UpdateDataTable(ISS.dtUsers)
            Me.Cursor = Me.DefaultCursor
            MsgBox("Utilizatori noi: " & r)
        Else
            ' In the input form, index 0 holds the full name and index 1 holds the username.
            Dim frm As New frmImput("Introduceti numele de utilizator", New String() {"Nume Prenume", "User name"}, New Type() {GetType(String), GetType(String)})

            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim dr As DataRow = ISS.dtUsers.NewRow
                dr("Id") = ist.GetNewId("User")
                dr("username") = frm.ListaValorilorIntroduse(1)
                dr("NumePrenume") = frm.ListaValorilorIntroduse(0)
                dr("idRol") = 0
                dr("activ") = True
                Dim cripObj As New isCriptare(dr("Id"))
                dr("pass") = cripObj.SetData("default")
                ISS.dtUsers.Rows.Add(dr)

                ist.UpdateDataTable(ISS.dtUsers)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Changing the user re-evaluates the mode and clears both password boxes.
    ''' </summary>
    Private Sub cmbUser_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUser.SelectedIndexChanged
        ckUser()
        Me.txtPass.Text = ""
        Me.txtPass2.Text = ""
    End Sub
    ''' <summary>
    ''' The stored password is trimmed and decrypted. If it equals "default", the second box is
    ''' shown and the form grows from 200 to 225 pixels. If anything throws, the form keeps its
    ''' current mode.
    ''' </summary>
    Private Sub ckUser()
        Try
            Dim userId As Integer = Me.cmbUser.SelectedValue
            Dim cripObj As New isCriptare(userId)
            Dim res As String = ISS.dtUsers.Rows.Find(userId)("pass").trim
            res = cripObj.GetData(res)

            If res = "default" Then
                Me.Text = "Cont nou! Stabiliți o parola nouă!"
                Me.lblPass2.Visible = True

                Me.txtPass2.Visible = True
                Me.ckMode = False
                Me.Height = 225
            Else
                Me.Text = "User și parola"
                Me.lblPass2.Visible = False

                Me.txtPass2.Visible = False
                Me.ckMode = True
                Me.Height = 200
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtPass_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPass.TextChanged
        Dim ora As String = Now.Hour.ToString & ":" & Now.Minute.ToString
        Dim s As String
        Dim t() As String = ora.Split(":")
        s = t(0).Substring(0, 1) & t(1).Substring(0, 1)
    End Sub

    ''' <summary>
    ''' Settings are saved whenever the form closes, whether by OK or Cancel.
    ''' </summary>
    Private Sub frmLogin_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        My.Settings.Save()
    End Sub
End Class
