<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isFilterButtons
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isFilterButtons))
        Me.btnFiltru = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnFiltru
        '
        Me.btnFiltru.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFiltru.BackgroundImage = CType(resources.GetObject("btnFiltru.BackgroundImage"), System.Drawing.Image)
        Me.btnFiltru.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnFiltru.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control
        Me.btnFiltru.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFiltru.Location = New System.Drawing.Point(129, 2)
        Me.btnFiltru.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.btnFiltru.Name = "btnFiltru"
        Me.btnFiltru.Size = New System.Drawing.Size(32, 29)
        Me.btnFiltru.TabIndex = 0
        Me.btnFiltru.UseVisualStyleBackColor = True
        '
        'isFilterButtons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnFiltru)
        Me.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Name = "isFilterButtons"
        Me.Size = New System.Drawing.Size(172, 34)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFiltru As System.Windows.Forms.Button

End Class
