<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTabelPivot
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTabelPivot))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstVertical = New System.Windows.Forms.ListBox()
        Me.lstOrizontal = New System.Windows.Forms.ListBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rbtSUM = New System.Windows.Forms.RadioButton()
        Me.rbtCOUNT = New System.Windows.Forms.RadioButton()
        Me.rbtMIN = New System.Windows.Forms.RadioButton()
        Me.rbtMAX = New System.Windows.Forms.RadioButton()
        Me.rbtAVERAGE = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(36, 24)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "VERTICAL"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(354, 24)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 18)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "ORIZONTAL"
        '
        'lstVertical
        '
        Me.lstVertical.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstVertical.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVertical.FormattingEnabled = True
        Me.lstVertical.ItemHeight = 16
        Me.lstVertical.Location = New System.Drawing.Point(39, 49)
        Me.lstVertical.Margin = New System.Windows.Forms.Padding(2)
        Me.lstVertical.Name = "lstVertical"
        Me.lstVertical.Size = New System.Drawing.Size(300, 404)
        Me.lstVertical.TabIndex = 1
        '
        'lstOrizontal
        '
        Me.lstOrizontal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstOrizontal.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstOrizontal.FormattingEnabled = True
        Me.lstOrizontal.ItemHeight = 16
        Me.lstOrizontal.Location = New System.Drawing.Point(357, 49)
        Me.lstOrizontal.Margin = New System.Windows.Forms.Padding(2)
        Me.lstOrizontal.Name = "lstOrizontal"
        Me.lstOrizontal.Size = New System.Drawing.Size(320, 404)
        Me.lstOrizontal.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(607, 468)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 32)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(531, 468)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 32)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'rbtSUM
        '
        Me.rbtSUM.AutoSize = True
        Me.rbtSUM.Location = New System.Drawing.Point(19, 460)
        Me.rbtSUM.Name = "rbtSUM"
        Me.rbtSUM.Size = New System.Drawing.Size(49, 17)
        Me.rbtSUM.TabIndex = 3
        Me.rbtSUM.TabStop = True
        Me.rbtSUM.Text = "SUM"
        Me.rbtSUM.UseVisualStyleBackColor = True
        '
        'rbtCOUNT
        '
        Me.rbtCOUNT.AutoSize = True
        Me.rbtCOUNT.Location = New System.Drawing.Point(88, 460)
        Me.rbtCOUNT.Name = "rbtCOUNT"
        Me.rbtCOUNT.Size = New System.Drawing.Size(63, 17)
        Me.rbtCOUNT.TabIndex = 4
        Me.rbtCOUNT.TabStop = True
        Me.rbtCOUNT.Text = "COUNT"
        Me.rbtCOUNT.UseVisualStyleBackColor = True
        '
        'rbtMIN
        '
        Me.rbtMIN.AutoSize = True
        Me.rbtMIN.Location = New System.Drawing.Point(88, 483)
        Me.rbtMIN.Name = "rbtMIN"
        Me.rbtMIN.Size = New System.Drawing.Size(45, 17)
        Me.rbtMIN.TabIndex = 7
        Me.rbtMIN.TabStop = True
        Me.rbtMIN.Text = "MIN"
        Me.rbtMIN.UseVisualStyleBackColor = True
        '
        'rbtMAX
        '
        Me.rbtMAX.AutoSize = True
        Me.rbtMAX.Location = New System.Drawing.Point(19, 483)
        Me.rbtMAX.Name = "rbtMAX"
        Me.rbtMAX.Size = New System.Drawing.Size(48, 17)
        Me.rbtMAX.TabIndex = 6
        Me.rbtMAX.TabStop = True
        Me.rbtMAX.Text = "MAX"
        Me.rbtMAX.UseVisualStyleBackColor = True
        '
        'rbtAVERAGE
        '
        Me.rbtAVERAGE.AutoSize = True
        Me.rbtAVERAGE.Location = New System.Drawing.Point(157, 460)
        Me.rbtAVERAGE.Name = "rbtAVERAGE"
        Me.rbtAVERAGE.Size = New System.Drawing.Size(76, 17)
        Me.rbtAVERAGE.TabIndex = 5
        Me.rbtAVERAGE.TabStop = True
        Me.rbtAVERAGE.Text = "AVERAGE"
        Me.rbtAVERAGE.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(2, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(491, 12)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(122, 30)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 11
        Me.PictureBox2.TabStop = False
        '
        'frmTabelPivot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(688, 512)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.rbtAVERAGE)
        Me.Controls.Add(Me.rbtMIN)
        Me.Controls.Add(Me.rbtMAX)
        Me.Controls.Add(Me.rbtCOUNT)
        Me.Controls.Add(Me.rbtSUM)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lstOrizontal)
        Me.Controls.Add(Me.lstVertical)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmTabelPivot"
        Me.Text = "frmSetTabelPivot"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstVertical As System.Windows.Forms.ListBox
    Friend WithEvents lstOrizontal As System.Windows.Forms.ListBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbtSUM As System.Windows.Forms.RadioButton
    Friend WithEvents rbtCOUNT As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMIN As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMAX As System.Windows.Forms.RadioButton
    Friend WithEvents rbtAVERAGE As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
