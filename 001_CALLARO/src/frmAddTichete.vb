''' <summary>
''' Formul pentru acordarea Ticketelor de masa sau cadou
''' </summary>
Public Class frmAddTichete
    ''' <summary>
    ''' Set by rbtMasa_CheckedChanged to 115 while rbtMasa is checked and to 116 otherwise. It stays
    ''' 0 if that event never fires. It is public so the caller can read it after the dialog closes.
    ''' </summary>
    Public IdTip As Integer
    ''' <summary>
    ''' Cap on a meal ticket's value, copied from the constructor argument and checked in
    ''' btnOK_Click.
    ''' </summary>
    Dim valMAxTichete As Double
    ''' <summary>
    ''' Upper bound for the ticket count in btnOK_Click, taken from nrZileLuna.
    ''' </summary>
    Dim nrZileMAx As Integer
    ''' <summary>
    ''' Initeializeaza formularul 
    ''' </summary>
    ''' <param name="valMaxTichet">valoarea maxima a unui tichet</param>
    ''' <param name="nrZileLuna">Nr de zile in luna selectata</param>
    Public Sub New(ByVal valMaxTichet As Double, ByVal nrZileLuna As Int16)
        InitializeComponent()
        ckbPredefinit.Checked = True 'Initial este bifata
        txtNrZileLucLuna.Text = nrZileLuna
        txtValoareMaxTichet.Text = valMaxTichet
        ' A stored count of 0 means nothing has been saved yet, so the month's day count is shown
        ' instead. For example, with no saved count and nrZileLuna 22, the box shows 22.
        If My.Settings.AddTicheteMasaNrTichete = 0 Then
            txtNrTichete.Text = nrZileLuna
        Else
            txtNrTichete.Text = My.Settings.AddTicheteMasaNrTichete
        End If

        ' Same fallback for the value: a stored 0 shows valMaxTichet.
        If My.Settings.AddTicheteMasaValoareTichet = 0 Then
            txtValTichet.Text = valMaxTichet
        Else
            txtValTichet.Text = My.Settings.AddTicheteMasaValoareTichet
        End If
        ckbProportional.Checked = My.Settings.AddTicheteProportional
        valMAxTichete = valMaxTichet
        nrZileMAx = nrZileLuna
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Preferences are saved before the checks below. So with nrZileMAx 22, a count of 30 is
        ' stored even though a message is then shown and the dialog stays open.
        If (ckbPredefinit.Checked AndAlso IsNumeric(txtValTichet.Text) AndAlso IsNumeric(txtNrTichete.Text) AndAlso txtNrTichete.Text >= 0) Then
            ' Meal values go to the Masa settings and others to the Cadou settings. The
            ' proportional flag is saved in both cases.
            If (rbtMasa.Checked) Then
                My.Settings.AddTicheteProportional = ckbProportional.Checked
                My.Settings.AddTicheteMasaValoareTichet = txtValTichet.Text
                My.Settings.AddTicheteMasaNrTichete = txtNrTichete.Text
            Else
                My.Settings.AddTicheteProportional = ckbProportional.Checked
                My.Settings.AddTicheteCadouValoareTichet = txtValTichet.Text
                My.Settings.AddTicheteCadouNrTichete = txtNrTichete.Text
            End If
        End If

        ' The numeric comparisons below convert the text to numbers, so non-numeric text must be
        ' stopped here first.
        If (Not IsNumeric(txtValTichet.Text) Or Not IsNumeric(txtNrTichete.Text)) Then
            MsgBox("Valoare si numărul de tichete trebuie sa fie număr")
            Return
        ElseIf (txtNrTichete.Text > nrZileMAx OrElse txtNrTichete.Text < 1) Then
            MsgBox("Numărul de tichete trebuie să fie între 1 și " & nrZileMAx)
            Return
        ElseIf (rbtMasa.Checked AndAlso txtValTichet.Text > valMAxTichete) Then
            MsgBox("Valoarea unui tichet de masă este max: " & valMAxTichete)
            Return
        ElseIf (rbtCadou.Checked) Then
            MsgBox("Functionalitate neactualizată, contactați InterSOFT")
            Return
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Fires on both check and uncheck, so the Else branch covers the other ticket type. Both boxes
    ''' are reloaded from that type's saved settings, falling back to the month's days and the
    ''' maximum value when a stored value is 0.
    ''' </summary>
    Private Sub rbtMasa_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtMasa.CheckedChanged
        If (rbtMasa.Checked) Then
            IdTip = 115
            If (My.Settings.AddTicheteMasaNrTichete = 0) Then
                txtNrTichete.Text = txtNrZileLucLuna.Text
            Else
                txtNrTichete.Text = My.Settings.AddTicheteMasaNrTichete
            End If
            If (My.Settings.AddTicheteMasaValoareTichet = 0) Then
                txtValTichet.Text = txtValoareMaxTichet.Text
            Else
                txtValTichet.Text = My.Settings.AddTicheteMasaValoareTichet
            End If
        Else
            IdTip = 116
            If (My.Settings.AddTicheteCadouNrTichete = 0) Then
                txtNrTichete.Text = txtNrZileLucLuna.Text
            Else
                txtNrTichete.Text = My.Settings.AddTicheteCadouNrTichete
            End If
            If (My.Settings.AddTicheteCadouValoareTichet = 0) Then
                txtValTichet.Text = txtValoareMaxTichet.Text
            Else
                txtValTichet.Text = My.Settings.AddTicheteCadouValoareTichet
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on LostFocus, not TextChanged. It turns "7.5" into "7,5" so that a comma is the decimal
    ''' separator.
    ''' </summary>
    Private Sub txtValTichet_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtValTichet.LostFocus
        If (txtValTichet.Text <> "") Then
            txtValTichet.Text = txtValTichet.Text.Replace(".", ",")
        End If
    End Sub

    ''' <summary>
    ''' Copies the month's day count shown in txtNrZileLucLuna into the count box.
    ''' </summary>
    Private Sub btnNrMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNrMax.Click
        txtNrTichete.Text = txtNrZileLucLuna.Text
    End Sub

    Private Sub btnValMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValMax.Click
        txtValTichet.Text = txtValoareMaxTichet.Text
    End Sub

    Private Sub frmAddTichete_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub
End Class
