Partial Class frmFisaContractM
    Inherits torvaTia.isForm

    Friend WithEvents tab As System.Windows.Forms.TabControl = tabMain
    Friend WithEvents pagActeAditionale As System.Windows.Forms.TabPage
    Friend WithEvents icgCMaa As torvaTia.isGrid

    Private Sub InitializeComponent()
        Me.pagActeAditionale = New System.Windows.Forms.TabPage()
        Me.icgCMaa = New torvaTia.isGrid()
        Me.tabMain.SuspendLayout()
        Me.pagActeAditionale.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pagActeAditionale)
        Me.tabMain.Size = New System.Drawing.Size(714, 369)
        Me.tabMain.Controls.SetChildIndex(Me.pagActeAditionale, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagGenerale, 0)
        '
        'pagActeAditionale
        '
        Me.pagActeAditionale.Controls.Add(Me.icgCMaa)
        Me.pagActeAditionale.Location = New System.Drawing.Point(4, 22)
        Me.pagActeAditionale.Name = "pagActeAditionale"
        Me.pagActeAditionale.Padding = New System.Windows.Forms.Padding(3)
        Me.pagActeAditionale.Size = New System.Drawing.Size(706, 343)
        Me.pagActeAditionale.TabIndex = 1
        Me.pagActeAditionale.Text = "Acte adiționale"
        Me.pagActeAditionale.UseVisualStyleBackColor = True
        '
        'icgCMaa
        '
        Me.icgCMaa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgCMaa.ispWhereInterogare = ""
        Me.icgCMaa.ispIdInterogare = -1
        Me.icgCMaa.Location = New System.Drawing.Point(3, 3)
        Me.icgCMaa.Name = "icgCMaa"
        Me.icgCMaa.Size = New System.Drawing.Size(700, 337)
        Me.icgCMaa.TabIndex = 1
        '
        'frmFisaContractM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(714, 419)
        Me.Name = "frmFisaContractM"
        Me.tabMain.ResumeLayout(False)
        Me.pagActeAditionale.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
