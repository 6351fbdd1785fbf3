<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isRtfEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isRtfEditor))
        Me.txtRTF = New RichTextBoxLinks.RichTextBoxEx()
        Me.cmnText = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ZzToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.barCol1 = New System.Windows.Forms.ToolStrip()
        Me.txtIndentLeft = New System.Windows.Forms.ToolStripButton()
        Me.btnIndentRight = New System.Windows.Forms.ToolStripButton()
        Me.txtBulet = New System.Windows.Forms.ToolStripButton()
        Me.btnAlign = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBold = New System.Windows.Forms.ToolStripButton()
        Me.btnItalic = New System.Windows.Forms.ToolStripButton()
        Me.btnFontMic = New System.Windows.Forms.ToolStripButton()
        Me.btnFontMare = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenFont = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClearFormat = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSalvare = New System.Windows.Forms.ToolStripButton()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.btnCheckSpell = New System.Windows.Forms.ToolStripButton()
        Me.btnInsertPictures = New System.Windows.Forms.ToolStripButton()
        Me.cmnText.SuspendLayout()
        Me.barCol1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtRTF
        '
        Me.txtRTF.AcceptsTab = True
        Me.txtRTF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtRTF.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRTF.BulletIndent = 2
        Me.txtRTF.ContextMenuStrip = Me.cmnText
        Me.txtRTF.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtRTF.HideSelection = False
        Me.txtRTF.Location = New System.Drawing.Point(5, 30)
        Me.txtRTF.Name = "txtRTF"
        Me.txtRTF.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.ForcedBoth
        Me.txtRTF.ShowSelectionMargin = True
        Me.txtRTF.Size = New System.Drawing.Size(499, 321)
        Me.txtRTF.TabIndex = 7
        Me.txtRTF.TabStop = False
        Me.txtRTF.Text = "123456789012345678901234567890123456789012345678"
        '
        'cmnText
        '
        Me.cmnText.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZzToolStripMenuItem})
        Me.cmnText.Name = "cmnText"
        Me.cmnText.Size = New System.Drawing.Size(85, 26)
        '
        'ZzToolStripMenuItem
        '
        Me.ZzToolStripMenuItem.Name = "ZzToolStripMenuItem"
        Me.ZzToolStripMenuItem.Size = New System.Drawing.Size(84, 22)
        Me.ZzToolStripMenuItem.Text = "zz"
        '
        'barCol1
        '
        Me.barCol1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txtIndentLeft, Me.btnIndentRight, Me.txtBulet, Me.btnAlign, Me.ToolStripSeparator2, Me.btnBold, Me.btnItalic, Me.btnFontMic, Me.btnFontMare, Me.btnOpenFont, Me.ToolStripSeparator1, Me.btnClearFormat, Me.ToolStripSeparator3, Me.btnSalvare, Me.btnCancel, Me.btnCheckSpell, Me.btnInsertPictures})
        Me.barCol1.Location = New System.Drawing.Point(0, 0)
        Me.barCol1.Name = "barCol1"
        Me.barCol1.Size = New System.Drawing.Size(509, 25)
        Me.barCol1.TabIndex = 8
        Me.barCol1.Text = "ToolStrip3"
        '
        'txtIndentLeft
        '
        Me.txtIndentLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.txtIndentLeft.Image = CType(resources.GetObject("txtIndentLeft.Image"), System.Drawing.Image)
        Me.txtIndentLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.txtIndentLeft.Name = "txtIndentLeft"
        Me.txtIndentLeft.Size = New System.Drawing.Size(23, 22)
        '
        'btnIndentRight
        '
        Me.btnIndentRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIndentRight.Image = CType(resources.GetObject("btnIndentRight.Image"), System.Drawing.Image)
        Me.btnIndentRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIndentRight.Name = "btnIndentRight"
        Me.btnIndentRight.Size = New System.Drawing.Size(23, 22)
        '
        'txtBulet
        '
        Me.txtBulet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.txtBulet.Image = CType(resources.GetObject("txtBulet.Image"), System.Drawing.Image)
        Me.txtBulet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.txtBulet.Name = "txtBulet"
        Me.txtBulet.Size = New System.Drawing.Size(23, 22)
        Me.txtBulet.Text = "Bullet"
        '
        'btnAlign
        '
        Me.btnAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlign.Image = CType(resources.GetObject("btnAlign.Image"), System.Drawing.Image)
        Me.btnAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlign.Name = "btnAlign"
        Me.btnAlign.Size = New System.Drawing.Size(23, 22)
        Me.btnAlign.Text = "Bullet"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnBold
        '
        Me.btnBold.BackColor = System.Drawing.Color.Transparent
        Me.btnBold.CheckOnClick = True
        Me.btnBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBold.Image = CType(resources.GetObject("btnBold.Image"), System.Drawing.Image)
        Me.btnBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(23, 22)
        '
        'btnItalic
        '
        Me.btnItalic.BackColor = System.Drawing.Color.Transparent
        Me.btnItalic.CheckOnClick = True
        Me.btnItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnItalic.Image = CType(resources.GetObject("btnItalic.Image"), System.Drawing.Image)
        Me.btnItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItalic.Name = "btnItalic"
        Me.btnItalic.Size = New System.Drawing.Size(23, 22)
        '
        'btnFontMic
        '
        Me.btnFontMic.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnFontMic.ForeColor = System.Drawing.Color.Red
        Me.btnFontMic.Image = CType(resources.GetObject("btnFontMic.Image"), System.Drawing.Image)
        Me.btnFontMic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFontMic.Name = "btnFontMic"
        Me.btnFontMic.Size = New System.Drawing.Size(44, 22)
        Me.btnFontMic.Text = "11"
        '
        'btnFontMare
        '
        Me.btnFontMare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFontMare.Image = CType(resources.GetObject("btnFontMare.Image"), System.Drawing.Image)
        Me.btnFontMare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFontMare.Name = "btnFontMare"
        Me.btnFontMare.Size = New System.Drawing.Size(23, 22)
        '
        'btnOpenFont
        '
        Me.btnOpenFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenFont.Image = CType(resources.GetObject("btnOpenFont.Image"), System.Drawing.Image)
        Me.btnOpenFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenFont.Name = "btnOpenFont"
        Me.btnOpenFont.Size = New System.Drawing.Size(23, 22)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnClearFormat
        '
        Me.btnClearFormat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClearFormat.Image = CType(resources.GetObject("btnClearFormat.Image"), System.Drawing.Image)
        Me.btnClearFormat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearFormat.Name = "btnClearFormat"
        Me.btnClearFormat.Size = New System.Drawing.Size(23, 22)
        Me.btnClearFormat.Text = "Clear Format"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnSalvare
        '
        Me.btnSalvare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSalvare.Enabled = False
        Me.btnSalvare.Image = CType(resources.GetObject("btnSalvare.Image"), System.Drawing.Image)
        Me.btnSalvare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSalvare.Name = "btnSalvare"
        Me.btnSalvare.Size = New System.Drawing.Size(23, 22)
        '
        'btnCancel
        '
        Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCancel.Enabled = False
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(23, 22)
        Me.btnCancel.Text = "btnCancel"
        '
        'btnCheckSpell
        '
        Me.btnCheckSpell.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCheckSpell.Image = CType(resources.GetObject("btnCheckSpell.Image"), System.Drawing.Image)
        Me.btnCheckSpell.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCheckSpell.Name = "btnCheckSpell"
        Me.btnCheckSpell.Size = New System.Drawing.Size(23, 22)
        Me.btnCheckSpell.Text = "ToolStripButton1"
        '
        'btnInsertPictures
        '
        Me.btnInsertPictures.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnInsertPictures.Image = CType(resources.GetObject("btnInsertPictures.Image"), System.Drawing.Image)
        Me.btnInsertPictures.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnInsertPictures.Name = "btnInsertPictures"
        Me.btnInsertPictures.Size = New System.Drawing.Size(23, 22)
        Me.btnInsertPictures.Text = "Insert Imagine"
        '
        'icRtfEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.txtRTF)
        Me.Controls.Add(Me.barCol1)
        Me.Name = "icRtfEditor"
        Me.Size = New System.Drawing.Size(509, 358)
        Me.cmnText.ResumeLayout(False)
        Me.barCol1.ResumeLayout(False)
        Me.barCol1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtRTF As RichTextBoxLinks.RichTextBoxEx
    Friend WithEvents barCol1 As System.Windows.Forms.ToolStrip
    Public WithEvents btnSalvare As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtIndentLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnIndentRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFontMare As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFontMic As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOpenFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnClearFormat As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtBulet As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCheckSpell As System.Windows.Forms.ToolStripButton
    Public WithEvents cmnText As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ZzToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnInsertPictures As System.Windows.Forms.ToolStripButton

End Class
