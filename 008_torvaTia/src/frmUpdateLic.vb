Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.IO

Public Class frmUpdateLic
    ''' <summary>
    ''' Set only in the Load handler, so every button that reads or writes the licence file relies
    ''' on Load having run first.
    ''' </summary>
    Dim path As String
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An empty box stops here, so the file is never overwritten with nothing; text made only
        ' of spaces still passes.
        If txtLic.Text = "" Then
            MsgBox("Caseta licentei este goală")
            Exit Sub
        End If
        ' Replaces the whole file, because the append flag is False. Nothing in this form reloads
        ' the licence, so the message asks the user to restart.
        My.Computer.FileSystem.WriteAllText(path, txtLic.Text, False)
        MsgBox("Licența a fost actualizată" & vbCrLf & "Reporniți aplicația", MsgBoxStyle.Information)
        ' On a form shown with ShowDialog, setting DialogResult closes it and returns OK to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        ' Copies txtImput, which holds the file as read at load time, not the new text in txtLic.
        My.Computer.Clipboard.SetText(txtImput.Text)
        MsgBox("Cheia a fost copiată în Clipboard." & vbCrLf & "Pentru a o transmite mai departe, Paste în fereastra de chat sau e-mail", MsgBoxStyle.Information)
    End Sub

    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        txtLic.Text = My.Computer.Clipboard.GetText
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' The True flag lets this copy replace an lic.is file that is already on the desktop.
        My.Computer.FileSystem.CopyFile(path, My.Computer.FileSystem.SpecialDirectories.Desktop & "\lic.is", True)
        MsgBox("Fișierul lic.is a fost copiat pe desktop." & vbCrLf & "Transmiteți fișeirul departamentului Asistență InterSOFT", MsgBoxStyle.Information)
    End Sub

    Private Sub frmUpdateLic_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        path = seldaza.valloch.LicFile
        ' If the file at path cannot be read, ReadAllText throws before the form is shown.
        txtImput.Text = My.Computer.FileSystem.ReadAllText(path)
    End Sub

    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        Dim dlgTxt As New OpenFileDialog

        ' Set filter options and filter index.
        dlgTxt.Filter = "Licenta IS|*.is"
        dlgTxt.Title = "Select a is lic file"
        Dim userClickedOK As Boolean = dlgTxt.ShowDialog = DialogResult.OK
        ' The double negative equals userClickedOK, so a Cancel leaves txtLic unchanged. A loaded
        ' file is only written to path when btnOK is pressed.
        If (Not (userClickedOK = False)) Then
            txtLic.Text = My.Computer.FileSystem.ReadAllText(dlgTxt.FileName)
        End If
    End Sub
End Class
