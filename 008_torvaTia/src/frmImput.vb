' A modal input dialog that builds a label and text box for each field name when it loads, checks
' date and numeric entries when a box loses focus, and, on OK, gathers every box's text into a
' public list. The constructors only store the field names, the expected types, and either
' password flags or default values. setImput reads these parallel arrays with the same index, so
' each must hold at least as many items as the field list. Callers should read
' ListaValorilorIntroduse after ShowDialog returns OK.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing

Public Class frmImput
    Private imputLst() As String
    Private ListaDefValue() As String
    Private imputTypes() As Type
    ''' <summary>
    ''' Rebuilt on every OK click, in the order the text boxes appear in Controls.
    ''' </summary>
    Public ListaValorilorIntroduse As New List(Of String)
    Private ImputMesaj As String
    ''' <summary>
    ''' Optional; when it is Nothing, no box masks its input.
    ''' </summary>
    Private tipPass() As Boolean

    Public Property Mesaj() As String
        Get
            Return lblMesaj.Text
        End Get
        Set(ByVal value As String)
            lblMesaj.Text = value
        End Set
    End Property

    Public Sub New(ByVal mesaj As String, ByVal ListaCampuri() As String, ByVal ListaTypes() As Type)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        imputLst = ListaCampuri
        imputTypes = ListaTypes
        Me.Mesaj = mesaj

        Me.Text = ""
    End Sub
    Public Sub New(ByVal mesaj As String, ByVal ListaCampuri() As String, ByVal ListaTypes() As Type, ByVal tipPass() As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        imputLst = ListaCampuri
        imputTypes = ListaTypes
        Me.Mesaj = mesaj

        Me.Text = ""
        Me.tipPass = tipPass
    End Sub
    Public Sub New(ByVal mesaj As String, ByVal ListaCampuri() As String, ByVal ListaTypes() As Type, ByVal ListaDefValue() As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        imputLst = ListaCampuri
        Me.ListaDefValue = ListaDefValue
        imputTypes = ListaTypes
        Me.lblMesaj.Text = mesaj
    End Sub
    Private Sub frmNewImput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setImput()
    End Sub

    Private Sub setImput()
        'In Me.setimput avand doar un parametru, se vor genera strict atatea controale capabile sa retina acest parametru, cate sunt in imputList
        Me.lblMesaj.TextAlign = ContentAlignment.MiddleCenter
        Me.lblMesaj.BorderStyle = BorderStyle.None
        Me.lblMesaj.Font = New Font(Me.lblMesaj.Font.FontFamily, 11, FontStyle.Italic)
        ' Rows begin below the message label and move down 30 pixels each, so the first row sits
        ' 30 pixels below the label's bottom edge.
        Dim topi As Integer = lblMesaj.Top + lblMesaj.Height
        For i As Integer = 0 To imputLst.Length - 1
            topi = topi + 30


            Me.txt = New TextBox
            With txt
                .Anchor = AnchorStyles.Left + AnchorStyles.Top + AnchorStyles.Right
                ' The expected Type stored here is what txt_LostFocus switches on.
                .Tag = imputTypes(i)
            End With

            If Not IsNothing(tipPass) Then
                txt.UseSystemPasswordChar = tipPass(i)
            End If

            Me.lbl = New Label
            With lbl
                .Anchor = AnchorStyles.Left + AnchorStyles.Top
                .Width = 100
                .Font = New Font("Verdana", 10)
            End With

            txt.Font = New Font("Verdana", 10)
            If Not IsNothing(ListaDefValue) Then
                txt.Text = ListaDefValue(i)
            End If

            lbl.Text = imputLst(i)
            lbl.TextAlign = ContentAlignment.MiddleRight

            ' With the label width of 100, every box starts at x = 110.
            txt.Location = New Point(lbl.Width + 10, topi)
            lbl.Location = New Point(10, topi)
            Me.Controls.AddRange(New Control() {lbl, txt})
            ' Stretches the box to 30 pixels short of the form's right edge; for a form 400 wide,
            ' 400 - 110 - 30 = 260.
            txt.Width = Me.Width - txt.Location.X - 30

            AddHandler txt.Leave, AddressOf txt_LostFocus
        Next

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ListaValorilorIntroduse.Clear()

        ' Any text box left blank or holding only spaces shows the message and aborts the whole OK
        ' click.
        For Each c As TextBox In Me.Controls.OfType(Of TextBox)()

            If c.Text.Trim = "" Then
                MsgBox("Toate câmpurile sunt obligatorii", MsgBoxStyle.Critical, "Imput eronat")
                Exit Sub
            Else
                ListaValorilorIntroduse.Add(c.Text)
            End If
        Next
        ' Setting DialogResult on a form shown modally closes it.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim txtBox As TextBox = sender
        ' Blank boxes are skipped here; btnOK_Click enforces that fields are required.
        If txtBox.Text = "" Then Exit Sub

        Select Case CType(txtBox.Tag, System.Type)
            Case GetType(DateTime)
                Try
                    Dim sTxt As String
                    ' Turns spaces, dashes, slashes and commas into dots, so "5/3/2020" becomes
                    ' "5.3.2020" before the implicit conversion to DateTime, which uses the
                    ' current culture and throws into the Catch on failure.
                    sTxt = DirectCast(sender, TextBox).Text.Replace(" ", ".").Replace("-", ".").Replace("/", ".").Replace(",", ".")
                    sTxt.Split(".")
                    Dim dat As DateTime = sTxt
                    ' Shows the accepted date again in the culture's short date format.
                    txtBox.Text = dat.ToShortDateString
                Catch ex As Exception
                    MsgBox("Introduceți data de forma: zi lună an", MsgBoxStyle.Critical, "Imput eronat")
                    txtBox.Focus()
                End Try
            ' IsNumeric only checks that the text parses as a number, so "2.5" passes even for an
            ' Integer field.
            Case GetType(Integer), GetType(Long), GetType(Double)
                If Not IsNumeric(txtBox.Text) Then
                    MsgBox("Introduceți doar număr!", MsgBoxStyle.Critical, "Imput eronat")
                    txtBox.Focus()
                End If
        End Select
    End Sub
End Class
