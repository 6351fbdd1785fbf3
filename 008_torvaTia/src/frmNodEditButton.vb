''' <summary>
''' Edits a toolbar button in place and holds the button and its original image across the dialog's
''' life. The constructor copies tooltip, name, image and the part of Tag after '#' into the
''' controls. Double-clicking the picture applies a chosen icon to the button at once. OK then
''' writes tooltip and name back, while Cancel puts back only the original image.
''' </summary>
Public Class frmNodEditButton
    Dim ist As New torvaTia.IST_PUB.Utile
    Dim btn As ToolStripButton
    Dim imgInitial As System.Drawing.Image
    Public Sub New(btn As ToolStripButton)

        InitializeComponent()
        Me.btn = btn
        txtToolTip.Text = btn.ToolTipText
        txtCallMethode.Text = btn.Name
        pBox.Image = btn.Image
        imgInitial = btn.Image
        ' Tag must contain a '#', or index 1 throws; for example "a#b" shows "b".
        txtIcon.Text = btn.Tag.ToString.Split("#"c)(1)
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If txtIcon.Text = "" Then
            MsgBox("Pune măcar un icon")
            Exit Sub
        End If
        ' The image is reloaded from the text box, so an icon name typed by hand wins over one
        ' picked from the list.
        Me.btn.Image = ist.GetImageSql(Me.txtIcon.Text)
        Me.btn.ToolTipText = Me.txtToolTip.Text
        Me.btn.Name = Me.txtCallMethode.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.btn.Image = imgInitial
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub pBox_Click(sender As System.Object, e As System.EventArgs) Handles pBox.DoubleClick
        Dim f As New frmAddFromList(IST_PUB.Liste.Icons)
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The button's image changes here already; Cancel restores it.
            Me.btn.Image = ist.GetImageSql(f.drElementDinLista("_Icons_Ico"))
            Me.pBox.Image = ist.GetImageSql(f.drElementDinLista("_Icons_Ico"))
            ' Keeping the text in step means OK reloads the same icon that was picked.
            Me.txtIcon.Text = f.drElementDinLista("_Icons_Ico")
        End If
    End Sub
End Class
