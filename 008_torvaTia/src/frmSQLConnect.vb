''' <summary>
''' Alege serverul SQL si baza de date (principala sau SIGRID). Pornește de la setările curente.
''' </summary>
Public Class frmSQLConnect
    Inherits Form

    Private txtServer As New TextBox With {.Left = 110, .Top = 12, .Width = 250}
    Private txtDB As New TextBox With {.Left = 110, .Top = 42, .Width = 250}

    Public Sub New(sigrid As Boolean)
        Text = If(sigrid, "Server SQL SIGRID", "Server SQL")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(375, 110)
        Dim btnOK As New Button With {.Text = "OK", .Left = 200, .Top = 75, .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .Left = 285, .Top = 75, .DialogResult = DialogResult.Cancel}
        Controls.AddRange({New Label With {.Text = "Server", .Left = 10, .Top = 15}, txtServer,
                           New Label With {.Text = "Baza de date", .Left = 10, .Top = 45}, txtDB, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        txtServer.Text = If(sigrid, appShared.ISS.ServerNameSIGRID, appShared.ISS.ServerName)
        txtDB.Text = If(sigrid, appShared.ISS.DataBaseNameSIGRID, appShared.ISS.DataBaseName)
    End Sub

    Public ReadOnly Property SVname As String
        Get
            Return txtServer.Text.Trim
        End Get
    End Property

    Public ReadOnly Property DBname As String
        Get
            Return txtDB.Text.Trim
        End Get
    End Property
End Class
