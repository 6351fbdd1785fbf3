<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTask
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTask))
        Me.cmbAmanat = New System.Windows.Forms.ComboBox()
        Me.btnAmanat = New System.Windows.Forms.Button()
        Me.btnRezolvat = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtDetalii = New System.Windows.Forms.RichTextBox()
        Me.icgTaskuri = New torvaTia.isGrid()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbAmanat
        '
        Me.cmbAmanat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmanat.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbAmanat.FormattingEnabled = True
        Me.cmbAmanat.Items.AddRange(New Object() {" 5 minute", "10 minute", "15 minute", "30 minute", " 1 oră", " 2 ore", " 4 ore", " 8 ore", "12 ore", " 1 zi", " 2 zile", " 3 zile", " 4 zile", " 1 săptămână", " 2 săptămâni"})
        Me.cmbAmanat.Location = New System.Drawing.Point(12, 372)
        Me.cmbAmanat.Name = "cmbAmanat"
        Me.cmbAmanat.Size = New System.Drawing.Size(207, 21)
        Me.cmbAmanat.TabIndex = 1
        '
        'btnAmanat
        '
        Me.btnAmanat.Location = New System.Drawing.Point(225, 372)
        Me.btnAmanat.Name = "btnAmanat"
        Me.btnAmanat.Size = New System.Drawing.Size(75, 21)
        Me.btnAmanat.TabIndex = 2
        Me.btnAmanat.Text = "Amânat"
        Me.btnAmanat.UseVisualStyleBackColor = True
        '
        'btnRezolvat
        '
        Me.btnRezolvat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRezolvat.Location = New System.Drawing.Point(517, 372)
        Me.btnRezolvat.Name = "btnRezolvat"
        Me.btnRezolvat.Size = New System.Drawing.Size(75, 21)
        Me.btnRezolvat.TabIndex = 3
        Me.btnRezolvat.Text = "Rezolvat"
        Me.btnRezolvat.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 50)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.Blue
        Me.TextBox1.Location = New System.Drawing.Point(68, 12)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(514, 19)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = "test denumire"
        '
        'txtDetalii
        '
        Me.txtDetalii.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDetalii.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDetalii.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtDetalii.Location = New System.Drawing.Point(68, 28)
        Me.txtDetalii.Name = "txtDetalii"
        Me.txtDetalii.Size = New System.Drawing.Size(524, 68)
        Me.txtDetalii.TabIndex = 7
        Me.txtDetalii.Text = ""
        '
        'icgTaskuri
        '
        Me.icgTaskuri.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.icgTaskuri.BaraJosCountVizibil = False
        Me.icgTaskuri.BaraJosSortVizibil = False
        Me.icgTaskuri.BaraJosVizibil = False
        Me.icgTaskuri.BaraSusVizibil = True
        Me.icgTaskuri.btnAddVizibil = True
        Me.icgTaskuri.btnDeleteVizibil = True
        Me.icgTaskuri.btnEditVizibil = True
        Me.icgTaskuri.btnPrintVizibil = False
        Me.icgTaskuri.btnShowColumnsVizibil = True
        Me.icgTaskuri.DenumireTabel = "Denumirea Tabelului"
        Me.icgTaskuri.isGridEditabil = True
        Me.icgTaskuri.ispDenInterogare = ""
        Me.icgTaskuri.ispWhereInterogare = ""
        Me.icgTaskuri.ispIdInterogare = -1
        Me.icgTaskuri.Location = New System.Drawing.Point(12, 102)
        Me.icgTaskuri.Name = "icgTaskuri"
        Me.icgTaskuri.OnEditare = False
        Me.icgTaskuri.Size = New System.Drawing.Size(580, 264)
        Me.icgTaskuri.TabIndex = 0
        Me.icgTaskuri.txtFindVizibil = True
        '
        'frmTask
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(604, 401)
        Me.Controls.Add(Me.txtDetalii)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnRezolvat)
        Me.Controls.Add(Me.btnAmanat)
        Me.Controls.Add(Me.cmbAmanat)
        Me.Controls.Add(Me.icgTaskuri)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(620, 440)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(620, 440)
        Me.Name = "frmTask"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "   "
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents icgTaskuri As isGrid
    Friend WithEvents cmbAmanat As System.Windows.Forms.ComboBox
    Friend WithEvents btnAmanat As System.Windows.Forms.Button
    Friend WithEvents btnRezolvat As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents txtDetalii As System.Windows.Forms.RichTextBox
End Class
