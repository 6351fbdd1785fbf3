' A rich text editing control that wraps txtRTF with toolbar buttons for bold, italic, font size,
' indent, alignment, bullets, spell checking and image links, and reports edits through two
' events. Typing raises TextSchimbat, whose handlers can veto enabling Save and Cancel; pressing
' either button raises SalvareCancel once and disables both until the next edit. The formatting
' buttons and the selection handler share the eventSuspendat flag, so copying the selection's
' state into the buttons does not write fonts back. Spell checking goes through a Word interop
' instance: CkSpell highlights unknown words in yellow, and the right-click menu offers
' suggestions only for highlighted words. Bitmaps from the clipboard are saved as BMP files under
' ImgCapture in the startup folder and inserted as links, which the link handler opens.
Imports PlexityHide.GTP
Public Class isRtfEditor
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Set while one handler is pushing state between the buttons and txtRTF, so the change events
    ''' this triggers in the other handler return without acting.
    ''' </summary>
    Private eventSuspendat As Boolean
    ''' <summary>
    ''' Raised on every text change with Suspend False; a handler that sets it True keeps Save and
    ''' Cancel from being enabled.
    ''' </summary>
    Public Event TextSchimbat(ByRef Suspend As Boolean)
    Public Event SalvareCancel(ByVal salvare As Boolean)
    ''' <summary>
    ''' Point of the last right-click in txtRTF, read by cmnText_Opening to find the word under the
    ''' mouse.
    ''' </summary>
    Dim pSpel As Point
    ''' <summary>
    ''' The Word instance is created with the control; CkSpell and the context menu call
    ''' CheckSpelling and GetSpellingSuggestions on it.
    ''' </summary>
    Dim wa As New Microsoft.Office.Interop.Word.Application
    Dim wd As Microsoft.Office.Interop.Word.Document
    ''' <summary>
    ''' Characters that end a word when cmnText_Opening scans outward from the click point.
    ''' </summary>
    Dim stopSpell() As String = {" ", ",", ".", "-"}
    ''' <summary>
    ''' Documentul e RTF sau Normal
    ''' </summary>
    Public Property RtfText() As String
        Get
            Return txtRTF.Rtf

        End Get
        Set(ByVal value As String)
            ' An empty string clears the box instead of being assigned to Rtf.
            If value = "" Then
                txtRTF.Clear()
            Else
                txtRTF.Rtf = value
            End If

        End Set
    End Property
    Public Property RtfSelectedText() As String
        Get
            Return txtRTF.Rtf

        End Get
        Set(ByVal value As String)
            If value = "" Then
                txtRTF.Clear()
            Else
                txtRTF.Rtf = value
            End If

        End Set
    End Property
    Public ReadOnly Property RtfFocused() As Boolean
        Get
            Return txtRTF.Focused
        End Get
    End Property
    Public WriteOnly Property TextInitial() As String

        Set(ByVal value As String)
            If value = "" Then
                txtRTF.Clear()
            Else
                txtRTF.Rtf = PrelucrareLinks(value)
            End If


        End Set

    End Property
    Private Function PrelucrareLinks(ByVal value As String) As String
        Dim y As Integer = 0
        Dim list As New ArrayList
        While y > -1 AndAlso y <= value.Length
            y = value.IndexOf("\v #", y)
            If y > -1 Then
                list.Add(y)
                y = y + 30
            End If
        End While
        Return value
    End Function
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        txtRTF.Font = My.Settings.FontRtfEditor
    End Sub
    Public Sub SalvareSauCancel(ByVal salvare As Boolean)
        ' Save is enabled only after a text change that was not suspended, so the event fires at
        ' most once per edit; a repeated call, or one with no pending change, does nothing.
        If btnSalvare.Enabled = True Then
            RaiseEvent SalvareCancel(salvare)
            btnSalvare.Enabled = False
            btnCancel.Enabled = False
        Else

        End If
    End Sub

    Private Sub CkSpell()
        ' Removes old highlighting from the whole text before marking words again.
        txtRTF.SelectAll()
        txtRTF.SelectionBackColor = Color.Transparent
        Dim p As Integer
        ' Split with no arguments splits on whitespace, so punctuation stays attached to the word
        ' passed to Word.
        For Each s In txtRTF.Text.Split
            If wa.CheckSpelling(s) = False Then
                ' p starts at 0 and moves past each match, so a repeated misspelling is found at
                ' its next occurrence rather than at the first one again.
                txtRTF.Find(s, p, RichTextBoxFinds.WholeWord)
                txtRTF.SelectionBackColor = Color.Yellow
                p = txtRTF.SelectionStart + txtRTF.SelectionLength
            End If
        Next
        txtRTF.DeselectAll()
    End Sub
    ''' <summary>
    ''' Apasat stanga Indent
    ''' </summary>
    Private Sub txtIndentLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIndentLeft.Click
        ' A nonzero indent converts to True, so the left button does nothing once the indent is 0.
        If txtRTF.SelectionIndent Then
            txtRTF.SelectionIndent -= 30

        End If
    End Sub
    ''' <summary>
    ''' Apasat dreapta Indent
    ''' </summary>
    Private Sub btnIndentRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndentRight.Click
        ' Steps of 30 pixels stop once the indent exceeds the box width minus 40.
        If txtRTF.SelectionIndent <= txtRTF.Width - 40 Then
            txtRTF.SelectionIndent += 30

        End If
    End Sub
    ''' <summary>
    ''' Modificat Bold
    ''' </summary>
    Private Sub btnBold_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBold.CheckedChanged, btnItalic.CheckedChanged
        btnBold.BackColor = IIf(btnBold.Checked = True, Color.DimGray, Color.Transparent)
        btnItalic.BackColor = IIf(btnItalic.Checked = True, Color.DimGray, Color.Transparent)
        ' Skipped while txtRTF_SelectionChanged is setting the buttons, and when the selection
        ' mixes fonts so that SelectionFont is Nothing. Both checkboxes are read each time, so
        ' bold and italic combine: bold checked and italic unchecked gives Bold Or Regular, which
        ' is Bold.
        If eventSuspendat = False AndAlso txtRTF.SelectionFont IsNot Nothing Then
            eventSuspendat = True
            txtRTF.SelectionFont = New Font(txtRTF.SelectionFont, _
                IIf(btnBold.Checked, FontStyle.Bold, FontStyle.Regular) Or _
                IIf(btnItalic.Checked, FontStyle.Italic, FontStyle.Regular))
            eventSuspendat = False
        Else
        End If

    End Sub



    Private Sub txtRTF_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRTF.SelectionChanged
        ' Copies the selection's font into the buttons; the flag stops the CheckedChanged handler
        ' from writing the font back.
        If (eventSuspendat Or IsNothing(txtRTF.SelectionFont)) = False Then
            eventSuspendat = True
            btnItalic.Checked = txtRTF.SelectionFont.Italic
            btnBold.Checked = txtRTF.SelectionFont.Bold
            ' The caption of btnFontMic also serves as the current size display.
            btnFontMic.Text = txtRTF.SelectionFont.Size
            eventSuspendat = False
        Else
        End If
    End Sub

    Private Sub btnItalic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItalic.Click

    End Sub

    Private Sub btnFontMare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontMare.Click
        If txtRTF.SelectionFont Is Nothing Then Exit Sub
        ' Size is a Single converted to Integer, so fractional sizes are rounded before stepping.
        Dim a As Integer = txtRTF.SelectionFont.Size
        ' Growing stops at 30; shrinking in btnFontMic_Click stops at 1.
        If a >= 30 Then Exit Sub
        txtRTF.SelectionFont = New Font(txtRTF.SelectionFont.FontFamily, a + 1, txtRTF.SelectionFont.Style)
        btnFontMic.Text = txtRTF.SelectionFont.Size
    End Sub

    Private Sub btnFontMic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFontMic.Click
        If txtRTF.SelectionFont Is Nothing Then Exit Sub
        Dim a As Integer = txtRTF.SelectionFont.Size
        If a = 1 Then Exit Sub
        txtRTF.SelectionFont = New Font(txtRTF.SelectionFont.FontFamily.Name, a - 1, txtRTF.SelectionFont.Style)
        btnFontMic.Text = txtRTF.SelectionFont.Size
    End Sub

    Private Sub btnOpenFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFont.Click
        Dim FontD As New FontDialog
        FontD.Font = txtRTF.SelectionFont
        FontD.ShowColor = True
        If FontD.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtRTF.SelectionFont = FontD.Font
            txtRTF.SelectionColor = FontD.Color
            ' The chosen family and size, without style, become the font the constructor applies
            ' to the next editor created.
            My.Settings.FontRtfEditor = New Font(FontD.Font.FontFamily, FontD.Font.Size, FontStyle.Regular)
            btnFontMic.Text = txtRTF.SelectionFont.Size
        End If
    End Sub

    Private Sub txtRTF_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRTF.TextChanged
        Dim _Suspend As Boolean = False
        ' _Suspend is passed ByRef, so after RaiseEvent it holds whatever the handlers set.
        RaiseEvent TextSchimbat(_Suspend)
        If _Suspend = False Then
            btnSalvare.Enabled = True
            btnCancel.Enabled = True
        End If

    End Sub

    Private Sub btnSalvare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSalvare.Click
        SalvareSauCancel(True)

    End Sub

    Private Sub btnCancelCol1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        SalvareSauCancel(False)


    End Sub

    Private Sub btnClearFormat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearFormat.Click
        ' Reassigning plain Text drops all formatting, bullets and links while keeping the
        ' characters.
        Dim a As String = txtRTF.Text
        txtRTF.Clear()
        txtRTF.Text = a
    End Sub

    Private Sub txtBulet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBulet.Click
        txtRTF.SelectionBullet = Not txtRTF.SelectionBullet
        txtRTF.BulletIndent = 20
    End Sub

    Private Sub btnAlign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlign.Click

        ' SelectionAlignment cycles Left (0), Right (1), Center (2) and wraps around: from Center,
        ' 2 + 1 = 3 becomes 0, which is Left.
        Dim a As Integer = CInt(txtRTF.SelectionAlignment)
        a += 1
        If a = 3 Then a = 0
        txtRTF.SelectionAlignment = a
    End Sub

    Private Sub txtRTF_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtRTF.KeyDown
        ' ModifierKeys must equal Control exactly, so Ctrl+Shift+B is ignored. Toggling the button
        ' lets btnBold_CheckedChanged apply the style.
        If Control.ModifierKeys = Keys.Control AndAlso e.KeyCode = Keys.B Then
            btnBold.Checked = Not btnBold.Checked
        End If
        If Control.ModifierKeys = Keys.Control AndAlso e.KeyCode = Keys.I Then
            btnItalic.Checked = Not btnItalic.Checked
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub txtRTF_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRTF.GotFocus
    End Sub

    Private Sub btnCheckSpell_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCheckSpell.Click
        CkSpell()
    End Sub

    Private Function CreateClipboardDataObject(ByVal txt As String) As DataObject
        Clipboard.Clear()
        Dim clipboardData As New DataObject
        ' Store RTB as Rich Text Format data.
        clipboardData.SetData(DataFormats.Rtf, txt)
        Return clipboardData
    End Function


    Private Sub cmnText_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmnText.Opening
        ' A nonzero length converts to True; when the box is empty the menu is left as it was.
        If txtRTF.Text.Length Then
            Dim postion As Integer = txtRTF.GetCharIndexFromPosition(pSpel)
            Dim start, stop_ As Integer
            Dim carac_ As String = ""
            ' Both scans check the clicked character first. start walks left to a stop character
            ' or to -1, and stop_ walks right to a stop character or the last index, moving one
            ' past the end if that last character is not a stop. For "ab cd" clicked on d (index
            ' 4), start ends at 2 and stop_ at 5, so Select(3, 2) selects "cd".
            start = postion + 1
            stop_ = postion - 1
            While stopSpell.Contains(carac_) = False
                start -= 1
                If start = -1 Then
                    carac_ = " "
                Else
                    carac_ = txtRTF.Text(start)
                End If
            End While
            carac_ = ""
            While stopSpell.Contains(carac_) = False And stop_ < txtRTF.Text.Length - 1
                stop_ += 1
                carac_ = txtRTF.Text(stop_)
            End While
            If stopSpell.Contains(carac_) = False Then stop_ += 1


            txtRTF.Select(start + 1, stop_ - start - 1)
            ' The menu is rebuilt on every opening, with handlers attached to the new items.
            cmnText.Items.Clear()
            Dim mnuClearSpell As New ToolStripMenuItem("ClearSpell")
            mnuClearSpell.Name = "clear"
            cmnText.Items.Add(mnuClearSpell)
            AddHandler mnuClearSpell.Click, AddressOf Spell
            Dim sep As New ToolStripSeparator
            cmnText.Items.Add(sep)
            ' Only words that CkSpell marked yellow get suggestions; otherwise the word is
            ' deselected and the menu holds just ClearSpell.
            If txtRTF.SelectionBackColor = Color.Yellow Then
                For Each cspell As Microsoft.Office.Interop.Word.SpellingSuggestion In wa.GetSpellingSuggestions(txtRTF.SelectedText)
                    Dim mnu As New ToolStripMenuItem(cspell.Name)
                    cmnText.Items.Add(mnu)
                    AddHandler mnu.Click, AddressOf Spell
                Next
            Else
                txtRTF.DeselectAll()
            End If
        End If
    End Sub

    Private Sub icRtfEditor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        wd = wa.Documents.Add
    End Sub

    Private Sub txtRTF_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtRTF.MouseDown
        If e.Button = MouseButtons.Right Then
            pSpel = e.Location
        End If

    End Sub
    Private Sub Spell(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Items are told apart by Name: the ClearSpell item is named clear, and suggestion items
        ' carry the replacement word in Text.
        If sender.name = "clear" Then
            txtRTF.SelectAll()
            txtRTF.SelectionBackColor = Color.Transparent
            txtRTF.DeselectAll()
        Else : txtRTF.SelectedText = sender.text
            CkSpell()
        End If
    End Sub

    Private Sub richTextBoxEx1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtRTF.LinkClicked
        ' Link text must contain '#'; the segment after the first '#' is a file name resolved
        ' under ImgCapture in the startup folder. GetFullPath resolves '..' parts, so a name that
        ' leads outside that folder is ignored. For example, Imagine#x.bmp opens ImgCapture\x.bmp
        ' with its default program.
        Dim baseDir As String = System.IO.Path.GetFullPath(Application.StartupPath & "\ImgCapture\")
        If Not e.LinkText.Contains("#") Then Exit Sub
        Dim target As String = System.IO.Path.GetFullPath(baseDir & e.LinkText.Split("#")(1))
        If Not target.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase) Then Exit Sub
        System.Diagnostics.Process.Start(target)
    End Sub

    Private Sub btnInsertPictures_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInsertPictures.Click
        ' Spaces in the selected link name are replaced by underscores only if the user agrees;
        ' declining cancels the insert. The length stays the same, so Select(p1, len1) reselects
        ' the renamed text.
        If txtRTF.SelectedText.Contains(" ") Then
            If MsgBox("Numele linkului trebuie sa nu conțină spații, înlocuim cu ""_"" ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim p1 As Integer = txtRTF.SelectionStart
                Dim len1 As Integer = txtRTF.SelectedText.Length
                Dim s As String = txtRTF.SelectedText.Replace(" ", "_")
                txtRTF.SelectedText = s
                txtRTF.Select(p1, len1)
            Else
                Exit Sub
            End If
        End If
        If Clipboard.GetDataObject Is Nothing = False Then
            Dim z1 As System.Windows.Forms.IDataObject = Clipboard.GetDataObject
            If z1.GetDataPresent(System.Windows.Forms.DataFormats.Bitmap) Then
                Dim zz As System.Drawing.Image = z1.GetData(System.Windows.Forms.DataFormats.Bitmap, True)
                ' The file name comes from the current time with ':' and '/' replaced by '.',
                ' since neither character may appear in a file name.
                Dim name1 As String = Now.ToString.Replace(":", ".").Replace("/", ".") & ".bmp"
                zz.Save(Application.StartupPath & "\ImgCapture\" & name1, System.Drawing.Imaging.ImageFormat.Bmp)
                zz.Dispose()
                ' With no selection the link text is Imagine; otherwise the selected text is
                ' removed and reused as the link text.
                If txtRTF.SelectedText.Length = 0 Then
                    InsertLinckImagine("Imagine", name1)
                Else
                    Dim str As String = txtRTF.SelectedText
                    txtRTF.SelectedText = "" 'sterg continutul linkului
                    InsertLinckImagine(str, name1)
                End If
            Else
                MsgBox("Nu am imagine in Clipboard", MsgBoxStyle.Exclamation)
            End If
        Else
            MsgBox("Nu am imagine in Clipboard", MsgBoxStyle.Exclamation)
        End If
    End Sub
    Private Sub InsertLinckImagine(ByVal text As String, ByVal HLink As String)
        Dim d As Integer = txtRTF.SelectionStart
        ' Links are opened by richTextBoxEx1_LinkClicked, which acts only on link text that
        ' contains '#'.
        txtRTF.InsertLink(text, HLink)
    End Sub
End Class
