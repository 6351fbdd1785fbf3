<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSTatComparativ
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSTatComparativ))
        Me.dgvCompara = New System.Windows.Forms.DataGridView()
        Me.RibbonBottomToolBar1 = New System.Windows.Forms.ToolBar()
        Me.RibbonTopToolBar1 = New System.Windows.Forms.ToolBar()
        Me.panColoane = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnGo = New System.Windows.Forms.ToolStripButton()
        Me.txtDBază = New System.Windows.Forms.ToolStripTextBox()
        Me.ckbWhere = New System.Windows.Forms.ToolStripButton()
        Me.btnColoanePanel = New System.Windows.Forms.ToolStripButton()
        Me.cmbState = New System.Windows.Forms.ToolStripComboBox()
        CType(Me.dgvCompara, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCompara
        '
        Me.dgvCompara.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCompara.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCompara.Location = New System.Drawing.Point(0, 33)
        Me.dgvCompara.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.dgvCompara.Name = "dgvCompara"
        Me.dgvCompara.Size = New System.Drawing.Size(1308, 953)
        Me.dgvCompara.TabIndex = 4
        '
        'RibbonBottomToolBar1
        '
        Me.RibbonBottomToolBar1.DropDownArrows = True
        Me.RibbonBottomToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonBottomToolBar1.Name = "RibbonBottomToolBar1"
        Me.RibbonBottomToolBar1.ShowToolTips = True
        Me.RibbonBottomToolBar1.Size = New System.Drawing.Size(100, 42)
        Me.RibbonBottomToolBar1.TabIndex = 0
        '
        'RibbonTopToolBar1
        '
        Me.RibbonTopToolBar1.DropDownArrows = True
        Me.RibbonTopToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonTopToolBar1.Name = "RibbonTopToolBar1"
        Me.RibbonTopToolBar1.ShowToolTips = True
        Me.RibbonTopToolBar1.Size = New System.Drawing.Size(100, 42)
        Me.RibbonTopToolBar1.TabIndex = 0
        '
        'panColoane
        '
        Me.panColoane.AutoScroll = True
        Me.panColoane.Dock = System.Windows.Forms.DockStyle.Right
        Me.panColoane.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.panColoane.Location = New System.Drawing.Point(1308, 33)
        Me.panColoane.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panColoane.Name = "panColoane"
        Me.panColoane.Size = New System.Drawing.Size(260, 953)
        Me.panColoane.TabIndex = 6
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnGo, Me.txtDBază, Me.ckbWhere, Me.btnColoanePanel, Me.cmbState})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStrip1.Size = New System.Drawing.Size(1568, 33)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnGo
        '
        Me.btnGo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGo.Image = CType(resources.GetObject("btnGo.Image"), System.Drawing.Image)
        Me.btnGo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGo.Name = "btnGo"
        Me.btnGo.Size = New System.Drawing.Size(28, 30)
        Me.btnGo.Text = "ToolStripButton1"
        '
        'txtDBază
        '
        Me.txtDBază.Name = "txtDBază"
        Me.txtDBază.TextBox.MinimumSize = New System.Drawing.Size(148, 0)
        Me.txtDBază.Size = New System.Drawing.Size(148, 33)
        '
        'ckbWhere
        '
        Me.ckbWhere.CheckOnClick = True
        Me.ckbWhere.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ckbWhere.Image = CType(resources.GetObject("ckbWhere.Image"), System.Drawing.Image)
        Me.ckbWhere.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ckbWhere.Name = "ckbWhere"
        Me.ckbWhere.Size = New System.Drawing.Size(28, 30)
        Me.ckbWhere.Text = "ckbWhere"
        '
        'btnColoanePanel
        '
        Me.btnColoanePanel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnColoanePanel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnColoanePanel.Image = CType(resources.GetObject("btnColoanePanel.Image"), System.Drawing.Image)
        Me.btnColoanePanel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColoanePanel.Name = "btnColoanePanel"
        Me.btnColoanePanel.Size = New System.Drawing.Size(28, 30)
        Me.btnColoanePanel.Text = "Panel Coloane"
        '
        'cmbState
        '
        Me.cmbState.Name = "cmbState"
        Me.cmbState.Size = New System.Drawing.Size(250, 33)
        '
        'frmSTatComparativ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1568, 986)
        Me.Controls.Add(Me.dgvCompara)
        Me.Controls.Add(Me.panColoane)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmSTatComparativ"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Comparativ"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgvCompara, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvCompara As DataGridView
    Friend WithEvents panColoane As Panel
    Private WithEvents RibbonBottomToolBar1 As ToolBar
    Private WithEvents RibbonTopToolBar1 As ToolBar
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents txtDBază As Windows.Forms.ToolStripTextBox
    Friend WithEvents ckbWhere As Windows.Forms.ToolStripButton
    Friend WithEvents btnColoanePanel As Windows.Forms.ToolStripButton
    Friend WithEvents btnGo As Windows.Forms.ToolStripButton
    Friend WithEvents cmbState As Windows.Forms.ToolStripComboBox
End Class
