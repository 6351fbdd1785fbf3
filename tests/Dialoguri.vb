Imports System.Windows.Forms

''' <summary>
''' Answers the program's closing message boxes (e.g. "Generat cu succes") while a test drives a
''' job whose last step is a MsgBox: a UI timer, which keeps ticking in the box's modal loop,
''' presses the box's first button and keeps the texts it answered.
''' </summary>
Public Class Dialoguri
    Implements IDisposable
    Private WithEvents ceas As New Timer With {.Interval = 150}
    Public ReadOnly Raspunse As New List(Of String)

    Public Sub New()
        ceas.Start()
    End Sub

    Private Sub ceas_Tick(sender As Object, e As EventArgs) Handles ceas.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Dim camp = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Raspunse.Add(If(camp Is Nothing, f.Text, CStr(camp.GetValue(f))))
                Dim buton = f.Controls.OfType(Of Button)().FirstOrDefault()
                If buton IsNot Nothing Then buton.PerformClick() Else f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ceas.Stop()
    End Sub
End Class
