<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class D112_2022_07
    Inherits System.Windows.Forms.Form

    'Form-ul suprascrie metoda Dispose pentru a curăța lista de componente.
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

    Private components As System.ComponentModel.IContainer

    'The Windows Form designer requires the following procedure
    'It can be modified using the Windows Form designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Text = "D112_2020"
    End Sub

End Class
