<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOnImp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOnImp))
        Me.bara = New System.Windows.Forms.ToolStrip()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.lblString = New System.Windows.Forms.ToolStripLabel()
        Me.bara.SuspendLayout()
        Me.SuspendLayout()
        'bara
        Me.bara.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.bara.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.bara.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRefresh, Me.lblString})
        Me.bara.Location = New System.Drawing.Point(0, 0)
        Me.bara.Name = "bara"
        Me.bara.Size = New System.Drawing.Size(1048, 25)
        Me.bara.TabIndex = 6
        Me.bara.Text = "barSalariati"
        'btnRefresh
        Me.btnRefresh.AutoSize = False
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(20, 20)
        Me.btnRefresh.Text = "ToolStripButton1"
        Me.btnRefresh.ToolTipText = "Modificare "
        'lblString
        Me.lblString.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblString.Name = "lblString"
        Me.lblString.Size = New System.Drawing.Size(103, 22)
        Me.lblString.Text = "ToolStripLabel1"
        'frmOnImp
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1048, 524)
        Me.Controls.Add(Me.bara)
        Me.Name = "frmOnImp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmSetStringImput"
        Me.bara.ResumeLayout(False)
        Me.bara.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bara As System.Windows.Forms.ToolStrip
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Public WithEvents lblString As System.Windows.Forms.ToolStripLabel
    Friend WithEvents rbtU As System.Windows.Forms.RadioButton
    Friend WithEvents rbtD As System.Windows.Forms.RadioButton
    Friend WithEvents lblDest As System.Windows.Forms.Label
    Friend WithEvents panDest As System.Windows.Forms.Panel
    Friend WithEvents lblSursa As System.Windows.Forms.Label
    Friend WithEvents ckbSursa As System.Windows.Forms.CheckBox
    Friend WithEvents panSursa As System.Windows.Forms.Panel
End Class
