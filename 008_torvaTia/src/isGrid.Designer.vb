Partial Class isGrid
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isGrid))
        Me.Grid = New System.Windows.Forms.DataGridView
        Me.bara = New System.Windows.Forms.ToolStrip
        Me.lblDenumireGrid = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btnAdd = New System.Windows.Forms.ToolStripButton
        Me.btnEdit = New System.Windows.Forms.ToolStripButton
        Me.btnDelete = New System.Windows.Forms.ToolStripButton
        Me.btnCancelEdit = New System.Windows.Forms.ToolStripButton
        Me.btnUpdate = New System.Windows.Forms.ToolStripButton
        Me.btnPrint = New System.Windows.Forms.ToolStripButton
        Me.btnFiltru = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.txtFind = New System.Windows.Forms.ToolStripTextBox
        Me.btnCancelFind = New System.Windows.Forms.ToolStripButton
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton
        Me.sepOI = New System.Windows.Forms.ToolStripSeparator
        Me.btnShowColumns = New System.Windows.Forms.ToolStripButton
        Me.btnnOIset = New System.Windows.Forms.ToolStripButton
        Me.btnOISalvare = New System.Windows.Forms.ToolStripButton
        Me.btnOICancel = New System.Windows.Forms.ToolStripButton
        Me.btnOIShowAllColumns = New System.Windows.Forms.ToolStripButton
        Me.btnOIHideColumn = New System.Windows.Forms.ToolStripButton
        Me.btnOICopy = New System.Windows.Forms.ToolStripButton
        Me.btnOIPaste = New System.Windows.Forms.ToolStripButton
        Me.barProperty = New System.Windows.Forms.ToolStrip
        Me.lblDenCol = New System.Windows.Forms.ToolStripLabel
        Me.btnGridProp = New System.Windows.Forms.ToolStripButton
        Me.barJos = New System.Windows.Forms.ToolStrip
        Me.lblCount = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.lblSort = New System.Windows.Forms.ToolStripLabel
        Me.lblMess = New System.Windows.Forms.ToolStripLabel
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnProcese = New System.Windows.Forms.ToolStripSplitButton
        Me.prb = New System.Windows.Forms.ToolStripProgressBar
        Me.spcGrid = New System.Windows.Forms.SplitContainer
        Me.panFiltreGrid = New System.Windows.Forms.Panel
        Me.Splitter2 = New System.Windows.Forms.Splitter
        Me.txtMemoText = New System.Windows.Forms.RichTextBox
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.panShowColumn = New System.Windows.Forms.Panel
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.barPontaje = New System.Windows.Forms.ToolStrip
        Me.btnCkAll = New System.Windows.Forms.ToolStripButton
        Me.btnUnCkAll = New System.Windows.Forms.ToolStripButton
        Me.txtSearch = New System.Windows.Forms.ToolStripTextBox
        Me.GlassPanel1 = New System.Windows.Forms.Panel
        Me.panMem = New System.Windows.Forms.Panel
        Me.txtMem = New System.Windows.Forms.RichTextBox
        Me.propColGrid = New System.Windows.Forms.PropertyGrid
        Me.cmnGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnFindReplace = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bara.SuspendLayout()
        Me.barProperty.SuspendLayout()
        Me.barJos.SuspendLayout()
        CType(Me.spcGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcGrid.Panel1.SuspendLayout()
        Me.spcGrid.Panel2.SuspendLayout()
        Me.spcGrid.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.panShowColumn.SuspendLayout()
        Me.barPontaje.SuspendLayout()
        Me.panMem.SuspendLayout()
        Me.cmnGrid.SuspendLayout()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.AllowUserToAddRows = False
        Me.Grid.AllowUserToDeleteRows = False
        Me.Grid.AllowUserToOrderColumns = True
        Me.Grid.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.Grid.Location = New System.Drawing.Point(27, 46)
        Me.Grid.Name = "Grid"
        Me.Grid.ReadOnly = True
        Me.Grid.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.Grid.RowHeadersVisible = False
        Me.Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid.Size = New System.Drawing.Size(98, 65)
        Me.Grid.TabIndex = 4
        '
        'bara
        '
        Me.bara.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.bara.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.bara.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.bara.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDenumireGrid, Me.ToolStripSeparator4, Me.btnAdd, Me.btnEdit, Me.btnDelete, Me.btnCancelEdit, Me.btnUpdate, Me.btnPrint, Me.btnFiltru, Me.ToolStripSeparator1, Me.txtFind, Me.btnCancelFind, Me.btnRefresh, Me.sepOI, Me.btnShowColumns, Me.btnnOIset, Me.btnOISalvare, Me.btnOICancel, Me.btnOIShowAllColumns, Me.btnOIHideColumn, Me.btnOICopy, Me.btnOIPaste})
        Me.bara.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.bara.Location = New System.Drawing.Point(0, 0)
        Me.bara.Name = "bara"
        Me.bara.Size = New System.Drawing.Size(967, 62)
        Me.bara.TabIndex = 0
        Me.bara.Text = "barSalariati"
        '
        'lblDenumireGrid
        '
        Me.lblDenumireGrid.AutoSize = False
        Me.lblDenumireGrid.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDenumireGrid.ForeColor = System.Drawing.Color.Blue
        Me.lblDenumireGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblDenumireGrid.Name = "lblDenumireGrid"
        Me.lblDenumireGrid.Size = New System.Drawing.Size(273, 26)
        Me.lblDenumireGrid.Text = "Denumirea Tabelului"
        Me.lblDenumireGrid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'btnAdd
        '
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(90, 28)
        Me.btnAdd.Text = "Adăugare"
        Me.btnAdd.ToolTipText = "Adăugare"
        '
        'btnEdit
        '
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(93, 28)
        Me.btnEdit.Text = "Modificare"
        Me.btnEdit.ToolTipText = "Modificare "
        '
        'btnDelete
        '
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(85, 28)
        Me.btnDelete.Text = "Ștergere"
        Me.btnDelete.ToolTipText = "Ștergere"
        '
        'btnCancelEdit
        '
        Me.btnCancelEdit.Enabled = False
        Me.btnCancelEdit.Image = CType(resources.GetObject("btnCancelEdit.Image"), System.Drawing.Image)
        Me.btnCancelEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCancelEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelEdit.Name = "btnCancelEdit"
        Me.btnCancelEdit.Size = New System.Drawing.Size(94, 28)
        Me.btnCancelEdit.Text = "Renunțare"
        Me.btnCancelEdit.ToolTipText = "Renunțare la modificări"
        '
        'btnUpdate
        '
        Me.btnUpdate.Enabled = False
        Me.btnUpdate.Image = CType(resources.GetObject("btnUpdate.Image"), System.Drawing.Image)
        Me.btnUpdate.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUpdate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(79, 28)
        Me.btnUpdate.Text = "Salvare"
        Me.btnUpdate.ToolTipText = "Salvare"
        '
        'btnPrint
        '
        Me.btnPrint.Image = CType(resources.GetObject("btnPrint.Image"), System.Drawing.Image)
        Me.btnPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(96, 28)
        Me.btnPrint.Text = "Imprimare"
        '
        'btnFiltru
        '
        Me.btnFiltru.CheckOnClick = True
        Me.btnFiltru.Image = CType(resources.GetObject("btnFiltru.Image"), System.Drawing.Image)
        Me.btnFiltru.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnFiltru.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFiltru.Name = "btnFiltru"
        Me.btnFiltru.Size = New System.Drawing.Size(63, 28)
        Me.btnFiltru.Text = "Filtru"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 23)
        '
        'txtFind
        '
        Me.txtFind.AutoSize = False
        Me.txtFind.BackColor = System.Drawing.Color.White
        Me.txtFind.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFind.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(121, 26)
        '
        'btnCancelFind
        '
        Me.btnCancelFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCancelFind.Image = CType(resources.GetObject("btnCancelFind.Image"), System.Drawing.Image)
        Me.btnCancelFind.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCancelFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancelFind.Name = "btnCancelFind"
        Me.btnCancelFind.Size = New System.Drawing.Size(28, 28)
        Me.btnCancelFind.Text = "Cancel"
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(28, 28)
        Me.btnRefresh.Text = "Refresh"
        '
        'sepOI
        '
        Me.sepOI.Name = "sepOI"
        Me.sepOI.Size = New System.Drawing.Size(6, 23)
        '
        'btnShowColumns
        '
        Me.btnShowColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowColumns.Image = CType(resources.GetObject("btnShowColumns.Image"), System.Drawing.Image)
        Me.btnShowColumns.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnShowColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowColumns.Name = "btnShowColumns"
        Me.btnShowColumns.Size = New System.Drawing.Size(28, 28)
        Me.btnShowColumns.Text = "Coloane"
        '
        'btnnOIset
        '
        Me.btnnOIset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnnOIset.Image = CType(resources.GetObject("btnnOIset.Image"), System.Drawing.Image)
        Me.btnnOIset.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnnOIset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnnOIset.Name = "btnnOIset"
        Me.btnnOIset.Size = New System.Drawing.Size(28, 28)
        Me.btnnOIset.Text = "Settings"
        Me.btnnOIset.ToolTipText = "Implementare"
        '
        'btnOISalvare
        '
        Me.btnOISalvare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOISalvare.Enabled = False
        Me.btnOISalvare.Image = CType(resources.GetObject("btnOISalvare.Image"), System.Drawing.Image)
        Me.btnOISalvare.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOISalvare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOISalvare.Name = "btnOISalvare"
        Me.btnOISalvare.Size = New System.Drawing.Size(28, 28)
        Me.btnOISalvare.Text = "SalvareImp"
        Me.btnOISalvare.ToolTipText = "SalvareImp"
        Me.btnOISalvare.Visible = False
        '
        'btnOICancel
        '
        Me.btnOICancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOICancel.Enabled = False
        Me.btnOICancel.Image = CType(resources.GetObject("btnOICancel.Image"), System.Drawing.Image)
        Me.btnOICancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOICancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOICancel.Name = "btnOICancel"
        Me.btnOICancel.Size = New System.Drawing.Size(28, 28)
        Me.btnOICancel.Text = "Renuntare Imp"
        Me.btnOICancel.ToolTipText = "Renuntare Imp"
        Me.btnOICancel.Visible = False
        '
        'btnOIShowAllColumns
        '
        Me.btnOIShowAllColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOIShowAllColumns.Enabled = False
        Me.btnOIShowAllColumns.Image = CType(resources.GetObject("btnOIShowAllColumns.Image"), System.Drawing.Image)
        Me.btnOIShowAllColumns.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOIShowAllColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOIShowAllColumns.Name = "btnOIShowAllColumns"
        Me.btnOIShowAllColumns.Size = New System.Drawing.Size(28, 28)
        Me.btnOIShowAllColumns.Text = "Afișează toate"
        Me.btnOIShowAllColumns.ToolTipText = "Afișează toate"
        Me.btnOIShowAllColumns.Visible = False
        '
        'btnOIHideColumn
        '
        Me.btnOIHideColumn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOIHideColumn.Enabled = False
        Me.btnOIHideColumn.Image = CType(resources.GetObject("btnOIHideColumn.Image"), System.Drawing.Image)
        Me.btnOIHideColumn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOIHideColumn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOIHideColumn.Name = "btnOIHideColumn"
        Me.btnOIHideColumn.Size = New System.Drawing.Size(28, 28)
        Me.btnOIHideColumn.Text = "Ascunde Coloana"
        Me.btnOIHideColumn.ToolTipText = "Ascunde Coloana"
        Me.btnOIHideColumn.Visible = False
        '
        'btnOICopy
        '
        Me.btnOICopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOICopy.Enabled = False
        Me.btnOICopy.Image = CType(resources.GetObject("btnOICopy.Image"), System.Drawing.Image)
        Me.btnOICopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOICopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOICopy.Name = "btnOICopy"
        Me.btnOICopy.Size = New System.Drawing.Size(28, 28)
        Me.btnOICopy.Text = "Copy"
        Me.btnOICopy.ToolTipText = "Copy"
        Me.btnOICopy.Visible = False
        '
        'btnOIPaste
        '
        Me.btnOIPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOIPaste.Enabled = False
        Me.btnOIPaste.Image = CType(resources.GetObject("btnOIPaste.Image"), System.Drawing.Image)
        Me.btnOIPaste.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOIPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOIPaste.Name = "btnOIPaste"
        Me.btnOIPaste.Size = New System.Drawing.Size(28, 28)
        Me.btnOIPaste.Text = "Paste"
        Me.btnOIPaste.ToolTipText = "Paste"
        Me.btnOIPaste.Visible = False
        '
        'barProperty
        '
        Me.barProperty.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.barProperty.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.barProperty.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblDenCol, Me.btnGridProp})
        Me.barProperty.Location = New System.Drawing.Point(0, 0)
        Me.barProperty.Name = "barProperty"
        Me.barProperty.Size = New System.Drawing.Size(187, 31)
        Me.barProperty.TabIndex = 5
        Me.barProperty.Text = "barSalariati"
        '
        'lblDenCol
        '
        Me.lblDenCol.Name = "lblDenCol"
        Me.lblDenCol.Size = New System.Drawing.Size(50, 28)
        Me.lblDenCol.Text = "den_Col"
        '
        'btnGridProp
        '
        Me.btnGridProp.AutoSize = False
        Me.btnGridProp.Image = CType(resources.GetObject("btnGridProp.Image"), System.Drawing.Image)
        Me.btnGridProp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnGridProp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGridProp.Name = "btnGridProp"
        Me.btnGridProp.Size = New System.Drawing.Size(78, 28)
        Me.btnGridProp.Text = "Grid"
        Me.btnGridProp.ToolTipText = "Grid"
        '
        'barJos
        '
        Me.barJos.AutoSize = False
        Me.barJos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barJos.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.barJos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblCount, Me.ToolStripSeparator2, Me.lblSort, Me.lblMess, Me.ToolStripSeparator3, Me.btnProcese, Me.prb})
        Me.barJos.Location = New System.Drawing.Point(0, 404)
        Me.barJos.Name = "barJos"
        Me.barJos.Size = New System.Drawing.Size(967, 34)
        Me.barJos.TabIndex = 9
        Me.barJos.Text = "ToolStrip1"
        '
        'lblCount
        '
        Me.lblCount.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(46, 44)
        Me.lblCount.Text = "Count: "
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 47)
        '
        'lblSort
        '
        Me.lblSort.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblSort.IsLink = True
        Me.lblSort.Name = "lblSort"
        Me.lblSort.Size = New System.Drawing.Size(34, 44)
        Me.lblSort.Text = "Sort: "
        '
        'lblMess
        '
        Me.lblMess.Name = "lblMess"
        Me.lblMess.Size = New System.Drawing.Size(0, 44)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 47)
        '
        'btnProcese
        '
        Me.btnProcese.AutoToolTip = False
        Me.btnProcese.BackColor = System.Drawing.SystemColors.Control
        Me.btnProcese.DropDownButtonWidth = 0
        Me.btnProcese.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProcese.Image = CType(resources.GetObject("btnProcese.Image"), System.Drawing.Image)
        Me.btnProcese.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnProcese.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnProcese.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProcese.Margin = New System.Windows.Forms.Padding(0)
        Me.btnProcese.Name = "btnProcese"
        Me.btnProcese.Size = New System.Drawing.Size(94, 34)
        Me.btnProcese.Text = "Procese"
        Me.btnProcese.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnProcese.Visible = False
        '
        'prb
        '
        Me.prb.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.prb.Name = "prb"
        Me.prb.Size = New System.Drawing.Size(200, 44)
        Me.prb.Visible = False
        '
        'spcGrid
        '
        Me.spcGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcGrid.Location = New System.Drawing.Point(0, 62)
        Me.spcGrid.Name = "spcGrid"
        '
        'spcGrid.Panel1
        '
        Me.spcGrid.Panel1.Controls.Add(Me.Grid)
        Me.spcGrid.Panel1.Controls.Add(Me.panFiltreGrid)
        Me.spcGrid.Panel1.Controls.Add(Me.Splitter2)
        Me.spcGrid.Panel1.Controls.Add(Me.txtMemoText)
        Me.spcGrid.Panel1.Controls.Add(Me.Splitter1)
        Me.spcGrid.Panel1.Controls.Add(Me.Panel2)
        Me.spcGrid.Panel1.Controls.Add(Me.GlassPanel1)
        Me.spcGrid.Panel1.Controls.Add(Me.panMem)
        '
        'spcGrid.Panel2
        '
        Me.spcGrid.Panel2.Controls.Add(Me.propColGrid)
        Me.spcGrid.Panel2.Controls.Add(Me.barProperty)
        Me.spcGrid.Size = New System.Drawing.Size(967, 342)
        Me.spcGrid.SplitterDistance = 776
        Me.spcGrid.TabIndex = 10
        '
        'panFiltreGrid
        '
        Me.panFiltreGrid.Dock = System.Windows.Forms.DockStyle.Top
        Me.panFiltreGrid.Location = New System.Drawing.Point(0, 0)
        Me.panFiltreGrid.Name = "panFiltreGrid"
        Me.panFiltreGrid.Size = New System.Drawing.Size(537, 18)
        Me.panFiltreGrid.TabIndex = 19
        Me.panFiltreGrid.Visible = False
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter2.Location = New System.Drawing.Point(0, 303)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(537, 5)
        Me.Splitter2.TabIndex = 15
        Me.Splitter2.TabStop = False
        Me.Splitter2.Visible = False
        '
        'txtMemoText
        '
        Me.txtMemoText.AcceptsTab = True
        Me.txtMemoText.BackColor = System.Drawing.Color.White
        Me.txtMemoText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMemoText.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtMemoText.Location = New System.Drawing.Point(0, 308)
        Me.txtMemoText.Name = "txtMemoText"
        Me.txtMemoText.Size = New System.Drawing.Size(537, 34)
        Me.txtMemoText.TabIndex = 16
        Me.txtMemoText.Text = ""
        Me.txtMemoText.Visible = False
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter1.Location = New System.Drawing.Point(537, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 342)
        Me.Splitter1.TabIndex = 8
        Me.Splitter1.TabStop = False
        Me.Splitter1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel2.Controls.Add(Me.panShowColumn)
        Me.Panel2.Controls.Add(Me.barPontaje)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(542, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(234, 342)
        Me.Panel2.TabIndex = 13
        Me.Panel2.Visible = False
        '
        'panShowColumn
        '
        Me.panShowColumn.AutoScroll = True
        Me.panShowColumn.BackColor = System.Drawing.Color.WhiteSmoke
        Me.panShowColumn.Controls.Add(Me.CheckBox2)
        Me.panShowColumn.Controls.Add(Me.CheckBox3)
        Me.panShowColumn.Controls.Add(Me.CheckBox4)
        Me.panShowColumn.Controls.Add(Me.CheckBox1)
        Me.panShowColumn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panShowColumn.Location = New System.Drawing.Point(0, 31)
        Me.panShowColumn.Name = "panShowColumn"
        Me.panShowColumn.Size = New System.Drawing.Size(234, 311)
        Me.panShowColumn.TabIndex = 13
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBox2.Location = New System.Drawing.Point(0, 51)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(234, 17)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBox3.Location = New System.Drawing.Point(0, 34)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(234, 17)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBox4.Location = New System.Drawing.Point(0, 17)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(234, 17)
        Me.CheckBox4.TabIndex = 0
        Me.CheckBox4.Text = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.CheckBox1.Location = New System.Drawing.Point(0, 0)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(234, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'barPontaje
        '
        Me.barPontaje.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.barPontaje.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.barPontaje.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCkAll, Me.btnUnCkAll, Me.txtSearch})
        Me.barPontaje.Location = New System.Drawing.Point(0, 0)
        Me.barPontaje.Name = "barPontaje"
        Me.barPontaje.Size = New System.Drawing.Size(234, 31)
        Me.barPontaje.TabIndex = 15
        Me.barPontaje.Text = "ToolStrip1"
        '
        'btnCkAll
        '
        Me.btnCkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCkAll.Image = CType(resources.GetObject("btnCkAll.Image"), System.Drawing.Image)
        Me.btnCkAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCkAll.Name = "btnCkAll"
        Me.btnCkAll.Size = New System.Drawing.Size(28, 28)
        Me.btnCkAll.Text = "Toate coloanele"
        Me.btnCkAll.ToolTipText = "Toate coloanele"
        '
        'btnUnCkAll
        '
        Me.btnUnCkAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnCkAll.Image = CType(resources.GetObject("btnUnCkAll.Image"), System.Drawing.Image)
        Me.btnUnCkAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnUnCkAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnCkAll.Name = "btnUnCkAll"
        Me.btnUnCkAll.Size = New System.Drawing.Size(28, 28)
        Me.btnUnCkAll.Text = "Nicio coloană"
        Me.btnUnCkAll.ToolTipText = "Ascunde WEnd"
        '
        'txtSearch
        '
        Me.txtSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(100, 31)
        '
        'GlassPanel1
        '
        Me.GlassPanel1.Location = New System.Drawing.Point(274, 111)
        Me.GlassPanel1.Name = "GlassPanel1"
        Me.GlassPanel1.Size = New System.Drawing.Size(112, 44)
        Me.GlassPanel1.TabIndex = 7
        '
        'panMem
        '
        Me.panMem.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.panMem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panMem.Controls.Add(Me.txtMem)
        Me.panMem.Location = New System.Drawing.Point(274, 41)
        Me.panMem.Name = "panMem"
        Me.panMem.Size = New System.Drawing.Size(113, 66)
        Me.panMem.TabIndex = 18
        Me.panMem.Visible = False
        '
        'txtMem
        '
        Me.txtMem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.txtMem.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtMem.Location = New System.Drawing.Point(10, 10)
        Me.txtMem.Name = "txtMem"
        Me.txtMem.Size = New System.Drawing.Size(92, 44)
        Me.txtMem.TabIndex = 17
        Me.txtMem.Text = ""
        '
        'propColGrid
        '
        Me.propColGrid.CategoryForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.propColGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.propColGrid.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.propColGrid.LineColor = System.Drawing.SystemColors.ControlDark
        Me.propColGrid.Location = New System.Drawing.Point(0, 31)
        Me.propColGrid.Name = "propColGrid"
        Me.propColGrid.Size = New System.Drawing.Size(187, 311)
        Me.propColGrid.TabIndex = 6
        Me.propColGrid.ToolbarVisible = False
        '
        'cmnGrid
        '
        Me.cmnGrid.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.cmnGrid.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnFindReplace})
        Me.cmnGrid.Name = "cmnGrid"
        Me.cmnGrid.Size = New System.Drawing.Size(145, 26)
        '
        'cmnFindReplace
        '
        Me.cmnFindReplace.Name = "cmnFindReplace"
        Me.cmnFindReplace.Size = New System.Drawing.Size(144, 22)
        Me.cmnFindReplace.Text = "Find & Replace"
        '
        'isGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcGrid)
        Me.Controls.Add(Me.barJos)
        Me.Controls.Add(Me.bara)
        Me.Name = "isGrid"
        Me.Size = New System.Drawing.Size(967, 438)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bara.ResumeLayout(False)
        Me.bara.PerformLayout()
        Me.barProperty.ResumeLayout(False)
        Me.barProperty.PerformLayout()
        Me.barJos.ResumeLayout(False)
        Me.barJos.PerformLayout()
        Me.spcGrid.Panel1.ResumeLayout(False)
        Me.spcGrid.Panel2.ResumeLayout(False)
        Me.spcGrid.Panel2.PerformLayout()
        CType(Me.spcGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcGrid.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.panShowColumn.ResumeLayout(False)
        Me.panShowColumn.PerformLayout()
        Me.barPontaje.ResumeLayout(False)
        Me.barPontaje.PerformLayout()
        Me.panMem.ResumeLayout(False)
        Me.cmnGrid.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
