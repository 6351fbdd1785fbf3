<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutCALLARO
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Friend WithEvents prod As System.Windows.Forms.Label
    Friend WithEvents copyright As System.Windows.Forms.Label
    Friend WithEvents comp As System.Windows.Forms.Label
    Friend WithEvents vers As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutCALLARO))
        Me.prod = New System.Windows.Forms.Label
        Me.copyright = New System.Windows.Forms.Label
        Me.comp = New System.Windows.Forms.Label
        Me.vers = New System.Windows.Forms.Label
        Me.licență = New System.Windows.Forms.Label
        Me.updatelic = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'prod
        '
        Me.prod.AutoSize = True
        Me.prod.BackColor = System.Drawing.Color.Transparent
        Me.prod.Font = New System.Drawing.Font("Corbel", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.prod.ForeColor = System.Drawing.Color.White
        Me.prod.Location = New System.Drawing.Point(15, 9)
        Me.prod.Name = "prod"
        Me.prod.Size = New System.Drawing.Size(88, 26)
        Me.prod.TabIndex = 6
        Me.prod.Text = "Produsul"
        '
        'copyright
        '
        Me.copyright.BackColor = System.Drawing.Color.Transparent
        Me.copyright.Font = New System.Drawing.Font("Verdana", 8.0!)
        Me.copyright.ForeColor = System.Drawing.Color.White
        Me.copyright.Location = New System.Drawing.Point(12, 308)
        Me.copyright.Name = "copyright"
        Me.copyright.Size = New System.Drawing.Size(539, 62)
        Me.copyright.TabIndex = 7
        Me.copyright.Text = "copyright"
        '
        'comp
        '
        Me.comp.AutoSize = True
        Me.comp.BackColor = System.Drawing.Color.Transparent
        Me.comp.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.comp.ForeColor = System.Drawing.Color.White
        Me.comp.Location = New System.Drawing.Point(15, 86)
        Me.comp.Name = "comp"
        Me.comp.Size = New System.Drawing.Size(71, 16)
        Me.comp.TabIndex = 8
        Me.comp.Text = "Compania"
        '
        'vers
        '
        Me.vers.AutoSize = True
        Me.vers.BackColor = System.Drawing.Color.Transparent
        Me.vers.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.vers.ForeColor = System.Drawing.Color.White
        Me.vers.Location = New System.Drawing.Point(15, 45)
        Me.vers.Name = "vers"
        Me.vers.Size = New System.Drawing.Size(81, 16)
        Me.vers.TabIndex = 9
        Me.vers.Text = "Versiunea"
        '
        'licență
        '
        Me.licență.AutoSize = True
        Me.licență.BackColor = System.Drawing.Color.Transparent
        Me.licență.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.licență.ForeColor = System.Drawing.Color.White
        Me.licență.Location = New System.Drawing.Point(8, 213)
        Me.licență.Name = "licență"
        Me.licență.Size = New System.Drawing.Size(56, 16)
        Me.licență.TabIndex = 10
        Me.licență.Text = "Licență"
        '
        'updatelic
        '
        Me.updatelic.ActiveLinkColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.updatelic.BackColor = System.Drawing.Color.Transparent
        Me.updatelic.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.updatelic.ForeColor = System.Drawing.Color.White
        Me.updatelic.Image = CType(resources.GetObject("updatelic.Image"), System.Drawing.Image)
        Me.updatelic.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.updatelic.LinkColor = System.Drawing.Color.Aqua
        Me.updatelic.Location = New System.Drawing.Point(8, 247)
        Me.updatelic.Name = "updatelic"
        Me.updatelic.Size = New System.Drawing.Size(159, 16)
        Me.updatelic.TabIndex = 11
        Me.updatelic.TabStop = True
        Me.updatelic.Text = "Actualizare Licență"
        Me.updatelic.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.updatelic.VisitedLinkColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        '
        'AboutCALLARO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(563, 379)
        Me.Controls.Add(Me.updatelic)
        Me.Controls.Add(Me.licență)
        Me.Controls.Add(Me.vers)
        Me.Controls.Add(Me.comp)
        Me.Controls.Add(Me.copyright)
        Me.Controls.Add(Me.prod)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutCALLARO"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "AboutCALLARO"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents licență As System.Windows.Forms.Label
    Friend WithEvents updatelic As System.Windows.Forms.LinkLabel
End Class
