Partial Class frmFisaSalariat
    Inherits torvaTia.isForm

    Friend WithEvents icgCMunca As torvaTia.isGrid
    Friend WithEvents IcgVenSup As torvaTia.isGrid
    Friend WithEvents IcgCMedicale As torvaTia.isGrid
    Friend WithEvents IcgVenit6 As torvaTia.isGrid
    Friend WithEvents IcgPersoaneIntretinere As torvaTia.isGrid
    Friend WithEvents icgCO As torvaTia.isGrid
    Friend WithEvents icgTichete As torvaTia.isGrid
    Friend WithEvents pagCMunca As System.Windows.Forms.TabPage
    Friend WithEvents pagPersoaneIntretinere As System.Windows.Forms.TabPage
    Friend WithEvents pagVenSup As System.Windows.Forms.TabPage
    Friend WithEvents pagCMedicale As System.Windows.Forms.TabPage
    Friend WithEvents pagCO As System.Windows.Forms.TabPage
    Friend WithEvents tab As System.Windows.Forms.TabControl = tabMain
    Private WithEvents GridCMedicale As System.Windows.Forms.DataGridView
    Private WithEvents GridCMunca As System.Windows.Forms.DataGridView
    Private WithEvents GridPontaj As System.Windows.Forms.DataGridView
    Private WithEvents GridCO As System.Windows.Forms.DataGridView
    Private WithEvents GridV6 As DataGridView
    Private WithEvents GridDiurna As DataGridView
    Friend WithEvents dtpk As New System.Windows.Forms.DateTimePicker
    Private ch As New System.Windows.Forms.ToolStripControlHost(dtpk)
    Friend WithEvents lblErrCMedicale As System.Windows.Forms.Label
    Friend WithEvents btnRecalculareCMed As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowPanIstoric As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSalvareCO As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSalvareCMed As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSalvareCMunca As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddCMunca As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSalvarePontaj As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRaport As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSalvareDrepturiCO As ToolStripButton
    Friend WithEvents btnSalvareDiurna As ToolStripButton
    Friend WithEvents btnSalvareVenSup As ToolStripButton
    Friend WithEvents btnSalvarePersIntr As ToolStripButton
    Friend WithEvents btnSalvareVenit6 As ToolStripButton
    Private WithEvents BaraCMedicale As ToolStrip
    Private WithEvents barCO As ToolStrip
    Friend WithEvents pagTichete As TabPage
    Friend WithEvents pagPontaj As TabPage
    Friend WithEvents IcgIstoricPontaj As torvaTia.isGrid
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents icgCoDrepturi As torvaTia.isGrid
    Friend WithEvents ImageList1 As ImageList
    Private components As System.ComponentModel.IContainer
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents pagDiurna As TabPage
    Friend WithEvents icgDiurna As torvaTia.isGrid
    Friend WithEvents pagFunctii As TabPage
    Friend WithEvents IcgFunctii As torvaTia.isGrid
    Friend WithEvents pagRetineri As TabPage
    Friend WithEvents spcV6 As SplitContainer
    Friend WithEvents txtStagiu As TextBox
    Friend WithEvents isgRetinere As torvaTia.isGrid
    Friend WithEvents splcCMedicale As SplitContainer
    Private drActual As DataRow = Nothing
    Private MatrixPontajCO As New DataTable("MatrixPontaj")
    Friend WithEvents pagAvansOcazional As TabPage
    Friend WithEvents icgAvansOcazional As torvaTia.isGrid
    Friend WithEvents btnGenerareAvansCO As ToolStripButton

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFisaSalariat))
        Me.pagCMunca = New System.Windows.Forms.TabPage()
        Me.icgCMunca = New torvaTia.isGrid()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnRaport = New System.Windows.Forms.ToolStripButton()
        Me.pagPersoaneIntretinere = New System.Windows.Forms.TabPage()
        Me.IcgPersoaneIntretinere = New torvaTia.isGrid()
        Me.pagVenSup = New System.Windows.Forms.TabPage()
        Me.IcgVenSup = New torvaTia.isGrid()
        Me.pagCMedicale = New System.Windows.Forms.TabPage()
        Me.splcCMedicale = New System.Windows.Forms.SplitContainer()
        Me.IcgCMedicale = New torvaTia.isGrid()
        Me.BaraCMedicale = New System.Windows.Forms.ToolStrip()
        Me.btnRecalculareCMed = New System.Windows.Forms.ToolStripButton()
        Me.btnShowPanIstoric = New System.Windows.Forms.ToolStripButton()
        Me.spcV6 = New System.Windows.Forms.SplitContainer()
        Me.IcgVenit6 = New torvaTia.isGrid()
        Me.txtStagiu = New System.Windows.Forms.TextBox()
        Me.lblErrCMedicale = New System.Windows.Forms.Label()
        Me.pagPontaj = New System.Windows.Forms.TabPage()
        Me.IcgIstoricPontaj = New torvaTia.isGrid()
        Me.pagCO = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.icgCO = New torvaTia.isGrid()
        Me.icgCoDrepturi = New torvaTia.isGrid()
        Me.barCO = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.pagTichete = New System.Windows.Forms.TabPage()
        Me.icgTichete = New torvaTia.isGrid()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pagDiurna = New System.Windows.Forms.TabPage()
        Me.icgDiurna = New torvaTia.isGrid()
        Me.pagFunctii = New System.Windows.Forms.TabPage()
        Me.IcgFunctii = New torvaTia.isGrid()
        Me.pagRetineri = New System.Windows.Forms.TabPage()
        Me.isgRetinere = New torvaTia.isGrid()
        Me.pagAvansOcazional = New System.Windows.Forms.TabPage()
        Me.icgAvansOcazional = New torvaTia.isGrid()
        Me.btnGenerareAvansCO = New System.Windows.Forms.ToolStripButton()
        Me.pagGenerale.SuspendLayout()
        Me.tabMain.SuspendLayout()
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcFisa.Panel1.SuspendLayout()
        Me.spcFisa.SuspendLayout()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.Panel1.SuspendLayout()
        Me.panMain.Panel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.pagCMunca.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.pagPersoaneIntretinere.SuspendLayout()
        Me.pagVenSup.SuspendLayout()
        Me.pagCMedicale.SuspendLayout()
        CType(Me.splcCMedicale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splcCMedicale.Panel1.SuspendLayout()
        Me.splcCMedicale.Panel2.SuspendLayout()
        Me.splcCMedicale.SuspendLayout()
        Me.BaraCMedicale.SuspendLayout()
        CType(Me.spcV6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcV6.Panel1.SuspendLayout()
        Me.spcV6.Panel2.SuspendLayout()
        Me.spcV6.SuspendLayout()
        Me.pagPontaj.SuspendLayout()
        Me.pagCO.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.barCO.SuspendLayout()
        Me.pagTichete.SuspendLayout()
        Me.pagDiurna.SuspendLayout()
        Me.pagFunctii.SuspendLayout()
        Me.pagRetineri.SuspendLayout()
        Me.pagAvansOcazional.SuspendLayout()
        Me.SuspendLayout()
        '
        'pagGenerale
        '
        Me.pagGenerale.Location = New System.Drawing.Point(4, 23)
        Me.pagGenerale.Size = New System.Drawing.Size(1106, 399)
        '
        'iciFisa
        '
        Me.iciFisa.Size = New System.Drawing.Size(1100, 393)
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pagCMunca)
        Me.tabMain.Controls.Add(Me.pagPersoaneIntretinere)
        Me.tabMain.Controls.Add(Me.pagCO)
        Me.tabMain.Controls.Add(Me.pagCMedicale)
        Me.tabMain.Controls.Add(Me.pagVenSup)
        Me.tabMain.Controls.Add(Me.pagRetineri)
        Me.tabMain.Controls.Add(Me.pagDiurna)
        Me.tabMain.Controls.Add(Me.pagTichete)
        Me.tabMain.Controls.Add(Me.pagAvansOcazional)
        Me.tabMain.Controls.Add(Me.pagPontaj)
        Me.tabMain.Controls.Add(Me.pagFunctii)
        Me.tabMain.ImageList = Me.ImageList1
        Me.tabMain.Size = New System.Drawing.Size(1114, 426)
        Me.tabMain.Controls.SetChildIndex(Me.pagFunctii, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagPontaj, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagAvansOcazional, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagTichete, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagDiurna, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagRetineri, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagVenSup, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagCMedicale, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagCO, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagPersoaneIntretinere, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagCMunca, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagGenerale, 0)
        '
        'spcFisa
        '
        Me.spcFisa.Size = New System.Drawing.Size(1100, 393)
        Me.spcFisa.SplitterDistance = 210
        '
        'panMain
        '
        Me.panMain.Size = New System.Drawing.Size(1114, 426)
        '
        'pagCMunca
        '
        Me.pagCMunca.Controls.Add(Me.icgCMunca)
        Me.pagCMunca.ImageIndex = 26
        Me.pagCMunca.Location = New System.Drawing.Point(4, 23)
        Me.pagCMunca.Name = "pagCMunca"
        Me.pagCMunca.Padding = New System.Windows.Forms.Padding(3)
        Me.pagCMunca.Size = New System.Drawing.Size(1106, 399)
        Me.pagCMunca.TabIndex = 2
        Me.pagCMunca.Text = "Contracte de Munca"
        Me.pagCMunca.UseVisualStyleBackColor = True
        '
        'icgCMunca
        '
        Me.icgCMunca.BaraJosCountVizibil = False
        Me.icgCMunca.BaraJosSortVizibil = False
        Me.icgCMunca.BaraJosVizibil = False
        Me.icgCMunca.BaraSusVizibil = False
        Me.icgCMunca.btnAddVizibil = False
        Me.icgCMunca.btnDeleteVizibil = False
        Me.icgCMunca.btnEditVizibil = False
        Me.icgCMunca.BtnFiltruShow = True
        Me.icgCMunca.btnPrintVizibil = False
        Me.icgCMunca.btnShowColumnsVizibil = False
        Me.icgCMunca.DenumireTabel = "Denumirea Tabelului"
        Me.icgCMunca.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgCMunca.isGridEditabil = True
        Me.icgCMunca.ispDenInterogare = ""
        Me.icgCMunca.ispIdInterogare = -1
        Me.icgCMunca.ispWhereInterogare = ""
        Me.icgCMunca.LabelButoaneVizibil = True
        Me.icgCMunca.Location = New System.Drawing.Point(3, 3)
        Me.icgCMunca.Name = "icgCMunca"
        Me.icgCMunca.OnEditare = False
        Me.icgCMunca.RowHeight = 25
        Me.icgCMunca.Size = New System.Drawing.Size(1100, 393)
        Me.icgCMunca.TabIndex = 0
        Me.icgCMunca.txtFindVizibil = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRaport})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(849, 25)
        Me.ToolStrip2.TabIndex = 7
        Me.ToolStrip2.Text = "ToolStrip1"
        '
        'btnRaport
        '
        Me.btnRaport.AutoSize = False
        Me.btnRaport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRaport.Image = CType(resources.GetObject("btnRaport.Image"), System.Drawing.Image)
        Me.btnRaport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRaport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRaport.Name = "btnRaport"
        Me.btnRaport.Size = New System.Drawing.Size(20, 20)
        Me.btnRaport.Text = "Raport"
        Me.btnRaport.ToolTipText = "Raport"
        '
        'pagPersoaneIntretinere
        '
        Me.pagPersoaneIntretinere.Controls.Add(Me.IcgPersoaneIntretinere)
        Me.pagPersoaneIntretinere.ImageIndex = 68
        Me.pagPersoaneIntretinere.Location = New System.Drawing.Point(4, 23)
        Me.pagPersoaneIntretinere.Name = "pagPersoaneIntretinere"
        Me.pagPersoaneIntretinere.Padding = New System.Windows.Forms.Padding(3)
        Me.pagPersoaneIntretinere.Size = New System.Drawing.Size(1106, 399)
        Me.pagPersoaneIntretinere.TabIndex = 3
        Me.pagPersoaneIntretinere.Text = "Persoane întreținere"
        Me.pagPersoaneIntretinere.UseVisualStyleBackColor = True
        '
        'IcgPersoaneIntretinere
        '
        Me.IcgPersoaneIntretinere.BaraJosCountVizibil = False
        Me.IcgPersoaneIntretinere.BaraJosSortVizibil = False
        Me.IcgPersoaneIntretinere.BaraJosVizibil = False
        Me.IcgPersoaneIntretinere.BaraSusVizibil = False
        Me.IcgPersoaneIntretinere.btnAddVizibil = False
        Me.IcgPersoaneIntretinere.btnDeleteVizibil = False
        Me.IcgPersoaneIntretinere.btnEditVizibil = False
        Me.IcgPersoaneIntretinere.BtnFiltruShow = True
        Me.IcgPersoaneIntretinere.btnPrintVizibil = False
        Me.IcgPersoaneIntretinere.btnShowColumnsVizibil = False
        Me.IcgPersoaneIntretinere.DenumireTabel = "Denumirea Tabelului"
        Me.IcgPersoaneIntretinere.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IcgPersoaneIntretinere.isGridEditabil = True
        Me.IcgPersoaneIntretinere.ispDenInterogare = ""
        Me.IcgPersoaneIntretinere.ispIdInterogare = -1
        Me.IcgPersoaneIntretinere.ispWhereInterogare = ""
        Me.IcgPersoaneIntretinere.LabelButoaneVizibil = True
        Me.IcgPersoaneIntretinere.Location = New System.Drawing.Point(3, 3)
        Me.IcgPersoaneIntretinere.Name = "IcgPersoaneIntretinere"
        Me.IcgPersoaneIntretinere.OnEditare = False
        Me.IcgPersoaneIntretinere.RowHeight = 25
        Me.IcgPersoaneIntretinere.Size = New System.Drawing.Size(1100, 393)
        Me.IcgPersoaneIntretinere.TabIndex = 1
        Me.IcgPersoaneIntretinere.txtFindVizibil = False
        '
        'pagVenSup
        '
        Me.pagVenSup.Controls.Add(Me.IcgVenSup)
        Me.pagVenSup.ImageIndex = 24
        Me.pagVenSup.Location = New System.Drawing.Point(4, 23)
        Me.pagVenSup.Name = "pagVenSup"
        Me.pagVenSup.Padding = New System.Windows.Forms.Padding(3)
        Me.pagVenSup.Size = New System.Drawing.Size(1106, 399)
        Me.pagVenSup.TabIndex = 4
        Me.pagVenSup.Text = "Venituri suplimentare"
        Me.pagVenSup.UseVisualStyleBackColor = True
        '
        'IcgVenSup
        '
        Me.IcgVenSup.BaraJosCountVizibil = False
        Me.IcgVenSup.BaraJosSortVizibil = False
        Me.IcgVenSup.BaraJosVizibil = False
        Me.IcgVenSup.BaraSusVizibil = False
        Me.IcgVenSup.btnAddVizibil = False
        Me.IcgVenSup.btnDeleteVizibil = False
        Me.IcgVenSup.btnEditVizibil = False
        Me.IcgVenSup.BtnFiltruShow = True
        Me.IcgVenSup.btnPrintVizibil = False
        Me.IcgVenSup.btnShowColumnsVizibil = False
        Me.IcgVenSup.DenumireTabel = "Denumirea Tabelului"
        Me.IcgVenSup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IcgVenSup.isGridEditabil = True
        Me.IcgVenSup.ispDenInterogare = ""
        Me.IcgVenSup.ispIdInterogare = -1
        Me.IcgVenSup.ispWhereInterogare = ""
        Me.IcgVenSup.LabelButoaneVizibil = True
        Me.IcgVenSup.Location = New System.Drawing.Point(3, 3)
        Me.IcgVenSup.Name = "IcgVenSup"
        Me.IcgVenSup.OnEditare = False
        Me.IcgVenSup.RowHeight = 25
        Me.IcgVenSup.Size = New System.Drawing.Size(1100, 393)
        Me.IcgVenSup.TabIndex = 1
        Me.IcgVenSup.txtFindVizibil = False
        '
        'pagCMedicale
        '
        Me.pagCMedicale.Controls.Add(Me.splcCMedicale)
        Me.pagCMedicale.Controls.Add(Me.lblErrCMedicale)
        Me.pagCMedicale.ImageIndex = 39
        Me.pagCMedicale.Location = New System.Drawing.Point(4, 23)
        Me.pagCMedicale.Name = "pagCMedicale"
        Me.pagCMedicale.Padding = New System.Windows.Forms.Padding(3)
        Me.pagCMedicale.Size = New System.Drawing.Size(1106, 399)
        Me.pagCMedicale.TabIndex = 5
        Me.pagCMedicale.Text = "Concedii Medicale"
        Me.pagCMedicale.UseVisualStyleBackColor = True
        '
        'splcCMedicale
        '
        Me.splcCMedicale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splcCMedicale.Location = New System.Drawing.Point(3, 3)
        Me.splcCMedicale.Name = "splcCMedicale"
        '
        'splcCMedicale.Panel1
        '
        Me.splcCMedicale.Panel1.Controls.Add(Me.IcgCMedicale)
        Me.splcCMedicale.Panel1.Controls.Add(Me.BaraCMedicale)
        '
        'splcCMedicale.Panel2
        '
        Me.splcCMedicale.Panel2.Controls.Add(Me.spcV6)
        Me.splcCMedicale.Size = New System.Drawing.Size(1100, 380)
        Me.splcCMedicale.SplitterDistance = 770
        Me.splcCMedicale.TabIndex = 6
        '
        'IcgCMedicale
        '
        Me.IcgCMedicale.BaraJosCountVizibil = False
        Me.IcgCMedicale.BaraJosSortVizibil = False
        Me.IcgCMedicale.BaraJosVizibil = False
        Me.IcgCMedicale.BaraSusVizibil = True
        Me.IcgCMedicale.btnAddVizibil = True
        Me.IcgCMedicale.btnDeleteVizibil = True
        Me.IcgCMedicale.btnEditVizibil = True
        Me.IcgCMedicale.BtnFiltruShow = True
        Me.IcgCMedicale.btnPrintVizibil = False
        Me.IcgCMedicale.btnShowColumnsVizibil = True
        Me.IcgCMedicale.DenumireTabel = "Denumirea Tabelului"
        Me.IcgCMedicale.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IcgCMedicale.isGridEditabil = True
        Me.IcgCMedicale.ispDenInterogare = ""
        Me.IcgCMedicale.ispIdInterogare = -1
        Me.IcgCMedicale.ispWhereInterogare = ""
        Me.IcgCMedicale.LabelButoaneVizibil = True
        Me.IcgCMedicale.Location = New System.Drawing.Point(0, 25)
        Me.IcgCMedicale.Name = "IcgCMedicale"
        Me.IcgCMedicale.OnEditare = False
        Me.IcgCMedicale.RowHeight = 25
        Me.IcgCMedicale.Size = New System.Drawing.Size(770, 355)
        Me.IcgCMedicale.TabIndex = 1
        Me.IcgCMedicale.txtFindVizibil = False
        '
        'BaraCMedicale
        '
        Me.BaraCMedicale.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.BaraCMedicale.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.BaraCMedicale.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnRecalculareCMed, Me.btnShowPanIstoric})
        Me.BaraCMedicale.Location = New System.Drawing.Point(0, 0)
        Me.BaraCMedicale.Name = "BaraCMedicale"
        Me.BaraCMedicale.Size = New System.Drawing.Size(770, 25)
        Me.BaraCMedicale.TabIndex = 5
        Me.BaraCMedicale.Text = "barSalariati"
        '
        'btnRecalculareCMed
        '
        Me.btnRecalculareCMed.AutoSize = False
        Me.btnRecalculareCMed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRecalculareCMed.Image = CType(resources.GetObject("btnRecalculareCMed.Image"), System.Drawing.Image)
        Me.btnRecalculareCMed.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRecalculareCMed.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRecalculareCMed.Name = "btnRecalculareCMed"
        Me.btnRecalculareCMed.Size = New System.Drawing.Size(20, 20)
        Me.btnRecalculareCMed.Text = "Recalculare Certificate Medicale"
        Me.btnRecalculareCMed.ToolTipText = "Recalculare Certificate Medicale"
        '
        'btnShowPanIstoric
        '
        Me.btnShowPanIstoric.AutoSize = False
        Me.btnShowPanIstoric.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnShowPanIstoric.Image = CType(resources.GetObject("btnShowPanIstoric.Image"), System.Drawing.Image)
        Me.btnShowPanIstoric.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnShowPanIstoric.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowPanIstoric.Name = "btnShowPanIstoric"
        Me.btnShowPanIstoric.Size = New System.Drawing.Size(20, 20)
        Me.btnShowPanIstoric.Text = "Panoul ""Istoric venituri"""
        Me.btnShowPanIstoric.ToolTipText = "Panoul ""Istoric venituri"""
        '
        'spcV6
        '
        Me.spcV6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcV6.Location = New System.Drawing.Point(0, 0)
        Me.spcV6.Name = "spcV6"
        Me.spcV6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcV6.Panel1
        '
        Me.spcV6.Panel1.Controls.Add(Me.IcgVenit6)
        '
        'spcV6.Panel2
        '
        Me.spcV6.Panel2.Controls.Add(Me.txtStagiu)
        Me.spcV6.Size = New System.Drawing.Size(326, 380)
        Me.spcV6.SplitterDistance = 189
        Me.spcV6.TabIndex = 3
        '
        'IcgVenit6
        '
        Me.IcgVenit6.BaraJosCountVizibil = False
        Me.IcgVenit6.BaraJosSortVizibil = False
        Me.IcgVenit6.BaraJosVizibil = False
        Me.IcgVenit6.BaraSusVizibil = True
        Me.IcgVenit6.btnAddVizibil = True
        Me.IcgVenit6.btnDeleteVizibil = True
        Me.IcgVenit6.btnEditVizibil = True
        Me.IcgVenit6.BtnFiltruShow = True
        Me.IcgVenit6.btnPrintVizibil = False
        Me.IcgVenit6.btnShowColumnsVizibil = True
        Me.IcgVenit6.DenumireTabel = "Denumirea Tabelului"
        Me.IcgVenit6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IcgVenit6.isGridEditabil = True
        Me.IcgVenit6.ispDenInterogare = ""
        Me.IcgVenit6.ispIdInterogare = -1
        Me.IcgVenit6.ispWhereInterogare = ""
        Me.IcgVenit6.LabelButoaneVizibil = True
        Me.IcgVenit6.Location = New System.Drawing.Point(0, 0)
        Me.IcgVenit6.Name = "IcgVenit6"
        Me.IcgVenit6.OnEditare = False
        Me.IcgVenit6.RowHeight = 25
        Me.IcgVenit6.Size = New System.Drawing.Size(326, 189)
        Me.IcgVenit6.TabIndex = 2
        Me.IcgVenit6.txtFindVizibil = False
        '
        'txtStagiu
        '
        Me.txtStagiu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtStagiu.Location = New System.Drawing.Point(0, 0)
        Me.txtStagiu.Multiline = True
        Me.txtStagiu.Name = "txtStagiu"
        Me.txtStagiu.Size = New System.Drawing.Size(326, 187)
        Me.txtStagiu.TabIndex = 0
        '
        'lblErrCMedicale
        '
        Me.lblErrCMedicale.AutoSize = True
        Me.lblErrCMedicale.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblErrCMedicale.Location = New System.Drawing.Point(3, 383)
        Me.lblErrCMedicale.Name = "lblErrCMedicale"
        Me.lblErrCMedicale.Size = New System.Drawing.Size(39, 13)
        Me.lblErrCMedicale.TabIndex = 4
        Me.lblErrCMedicale.Text = "Label1"
        Me.lblErrCMedicale.Visible = False
        '
        'pagPontaj
        '
        Me.pagPontaj.Controls.Add(Me.IcgIstoricPontaj)
        Me.pagPontaj.ImageKey = "checklist (1).ico"
        Me.pagPontaj.Location = New System.Drawing.Point(4, 23)
        Me.pagPontaj.Name = "pagPontaj"
        Me.pagPontaj.Padding = New System.Windows.Forms.Padding(3)
        Me.pagPontaj.Size = New System.Drawing.Size(1106, 399)
        Me.pagPontaj.TabIndex = 6
        Me.pagPontaj.Text = "Pontaj"
        Me.pagPontaj.UseVisualStyleBackColor = True
        '
        'IcgIstoricPontaj
        '
        Me.IcgIstoricPontaj.BaraJosCountVizibil = False
        Me.IcgIstoricPontaj.BaraJosSortVizibil = False
        Me.IcgIstoricPontaj.BaraJosVizibil = False
        Me.IcgIstoricPontaj.BaraSusVizibil = False
        Me.IcgIstoricPontaj.btnAddVizibil = False
        Me.IcgIstoricPontaj.btnDeleteVizibil = False
        Me.IcgIstoricPontaj.btnEditVizibil = False
        Me.IcgIstoricPontaj.BtnFiltruShow = True
        Me.IcgIstoricPontaj.btnPrintVizibil = False
        Me.IcgIstoricPontaj.btnShowColumnsVizibil = False
        Me.IcgIstoricPontaj.DenumireTabel = "Denumirea Tabelului"
        Me.IcgIstoricPontaj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IcgIstoricPontaj.isGridEditabil = True
        Me.IcgIstoricPontaj.ispDenInterogare = ""
        Me.IcgIstoricPontaj.ispIdInterogare = -1
        Me.IcgIstoricPontaj.ispWhereInterogare = ""
        Me.IcgIstoricPontaj.LabelButoaneVizibil = True
        Me.IcgIstoricPontaj.Location = New System.Drawing.Point(3, 3)
        Me.IcgIstoricPontaj.Name = "IcgIstoricPontaj"
        Me.IcgIstoricPontaj.OnEditare = False
        Me.IcgIstoricPontaj.RowHeight = 25
        Me.IcgIstoricPontaj.Size = New System.Drawing.Size(1100, 393)
        Me.IcgIstoricPontaj.TabIndex = 1
        Me.IcgIstoricPontaj.txtFindVizibil = False
        '
        'pagCO
        '
        Me.pagCO.Controls.Add(Me.SplitContainer1)
        Me.pagCO.Controls.Add(Me.barCO)
        Me.pagCO.ImageIndex = 80
        Me.pagCO.Location = New System.Drawing.Point(4, 23)
        Me.pagCO.Name = "pagCO"
        Me.pagCO.Padding = New System.Windows.Forms.Padding(3)
        Me.pagCO.Size = New System.Drawing.Size(1106, 399)
        Me.pagCO.TabIndex = 8
        Me.pagCO.Text = "Concedii"
        Me.pagCO.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 34)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.icgCO)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.icgCoDrepturi)
        Me.SplitContainer1.Size = New System.Drawing.Size(1100, 362)
        Me.SplitContainer1.SplitterDistance = 666
        Me.SplitContainer1.TabIndex = 7
        '
        'icgCO
        '
        Me.icgCO.BaraJosCountVizibil = False
        Me.icgCO.BaraJosSortVizibil = False
        Me.icgCO.BaraJosVizibil = False
        Me.icgCO.BaraSusVizibil = False
        Me.icgCO.btnAddVizibil = False
        Me.icgCO.btnDeleteVizibil = False
        Me.icgCO.btnEditVizibil = False
        Me.icgCO.BtnFiltruShow = True
        Me.icgCO.btnPrintVizibil = False
        Me.icgCO.btnShowColumnsVizibil = False
        Me.icgCO.DenumireTabel = "Denumirea Tabelului"
        Me.icgCO.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgCO.isGridEditabil = True
        Me.icgCO.ispDenInterogare = ""
        Me.icgCO.ispIdInterogare = -1
        Me.icgCO.ispWhereInterogare = ""
        Me.icgCO.LabelButoaneVizibil = True
        Me.icgCO.Location = New System.Drawing.Point(0, 0)
        Me.icgCO.Name = "icgCO"
        Me.icgCO.OnEditare = False
        Me.icgCO.RowHeight = 25
        Me.icgCO.Size = New System.Drawing.Size(666, 362)
        Me.icgCO.TabIndex = 1
        Me.icgCO.txtFindVizibil = False
        '
        'icgCoDrepturi
        '
        Me.icgCoDrepturi.BaraJosCountVizibil = False
        Me.icgCoDrepturi.BaraJosSortVizibil = False
        Me.icgCoDrepturi.BaraJosVizibil = False
        Me.icgCoDrepturi.BaraSusVizibil = False
        Me.icgCoDrepturi.btnAddVizibil = False
        Me.icgCoDrepturi.btnDeleteVizibil = False
        Me.icgCoDrepturi.btnEditVizibil = False
        Me.icgCoDrepturi.BtnFiltruShow = True
        Me.icgCoDrepturi.btnPrintVizibil = False
        Me.icgCoDrepturi.btnShowColumnsVizibil = False
        Me.icgCoDrepturi.DenumireTabel = "Denumirea Tabelului"
        Me.icgCoDrepturi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgCoDrepturi.isGridEditabil = True
        Me.icgCoDrepturi.ispDenInterogare = ""
        Me.icgCoDrepturi.ispIdInterogare = -1
        Me.icgCoDrepturi.ispWhereInterogare = ""
        Me.icgCoDrepturi.LabelButoaneVizibil = True
        Me.icgCoDrepturi.Location = New System.Drawing.Point(0, 0)
        Me.icgCoDrepturi.Name = "icgCoDrepturi"
        Me.icgCoDrepturi.OnEditare = False
        Me.icgCoDrepturi.RowHeight = 25
        Me.icgCoDrepturi.Size = New System.Drawing.Size(430, 362)
        Me.icgCoDrepturi.TabIndex = 2
        Me.icgCoDrepturi.txtFindVizibil = False
        '
        'barCO
        '
        Me.barCO.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.barCO.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.barCO.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2, Me.btnGenerareAvansCO})
        Me.barCO.Location = New System.Drawing.Point(3, 3)
        Me.barCO.Name = "barCO"
        Me.barCO.Size = New System.Drawing.Size(1100, 31)
        Me.barCO.TabIndex = 6
        Me.barCO.Text = "ToolStrip2"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.AutoSize = False
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(20, 20)
        Me.ToolStripButton2.Text = "Generare linii pontaj lună"
        Me.ToolStripButton2.ToolTipText = "Recalculare Certificate Medicale"
        '
        'pagTichete
        '
        Me.pagTichete.Controls.Add(Me.icgTichete)
        Me.pagTichete.ImageIndex = 61
        Me.pagTichete.Location = New System.Drawing.Point(4, 23)
        Me.pagTichete.Name = "pagTichete"
        Me.pagTichete.Size = New System.Drawing.Size(1106, 399)
        Me.pagTichete.TabIndex = 9
        Me.pagTichete.Text = "Tichete"
        Me.pagTichete.UseVisualStyleBackColor = True
        '
        'icgTichete
        '
        Me.icgTichete.BaraJosCountVizibil = False
        Me.icgTichete.BaraJosSortVizibil = False
        Me.icgTichete.BaraJosVizibil = False
        Me.icgTichete.BaraSusVizibil = False
        Me.icgTichete.btnAddVizibil = False
        Me.icgTichete.btnDeleteVizibil = False
        Me.icgTichete.btnEditVizibil = False
        Me.icgTichete.BtnFiltruShow = True
        Me.icgTichete.btnPrintVizibil = False
        Me.icgTichete.btnShowColumnsVizibil = False
        Me.icgTichete.DenumireTabel = "Denumirea Tabelului"
        Me.icgTichete.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgTichete.isGridEditabil = True
        Me.icgTichete.ispDenInterogare = ""
        Me.icgTichete.ispIdInterogare = -1
        Me.icgTichete.ispWhereInterogare = ""
        Me.icgTichete.LabelButoaneVizibil = True
        Me.icgTichete.Location = New System.Drawing.Point(0, 0)
        Me.icgTichete.Name = "icgTichete"
        Me.icgTichete.OnEditare = False
        Me.icgTichete.RowHeight = 25
        Me.icgTichete.Size = New System.Drawing.Size(1106, 399)
        Me.icgTichete.TabIndex = 2
        Me.icgTichete.txtFindVizibil = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "add.ico")
        Me.ImageList1.Images.SetKeyName(1, "add1.ico")
        Me.ImageList1.Images.SetKeyName(2, "AddMultiplu.ico")
        Me.ImageList1.Images.SetKeyName(3, "ad-In.ico")
        Me.ImageList1.Images.SetKeyName(4, "AD-out.ico")
        Me.ImageList1.Images.SetKeyName(5, "arrowStg.ico")
        Me.ImageList1.Images.SetKeyName(6, "Aspect.ico")
        Me.ImageList1.Images.SetKeyName(7, "back.ico")
        Me.ImageList1.Images.SetKeyName(8, "BO-In.ico")
        Me.ImageList1.Images.SetKeyName(9, "BO-out.ico")
        Me.ImageList1.Images.SetKeyName(10, "btnPanImplementare.ico")
        Me.ImageList1.Images.SetKeyName(11, "caculator.ico")
        Me.ImageList1.Images.SetKeyName(12, "cancel.ico")
        Me.ImageList1.Images.SetKeyName(13, "CC-In.ico")
        Me.ImageList1.Images.SetKeyName(14, "CC-out.ico")
        Me.ImageList1.Images.SetKeyName(15, "checkbox_checked.ico")
        Me.ImageList1.Images.SetKeyName(16, "checkbox_unchecked.ico")
        Me.ImageList1.Images.SetKeyName(17, "checklist (1).ico")
        Me.ImageList1.Images.SetKeyName(18, "ck.ico")
        Me.ImageList1.Images.SetKeyName(19, "CO-In.ico")
        Me.ImageList1.Images.SetKeyName(20, "comportament.ico")
        Me.ImageList1.Images.SetKeyName(21, "configure.ico")
        Me.ImageList1.Images.SetKeyName(22, "ContractMunca.ico")
        Me.ImageList1.Images.SetKeyName(23, "ContribA.ico")
        Me.ImageList1.Images.SetKeyName(24, "ContribS.ico")
        Me.ImageList1.Images.SetKeyName(25, "CO-out.ico")
        Me.ImageList1.Images.SetKeyName(26, "Copy.ico")
        Me.ImageList1.Images.SetKeyName(27, "CR-In.ico")
        Me.ImageList1.Images.SetKeyName(28, "CR-inA.ico")
        Me.ImageList1.Images.SetKeyName(29, "CR-oUT.ico")
        Me.ImageList1.Images.SetKeyName(30, "CR-outA.ico")
        Me.ImageList1.Images.SetKeyName(31, "DB.ico")
        Me.ImageList1.Images.SetKeyName(32, "deducere.ico")
        Me.ImageList1.Images.SetKeyName(33, "delete.ico")
        Me.ImageList1.Images.SetKeyName(34, "diurn.ico")
        Me.ImageList1.Images.SetKeyName(35, "down.ico")
        Me.ImageList1.Images.SetKeyName(36, "DP-In.ico")
        Me.ImageList1.Images.SetKeyName(37, "DP-out.ico")
        Me.ImageList1.Images.SetKeyName(38, "edit.ico")
        Me.ImageList1.Images.SetKeyName(39, "favorite.ico")
        Me.ImageList1.Images.SetKeyName(40, "FF-In.ico")
        Me.ImageList1.Images.SetKeyName(41, "FF-out.ico")
        Me.ImageList1.Images.SetKeyName(42, "Filter.ico")
        Me.ImageList1.Images.SetKeyName(43, "32 Folder.png")
        Me.ImageList1.Images.SetKeyName(44, "32 Folder.png")
        Me.ImageList1.Images.SetKeyName(45, "FonDw.ico")
        Me.ImageList1.Images.SetKeyName(46, "FontUp.ico")
        Me.ImageList1.Images.SetKeyName(47, "Generate.ico")
        Me.ImageList1.Images.SetKeyName(48, "Get.ico")
        Me.ImageList1.Images.SetKeyName(49, "green-arrow-clip-art-886518.png")
        Me.ImageList1.Images.SetKeyName(50, "Homme.ico")
        Me.ImageList1.Images.SetKeyName(51, "importSigrid.png")
        Me.ImageList1.Images.SetKeyName(52, "Lichidare.bmp")
        Me.ImageList1.Images.SetKeyName(53, "OD-In.ico")
        Me.ImageList1.Images.SetKeyName(54, "OD-out.ico")
        Me.ImageList1.Images.SetKeyName(55, "open_folder_yellow.ico")
        Me.ImageList1.Images.SetKeyName(56, "openFile.ico")
        Me.ImageList1.Images.SetKeyName(57, "out2.ico")
        Me.ImageList1.Images.SetKeyName(58, "Paste.ico")
        Me.ImageList1.Images.SetKeyName(59, "Print.ico")
        Me.ImageList1.Images.SetKeyName(60, "proceseUndo.ico")
        Me.ImageList1.Images.SetKeyName(61, "Produse.ico")
        Me.ImageList1.Images.SetKeyName(62, "Redo.ico")
        Me.ImageList1.Images.SetKeyName(63, "refresh.ico")
        Me.ImageList1.Images.SetKeyName(64, "RF-In.ico")
        Me.ImageList1.Images.SetKeyName(65, "RF-out.ico")
        Me.ImageList1.Images.SetKeyName(66, "RP-In.ico")
        Me.ImageList1.Images.SetKeyName(67, "RP-out.ico")
        Me.ImageList1.Images.SetKeyName(68, "Salariat.ico")
        Me.ImageList1.Images.SetKeyName(69, "save.ico")
        Me.ImageList1.Images.SetKeyName(70, "Save1.ico")
        Me.ImageList1.Images.SetKeyName(71, "SaveAs.ico")
        Me.ImageList1.Images.SetKeyName(72, "SaveAs2.ico")
        Me.ImageList1.Images.SetKeyName(73, "SaveFile.ico")
        Me.ImageList1.Images.SetKeyName(74, "search.ico")
        Me.ImageList1.Images.SetKeyName(75, "sigrid.PNG")
        Me.ImageList1.Images.SetKeyName(76, "spor retinere.ico")
        Me.ImageList1.Images.SetKeyName(77, "sqlFile (2).ico")
        Me.ImageList1.Images.SetKeyName(78, "StatPlata.ico")
        Me.ImageList1.Images.SetKeyName(79, "success.ico")
        Me.ImageList1.Images.SetKeyName(80, "sum.ico")
        Me.ImageList1.Images.SetKeyName(81, "Undo.ico")
        Me.ImageList1.Images.SetKeyName(82, "up.ico")
        Me.ImageList1.Images.SetKeyName(83, "zoom_in.ico")
        Me.ImageList1.Images.SetKeyName(84, "32 avans_ocaz.png")
        '
        'pagDiurna
        '
        Me.pagDiurna.Controls.Add(Me.icgDiurna)
        Me.pagDiurna.ImageIndex = 24
        Me.pagDiurna.Location = New System.Drawing.Point(4, 23)
        Me.pagDiurna.Name = "pagDiurna"
        Me.pagDiurna.Padding = New System.Windows.Forms.Padding(3)
        Me.pagDiurna.Size = New System.Drawing.Size(1106, 399)
        Me.pagDiurna.TabIndex = 10
        Me.pagDiurna.Text = "Diurnă"
        Me.pagDiurna.UseVisualStyleBackColor = True
        '
        'icgDiurna
        '
        Me.icgDiurna.BaraJosCountVizibil = False
        Me.icgDiurna.BaraJosSortVizibil = False
        Me.icgDiurna.BaraJosVizibil = False
        Me.icgDiurna.BaraSusVizibil = False
        Me.icgDiurna.btnAddVizibil = False
        Me.icgDiurna.btnDeleteVizibil = False
        Me.icgDiurna.btnEditVizibil = False
        Me.icgDiurna.BtnFiltruShow = True
        Me.icgDiurna.btnPrintVizibil = False
        Me.icgDiurna.btnShowColumnsVizibil = False
        Me.icgDiurna.DenumireTabel = "Denumirea Tabelului"
        Me.icgDiurna.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgDiurna.isGridEditabil = True
        Me.icgDiurna.ispDenInterogare = ""
        Me.icgDiurna.ispIdInterogare = -1
        Me.icgDiurna.ispWhereInterogare = ""
        Me.icgDiurna.LabelButoaneVizibil = True
        Me.icgDiurna.Location = New System.Drawing.Point(3, 3)
        Me.icgDiurna.Name = "icgDiurna"
        Me.icgDiurna.OnEditare = False
        Me.icgDiurna.RowHeight = 25
        Me.icgDiurna.Size = New System.Drawing.Size(1100, 393)
        Me.icgDiurna.TabIndex = 1
        Me.icgDiurna.txtFindVizibil = False
        '
        'pagFunctii
        '
        Me.pagFunctii.Controls.Add(Me.IcgFunctii)
        Me.pagFunctii.Location = New System.Drawing.Point(4, 23)
        Me.pagFunctii.Name = "pagFunctii"
        Me.pagFunctii.Size = New System.Drawing.Size(1106, 399)
        Me.pagFunctii.TabIndex = 11
        Me.pagFunctii.Text = "Functii"
        Me.pagFunctii.UseVisualStyleBackColor = True
        '
        'IcgFunctii
        '
        Me.IcgFunctii.BaraJosCountVizibil = False
        Me.IcgFunctii.BaraJosSortVizibil = False
        Me.IcgFunctii.BaraJosVizibil = False
        Me.IcgFunctii.BaraSusVizibil = False
        Me.IcgFunctii.btnAddVizibil = False
        Me.IcgFunctii.btnDeleteVizibil = False
        Me.IcgFunctii.btnEditVizibil = False
        Me.IcgFunctii.BtnFiltruShow = True
        Me.IcgFunctii.btnPrintVizibil = False
        Me.IcgFunctii.btnShowColumnsVizibil = False
        Me.IcgFunctii.DenumireTabel = "Denumirea Tabelului"
        Me.IcgFunctii.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IcgFunctii.isGridEditabil = True
        Me.IcgFunctii.ispDenInterogare = ""
        Me.IcgFunctii.ispIdInterogare = -1
        Me.IcgFunctii.ispWhereInterogare = ""
        Me.IcgFunctii.LabelButoaneVizibil = True
        Me.IcgFunctii.Location = New System.Drawing.Point(0, 0)
        Me.IcgFunctii.Name = "IcgFunctii"
        Me.IcgFunctii.OnEditare = False
        Me.IcgFunctii.RowHeight = 25
        Me.IcgFunctii.Size = New System.Drawing.Size(1106, 399)
        Me.IcgFunctii.TabIndex = 0
        Me.IcgFunctii.txtFindVizibil = False
        '
        'pagRetineri
        '
        Me.pagRetineri.Controls.Add(Me.isgRetinere)
        Me.pagRetineri.Location = New System.Drawing.Point(4, 23)
        Me.pagRetineri.Name = "pagRetineri"
        Me.pagRetineri.Padding = New System.Windows.Forms.Padding(3)
        Me.pagRetineri.Size = New System.Drawing.Size(1106, 399)
        Me.pagRetineri.TabIndex = 12
        Me.pagRetineri.Text = "Reținere"
        Me.pagRetineri.UseVisualStyleBackColor = True
        '
        'isgRetinere
        '
        Me.isgRetinere.BaraJosCountVizibil = False
        Me.isgRetinere.BaraJosSortVizibil = False
        Me.isgRetinere.BaraJosVizibil = False
        Me.isgRetinere.BaraSusVizibil = False
        Me.isgRetinere.btnAddVizibil = False
        Me.isgRetinere.btnDeleteVizibil = False
        Me.isgRetinere.btnEditVizibil = False
        Me.isgRetinere.BtnFiltruShow = True
        Me.isgRetinere.btnPrintVizibil = False
        Me.isgRetinere.btnShowColumnsVizibil = False
        Me.isgRetinere.DenumireTabel = "Denumirea Tabelului"
        Me.isgRetinere.Dock = System.Windows.Forms.DockStyle.Fill
        Me.isgRetinere.isGridEditabil = True
        Me.isgRetinere.ispDenInterogare = ""
        Me.isgRetinere.ispIdInterogare = -1
        Me.isgRetinere.ispWhereInterogare = ""
        Me.isgRetinere.LabelButoaneVizibil = True
        Me.isgRetinere.Location = New System.Drawing.Point(3, 3)
        Me.isgRetinere.Name = "isgRetinere"
        Me.isgRetinere.OnEditare = False
        Me.isgRetinere.RowHeight = 25
        Me.isgRetinere.Size = New System.Drawing.Size(1100, 393)
        Me.isgRetinere.TabIndex = 2
        Me.isgRetinere.txtFindVizibil = False
        '
        'pagAvansOcazional
        '
        Me.pagAvansOcazional.Controls.Add(Me.icgAvansOcazional)
        Me.pagAvansOcazional.ImageKey = "32 avans_ocaz.png"
        Me.pagAvansOcazional.Location = New System.Drawing.Point(4, 23)
        Me.pagAvansOcazional.Name = "pagAvansOcazional"
        Me.pagAvansOcazional.Padding = New System.Windows.Forms.Padding(3)
        Me.pagAvansOcazional.Size = New System.Drawing.Size(1106, 399)
        Me.pagAvansOcazional.TabIndex = 13
        Me.pagAvansOcazional.Text = "Avans ocazional"
        Me.pagAvansOcazional.UseVisualStyleBackColor = True
        '
        'icgAvansOcazional
        '
        Me.icgAvansOcazional.BaraJosCountVizibil = False
        Me.icgAvansOcazional.BaraJosSortVizibil = False
        Me.icgAvansOcazional.BaraJosVizibil = False
        Me.icgAvansOcazional.BaraSusVizibil = False
        Me.icgAvansOcazional.btnAddVizibil = False
        Me.icgAvansOcazional.btnDeleteVizibil = False
        Me.icgAvansOcazional.btnEditVizibil = False
        Me.icgAvansOcazional.BtnFiltruShow = True
        Me.icgAvansOcazional.btnPrintVizibil = False
        Me.icgAvansOcazional.btnShowColumnsVizibil = False
        Me.icgAvansOcazional.DenumireTabel = "Denumirea Tabelului"
        Me.icgAvansOcazional.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgAvansOcazional.isGridEditabil = True
        Me.icgAvansOcazional.ispDenInterogare = ""
        Me.icgAvansOcazional.ispIdInterogare = -1
        Me.icgAvansOcazional.ispWhereInterogare = ""
        Me.icgAvansOcazional.LabelButoaneVizibil = True
        Me.icgAvansOcazional.Location = New System.Drawing.Point(3, 3)
        Me.icgAvansOcazional.Name = "icgAvansOcazional"
        Me.icgAvansOcazional.OnEditare = False
        Me.icgAvansOcazional.RowHeight = 25
        Me.icgAvansOcazional.Size = New System.Drawing.Size(1100, 393)
        Me.icgAvansOcazional.TabIndex = 0
        Me.icgAvansOcazional.txtFindVizibil = False
        '
        'btnGenerareAvansCO
        '
        Me.btnGenerareAvansCO.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGenerareAvansCO.Image = CType(resources.GetObject("btnGenerareAvansCO.Image"), System.Drawing.Image)
        Me.btnGenerareAvansCO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGenerareAvansCO.Name = "btnGenerareAvansCO"
        Me.btnGenerareAvansCO.Size = New System.Drawing.Size(32, 28)
        Me.btnGenerareAvansCO.Text = "ToolStripButton1"
        Me.btnGenerareAvansCO.ToolTipText = "Generare avans CO"
        '
        'frmFisaSalariat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(1114, 476)
        Me.Name = "frmFisaSalariat"
        Me.pagGenerale.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.spcFisa.Panel1.ResumeLayout(False)
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcFisa.ResumeLayout(False)
        Me.panMain.Panel1.ResumeLayout(False)
        Me.panMain.Panel2.ResumeLayout(False)
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.pagCMunca.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.pagPersoaneIntretinere.ResumeLayout(False)
        Me.pagVenSup.ResumeLayout(False)
        Me.pagCMedicale.ResumeLayout(False)
        Me.pagCMedicale.PerformLayout()
        Me.splcCMedicale.Panel1.ResumeLayout(False)
        Me.splcCMedicale.Panel1.PerformLayout()
        Me.splcCMedicale.Panel2.ResumeLayout(False)
        CType(Me.splcCMedicale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splcCMedicale.ResumeLayout(False)
        Me.BaraCMedicale.ResumeLayout(False)
        Me.BaraCMedicale.PerformLayout()
        Me.spcV6.Panel1.ResumeLayout(False)
        Me.spcV6.Panel2.ResumeLayout(False)
        Me.spcV6.Panel2.PerformLayout()
        CType(Me.spcV6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcV6.ResumeLayout(False)
        Me.pagPontaj.ResumeLayout(False)
        Me.pagCO.ResumeLayout(False)
        Me.pagCO.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.barCO.ResumeLayout(False)
        Me.barCO.PerformLayout()
        Me.pagTichete.ResumeLayout(False)
        Me.pagDiurna.ResumeLayout(False)
        Me.pagFunctii.ResumeLayout(False)
        Me.pagRetineri.ResumeLayout(False)
        Me.pagAvansOcazional.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
