<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isFilterBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isFilterBox))
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.cklLista = New System.Windows.Forms.CheckedListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.lblResize = New System.Windows.Forms.ToolStripLabel()
        Me.lblMove = New System.Windows.Forms.ToolStripLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancelFind = New System.Windows.Forms.Button()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblColName = New System.Windows.Forms.ToolStripLabel()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Font = New System.Drawing.Font("Calibri", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFind.Location = New System.Drawing.Point(2, 0)
        Me.txtFind.Margin = New System.Windows.Forms.Padding(2)
        Me.txtFind.Multiline = True
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(855, 27)
        Me.txtFind.TabIndex = 0
        Me.txtFind.Text = "filtru de filtru"
        '
        'cklLista
        '
        Me.cklLista.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cklLista.Font = New System.Drawing.Font("Calibri", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cklLista.FormattingEnabled = True
        Me.cklLista.Items.AddRange(New Object() {"Test lista"})
        Me.cklLista.Location = New System.Drawing.Point(0, 67)
        Me.cklLista.Margin = New System.Windows.Forms.Padding(2)
        Me.cklLista.Name = "cklLista"
        Me.cklLista.Size = New System.Drawing.Size(890, 327)
        Me.cklLista.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(40, 40)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblResize, Me.lblMove})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 394)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(890, 29)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "barSalariati"
        '
        'lblResize
        '
        Me.lblResize.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblResize.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.lblResize.Image = CType(resources.GetObject("lblResize.Image"), System.Drawing.Image)
        Me.lblResize.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblResize.Name = "lblResize"
        Me.lblResize.Size = New System.Drawing.Size(24, 26)
        '
        'lblMove
        '
        Me.lblMove.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblMove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.lblMove.Image = CType(resources.GetObject("lblMove.Image"), System.Drawing.Image)
        Me.lblMove.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblMove.Name = "lblMove"
        Me.lblMove.Size = New System.Drawing.Size(24, 26)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancelFind)
        Me.Panel1.Controls.Add(Me.txtFind)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 37)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(890, 30)
        Me.Panel1.TabIndex = 5
        '
        'btnCancelFind
        '
        Me.btnCancelFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancelFind.Image = CType(resources.GetObject("btnCancelFind.Image"), System.Drawing.Image)
        Me.btnCancelFind.Location = New System.Drawing.Point(860, 0)
        Me.btnCancelFind.Name = "btnCancelFind"
        Me.btnCancelFind.Size = New System.Drawing.Size(27, 27)
        Me.btnCancelFind.TabIndex = 1
        Me.btnCancelFind.UseVisualStyleBackColor = True
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator4, Me.lblColName, Me.btnCancel})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.ToolStrip2.Size = New System.Drawing.Size(890, 37)
        Me.ToolStrip2.TabIndex = 6
        Me.ToolStrip2.Text = "barSalariati"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 48)
        '
        'lblColName
        '
        Me.lblColName.Name = "lblColName"
        Me.lblColName.Size = New System.Drawing.Size(234, 45)
        Me.lblColName.Text = "ToolStripLabel1"
        '
        'btnCancel
        '
        Me.btnCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCancel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(23, 45)
        Me.btnCancel.Text = "ToolStripButton1"
        '
        'isFilterBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.cklLista)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "isFilterBox"
        Me.Size = New System.Drawing.Size(890, 423)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents cklLista As System.Windows.Forms.CheckedListBox
    Public WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblResize As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblMove As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCancelFind As System.Windows.Forms.Button
    Public WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblColName As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
End Class
