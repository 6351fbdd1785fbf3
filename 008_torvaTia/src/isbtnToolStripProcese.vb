' Keeps panProcese just wide enough for the two split buttons plus a 10-pixel margin, so each
' button's main click opens its own drop-down.
Imports System.Windows.Forms
Public Class isbtnToolStripProcese

    Public Property PositionLeft As Boolean


    Private Sub btnDown_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.ButtonClick
        btnDown.ShowDropDown()
    End Sub

    Private Sub btnUp_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.ButtonClick
        btnUp.ShowDropDown()
    End Sub

    Private Sub btnUp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.TextChanged
        ' Resized again here because a text change alters btnUp's width.
        panProcese.Width = btnDown.Width + btnUp.Width + 10
    End Sub


    Private Sub isButtonProcess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        panProcese.Width = btnDown.Width + btnUp.Width + 10
    End Sub

End Class
