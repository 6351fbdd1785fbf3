''' <summary>
''' Alege serverul SQL si baza de date (principala sau SIGRID). Pornește de la setările curente.
''' </summary>
Public Class frmSQLConnect
    Inherits Form

    ''' <summary>
    ''' These are fields rather than locals so SVname and DBname can still read the boxes after the
    ''' dialog has closed.
    ''' </summary>
    Private txtServer As New TextBox With {.Left = 110, .Top = 12, .Width = 250}
    Private txtDB As New TextBox With {.Left = 110, .Top = 42, .Width = 250}

    Public Sub New(sigrid As Boolean)
        ' The sigrid flag picks the title here and, at the end of the constructor, which pair of
        ' settings fills the boxes.
        Text = If(sigrid, "Server SQL SIGRID", "Server SQL")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(375, 110)
        ' Setting DialogResult on a button makes it close the modal dialog with that result, with
        ' no Click handler needed.
        Dim btnOK As New Button With {.Text = "OK", .Left = 200, .Top = 75, .DialogResult = DialogResult.OK}
        Dim btnCancel As New Button With {.Text = "Cancel", .Left = 285, .Top = 75, .DialogResult = DialogResult.Cancel}
        Controls.AddRange({New Label With {.Text = "Server", .Left = 10, .Top = 15}, txtServer,
                           New Label With {.Text = "Baza de date", .Left = 10, .Top = 45}, txtDB, btnOK, btnCancel})
        ' The main database only: a new database from the program's template, or a backup restored
        ' under the name in the box (Utile.AddNewDB, Utile.RestoreBkUpDB).
        If Not sigrid Then
            Dim btnNou As New Button With {.Text = "Bază nouă", .Left = 10, .Top = 75, .Width = 85}
            Dim btnRestaurare As New Button With {.Text = "Restaurare", .Left = 100, .Top = 75, .Width = 85}
            ' The new database is created on the server currently typed in the box, not the saved
            ' one, and its name is not filled in, so the user must type it.
            AddHandler btnNou.Click, Sub() If New IST_PUB.Utile().AddNewDB(SVname, True) Then MsgBox("Baza de date a fost creată; scrieți-i numele și apăsați OK.")
            AddHandler btnRestaurare.Click, AddressOf Restaurare
            Controls.AddRange({btnNou, btnRestaurare})
        End If
        ' Enter presses OK and Escape presses Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
        ' The boxes start from the current shared settings, and the form writes nothing back to
        ' them.
        txtServer.Text = If(sigrid, appShared.ISS.ServerNameSIGRID, appShared.ISS.ServerName)
        txtDB.Text = If(sigrid, appShared.ISS.DataBaseNameSIGRID, appShared.ISS.DataBaseName)
    End Sub

    Private Sub Restaurare(sender As Object, e As EventArgs)
        ' DBname is trimmed, so a name made only of spaces also counts as missing.
        If DBname = "" Then
            MsgBox("Scrieți numele bazei de date în care se restaurează copia.")
            Return
        End If
        Using dlg As New OpenFileDialog With {.Filter = "Copii de siguranță (*.bak)|*.bak",
            .InitialDirectory = appShared.ISS.FolderGarneTo_Date & "\SQL_CALLARO\Backup"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            ' RestoreBkUpDB returns "ok" on success, and any other string is shown to the user as
            ' the message.
            Dim rezultat As String = New IST_PUB.Utile().RestoreBkUpDB(DBname, dlg.FileName, SVname)
            MsgBox(If(rezultat = "ok", "Baza de date " & DBname & " a fost restaurată.", rezultat))
        End Using
    End Sub

    Public ReadOnly Property SVname As String
        Get
            ' Trimming keeps stray spaces around a pasted name out of the server name.
            Return txtServer.Text.Trim
        End Get
    End Property

    Public ReadOnly Property DBname As String
        Get
            Return txtDB.Text.Trim
        End Get
    End Property
End Class
