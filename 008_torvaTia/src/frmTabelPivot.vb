''' <summary>
''' Dialog that lets the user choose a vertical column, a horizontal column and an aggregate for a
''' pivot table from one list of column names. OK stores the choices in the read-only properties and
''' in a combined string, then closes the dialog with OK. The caller reads those properties after it
''' closes. Cancel clears only the combined string.
''' </summary>
Public Class frmTabelPivot

    Sub New(ByVal lst As List(Of String))

        ' This call is required by the designer.
        InitializeComponent()
        lstVertical.DataSource = lst

        ' A separate copy keeps the two lists' selections independent, since controls bound to the
        ' same list share one current position.
        Dim lst2 As New List(Of String)
        For Each s As String In lst
            lst2.Add(s)
        Next
        lstOrizontal.DataSource = lst2
        rbtSUM.Checked = True

    End Sub
    Private _ResultString As String = ""
    Public ReadOnly Property ResultString() As String
        Get
            Return _ResultString
        End Get
    End Property

    Private _ColVertical As String = ""
    Public ReadOnly Property ColVertical() As String
        Get
            Return _ColVertical
        End Get
    End Property

    Private _ColOrizolntal As String = ""
    Public ReadOnly Property ColOrizolntal() As String
        Get
            Return _ColOrizolntal
        End Get
    End Property

    Private _ComputeType As String = ""
    Public ReadOnly Property ComputeType() As String
        Get
            Return _ComputeType
        End Get
    End Property

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click


        ' The first checked button wins. SUM starts checked, so a type is normally set.
        Select Case True
            Case rbtSUM.Checked
                _ComputeType = "SUM"
            Case rbtCOUNT.Checked
                _ComputeType = "COUNT"
            Case rbtAVERAGE.Checked
                _ComputeType = "AVG"
            Case rbtMAX.Checked
                _ComputeType = "MAX"
            Case rbtMIN.Checked
                _ComputeType = "MIN"
        End Select

        ' The result reads, for example, SUM; VERTICAL(Region); ORIZONTAL(Year).
        _ResultString = _ComputeType & "; VERTICAL(" & lstVertical.Text & "); ORIZONTAL(" & lstOrizontal.Text & ")"
        _ColVertical = lstVertical.Text
        _ColOrizolntal = lstOrizontal.Text


        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        _ResultString = ""
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
