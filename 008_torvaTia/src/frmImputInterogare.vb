Public Class frmImputInterogare
    Private IdStringInterogare As Integer 'codul unic al stringului
    Private IdDataRow As Integer 'codul unic al datarowului ce trebuie inserat
    Private codRow As Integer
    Public drImput As DataRow
    Private dColumns() As DataColumn
    Private NxBk As Boolean
    Public Enum modImput
        interogare
        ImputString
    End Enum
    Private ImputStr() As String
    Private mi As modImput
    Public Sub New(ByVal codStringInterogare As Integer, ByVal Id As Integer, ByVal NextBack As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        IdStringInterogare = codStringInterogare
        IdDataRow = Id
        iciReden.Visible = True
        NxBk = NextBack
        mi = modImput.interogare

    End Sub
    Public Sub New(ByVal imput() As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ImputStr = imput
        NxBk = False
        iciReden.Visible = False
        mi = modImput.ImputString


    End Sub
    Public Sub Ini()
        Select Case mi
            Case modImput.interogare
                ' The form follows the editor's size (iciReden_Resize). Mono would lay an AutoSize
                ' form's docked button panel out within its preferred size, under the fields.
                Me.AutoSize = False
                iciReden.ispIdStringInterogare = IdStringInterogare
                iciReden.ispIdLinie = IdDataRow
                If NxBk Then
                    btnAnterior.Visible = True
                    btnUrmator.Visible = True
                End If
            Case modImput.ImputString
                Dim x As Integer = 30, y As Integer = 30
                For Each s As String In ImputStr
                    Dim l As New Label
                    ' Control names come from the given texts, so duplicate texts give duplicate
                    ' names.
                    l.Name = "lbl" & s
                    l.Text = s
                    l.Location = New Point(x, y)
                    l.AutoSize = True
                    Dim t As New TextBox
                    t.Name = "txt" & s
                    t.Text = s
                    ' The text box sits right of its label, and each pair goes 30 pixels lower:
                    ' rows at y = 30, 60, 90.
                    t.Location = New Point(x + l.Width, y)
                    y = y + 30
                    Me.Controls.Add(l)
                    Me.Controls.Add(t)
                Next
        End Select
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Saves only when the editor's update button is enabled, meaning it holds unsaved changes;
        ' otherwise OK closes without writing.
        If iciReden.btnUpdate.Enabled Then
            iciReden.UpdateImput(True)
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        If iciReden.btnUpdate.Enabled Then
            ' Answering No leaves DialogResult unset, so the dialog stays open with the edits
            ' kept.
            If MsgBox("Renunțați la modificări?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If

    End Sub

    Private Sub frdEditDenOb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setup runs on Load so the controls exist before they are filled.
        Ini()
    End Sub

    Private Sub iciReden_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles iciReden.Resize
        ' The form follows the editor's size, leaving room for the button panel below it.
        Me.Width = iciReden.Width + 25
        Me.Height = iciReden.Height + Panel1.Height + 45
    End Sub
End Class
