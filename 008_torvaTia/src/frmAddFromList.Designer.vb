<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddFromList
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddFromList))
    Me.icgLista = New torvaTia.isGrid()
    Me.panJos = New System.Windows.Forms.Panel()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.btnOK = New System.Windows.Forms.Button()
    Me.panJos.SuspendLayout()
    Me.SuspendLayout()
    '
    'icgLista
    '
    Me.icgLista.Dock = System.Windows.Forms.DockStyle.Fill
    Me.icgLista.ispWhereInterogare = ""
    Me.icgLista.ispIdInterogare = -1
    Me.icgLista.Location = New System.Drawing.Point(0, 0)
    Me.icgLista.Name = "icgLista"
    Me.icgLista.Size = New System.Drawing.Size(854, 494)
    Me.icgLista.TabIndex = 0
    '
    'panJos
    '
    Me.panJos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.panJos.Controls.Add(Me.btnCancel)
    Me.panJos.Controls.Add(Me.btnOK)
    Me.panJos.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.panJos.Location = New System.Drawing.Point(0, 494)
    Me.panJos.Name = "panJos"
    Me.panJos.Size = New System.Drawing.Size(854, 31)
    Me.panJos.TabIndex = 12
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
    Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.btnCancel.Location = New System.Drawing.Point(779, 3)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(70, 23)
    Me.btnCancel.TabIndex = 7
    Me.btnCancel.Text = "Cancel"
    Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnOK
    '
    Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
    Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.btnOK.Location = New System.Drawing.Point(722, 3)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(51, 23)
    Me.btnOK.TabIndex = 6
    Me.btnOK.Text = "OK"
    Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    Me.btnOK.UseVisualStyleBackColor = True
    '
    'frmAddFromList
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(854, 525)
    Me.Controls.Add(Me.icgLista)
    Me.Controls.Add(Me.panJos)
    Me.Name = "frmAddFromList"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "frmAddFromList"
    Me.panJos.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents icgLista As torvaTia.isGrid
  Friend WithEvents panJos As System.Windows.Forms.Panel
  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
