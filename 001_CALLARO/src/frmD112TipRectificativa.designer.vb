<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmD112TipRectificativa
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
        Me.panTipRect = New System.Windows.Forms.GroupBox
        Me.rbtRob_1 = New System.Windows.Forms.RadioButton
        Me.rbtAR_5 = New System.Windows.Forms.RadioButton
        Me.rbtDB_2 = New System.Windows.Forms.RadioButton
        Me.rbtAS_8 = New System.Windows.Forms.RadioButton
        Me.rbtACS_7 = New System.Windows.Forms.RadioButton
        Me.rbtIF_3 = New System.Windows.Forms.RadioButton
        Me.rbtDR = New System.Windows.Forms.RadioButton
        Me.rbtDI = New System.Windows.Forms.RadioButton
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.rbtDR_9 = New System.Windows.Forms.RadioButton
        Me.panTipRect.SuspendLayout()
        Me.SuspendLayout()
        '
        'panTipRect
        '
        Me.panTipRect.Controls.Add(Me.rbtDR_9)
        Me.panTipRect.Controls.Add(Me.rbtRob_1)
        Me.panTipRect.Controls.Add(Me.rbtAR_5)
        Me.panTipRect.Controls.Add(Me.rbtDB_2)
        Me.panTipRect.Controls.Add(Me.rbtAS_8)
        Me.panTipRect.Controls.Add(Me.rbtACS_7)
        Me.panTipRect.Controls.Add(Me.rbtIF_3)
        Me.panTipRect.Enabled = False
        Me.panTipRect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.panTipRect.Location = New System.Drawing.Point(8, 77)
        Me.panTipRect.Margin = New System.Windows.Forms.Padding(2)
        Me.panTipRect.Name = "panTipRect"
        Me.panTipRect.Padding = New System.Windows.Forms.Padding(2)
        Me.panTipRect.Size = New System.Drawing.Size(399, 242)
        Me.panTipRect.TabIndex = 0
        Me.panTipRect.TabStop = False
        Me.panTipRect.Text = "Tip Rectificativă"
        '
        'rbtRob_1
        '
        Me.rbtRob_1.Checked = True
        Me.rbtRob_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtRob_1.Location = New System.Drawing.Point(10, 27)
        Me.rbtRob_1.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtRob_1.Name = "rbtRob_1"
        Me.rbtRob_1.Size = New System.Drawing.Size(385, 21)
        Me.rbtRob_1.TabIndex = 14
        Me.rbtRob_1.TabStop = True
        Me.rbtRob_1.Text = "Rectificativă simplă"
        Me.rbtRob_1.UseVisualStyleBackColor = True
        '
        'rbtAR_5
        '
        Me.rbtAR_5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtAR_5.Location = New System.Drawing.Point(10, 114)
        Me.rbtAR_5.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtAR_5.Name = "rbtAR_5"
        Me.rbtAR_5.Size = New System.Drawing.Size(385, 21)
        Me.rbtAR_5.TabIndex = 13
        Me.rbtAR_5.Text = "Anularea Rezervei"
        Me.rbtAR_5.UseVisualStyleBackColor = True
        '
        'rbtDB_2
        '
        Me.rbtDB_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtDB_2.Location = New System.Drawing.Point(10, 52)
        Me.rbtDB_2.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtDB_2.Name = "rbtDB_2"
        Me.rbtDB_2.Size = New System.Drawing.Size(385, 21)
        Me.rbtDB_2.TabIndex = 12
        Me.rbtDB_2.Text = "Drepturi Bănești"
        Me.rbtDB_2.UseVisualStyleBackColor = True
        '
        'rbtAS_8
        '
        Me.rbtAS_8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtAS_8.Location = New System.Drawing.Point(10, 174)
        Me.rbtAS_8.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtAS_8.Name = "rbtAS_8"
        Me.rbtAS_8.Size = New System.Drawing.Size(385, 21)
        Me.rbtAS_8.TabIndex = 10
        Me.rbtAS_8.Text = "Acordarea unor salarii"
        Me.rbtAS_8.UseVisualStyleBackColor = True
        '
        'rbtACS_7
        '
        Me.rbtACS_7.Enabled = False
        Me.rbtACS_7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtACS_7.Location = New System.Drawing.Point(10, 146)
        Me.rbtACS_7.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtACS_7.Name = "rbtACS_7"
        Me.rbtACS_7.Size = New System.Drawing.Size(385, 21)
        Me.rbtACS_7.TabIndex = 9
        Me.rbtACS_7.Text = "Acordarea cumulat de sume (AJOFM,CNAS,CNPP,ANPIS)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & ")"
        Me.rbtACS_7.UseVisualStyleBackColor = True
        '
        'rbtIF_3
        '
        Me.rbtIF_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtIF_3.Location = New System.Drawing.Point(10, 83)
        Me.rbtIF_3.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtIF_3.Name = "rbtIF_3"
        Me.rbtIF_3.Size = New System.Drawing.Size(385, 21)
        Me.rbtIF_3.TabIndex = 8
        Me.rbtIF_3.Text = "Inspecție Fiscală"
        Me.rbtIF_3.UseVisualStyleBackColor = True
        '
        'rbtDR
        '
        Me.rbtDR.Location = New System.Drawing.Point(207, 35)
        Me.rbtDR.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtDR.Name = "rbtDR"
        Me.rbtDR.Size = New System.Drawing.Size(133, 16)
        Me.rbtDR.TabIndex = 1
        Me.rbtDR.Text = "Declaraţie Rectificativă"
        Me.rbtDR.UseVisualStyleBackColor = True
        '
        'rbtDI
        '
        Me.rbtDI.Checked = True
        Me.rbtDI.Location = New System.Drawing.Point(8, 35)
        Me.rbtDI.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtDI.Name = "rbtDI"
        Me.rbtDI.Size = New System.Drawing.Size(133, 16)
        Me.rbtDI.TabIndex = 2
        Me.rbtDI.TabStop = True
        Me.rbtDI.Text = "Declaraţie Initială"
        Me.rbtDI.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(330, 323)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(77, 21)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(249, 323)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(77, 21)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'rbtDR_9
        '
        Me.rbtDR_9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtDR_9.Location = New System.Drawing.Point(10, 204)
        Me.rbtDR_9.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtDR_9.Name = "rbtDR_9"
        Me.rbtDR_9.Size = New System.Drawing.Size(385, 23)
        Me.rbtDR_9.TabIndex = 15
        Me.rbtDR_9.Text = "Declarație rectificativă depusă ca urmare a unei notificări de conformare"
        Me.rbtDR_9.UseVisualStyleBackColor = True
        '
        'frmD112TipRectificativa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(422, 364)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.rbtDI)
        Me.Controls.Add(Me.rbtDR)
        Me.Controls.Add(Me.panTipRect)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmD112TipRectificativa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tip D112"
        Me.panTipRect.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panTipRect As System.Windows.Forms.GroupBox
    Friend WithEvents rbtAR_5 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtDB_2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtAS_8 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtACS_7 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtIF_3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtDR As System.Windows.Forms.RadioButton
    Friend WithEvents rbtDI As System.Windows.Forms.RadioButton
    Friend WithEvents rbtRob_1 As System.Windows.Forms.RadioButton
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbtDR_9 As System.Windows.Forms.RadioButton

End Class
