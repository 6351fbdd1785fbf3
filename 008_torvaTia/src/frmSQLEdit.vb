''' <summary>
''' Editează textul SQL și cheia primară a unei interogări. OK salvează, Cancel propune ștergerea.
''' </summary>
Public Class frmSQLEdit
    Inherits Form

    ''' <summary>
    ''' These are public so the caller fills and reads the SQL text and key directly.
    ''' </summary>
    Public txtSQL As New TextBox With {.Multiline = True, .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Font = New Font("Consolas", 10)}
    Public txtPK As New TextBox With {.Dock = DockStyle.Top}

    Public Sub New()
        Text = "Interogare"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(700, 500)
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 35}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        ' With RightToLeft flow, Cancel sits at the right edge and OK to its left.
        pnl.Controls.AddRange({btnCancel, btnOK})
        ' txtSQL is added first, so it is docked last and fills the space left by the top and
        ' bottom controls.
        Controls.AddRange({txtSQL, New Label With {.Text = "PK", .Dock = DockStyle.Top, .Height = 16}, txtPK, pnl})
    End Sub
End Class
