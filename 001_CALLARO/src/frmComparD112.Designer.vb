<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmComparD112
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
        Me.icViewer = New icViewer_D112()
        Me.SuspendLayout()
        '
        'icViewer
        '
        Me.icViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icViewer.Location = New System.Drawing.Point(0, 0)
        Me.icViewer.Name = "icViewer"
        Me.icViewer.Size = New System.Drawing.Size(1008, 729)
        Me.icViewer.TabIndex = 0
        '
        'frmComparD112
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.icViewer)
        Me.Name = "frmComparD112"
        Me.Text = "Comparativ D112"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents icViewer As icViewer_D112

End Class
