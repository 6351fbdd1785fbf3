<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
    Me.IsButtonProcess1 = New torvaTia.isbtnToolStripProcese()
    Me.SuspendLayout()
    '
    'IsButtonProcess1
    '
    Me.IsButtonProcess1.Dock = System.Windows.Forms.DockStyle.Top
    Me.IsButtonProcess1.Location = New System.Drawing.Point(0, 0)
    Me.IsButtonProcess1.Name = "IsButtonProcess1"
    Me.IsButtonProcess1.PositionLeft = False
    Me.IsButtonProcess1.Size = New System.Drawing.Size(755, 30)
    Me.IsButtonProcess1.TabIndex = 0
    '
    'Form1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(755, 356)
    Me.Controls.Add(Me.IsButtonProcess1)
    Me.Name = "Form1"
    Me.Text = "Form1"
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents IsButtonProcess1 As torvaTia.isbtnToolStripProcese
End Class
