''' <summary>
''' Shows an error message in a dialog, with an optional details area that can be expanded to show a
''' stack trace or text supplied by the caller. Each constructor fills the labels, and the details
''' button enlarges the form to show the details.
''' </summary>
Public Class msgException
    Dim ex As Exception

    Sub New(ByVal mesaj As String, ByVal detalii As String)

        InitializeComponent()

        lblMesaj.Text = mesaj
        ' An empty details string hides the details button, so the details label can never be
        ' shown.
        If detalii = "" Then btnDetalii.Visible = False
        lblDetalii.Text = detalii

    End Sub

    Sub New(ByVal mesaj As String, ByVal ex As Exception, metoda As System.Reflection.MethodBase)
        InitializeComponent()
        Me.ex = ex
        ' The exception passed in must not be Nothing, because its Message is added below a
        ' separator line.
        lblMesaj.Text = mesaj & vbCrLf & "--------------------------------" & vbCrLf & ex.Message
        lblDetalii.Text = ex.StackTrace
        ' The window title becomes the method name only when a method is given; otherwise the
        ' designer title remains.
        If Not IsNothing(metoda) Then Me.Text = metoda.Name
    End Sub

    Sub New(ByVal mesaj As String, ByVal ex As Exception)
        InitializeComponent()
        Me.ex = ex
        lblMesaj.Text = mesaj & vbCrLf & "--------------------------------" & vbCrLf & ex.Message
        lblDetalii.Text = ex.StackTrace
        Me.Text = "Eroare!"
    End Sub

    <DebuggerStepThrough()> _
    Private Sub btnDetalii_Click(sender As Object, e As EventArgs) Handles btnDetalii.Click
        ' The form grows to 800 by 400 to fit the stack trace, and the button then hides itself,
        ' so this runs only once.
        Me.Height = 400
        Me.Width = 800
        lblDetalii.Visible = True

        btnDetalii.Visible = False
    End Sub

    <DebuggerStepThrough()> _
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Close ends ShowDialog everywhere; Dispose inside it left Mono's other windows disabled.
        Me.Close()
    End Sub


End Class
