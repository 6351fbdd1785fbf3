<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddTichete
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddTichete))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtNrTichete = New System.Windows.Forms.TextBox()
        Me.lblValoare = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.rbtCadou = New System.Windows.Forms.RadioButton()
        Me.rbtMasa = New System.Windows.Forms.RadioButton()
        Me.txtValTichet = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnNrMax = New System.Windows.Forms.Button()
        Me.btnValMax = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtNrZileLucLuna = New System.Windows.Forms.TextBox()
        Me.txtValoareMaxTichet = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ckbProportional = New System.Windows.Forms.CheckBox()
        Me.ckbPredefinit = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 146)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(148, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Număr de tichete lunar"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNrTichete
        '
        Me.txtNrTichete.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtNrTichete.Location = New System.Drawing.Point(163, 146)
        Me.txtNrTichete.Name = "txtNrTichete"
        Me.txtNrTichete.Size = New System.Drawing.Size(64, 23)
        Me.txtNrTichete.TabIndex = 3
        Me.txtNrTichete.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblValoare
        '
        Me.lblValoare.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblValoare.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblValoare.Location = New System.Drawing.Point(12, 171)
        Me.lblValoare.Name = "lblValoare"
        Me.lblValoare.Size = New System.Drawing.Size(148, 23)
        Me.lblValoare.TabIndex = 4
        Me.lblValoare.Text = "Valoarea unui tichet: "
        Me.lblValoare.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(250, 219)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 27)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(179, 219)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 27)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'rbtCadou
        '
        Me.rbtCadou.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtCadou.Location = New System.Drawing.Point(87, 21)
        Me.rbtCadou.Name = "rbtCadou"
        Me.rbtCadou.Size = New System.Drawing.Size(72, 24)
        Me.rbtCadou.TabIndex = 8
        Me.rbtCadou.Text = "Cadou"
        Me.rbtCadou.UseVisualStyleBackColor = True
        '
        'rbtMasa
        '
        Me.rbtMasa.Checked = True
        Me.rbtMasa.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.rbtMasa.Location = New System.Drawing.Point(11, 21)
        Me.rbtMasa.Name = "rbtMasa"
        Me.rbtMasa.Size = New System.Drawing.Size(72, 24)
        Me.rbtMasa.TabIndex = 7
        Me.rbtMasa.TabStop = True
        Me.rbtMasa.Text = "Masă"
        Me.rbtMasa.UseVisualStyleBackColor = True
        '
        'txtValTichet
        '
        Me.txtValTichet.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtValTichet.Location = New System.Drawing.Point(163, 171)
        Me.txtValTichet.Name = "txtValTichet"
        Me.txtValTichet.Size = New System.Drawing.Size(64, 23)
        Me.txtValTichet.TabIndex = 13
        Me.txtValTichet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtMasa)
        Me.GroupBox1.Controls.Add(Me.rbtCadou)
        Me.GroupBox1.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 76)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(215, 56)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tip"
        '
        'btnNrMax
        '
        Me.btnNrMax.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnNrMax.Location = New System.Drawing.Point(233, 146)
        Me.btnNrMax.Name = "btnNrMax"
        Me.btnNrMax.Size = New System.Drawing.Size(92, 23)
        Me.btnNrMax.TabIndex = 16
        Me.btnNrMax.Text = "<< Maxim"
        Me.btnNrMax.UseVisualStyleBackColor = True
        '
        'btnValMax
        '
        Me.btnValMax.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnValMax.Location = New System.Drawing.Point(233, 171)
        Me.btnValMax.Name = "btnValMax"
        Me.btnValMax.Size = New System.Drawing.Size(92, 23)
        Me.btnValMax.TabIndex = 17
        Me.btnValMax.Text = "<< Maxim"
        Me.btnValMax.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(215, 23)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Număr de zile lucrătoare în lună: "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtNrZileLucLuna
        '
        Me.txtNrZileLucLuna.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtNrZileLucLuna.Location = New System.Drawing.Point(233, 9)
        Me.txtNrZileLucLuna.Name = "txtNrZileLucLuna"
        Me.txtNrZileLucLuna.ReadOnly = True
        Me.txtNrZileLucLuna.Size = New System.Drawing.Size(64, 23)
        Me.txtNrZileLucLuna.TabIndex = 19
        Me.txtNrZileLucLuna.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtValoareMaxTichet
        '
        Me.txtValoareMaxTichet.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtValoareMaxTichet.Location = New System.Drawing.Point(233, 34)
        Me.txtValoareMaxTichet.Name = "txtValoareMaxTichet"
        Me.txtValoareMaxTichet.ReadOnly = True
        Me.txtValoareMaxTichet.Size = New System.Drawing.Size(64, 23)
        Me.txtValoareMaxTichet.TabIndex = 21
        Me.txtValoareMaxTichet.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(215, 23)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Valoarea maximă a unui tichet:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ckbProportional
        '
        Me.ckbProportional.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ckbProportional.AutoSize = True
        Me.ckbProportional.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ckbProportional.Location = New System.Drawing.Point(12, 208)
        Me.ckbProportional.Name = "ckbProportional"
        Me.ckbProportional.Size = New System.Drawing.Size(153, 19)
        Me.ckbProportional.TabIndex = 22
        Me.ckbProportional.Text = "Ajustează proporțional"
        Me.ckbProportional.UseVisualStyleBackColor = True
        '
        'ckbPredefinit
        '
        Me.ckbPredefinit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ckbPredefinit.AutoSize = True
        Me.ckbPredefinit.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.ckbPredefinit.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ckbPredefinit.Location = New System.Drawing.Point(12, 227)
        Me.ckbPredefinit.Name = "ckbPredefinit"
        Me.ckbPredefinit.Size = New System.Drawing.Size(146, 19)
        Me.ckbPredefinit.TabIndex = 23
        Me.ckbPredefinit.Text = "Salvează ca predefinit"
        Me.ckbPredefinit.UseVisualStyleBackColor = True
        '
        'frmAddTichete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(330, 252)
        Me.Controls.Add(Me.ckbPredefinit)
        Me.Controls.Add(Me.ckbProportional)
        Me.Controls.Add(Me.txtValoareMaxTichet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtNrZileLucLuna)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnValMax)
        Me.Controls.Add(Me.btnNrMax)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtValTichet)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblValoare)
        Me.Controls.Add(Me.txtNrTichete)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmAddTichete"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Acordare Tichete"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtNrTichete As System.Windows.Forms.TextBox
    Friend WithEvents lblValoare As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents rbtCadou As System.Windows.Forms.RadioButton
    Friend WithEvents rbtMasa As System.Windows.Forms.RadioButton
    Friend WithEvents txtValTichet As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents btnNrMax As System.Windows.Forms.Button
    Friend WithEvents btnValMax As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNrZileLucLuna As System.Windows.Forms.TextBox
    Friend WithEvents txtValoareMaxTichet As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ckbProportional As System.Windows.Forms.CheckBox
    Friend WithEvents ckbPredefinit As System.Windows.Forms.CheckBox
End Class
