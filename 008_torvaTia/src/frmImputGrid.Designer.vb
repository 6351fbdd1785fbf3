<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImputGrid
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
        Me.icImput = New torvaTia.isImput()
        Me.SuspendLayout()
        '
        'icImput
        '
        Me.icImput.BackColor = System.Drawing.Color.White
        Me.icImput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.icImput.btnCancelEditVizibil = True
        Me.icImput.btnEditVizibil = True
        Me.icImput.btnUpdateVizibil = True
        Me.icImput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icImput.ispAutoUpdate = False
        Me.icImput.ispEditabilOnStart = False
        Me.icImput.ispFiltruDataRow = Nothing
        Me.icImput.ispIdLinie = 0
        Me.icImput.ispIdStringInterogare = -1
        Me.icImput.Location = New System.Drawing.Point(0, 0)
        Me.icImput.Name = "icImput"
        Me.icImput.Size = New System.Drawing.Size(765, 424)
        Me.icImput.TabIndex = 0
        '
        'frmImputGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(765, 424)
        Me.Controls.Add(Me.icImput)
        Me.Name = "frmImputGrid"
        Me.Text = "frmImputGrid"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents icImput As torvaTia.isImput
End Class
