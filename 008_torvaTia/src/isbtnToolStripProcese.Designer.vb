<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isbtnToolStripProcese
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isbtnToolStripProcese))
        Me.panProcese = New System.Windows.Forms.Panel()
        Me.barProcess = New System.Windows.Forms.ToolStrip()
        Me.btnDown = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnUp = New System.Windows.Forms.ToolStripSplitButton()
        Me.panTool = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.panProcese.SuspendLayout()
        Me.barProcess.SuspendLayout()
        Me.panTool.SuspendLayout()
        Me.SuspendLayout()
        '
        'panProcese
        '
        Me.panProcese.Controls.Add(Me.barProcess)
        Me.panProcese.Dock = System.Windows.Forms.DockStyle.Left
        Me.panProcese.Location = New System.Drawing.Point(0, 0)
        Me.panProcese.Name = "panProcese"
        Me.panProcese.Size = New System.Drawing.Size(185, 30)
        Me.panProcese.TabIndex = 4
        '
        'barProcess
        '
        Me.barProcess.BackColor = System.Drawing.Color.Snow
        Me.barProcess.Dock = System.Windows.Forms.DockStyle.Fill
        Me.barProcess.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.barProcess.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDown, Me.btnUp})
        Me.barProcess.Location = New System.Drawing.Point(0, 0)
        Me.barProcess.Name = "barProcess"
        Me.barProcess.Size = New System.Drawing.Size(185, 30)
        Me.barProcess.TabIndex = 0
        Me.barProcess.Text = "ToolStrip1"
        '
        'btnDown
        '
        Me.btnDown.AutoToolTip = False
        Me.btnDown.DropDownButtonWidth = 10
        Me.btnDown.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDown.Margin = New System.Windows.Forms.Padding(1, 1, 1, 2)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Padding = New System.Windows.Forms.Padding(5)
        Me.btnDown.Size = New System.Drawing.Size(41, 27)
        '
        'btnUp
        '
        Me.btnUp.AutoToolTip = False
        Me.btnUp.DropDownButtonWidth = 20
        Me.btnUp.Font = New System.Drawing.Font("Verdana", 9.0!)
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Padding = New System.Windows.Forms.Padding(5)
        Me.btnUp.Size = New System.Drawing.Size(116, 27)
        Me.btnUp.Text = "Procesee"
        Me.btnUp.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'panTool
        '
        Me.panTool.Controls.Add(Me.ToolStrip1)
        Me.panTool.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTool.Location = New System.Drawing.Point(185, 0)
        Me.panTool.Name = "panTool"
        Me.panTool.Size = New System.Drawing.Size(390, 30)
        Me.panTool.TabIndex = 5
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(390, 30)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "bar2"
        '
        'isButtonProcess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panTool)
        Me.Controls.Add(Me.panProcese)
        Me.Name = "isButtonProcess"
        Me.Size = New System.Drawing.Size(575, 30)
        Me.panProcese.ResumeLayout(False)
        Me.panProcese.PerformLayout()
        Me.barProcess.ResumeLayout(False)
        Me.barProcess.PerformLayout()
        Me.panTool.ResumeLayout(False)
        Me.panTool.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#Region "Controls"
    Public WithEvents panTool As System.Windows.Forms.Panel

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Public WithEvents panProcese As System.Windows.Forms.Panel
    Friend WithEvents barProcess As System.Windows.Forms.ToolStrip
    Friend WithEvents btnDown As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnUp As System.Windows.Forms.ToolStripSplitButton
#End Region
End Class
