''' <summary>
''' Modal dialog that returns OK or Cancel to its caller and enables the panTipRect options only
''' while rbtDR is selected.
''' </summary>
Public Class frmD112TipRectificativa

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Wired to both radio buttons, so a change to either one re-evaluates the panel state.
    ''' </summary>
    Private Sub rbtDI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtDR.CheckedChanged, rbtDI.CheckedChanged
        panTipRect.Enabled = rbtDR.Checked

    End Sub
End Class
