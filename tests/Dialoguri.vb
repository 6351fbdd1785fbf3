Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the message boxes that a job opens while it runs, as a user would click on them, and
''' keeps their texts: a timer of the test's thread ticks inside the box's modal loop.
''' </summary>
Public Module Dialoguri
    ''' <summary>Runs job; each message box is closed with raspuns (Yes for a Yes/No question).</summary>
    Public Function Raspunde(job As Action, Optional raspuns As DialogResult = DialogResult.Yes) As List(Of String)
        Dim mesaje As New List(Of String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.Modal AndAlso f.GetType().Name.Contains("MessageBox") Then
                        mesaje.Add(TextMesaj(f))
                        f.DialogResult = raspuns
                    End If
                Next
            End Sub
        t.Start()
        Try
            job()
        Finally
            t.Dispose()
        End Try
        Return mesaje
    End Function

    ' The box's text: the string fields of its form (Mono's message box keeps it in a field).
    Private Function TextMesaj(f As Form) As String
        Return String.Join(" | ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).
            Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f))).Where(Function(s) Not String.IsNullOrEmpty(s)))
    End Function
End Module
