' Edits one date-and-time value through four linked inputs: a date picker, hour and minute
' spinners, a month calendar and a combo of preset offsets. The picker holds the value, and each
' handler sets the shared suspendEvent flag while it writes the other inputs so their change
' handlers exit early. The control switches between a compact and an expanded height, and
' remembers the choice in ISS.imputDataOraDetalii. Enter or Escape raises Close and then disposes
' the control.
Imports appShared

Public Class isImputDataOra
    Dim hDet As Integer = 204
    Dim h As Integer = 40
    Private suspendEvent As Boolean = False

    Public Property Value() As Date
        Get
            Return dtpk.Value
        End Get
        Set(ByVal value As Date)
            dtpk.Value = value
        End Set
    End Property



    Private Sub dtpk_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpk.ValueChanged
        If suspendEvent Then Exit Sub
        suspendEvent = True
        nupOre.Value = dtpk.Value.Hour
        nupMinute.Value = dtpk.Value.Minute
        calendar.SelectionStart = dtpk.Value
        suspendEvent = False
    End Sub


    Private Sub btnShowCalendar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowCalendar.Click
        If suspendEvent Then Exit Sub
        suspendEvent = True
        ' The check is for the exact expanded height, so any other height expands the control.
        If Me.Height = hDet Then
            Me.Height = h
            ISS.imputDataOraDetalii = False
        Else
            Me.Height = hDet
            ISS.imputDataOraDetalii = True
        End If
        suspendEvent = False
    End Sub


    Private Sub nupMinute_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles nupMinute.ValueChanged, nupOre.ValueChanged
        If suspendEvent Then Exit Sub
        suspendEvent = True
        ' Out-of-range values wrap to 0 without carrying, so 10:59 stepped to minute 60 becomes
        ' 10:00.
        If nupMinute.Value >= 60 Then nupMinute.Value = 0
        If nupOre.Value >= 24 Then nupOre.Value = 0
        ' Rebuilds the value from midnight of the picker's date, so the date part is kept.
        dtpk.Value = dtpk.Value.Date.AddHours(nupOre.Value).AddMinutes(nupMinute.Value)
        suspendEvent = False
    End Sub


    Private Sub calendar_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles calendar.DateChanged
        If suspendEvent Then Exit Sub
        suspendEvent = True

        ' The new calendar date keeps the time shown in the spinners.
        dtpk.Value = e.Start.AddHours(nupOre.Value).AddMinutes(nupMinute.Value)
        suspendEvent = False
    End Sub

    Private Sub icImputDataOra_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If ISS.imputDataOraDetalii Then
            Me.Height = hDet
        Else
            Me.Height = h
        End If
        suspendEvent = True
        cmbAmanat.Text = ""
        suspendEvent = False
    End Sub

    Public Event Close(ByVal Value As Date, ByVal Salvare As Boolean, ByVal cell As DataGridViewCell)


    Private Sub calendar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, calendar.KeyDown, nupOre.KeyDown, nupMinute.KeyDown, dtpk.KeyDown, cmbAmanat.KeyDown, Label1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Tag is passed as the cell, and the event fires before disposal so handlers can still
            ' read Value.
            RaiseEvent Close(Me.Value, True, Tag)
            MyBase.Dispose()
        End If
        If e.KeyCode = Keys.Escape Then
            RaiseEvent Close(Me.Value, False, Tag)
            MyBase.Dispose()

        End If
    End Sub

    Private Sub cmbAmanat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAmanat.SelectedIndexChanged
        If suspendEvent Then Exit Sub

        Dim interval As String = cmbAmanat.SelectedItem
        ' An item such as "3 s" gives amount 3 and unit "s", which sets the value to Now plus 21
        ' days; an unmatched letter leaves the value unchanged.
        Dim unit As String = interval.Trim.Split()(1).Trim.Substring(0, 1)
        Dim amount As Integer = interval.Trim.Split()(0).Trim


        Select Case unit
            Case "m"
                dtpk.Value = Now.AddMinutes(amount)
            Case "o"
                dtpk.Value = Now.AddHours(amount)
            Case "z"
                dtpk.Value = Now.AddDays(amount)
            Case "s"
                dtpk.Value = Now.AddDays(amount * 7)
        End Select
    End Sub


End Class
