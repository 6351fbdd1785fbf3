<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isImput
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isImput))
        Me.bara = New System.Windows.Forms.ToolStrip()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnCancelEdit = New System.Windows.Forms.ToolStripButton()
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton()
        Me.btnnOIset = New System.Windows.Forms.ToolStripButton()
        Me.btnOISalvare = New System.Windows.Forms.ToolStripButton()
        Me.btnOICancel = New System.Windows.Forms.ToolStripButton()
        Me.btnOIHideColumn = New System.Windows.Forms.ToolStripButton()
        Me.btnOIAlintTop = New System.Windows.Forms.ToolStripButton()
        Me.btnOIAlintLeft = New System.Windows.Forms.ToolStripButton()
        Me.btnOIShowAllColumns = New System.Windows.Forms.ToolStripButton()
        Me.lblOI = New System.Windows.Forms.ToolStripLabel()
        Me.panPropCol = New System.Windows.Forms.Panel()
        Me.propColGrid = New System.Windows.Forms.PropertyGrid()
        Me.barProperty = New System.Windows.Forms.ToolStrip()
        Me.lblNume_Col = New System.Windows.Forms.ToolStripLabel()
        Me.bara.SuspendLayout()
        Me.panPropCol.SuspendLayout()
        Me.barProperty.SuspendLayout()
        Me.SuspendLayout()
        '
        'bara
        '
        Me.bara.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.bara.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.bara.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnEdit, Me.btnCancelEdit, Me.btnUpdate, Me.btnnOIset, Me.btnOISalvare, Me.btnOICancel, Me.btnOIHideColumn, Me.btnOIAlintTop, Me.btnOIAlintLeft, Me.btnOIShowAllColumns, Me.lblOI})
        Me.bara.Location = New System.Drawing.Point(0, 0)
        Me.bara.Name = "bara"
        Me.bara.Size = New System.Drawing.Size(513, 25)
        Me.bara.TabIndex = 4
        Me.bara.Text = "barSalariati"
        '
        'btnEdit
        '
        Me.btnEdit.AutoSize = False
        Me.btnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(20, 20)
        Me.btnEdit.Text = "Modificare"
        Me.btnEdit.ToolTipText = "Modificare "
        '
        'btnCancelEdit
        '
        Me.btnCancelEdit.AutoSize = False
        Me.btnCancelEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCancelEdit.Enabled = False
        Me.btnCancelEdit.Image = CType(resources.GetObject("btnCancelEdit.Image"), System.Drawing.Image)
        Me.btnCancelEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCancelEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelEdit.Name = "btnCancelEdit"
        Me.btnCancelEdit.Size = New System.Drawing.Size(20, 20)
        Me.btnCancelEdit.Text = "Renunțare la modificări"
        Me.btnCancelEdit.ToolTipText = "Renunțare la modificări"
        '
        'btnUpdate
        '
        Me.btnUpdate.AutoSize = False
        Me.btnUpdate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpdate.Enabled = False
        Me.btnUpdate.Image = CType(resources.GetObject("btnUpdate.Image"), System.Drawing.Image)
        Me.btnUpdate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(20, 20)
        Me.btnUpdate.Text = "Salvează modificări"
        Me.btnUpdate.ToolTipText = "Salvează modificări"
        '
        'btnnOIset
        '
        Me.btnnOIset.AutoSize = False
        Me.btnnOIset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnnOIset.Image = CType(resources.GetObject("btnnOIset.Image"), System.Drawing.Image)
        Me.btnnOIset.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnnOIset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnnOIset.Name = "btnnOIset"
        Me.btnnOIset.Size = New System.Drawing.Size(20, 20)
        Me.btnnOIset.Text = "ToolStripButton1"
        Me.btnnOIset.ToolTipText = "Modificare "
        '
        'btnOISalvare
        '
        Me.btnOISalvare.AutoSize = False
        Me.btnOISalvare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOISalvare.Enabled = False
        Me.btnOISalvare.Image = CType(resources.GetObject("btnOISalvare.Image"), System.Drawing.Image)
        Me.btnOISalvare.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOISalvare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOISalvare.Name = "btnOISalvare"
        Me.btnOISalvare.Size = New System.Drawing.Size(20, 20)
        Me.btnOISalvare.Text = "btnSalvareOnImp"
        Me.btnOISalvare.ToolTipText = "Modificare "
        Me.btnOISalvare.Visible = False
        '
        'btnOICancel
        '
        Me.btnOICancel.AutoSize = False
        Me.btnOICancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOICancel.Enabled = False
        Me.btnOICancel.Image = CType(resources.GetObject("btnOICancel.Image"), System.Drawing.Image)
        Me.btnOICancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOICancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOICancel.Name = "btnOICancel"
        Me.btnOICancel.Size = New System.Drawing.Size(20, 20)
        Me.btnOICancel.Text = "ToolStripButton1"
        Me.btnOICancel.ToolTipText = "Modificare "
        Me.btnOICancel.Visible = False
        '
        'btnOIHideColumn
        '
        Me.btnOIHideColumn.AutoSize = False
        Me.btnOIHideColumn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOIHideColumn.Enabled = False
        Me.btnOIHideColumn.Image = CType(resources.GetObject("btnOIHideColumn.Image"), System.Drawing.Image)
        Me.btnOIHideColumn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOIHideColumn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOIHideColumn.Name = "btnOIHideColumn"
        Me.btnOIHideColumn.Size = New System.Drawing.Size(20, 20)
        Me.btnOIHideColumn.Text = "Hide Column"
        Me.btnOIHideColumn.ToolTipText = "Modificare "
        Me.btnOIHideColumn.Visible = False
        '
        'btnOIAlintTop
        '
        Me.btnOIAlintTop.AutoSize = False
        Me.btnOIAlintTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOIAlintTop.Enabled = False
        Me.btnOIAlintTop.Image = CType(resources.GetObject("btnOIAlintTop.Image"), System.Drawing.Image)
        Me.btnOIAlintTop.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnOIAlintTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOIAlintTop.Name = "btnOIAlintTop"
        Me.btnOIAlintTop.Size = New System.Drawing.Size(20, 20)
        Me.btnOIAlintTop.Text = "Show All"
        Me.btnOIAlintTop.ToolTipText = "Aliniere TOP"
        Me.btnOIAlintTop.Visible = False
        '
        'btnOIAlintLeft
        '
        Me.btnOIAlintLeft.AutoSize = False
        Me.btnOIAlintLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOIAlintLeft.Enabled = False
        Me.btnOIAlintLeft.Image = CType(resources.GetObject("btnOIAlintLeft.Image"), System.Drawing.Image)
        Me.btnOIAlintLeft.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnOIAlintLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOIAlintLeft.Name = "btnOIAlintLeft"
        Me.btnOIAlintLeft.Size = New System.Drawing.Size(20, 20)
        Me.btnOIAlintLeft.Text = "Show All"
        Me.btnOIAlintLeft.ToolTipText = "Aliniere Left"
        Me.btnOIAlintLeft.Visible = False
        '
        'btnOIShowAllColumns
        '
        Me.btnOIShowAllColumns.AutoSize = False
        Me.btnOIShowAllColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOIShowAllColumns.Enabled = False
        Me.btnOIShowAllColumns.Image = CType(resources.GetObject("btnOIShowAllColumns.Image"), System.Drawing.Image)
        Me.btnOIShowAllColumns.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOIShowAllColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOIShowAllColumns.Name = "btnOIShowAllColumns"
        Me.btnOIShowAllColumns.Size = New System.Drawing.Size(20, 20)
        Me.btnOIShowAllColumns.Text = "Show All"
        Me.btnOIShowAllColumns.ToolTipText = "Modificare "
        Me.btnOIShowAllColumns.Visible = False
        '
        'lblOI
        '
        Me.lblOI.Name = "lblOI"
        Me.lblOI.Size = New System.Drawing.Size(0, 22)
        '
        'panPropCol
        '
        Me.panPropCol.Controls.Add(Me.propColGrid)
        Me.panPropCol.Controls.Add(Me.barProperty)
        Me.panPropCol.Dock = System.Windows.Forms.DockStyle.Right
        Me.panPropCol.Location = New System.Drawing.Point(513, 0)
        Me.panPropCol.Name = "panPropCol"
        Me.panPropCol.Size = New System.Drawing.Size(333, 439)
        Me.panPropCol.TabIndex = 5
        Me.panPropCol.Visible = False
        '
        'propColGrid
        '
        Me.propColGrid.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.propColGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propColGrid.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.propColGrid.Location = New System.Drawing.Point(0, 25)
        Me.propColGrid.Name = "propColGrid"
        Me.propColGrid.Size = New System.Drawing.Size(333, 414)
        Me.propColGrid.TabIndex = 0
        Me.propColGrid.ToolbarVisible = False
        '
        'barProperty
        '
        Me.barProperty.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.barProperty.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.barProperty.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblNume_Col})
        Me.barProperty.Location = New System.Drawing.Point(0, 0)
        Me.barProperty.Name = "barProperty"
        Me.barProperty.Size = New System.Drawing.Size(333, 25)
        Me.barProperty.TabIndex = 5
        Me.barProperty.Text = "barSalariati"
        '
        'lblNume_Col
        '
        Me.lblNume_Col.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNume_Col.Name = "lblNume_Col"
        Me.lblNume_Col.Size = New System.Drawing.Size(128, 22)
        Me.lblNume_Col.Text = "ToolStripLabel1"
        '
        'icImput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.bara)
        Me.Controls.Add(Me.panPropCol)
        Me.Name = "icImput"
        Me.Size = New System.Drawing.Size(846, 439)
        Me.bara.ResumeLayout(False)
        Me.bara.PerformLayout()
        Me.panPropCol.ResumeLayout(False)
        Me.panPropCol.PerformLayout()
        Me.barProperty.ResumeLayout(False)
        Me.barProperty.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents bara As System.Windows.Forms.ToolStrip
    Public WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Public WithEvents btnCancelEdit As System.Windows.Forms.ToolStripButton
    Public WithEvents btnUpdate As System.Windows.Forms.ToolStripButton
    Public WithEvents panPropCol As System.Windows.Forms.Panel
    Public WithEvents propColGrid As System.Windows.Forms.PropertyGrid
    Public WithEvents barProperty As System.Windows.Forms.ToolStrip
    Public WithEvents btnOISalvare As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOICancel As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOIHideColumn As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOIShowAllColumns As System.Windows.Forms.ToolStripButton
    Public WithEvents lblOI As System.Windows.Forms.ToolStripLabel
    Public WithEvents btnOIAlintTop As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOIAlintLeft As System.Windows.Forms.ToolStripButton
    Public WithEvents btnnOIset As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblNume_Col As System.Windows.Forms.ToolStripLabel

End Class
