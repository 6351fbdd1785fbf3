''' <summary>
''' Keeps the texts entered in the find and replace combo boxes in two history lists that live as
''' long as the form instance and feed both combos. OK stores both texts and closes with OK; Cancel
''' closes with Cancel.
''' </summary>
Public Class frmFindReplace
    Private lstFind As New List(Of String)
    Private lstReplace As New List(Of String)

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' An IndexOf of -1 means the text is absent, so neither list holds duplicates; an empty
        ' text is stored once like any other.
        If lstFind.IndexOf(Me.cmbFind.Text) = -1 Then lstFind.Add(Me.cmbFind.Text)
        If lstReplace.IndexOf(Me.cmbReplace.Text) = -1 Then lstReplace.Add(Me.cmbReplace.Text)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmFindReplace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
        ' A BindingSource with an empty data member binds the combo items to the list entries
        ' themselves.
        .cmbFind.DataSource = New BindingSource(Me.lstFind, "")
        .cmbReplace.DataSource = New BindingSource(Me.lstReplace, "")
        End With
    End Sub
End Class
