<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateDB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdateDB))
        Me.prbUpdate = New System.Windows.Forms.ProgressBar()
        Me.txtDesfasurareUpdate = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnDetalii = New System.Windows.Forms.Button()
        Me.lblEtapa = New System.Windows.Forms.Label()
        Me.btnSetSQLConnect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtMesaj = New System.Windows.Forms.TextBox()
        Me.txtMesajDetalii = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'prbUpdate
        '
        Me.prbUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prbUpdate.Location = New System.Drawing.Point(112, 10)
        Me.prbUpdate.Name = "prbUpdate"
        Me.prbUpdate.Size = New System.Drawing.Size(444, 26)
        Me.prbUpdate.TabIndex = 7
        '
        'txtDesfasurareUpdate
        '
        Me.txtDesfasurareUpdate.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDesfasurareUpdate.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtDesfasurareUpdate.ForeColor = System.Drawing.Color.Blue
        Me.txtDesfasurareUpdate.Location = New System.Drawing.Point(3, 116)
        Me.txtDesfasurareUpdate.Multiline = True
        Me.txtDesfasurareUpdate.Name = "txtDesfasurareUpdate"
        Me.txtDesfasurareUpdate.ReadOnly = True
        Me.txtDesfasurareUpdate.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesfasurareUpdate.Size = New System.Drawing.Size(746, 0)
        Me.txtDesfasurareUpdate.TabIndex = 6
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnDetalii)
        Me.Panel1.Controls.Add(Me.lblEtapa)
        Me.Panel1.Controls.Add(Me.prbUpdate)
        Me.Panel1.Controls.Add(Me.btnSetSQLConnect)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 116)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(761, 45)
        Me.Panel1.TabIndex = 8
        '
        'btnDetalii
        '
        Me.btnDetalii.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDetalii.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDetalii.Location = New System.Drawing.Point(562, 10)
        Me.btnDetalii.Name = "btnDetalii"
        Me.btnDetalii.Size = New System.Drawing.Size(49, 27)
        Me.btnDetalii.TabIndex = 9
        Me.btnDetalii.Text = "detalii"
        Me.btnDetalii.UseVisualStyleBackColor = True
        '
        'lblEtapa
        '
        Me.lblEtapa.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEtapa.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblEtapa.Location = New System.Drawing.Point(62, 10)
        Me.lblEtapa.Name = "lblEtapa"
        Me.lblEtapa.Size = New System.Drawing.Size(44, 26)
        Me.lblEtapa.TabIndex = 8
        Me.lblEtapa.Text = "205"
        Me.lblEtapa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnSetSQLConnect
        '
        Me.btnSetSQLConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSetSQLConnect.Image = CType(resources.GetObject("btnSetSQLConnect.Image"), System.Drawing.Image)
        Me.btnSetSQLConnect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSetSQLConnect.Location = New System.Drawing.Point(3, 10)
        Me.btnSetSQLConnect.Name = "btnSetSQLConnect"
        Me.btnSetSQLConnect.Size = New System.Drawing.Size(52, 27)
        Me.btnSetSQLConnect.TabIndex = 6
        Me.btnSetSQLConnect.Text = "SQL"
        Me.btnSetSQLConnect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSetSQLConnect.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(667, 10)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(91, 27)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(612, 10)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(49, 27)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtMesaj
        '
        Me.txtMesaj.BackColor = System.Drawing.Color.White
        Me.txtMesaj.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtMesaj.Font = New System.Drawing.Font("Calibri", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMesaj.ForeColor = System.Drawing.Color.Blue
        Me.txtMesaj.Location = New System.Drawing.Point(0, 0)
        Me.txtMesaj.Multiline = True
        Me.txtMesaj.Name = "txtMesaj"
        Me.txtMesaj.ReadOnly = True
        Me.txtMesaj.Size = New System.Drawing.Size(761, 38)
        Me.txtMesaj.TabIndex = 9
        Me.txtMesaj.Text = "Actualizarea bazei de date ...." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Randul 2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Randul 3"
        Me.txtMesaj.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMesajDetalii
        '
        Me.txtMesajDetalii.BackColor = System.Drawing.Color.White
        Me.txtMesajDetalii.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtMesajDetalii.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtMesajDetalii.ForeColor = System.Drawing.Color.Black
        Me.txtMesajDetalii.Location = New System.Drawing.Point(0, 38)
        Me.txtMesajDetalii.Multiline = True
        Me.txtMesajDetalii.Name = "txtMesajDetalii"
        Me.txtMesajDetalii.ReadOnly = True
        Me.txtMesajDetalii.Size = New System.Drawing.Size(761, 72)
        Me.txtMesajDetalii.TabIndex = 10
        Me.txtMesajDetalii.Text = "Linia 1" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Linia2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Linia3"
        '
        'frmUpdateDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 161)
        Me.Controls.Add(Me.txtMesajDetalii)
        Me.Controls.Add(Me.txtDesfasurareUpdate)
        Me.Controls.Add(Me.txtMesaj)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmUpdateDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Actualizarea bazei de date"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents prbUpdate As System.Windows.Forms.ProgressBar
    Friend WithEvents txtDesfasurareUpdate As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtMesaj As System.Windows.Forms.TextBox
    Friend WithEvents btnSetSQLConnect As System.Windows.Forms.Button
    Friend WithEvents btnDetalii As System.Windows.Forms.Button
    Friend WithEvents lblEtapa As System.Windows.Forms.Label
    Friend WithEvents txtMesajDetalii As System.Windows.Forms.TextBox
End Class
