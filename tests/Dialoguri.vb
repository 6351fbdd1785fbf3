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

    Private paza As Threading.Timer
    Private ReadOnly vazute As New Dictionary(Of Form, Date)

    ''' <summary>
    ''' Keeps a run from hanging: a modal window that nothing answers within 10 s (a message box
    ''' outside Raspunde, a dialog a test did not expect) is closed with Cancel and its text written
    ''' to the run's output; the test then goes on to its own asserts.
    ''' </summary>
    Public Sub PornestePaza()
        If paza Is Nothing Then paza = New Threading.Timer(AddressOf Verifica, Nothing, 1000, 1000)
    End Sub

    Private Sub Verifica(stare As Object)
        Try
            SyncLock vazute
                Dim deschise = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                For Each f In vazute.Keys.Except(deschise).ToList()
                    vazute.Remove(f)
                Next
                For Each f In deschise
                    If Not vazute.ContainsKey(f) Then
                        vazute(f) = Date.Now
                    ElseIf Date.Now - vazute(f) > TimeSpan.FromSeconds(10) Then
                        vazute(f) = Date.MaxValue
                        Dim fereastra = f
                        f.BeginInvoke(New Action(
                            Sub()
                                Console.Error.WriteLine("Unanswered dialog closed: " & fereastra.Text & " " & TextMesaj(fereastra))
                                fereastra.DialogResult = DialogResult.Cancel
                            End Sub))
                    End If
                Next
            End SyncLock
        Catch
            ' The forms changed while being listed: the next tick looks again.
        End Try
    End Sub

    ''' <summary>Sends the X server's events (xdotool's commands; an empty one is skipped), each one
    ''' taken by the program before the next.</summary>
    Public Sub EvenimenteX(ParamArray pasi As String())
        For Each pas In pasi
            If pas <> "" Then Process.Start("xdotool", pas).WaitForExit()
            Dim pana = Date.Now.AddSeconds(0.5)
            Do While Date.Now < pana
                Application.DoEvents()
            Loop
        Next
    End Sub

    ''' <summary>Lets the windows' timers and messages run until cat is true or the time is up.</summary>
    Public Sub Asteapta(cat As Func(Of Boolean), Optional secunde As Integer = 20)
        Dim pana = Date.Now.AddSeconds(secunde)
        Do Until cat() OrElse Date.Now > pana
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    ' The box's text: the string fields of its form (Mono's message box keeps it in a field).
    Private Function TextMesaj(f As Form) As String
        Return String.Join(" | ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).
            Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(f))).Where(Function(s) Not String.IsNullOrEmpty(s)))
    End Function
End Module
