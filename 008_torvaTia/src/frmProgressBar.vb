''' <summary>
''' Shows a progress bar with a caption. It stores nothing itself: each property reads or writes the
''' bar or label directly.
''' </summary>
Public Class frmProgressBar
    Public Sub New(labelText As String, maximum As Integer)
        InitializeComponent()
        Me.Maximum = maximum
        Me.LabelText = labelText
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    Property Value As Integer
        Get
            Return Me.prb.Value
        End Get
        Set(value As Integer)
            ' ProgressBar rejects values outside Minimum to Maximum with an exception, so set
            ' Maximum first.
            Me.prb.Value = value
        End Set
    End Property
    Property Maximum As Integer
        Get
            Return Me.prb.Maximum
        End Get
        Set(value As Integer)
            Me.prb.Maximum = value
        End Set
    End Property
    Property LabelText As String
        Get
            Return Me.Label1.Text
        End Get
        Set(value As String)
            Me.Label1.Text = value
        End Set
    End Property
    Sub Increment(i As Integer)
        ' Increment clamps at the bar's limits instead of throwing.
        Me.prb.Increment(i)
    End Sub
End Class
