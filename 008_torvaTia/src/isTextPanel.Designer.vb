<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isTextPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isTextPanel))
        Me.txt = New System.Windows.Forms.TextBox()
        Me.btn = New System.Windows.Forms.Button()
        Me.pan = New System.Windows.Forms.Panel()
        Me.lbl = New System.Windows.Forms.Label()
        Me.pan.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt
        '
        Me.txt.BackColor = System.Drawing.Color.Beige
        Me.txt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt.Location = New System.Drawing.Point(198, 0)
        Me.txt.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(384, 31)
        Me.txt.TabIndex = 6
        Me.txt.Text = "IIIIIIIIIIIIIII"
        '
        'btn
        '
        Me.btn.BackColor = System.Drawing.Color.Transparent
        Me.btn.BackgroundImage = CType(resources.GetObject("btn.BackgroundImage"), System.Drawing.Image)
        Me.btn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btn.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.btn.Dock = System.Windows.Forms.DockStyle.Right
        Me.btn.Location = New System.Drawing.Point(582, 0)
        Me.btn.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.btn.Name = "btn"
        Me.btn.Size = New System.Drawing.Size(40, 38)
        Me.btn.TabIndex = 5
        Me.btn.UseVisualStyleBackColor = False
        Me.btn.Visible = False
        '
        'pan
        '
        Me.pan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pan.Controls.Add(Me.txt)
        Me.pan.Controls.Add(Me.btn)
        Me.pan.Controls.Add(Me.lbl)
        Me.pan.Location = New System.Drawing.Point(0, 0)
        Me.pan.Margin = New System.Windows.Forms.Padding(6, 6, 6, 6)
        Me.pan.Name = "pan"
        Me.pan.Size = New System.Drawing.Size(622, 38)
        Me.pan.TabIndex = 7
        '
        'lbl
        '
        Me.lbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl.Location = New System.Drawing.Point(0, 0)
        Me.lbl.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lbl.Name = "lbl"
        Me.lbl.Size = New System.Drawing.Size(198, 38)
        Me.lbl.TabIndex = 7
        Me.lbl.Text = "IIIIIIIIIIIIIIIIIIIIIIIIIIII"
        Me.lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'isTextPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pan)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "isTextPanel"
        Me.Size = New System.Drawing.Size(622, 39)
        Me.pan.ResumeLayout(False)
        Me.pan.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents txt As System.Windows.Forms.TextBox
    Friend WithEvents btn As System.Windows.Forms.Button
    Friend WithEvents pan As System.Windows.Forms.Panel
    Friend WithEvents lbl As System.Windows.Forms.Label

End Class
