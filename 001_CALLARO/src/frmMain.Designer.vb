<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.barCALLARO = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnHelp = New System.Windows.Forms.ToolStripSplitButton()
        Me.ManualDeUtilizareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DespreProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnImport = New System.Windows.Forms.ToolStripButton()
        Me.btnSyncSIG = New System.Windows.Forms.ToolStripButton()
        Me.btn_ImpOptiuni = New System.Windows.Forms.ToolStripButton()
        Me.btn_ImpD112Comparativ = New System.Windows.Forms.ToolStripButton()
        Me.btn_ImpStatCompare = New System.Windows.Forms.ToolStripButton()
        Me.btn_ImpRefDataTable = New System.Windows.Forms.ToolStripButton()
        Me.btn_ImpShowSQL = New System.Windows.Forms.ToolStripButton()
        Me.lstIcoTree = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.timeMain = New System.Windows.Forms.Timer(Me.components)
        Me.panCALLARO = New System.Windows.Forms.SplitContainer()
        Me.panTree = New System.Windows.Forms.SplitContainer()
        Me.trvCALLARO = New System.Windows.Forms.TreeView()
        Me.dgvPivot = New System.Windows.Forms.DataGridView()
        Me.cmnPivot = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmnPivRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnPivColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.barTree = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.btnAddFolder = New System.Windows.Forms.ToolStripButton()
        Me.btnAddFisier = New System.Windows.Forms.ToolStripButton()
        Me.btnEditNod = New System.Windows.Forms.ToolStripButton()
        Me.btnDeleteNod = New System.Windows.Forms.ToolStripButton()
        Me.btnUpNod = New System.Windows.Forms.ToolStripButton()
        Me.btnDownNod = New System.Windows.Forms.ToolStripButton()
        Me.btnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopyNode = New System.Windows.Forms.ToolStripButton()
        Me.btnPasteNode = New System.Windows.Forms.ToolStripButton()
        Me.panGrids = New System.Windows.Forms.SplitContainer()
        Me.icgMain = New torvaTia.isGrid()
        Me.icgSecondPan = New torvaTia.isGrid()
        Me.pboxTaskAlert = New System.Windows.Forms.PictureBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.lblUser = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblServer = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblDataBase = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblLicenta = New System.Windows.Forms.ToolStripLabel()
        Me.lblOra = New System.Windows.Forms.ToolStripLabel()
        Me.lblData = New System.Windows.Forms.ToolStripLabel()
        Me.btnTaskAkert = New System.Windows.Forms.ToolStripButton()
        Me.prBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblMesaj = New System.Windows.Forms.ToolStripLabel()
        Me.barCALLARO.SuspendLayout()
        CType(Me.panCALLARO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panCALLARO.Panel1.SuspendLayout()
        Me.panCALLARO.Panel2.SuspendLayout()
        Me.panCALLARO.SuspendLayout()
        CType(Me.panTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panTree.Panel1.SuspendLayout()
        Me.panTree.Panel2.SuspendLayout()
        Me.panTree.SuspendLayout()
        CType(Me.dgvPivot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnPivot.SuspendLayout()
        Me.barTree.SuspendLayout()
        CType(Me.panGrids, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panGrids.Panel1.SuspendLayout()
        Me.panGrids.Panel2.SuspendLayout()
        Me.panGrids.SuspendLayout()
        CType(Me.pboxTaskAlert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'barCALLARO
        '
        Me.barCALLARO.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.barCALLARO.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator2, Me.btnHelp, Me.btnImport, Me.btnSyncSIG, Me.btn_ImpOptiuni, Me.btn_ImpD112Comparativ, Me.btn_ImpStatCompare, Me.btn_ImpRefDataTable, Me.btn_ImpShowSQL})
        Me.barCALLARO.Location = New System.Drawing.Point(0, 0)
        Me.barCALLARO.Name = "barCALLARO"
        Me.barCALLARO.Size = New System.Drawing.Size(1107, 31)
        Me.barCALLARO.TabIndex = 0
        Me.barCALLARO.Text = "ToolStrip1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'btnHelp
        '
        Me.btnHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualDeUtilizareToolStripMenuItem, Me.DespreProgramToolStripMenuItem})
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(72, 28)
        Me.btnHelp.Text = "Help"
        '
        'ManualDeUtilizareToolStripMenuItem
        '
        Me.ManualDeUtilizareToolStripMenuItem.Image = CType(resources.GetObject("ManualDeUtilizareToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ManualDeUtilizareToolStripMenuItem.Name = "ManualDeUtilizareToolStripMenuItem"
        Me.ManualDeUtilizareToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.ManualDeUtilizareToolStripMenuItem.Text = "Manual de Utilizare"
        '
        'DespreProgramToolStripMenuItem
        '
        Me.DespreProgramToolStripMenuItem.Image = CType(resources.GetObject("DespreProgramToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DespreProgramToolStripMenuItem.Name = "DespreProgramToolStripMenuItem"
        Me.DespreProgramToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.DespreProgramToolStripMenuItem.Text = "Despre program"
        '
        'btnImport
        '
        Me.btnImport.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnImport.Image = CType(resources.GetObject("btnImport.Image"), System.Drawing.Image)
        Me.btnImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(28, 28)
        Me.btnImport.Text = "Import"
        Me.btnImport.ToolTipText = "Import date"
        '
        'btnSyncSIG
        '
        Me.btnSyncSIG.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnSyncSIG.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSyncSIG.Image = CType(resources.GetObject("btnSyncSIG.Image"), System.Drawing.Image)
        Me.btnSyncSIG.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSyncSIG.Name = "btnSyncSIG"
        Me.btnSyncSIG.Size = New System.Drawing.Size(28, 28)
        Me.btnSyncSIG.Text = "ToolStripButton2"
        Me.btnSyncSIG.ToolTipText = "Sincronizare cu SIGRID ERP"
        '
        'btn_ImpOptiuni
        '
        Me.btn_ImpOptiuni.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_ImpOptiuni.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_ImpOptiuni.Image = CType(resources.GetObject("btn_ImpOptiuni.Image"), System.Drawing.Image)
        Me.btn_ImpOptiuni.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_ImpOptiuni.Name = "btn_ImpOptiuni"
        Me.btn_ImpOptiuni.Size = New System.Drawing.Size(28, 28)
        Me.btn_ImpOptiuni.Text = "Optiuni"
        Me.btn_ImpOptiuni.ToolTipText = "Opțiuni de configurare"
        '
        'btn_ImpD112Comparativ
        '
        Me.btn_ImpD112Comparativ.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_ImpD112Comparativ.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_ImpD112Comparativ.Image = CType(resources.GetObject("btn_ImpD112Comparativ.Image"), System.Drawing.Image)
        Me.btn_ImpD112Comparativ.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_ImpD112Comparativ.Name = "btn_ImpD112Comparativ"
        Me.btn_ImpD112Comparativ.Size = New System.Drawing.Size(28, 28)
        '
        'btn_ImpStatCompare
        '
        Me.btn_ImpStatCompare.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_ImpStatCompare.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_ImpStatCompare.Image = CType(resources.GetObject("btn_ImpStatCompare.Image"), System.Drawing.Image)
        Me.btn_ImpStatCompare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_ImpStatCompare.Name = "btn_ImpStatCompare"
        Me.btn_ImpStatCompare.Size = New System.Drawing.Size(28, 28)
        Me.btn_ImpStatCompare.Text = "Stat Comparare"
        '
        'btn_ImpRefDataTable
        '
        Me.btn_ImpRefDataTable.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_ImpRefDataTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_ImpRefDataTable.Image = CType(resources.GetObject("btn_ImpRefDataTable.Image"), System.Drawing.Image)
        Me.btn_ImpRefDataTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_ImpRefDataTable.Name = "btn_ImpRefDataTable"
        Me.btn_ImpRefDataTable.Size = New System.Drawing.Size(28, 28)
        Me.btn_ImpRefDataTable.Text = "Refresh Data"
        '
        'btn_ImpShowSQL
        '
        Me.btn_ImpShowSQL.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btn_ImpShowSQL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_ImpShowSQL.Image = CType(resources.GetObject("btn_ImpShowSQL.Image"), System.Drawing.Image)
        Me.btn_ImpShowSQL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_ImpShowSQL.Name = "btn_ImpShowSQL"
        Me.btn_ImpShowSQL.Size = New System.Drawing.Size(28, 28)
        Me.btn_ImpShowSQL.Text = "ToolStripButton1"
        '
        'lstIcoTree
        '
        Me.lstIcoTree.ImageStream = CType(resources.GetObject("lstIcoTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.lstIcoTree.TransparentColor = System.Drawing.Color.Transparent
        Me.lstIcoTree.Images.SetKeyName(0, "house_2.ico")
        Me.lstIcoTree.Images.SetKeyName(1, "32 Folder.png")
        Me.lstIcoTree.Images.SetKeyName(2, "File.ico")
        '
        'timeMain
        '
        Me.timeMain.Interval = 1
        '
        'panCALLARO
        '
        Me.panCALLARO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panCALLARO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panCALLARO.Location = New System.Drawing.Point(0, 31)
        Me.panCALLARO.Name = "panCALLARO"
        '
        'panCALLARO.Panel1
        '
        Me.panCALLARO.Panel1.Controls.Add(Me.panTree)
        Me.panCALLARO.Panel1.Controls.Add(Me.barTree)
        '
        'panCALLARO.Panel2
        '
        Me.panCALLARO.Panel2.Controls.Add(Me.panGrids)
        Me.panCALLARO.Panel2.Controls.Add(Me.pboxTaskAlert)
        Me.panCALLARO.Size = New System.Drawing.Size(1107, 586)
        Me.panCALLARO.SplitterDistance = 230
        Me.panCALLARO.TabIndex = 2
        '
        'panTree
        '
        Me.panTree.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTree.Location = New System.Drawing.Point(0, 31)
        Me.panTree.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.panTree.Name = "panTree"
        Me.panTree.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'panTree.Panel1
        '
        Me.panTree.Panel1.Controls.Add(Me.trvCALLARO)
        '
        'panTree.Panel2
        '
        Me.panTree.Panel2.Controls.Add(Me.dgvPivot)
        Me.panTree.Size = New System.Drawing.Size(228, 553)
        Me.panTree.SplitterDistance = 423
        Me.panTree.SplitterWidth = 2
        Me.panTree.TabIndex = 3
        '
        'trvCALLARO
        '
        Me.trvCALLARO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.trvCALLARO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvCALLARO.Font = New System.Drawing.Font("Calibri", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.trvCALLARO.FullRowSelect = True
        Me.trvCALLARO.ImageIndex = 0
        Me.trvCALLARO.ImageList = Me.lstIcoTree
        Me.trvCALLARO.ItemHeight = 30
        Me.trvCALLARO.Location = New System.Drawing.Point(0, 0)
        Me.trvCALLARO.Name = "trvCALLARO"
        Me.trvCALLARO.SelectedImageIndex = 0
        Me.trvCALLARO.Size = New System.Drawing.Size(228, 423)
        Me.trvCALLARO.TabIndex = 0
        '
        'dgvPivot
        '
        Me.dgvPivot.AllowUserToAddRows = False
        Me.dgvPivot.AllowUserToDeleteRows = False
        Me.dgvPivot.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvPivot.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllHeaders
        Me.dgvPivot.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPivot.ContextMenuStrip = Me.cmnPivot
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Verdana", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvPivot.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvPivot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPivot.Location = New System.Drawing.Point(0, 0)
        Me.dgvPivot.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.dgvPivot.Name = "dgvPivot"
        Me.dgvPivot.ReadOnly = True
        Me.dgvPivot.RowTemplate.Height = 33
        Me.dgvPivot.Size = New System.Drawing.Size(228, 128)
        Me.dgvPivot.TabIndex = 0
        '
        'cmnPivot
        '
        Me.cmnPivot.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnPivot.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmnPivRename, Me.cmnPivColor, Me.cmnFont})
        Me.cmnPivot.Name = "ContextMenuStrip1"
        Me.cmnPivot.Size = New System.Drawing.Size(118, 70)
        '
        'cmnPivRename
        '
        Me.cmnPivRename.Name = "cmnPivRename"
        Me.cmnPivRename.Size = New System.Drawing.Size(117, 22)
        Me.cmnPivRename.Text = "Rename"
        '
        'cmnPivColor
        '
        Me.cmnPivColor.Name = "cmnPivColor"
        Me.cmnPivColor.Size = New System.Drawing.Size(117, 22)
        Me.cmnPivColor.Text = "Color"
        '
        'cmnFont
        '
        Me.cmnFont.Name = "cmnFont"
        Me.cmnFont.Size = New System.Drawing.Size(117, 22)
        Me.cmnFont.Text = "Font"
        '
        'barTree
        '
        Me.barTree.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.barTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.btnAddFolder, Me.btnAddFisier, Me.btnEditNod, Me.btnDeleteNod, Me.btnUpNod, Me.btnDownNod, Me.btnRefresh, Me.ToolStripSeparator5, Me.btnCopyNode, Me.btnPasteNode})
        Me.barTree.Location = New System.Drawing.Point(0, 0)
        Me.barTree.Name = "barTree"
        Me.barTree.Padding = New System.Windows.Forms.Padding(0, 0, 4, 0)
        Me.barTree.Size = New System.Drawing.Size(228, 31)
        Me.barTree.TabIndex = 2
        Me.barTree.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'btnAddFolder
        '
        Me.btnAddFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddFolder.Image = CType(resources.GetObject("btnAddFolder.Image"), System.Drawing.Image)
        Me.btnAddFolder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddFolder.Name = "btnAddFolder"
        Me.btnAddFolder.Size = New System.Drawing.Size(28, 28)
        Me.btnAddFolder.Text = "ToolStripButton1"
        Me.btnAddFolder.ToolTipText = "Adauga folder"
        '
        'btnAddFisier
        '
        Me.btnAddFisier.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddFisier.Image = CType(resources.GetObject("btnAddFisier.Image"), System.Drawing.Image)
        Me.btnAddFisier.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddFisier.Name = "btnAddFisier"
        Me.btnAddFisier.Size = New System.Drawing.Size(28, 28)
        Me.btnAddFisier.Text = "ToolStripButton1"
        Me.btnAddFisier.ToolTipText = "Adauga fisier"
        '
        'btnEditNod
        '
        Me.btnEditNod.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnEditNod.Image = CType(resources.GetObject("btnEditNod.Image"), System.Drawing.Image)
        Me.btnEditNod.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditNod.Name = "btnEditNod"
        Me.btnEditNod.Size = New System.Drawing.Size(28, 28)
        Me.btnEditNod.Text = "ToolStripButton2"
        Me.btnEditNod.ToolTipText = "Redenumire nod"
        '
        'btnDeleteNod
        '
        Me.btnDeleteNod.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDeleteNod.Image = CType(resources.GetObject("btnDeleteNod.Image"), System.Drawing.Image)
        Me.btnDeleteNod.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteNod.Name = "btnDeleteNod"
        Me.btnDeleteNod.Size = New System.Drawing.Size(28, 28)
        Me.btnDeleteNod.Text = "ToolStripButton3"
        Me.btnDeleteNod.ToolTipText = "Elimina nod"
        '
        'btnUpNod
        '
        Me.btnUpNod.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUpNod.Image = CType(resources.GetObject("btnUpNod.Image"), System.Drawing.Image)
        Me.btnUpNod.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUpNod.Name = "btnUpNod"
        Me.btnUpNod.Size = New System.Drawing.Size(28, 28)
        Me.btnUpNod.Text = "ToolStripButton4"
        Me.btnUpNod.ToolTipText = "Muta in sus"
        '
        'btnDownNod
        '
        Me.btnDownNod.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDownNod.Image = CType(resources.GetObject("btnDownNod.Image"), System.Drawing.Image)
        Me.btnDownNod.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDownNod.Name = "btnDownNod"
        Me.btnDownNod.Size = New System.Drawing.Size(28, 28)
        Me.btnDownNod.Text = "ToolStripButton5"
        Me.btnDownNod.ToolTipText = "Muta in jos"
        '
        'btnRefresh
        '
        Me.btnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(28, 28)
        Me.btnRefresh.Text = "Refresh"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'btnCopyNode
        '
        Me.btnCopyNode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopyNode.Image = CType(resources.GetObject("btnCopyNode.Image"), System.Drawing.Image)
        Me.btnCopyNode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopyNode.Name = "btnCopyNode"
        Me.btnCopyNode.Size = New System.Drawing.Size(28, 28)
        Me.btnCopyNode.Text = "Copy"
        Me.btnCopyNode.ToolTipText = "Copy"
        '
        'btnPasteNode
        '
        Me.btnPasteNode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPasteNode.Image = CType(resources.GetObject("btnPasteNode.Image"), System.Drawing.Image)
        Me.btnPasteNode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPasteNode.Name = "btnPasteNode"
        Me.btnPasteNode.Size = New System.Drawing.Size(28, 28)
        Me.btnPasteNode.Text = "Paste"
        Me.btnPasteNode.ToolTipText = "Paste"
        '
        'panGrids
        '
        Me.panGrids.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panGrids.Location = New System.Drawing.Point(0, 0)
        Me.panGrids.Name = "panGrids"
        '
        'panGrids.Panel1
        '
        Me.panGrids.Panel1.Controls.Add(Me.icgMain)
        '
        'panGrids.Panel2
        '
        Me.panGrids.Panel2.Controls.Add(Me.icgSecondPan)
        Me.panGrids.Size = New System.Drawing.Size(871, 584)
        Me.panGrids.SplitterDistance = 561
        Me.panGrids.TabIndex = 5
        '
        'icgMain
        '
        Me.icgMain.BaraJosCountVizibil = True
        Me.icgMain.BaraJosSortVizibil = True
        Me.icgMain.BaraJosVizibil = True
        Me.icgMain.BaraSusVizibil = True
        Me.icgMain.btnAddVizibil = True
        Me.icgMain.btnDeleteVizibil = True
        Me.icgMain.btnEditVizibil = True
        Me.icgMain.BtnFiltruShow = True
        Me.icgMain.btnPrintVizibil = False
        Me.icgMain.btnShowColumnsVizibil = True
        Me.icgMain.DenumireTabel = "Denumirea Tabelului"
        Me.icgMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgMain.isGridEditabil = True
        Me.icgMain.ispDenInterogare = ""
        Me.icgMain.ispIdInterogare = -1
        Me.icgMain.ispSqlTop = 100
        Me.icgMain.ispWhereInterogare = ""
        Me.icgMain.LabelButoaneVizibil = True
        Me.icgMain.Location = New System.Drawing.Point(0, 0)
        Me.icgMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.icgMain.Name = "icgMain"
        Me.icgMain.OnEditare = False
        Me.icgMain.RowHeight = 25
        Me.icgMain.Size = New System.Drawing.Size(561, 584)
        Me.icgMain.TabIndex = 2
        Me.icgMain.txtFindVizibil = True
        '
        'icgSecondPan
        '
        Me.icgSecondPan.BaraJosCountVizibil = False
        Me.icgSecondPan.BaraJosSortVizibil = False
        Me.icgSecondPan.BaraJosVizibil = False
        Me.icgSecondPan.BaraSusVizibil = True
        Me.icgSecondPan.btnAddVizibil = True
        Me.icgSecondPan.btnDeleteVizibil = True
        Me.icgSecondPan.btnEditVizibil = True
        Me.icgSecondPan.BtnFiltruShow = True
        Me.icgSecondPan.btnPrintVizibil = False
        Me.icgSecondPan.btnShowColumnsVizibil = True
        Me.icgSecondPan.DenumireTabel = "Denumirea Tabelului"
        Me.icgSecondPan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgSecondPan.isGridEditabil = True
        Me.icgSecondPan.ispDenInterogare = ""
        Me.icgSecondPan.ispIdInterogare = -1
        Me.icgSecondPan.ispSqlTop = 100
        Me.icgSecondPan.ispWhereInterogare = ""
        Me.icgSecondPan.LabelButoaneVizibil = True
        Me.icgSecondPan.Location = New System.Drawing.Point(0, 0)
        Me.icgSecondPan.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.icgSecondPan.Name = "icgSecondPan"
        Me.icgSecondPan.OnEditare = False
        Me.icgSecondPan.RowHeight = 25
        Me.icgSecondPan.Size = New System.Drawing.Size(306, 584)
        Me.icgSecondPan.TabIndex = 3
        Me.icgSecondPan.txtFindVizibil = False
        '
        'pboxTaskAlert
        '
        Me.pboxTaskAlert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pboxTaskAlert.BackColor = System.Drawing.Color.Transparent
        Me.pboxTaskAlert.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pboxTaskAlert.Image = CType(resources.GetObject("pboxTaskAlert.Image"), System.Drawing.Image)
        Me.pboxTaskAlert.Location = New System.Drawing.Point(734, 500)
        Me.pboxTaskAlert.Name = "pboxTaskAlert"
        Me.pboxTaskAlert.Size = New System.Drawing.Size(114, 84)
        Me.pboxTaskAlert.TabIndex = 4
        Me.pboxTaskAlert.TabStop = False
        Me.pboxTaskAlert.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblUser, Me.ToolStripSeparator1, Me.lblServer, Me.ToolStripSeparator4, Me.lblDataBase, Me.ToolStripSeparator3, Me.lblLicenta, Me.lblOra, Me.lblData, Me.btnTaskAkert, Me.prBar, Me.lblMesaj})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 617)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1107, 25)
        Me.ToolStrip1.TabIndex = 3
        '
        'lblUser
        '
        Me.lblUser.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUser.IsLink = True
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(68, 22)
        Me.lblUser.Text = "User(user)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'lblServer
        '
        Me.lblServer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblServer.IsLink = True
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(176, 22)
        Me.lblServer.Text = "PCName\ServerName: DBName"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'lblDataBase
        '
        Me.lblDataBase.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblDataBase.IsLink = True
        Me.lblDataBase.Name = "lblDataBase"
        Me.lblDataBase.Size = New System.Drawing.Size(57, 22)
        Me.lblDataBase.Text = "DBName"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'lblLicenta
        '
        Me.lblLicenta.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblLicenta.IsLink = True
        Me.lblLicenta.Name = "lblLicenta"
        Me.lblLicenta.Size = New System.Drawing.Size(45, 22)
        Me.lblLicenta.Text = "Licență"
        '
        'lblOra
        '
        Me.lblOra.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblOra.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblOra.Name = "lblOra"
        Me.lblOra.Size = New System.Drawing.Size(38, 22)
        Me.lblOra.Text = "12:55"
        '
        'lblData
        '
        Me.lblData.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblData.Name = "lblData"
        Me.lblData.Size = New System.Drawing.Size(49, 22)
        Me.lblData.Text = "08.08.16"
        '
        'btnTaskAkert
        '
        Me.btnTaskAkert.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnTaskAkert.AutoToolTip = False
        Me.btnTaskAkert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTaskAkert.Image = CType(resources.GetObject("btnTaskAkert.Image"), System.Drawing.Image)
        Me.btnTaskAkert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTaskAkert.Name = "btnTaskAkert"
        Me.btnTaskAkert.Size = New System.Drawing.Size(28, 28)
        Me.btnTaskAkert.Text = "ToolStripButton1"
        Me.btnTaskAkert.Visible = False
        '
        'prBar
        '
        Me.prBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.prBar.Name = "prBar"
        Me.prBar.Size = New System.Drawing.Size(60, 22)
        Me.prBar.Visible = False
        '
        'lblMesaj
        '
        Me.lblMesaj.DoubleClickEnabled = True
        Me.lblMesaj.ForeColor = System.Drawing.Color.Red
        Me.lblMesaj.Name = "lblMesaj"
        Me.lblMesaj.Size = New System.Drawing.Size(51, 22)
        Me.lblMesaj.Text = "lblMesaj"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1107, 642)
        Me.Controls.Add(Me.panCALLARO)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.barCALLARO)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "InterSOFT Salarii"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.barCALLARO.ResumeLayout(False)
        Me.barCALLARO.PerformLayout()
        Me.panCALLARO.Panel1.ResumeLayout(False)
        Me.panCALLARO.Panel1.PerformLayout()
        Me.panCALLARO.Panel2.ResumeLayout(False)
        CType(Me.panCALLARO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panCALLARO.ResumeLayout(False)
        Me.panTree.Panel1.ResumeLayout(False)
        Me.panTree.Panel2.ResumeLayout(False)
        CType(Me.panTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panTree.ResumeLayout(False)
        CType(Me.dgvPivot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnPivot.ResumeLayout(False)
        Me.barTree.ResumeLayout(False)
        Me.barTree.PerformLayout()
        Me.panGrids.Panel1.ResumeLayout(False)
        Me.panGrids.Panel2.ResumeLayout(False)
        CType(Me.panGrids, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panGrids.ResumeLayout(False)
        CType(Me.pboxTaskAlert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents barCALLARO As System.Windows.Forms.ToolStrip
    Friend WithEvents lstIcoTree As System.Windows.Forms.ImageList
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btn_ImpOptiuni As System.Windows.Forms.ToolStripButton
    Friend WithEvents timeMain As System.Windows.Forms.Timer
    Friend WithEvents CodPropColDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DgvNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TbNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WidthDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TextHederDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents VizibilDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents FormatDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BoldDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CuloareFontDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObligatoriuDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents EditabilDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DisplayIndexDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValPredefinitDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents panCALLARO As System.Windows.Forms.SplitContainer
    Friend WithEvents icgMain As torvaTia.isGrid
    Friend WithEvents trvCALLARO As System.Windows.Forms.TreeView
    Friend WithEvents btn_ImpShowSQL As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btn_ImpRefDataTable As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn_ImpStatCompare As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents lblUser As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblDataBase As System.Windows.Forms.ToolStripLabel
    Friend WithEvents prBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblServer As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblOra As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblData As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnTaskAkert As System.Windows.Forms.ToolStripButton
    Friend WithEvents pboxTaskAlert As System.Windows.Forms.PictureBox
    Friend WithEvents btn_ImpD112Comparativ As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSyncSIG As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnHelp As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents ManualDeUtilizareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DespreProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblLicenta As System.Windows.Forms.ToolStripLabel
    Public WithEvents lblMesaj As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnImport As System.Windows.Forms.ToolStripButton
    Friend WithEvents barTree As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddFisier As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditNod As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDeleteNod As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUpNod As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDownNod As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopyNode As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPasteNode As System.Windows.Forms.ToolStripButton
    Friend WithEvents panGrids As System.Windows.Forms.SplitContainer
    Friend WithEvents icgSecondPan As torvaTia.isGrid
    Friend WithEvents panTree As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvPivot As System.Windows.Forms.DataGridView
    Friend WithEvents cmnPivot As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnPivRename As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnPivColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton


End Class
