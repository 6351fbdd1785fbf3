Partial Class frmFisaStatPlata
    Inherits torvaTia.isForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFisaStatPlata))
        Me.pagLichidare = New System.Windows.Forms.TabPage()
        Me.spanStatLich = New System.Windows.Forms.SplitContainer()
        Me.lstDepartamente = New System.Windows.Forms.ListBox()
        Me.icgLichidare = New torvaTia.isGrid()
        Me.baraLichidare = New System.Windows.Forms.ToolStrip()
        Me.btnErrStat = New System.Windows.Forms.ToolStripButton()
        Me.btnDepLich = New System.Windows.Forms.ToolStripButton()
        Me.btnGenerareStatLich = New System.Windows.Forms.ToolStripButton()
        Me.btnPrintLich = New System.Windows.Forms.ToolStripButton()
        Me.btnExportCSVLich = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnD112 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnShowColSporRetinere = New System.Windows.Forms.ToolStripButton()
        Me.btnShowCMedicale = New System.Windows.Forms.ToolStripButton()
        Me.btnShowContrA = New System.Windows.Forms.ToolStripButton()
        Me.btnShowDeduceri = New System.Windows.Forms.ToolStripButton()
        Me.btnCalculStat = New System.Windows.Forms.ToolStripButton()
        Me.pagPontaj = New System.Windows.Forms.TabPage()
        Me.icgPontaj = New torvaTia.isGrid()
        Me.barPontaje = New System.Windows.Forms.ToolStrip()
        Me.btnErr = New System.Windows.Forms.ToolStripButton()
        Me.btnGenerarePontajBlanck = New System.Windows.Forms.ToolStripButton()
        Me.btnPreluarePontajeSIG = New System.Windows.Forms.ToolStripButton()
        Me.btnCalculTotalOre = New System.Windows.Forms.ToolStripButton()
        Me.btnSetOreNormat = New System.Windows.Forms.ToolStripButton()
        Me.btnValidatOK = New System.Windows.Forms.ToolStripButton()
        Me.btnValidatNO = New System.Windows.Forms.ToolStripButton()
        Me.btnEditCo = New System.Windows.Forms.ToolStripButton()
        Me.btnAddCo = New System.Windows.Forms.ToolStripDropDownButton()
        Me.btnAddTichete = New System.Windows.Forms.ToolStripButton()
        Me.btnAddTichAuto = New System.Windows.Forms.ToolStripButton()
        Me.btnAscundeWEnd = New System.Windows.Forms.ToolStripButton()
        Me.btnView = New System.Windows.Forms.ToolStripSplitButton()
        Me.btnViewPontaj = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnViewPontDet = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnViewCO = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnViewVenSup = New System.Windows.Forms.ToolStripMenuItem()
        Me.pagAvans = New System.Windows.Forms.TabPage()
        Me.spanStatAvans = New System.Windows.Forms.SplitContainer()
        Me.lstDepAvans = New System.Windows.Forms.ListBox()
        Me.icgAvans = New torvaTia.isGrid()
        Me.barAvans = New System.Windows.Forms.ToolStrip()
        Me.btnDepAva = New System.Windows.Forms.ToolStripButton()
        Me.btnGenStatAvans = New System.Windows.Forms.ToolStripButton()
        Me.btnRapAvans = New System.Windows.Forms.ToolStripButton()
        Me.btnCSVAvans = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DirectoryEntry1 = New System.DirectoryServices.DirectoryEntry()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmnGridPontaj = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pagGenerale.SuspendLayout()
        Me.tabMain.SuspendLayout()
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcFisa.Panel1.SuspendLayout()
        Me.spcFisa.SuspendLayout()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.Panel1.SuspendLayout()
        Me.panMain.Panel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.pagLichidare.SuspendLayout()
        CType(Me.spanStatLich, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spanStatLich.Panel1.SuspendLayout()
        Me.spanStatLich.Panel2.SuspendLayout()
        Me.spanStatLich.SuspendLayout()
        Me.baraLichidare.SuspendLayout()
        Me.pagPontaj.SuspendLayout()
        Me.barPontaje.SuspendLayout()
        Me.pagAvans.SuspendLayout()
        CType(Me.spanStatAvans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spanStatAvans.Panel1.SuspendLayout()
        Me.spanStatAvans.Panel2.SuspendLayout()
        Me.spanStatAvans.SuspendLayout()
        Me.barAvans.SuspendLayout()
        Me.SuspendLayout()
        '
        'pagGenerale
        '
        Me.pagGenerale.Location = New System.Drawing.Point(4, 23)
        Me.pagGenerale.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pagGenerale.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pagGenerale.Size = New System.Drawing.Size(1377, 556)
        '
        'iciFisa
        '
        Me.iciFisa.btnCancelEditVizibil = False
        Me.iciFisa.btnEditVizibil = False
        Me.iciFisa.btnUpdateVizibil = False
        Me.iciFisa.Margin = New System.Windows.Forms.Padding(6, 8, 6, 8)
        Me.iciFisa.Size = New System.Drawing.Size(1369, 546)
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pagPontaj)
        Me.tabMain.Controls.Add(Me.pagAvans)
        Me.tabMain.Controls.Add(Me.pagLichidare)
        Me.tabMain.ImageList = Me.ImageList1
        Me.tabMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tabMain.Size = New System.Drawing.Size(1385, 583)
        Me.tabMain.Controls.SetChildIndex(Me.pagLichidare, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagAvans, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagPontaj, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagGenerale, 0)
        '
        'spcFisa
        '
        Me.spcFisa.Location = New System.Drawing.Point(4, 5)
        Me.spcFisa.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.spcFisa.Size = New System.Drawing.Size(1369, 546)
        Me.spcFisa.SplitterDistance = 171
        Me.spcFisa.SplitterWidth = 6
        '
        'panMain
        '
        Me.panMain.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panMain.Size = New System.Drawing.Size(1385, 583)
        Me.panMain.SplitterDistance = 650
        Me.panMain.SplitterWidth = 6
        '
        'txtErr
        '
        Me.txtErr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        '
        'pagLichidare
        '
        Me.pagLichidare.AutoScroll = True
        Me.pagLichidare.Controls.Add(Me.spanStatLich)
        Me.pagLichidare.Controls.Add(Me.baraLichidare)
        Me.pagLichidare.ImageIndex = 63
        Me.pagLichidare.Location = New System.Drawing.Point(4, 23)
        Me.pagLichidare.Name = "pagLichidare"
        Me.pagLichidare.Padding = New System.Windows.Forms.Padding(3)
        Me.pagLichidare.Size = New System.Drawing.Size(1377, 556)
        Me.pagLichidare.TabIndex = 2
        Me.pagLichidare.Text = "Lichidare"
        Me.pagLichidare.UseVisualStyleBackColor = True
        '
        'spanStatLich
        '
        Me.spanStatLich.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spanStatLich.Location = New System.Drawing.Point(3, 26)
        Me.spanStatLich.Name = "spanStatLich"
        '
        'spanStatLich.Panel1
        '
        Me.spanStatLich.Panel1.Controls.Add(Me.lstDepartamente)
        Me.spanStatLich.Panel1Collapsed = True
        '
        'spanStatLich.Panel2
        '
        Me.spanStatLich.Panel2.Controls.Add(Me.icgLichidare)
        Me.spanStatLich.Size = New System.Drawing.Size(1371, 527)
        Me.spanStatLich.SplitterDistance = 191
        Me.spanStatLich.TabIndex = 8
        '
        'lstDepartamente
        '
        Me.lstDepartamente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDepartamente.FormattingEnabled = True
        Me.lstDepartamente.Items.AddRange(New Object() {"Toate"})
        Me.lstDepartamente.Location = New System.Drawing.Point(0, 0)
        Me.lstDepartamente.Name = "lstDepartamente"
        Me.lstDepartamente.Size = New System.Drawing.Size(191, 100)
        Me.lstDepartamente.TabIndex = 0
        '
        'icgLichidare
        '
        Me.icgLichidare.BaraJosCountVizibil = False
        Me.icgLichidare.BaraJosSortVizibil = False
        Me.icgLichidare.BaraJosVizibil = False
        Me.icgLichidare.BaraSusVizibil = False
        Me.icgLichidare.btnAddVizibil = False
        Me.icgLichidare.btnDeleteVizibil = False
        Me.icgLichidare.btnEditVizibil = False
        Me.icgLichidare.BtnFiltruShow = True
        Me.icgLichidare.btnPrintVizibil = False
        Me.icgLichidare.btnShowColumnsVizibil = False
        Me.icgLichidare.DenumireTabel = "Denumirea Tabelului"
        Me.icgLichidare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgLichidare.isGridEditabil = True
        Me.icgLichidare.ispDenInterogare = ""
        Me.icgLichidare.ispIdInterogare = -1
        Me.icgLichidare.ispSqlTop = 100
        Me.icgLichidare.ispWhereInterogare = ""
        Me.icgLichidare.LabelButoaneVizibil = True
        Me.icgLichidare.Location = New System.Drawing.Point(0, 0)
        Me.icgLichidare.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.icgLichidare.Name = "icgLichidare"
        Me.icgLichidare.OnEditare = False
        Me.icgLichidare.RowHeight = 25
        Me.icgLichidare.Size = New System.Drawing.Size(1371, 527)
        Me.icgLichidare.TabIndex = 6
        Me.icgLichidare.txtFindVizibil = False
        '
        'baraLichidare
        '
        Me.baraLichidare.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.baraLichidare.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.baraLichidare.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnErrStat, Me.btnDepLich, Me.btnGenerareStatLich, Me.btnPrintLich, Me.btnExportCSVLich, Me.ToolStripSeparator3, Me.btnD112, Me.ToolStripSeparator2, Me.btnShowColSporRetinere, Me.btnShowCMedicale, Me.btnShowContrA, Me.btnShowDeduceri})
        Me.baraLichidare.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.baraLichidare.Location = New System.Drawing.Point(3, 3)
        Me.baraLichidare.Name = "baraLichidare"
        Me.baraLichidare.Size = New System.Drawing.Size(1371, 23)
        Me.baraLichidare.TabIndex = 4
        Me.baraLichidare.Text = "barSalariati"
        '
        'btnErrStat
        '
        Me.btnErrStat.Enabled = False
        Me.btnErrStat.Image = CType(resources.GetObject("btnErrStat.Image"), System.Drawing.Image)
        Me.btnErrStat.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnErrStat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnErrStat.Name = "btnErrStat"
        Me.btnErrStat.Size = New System.Drawing.Size(51, 20)
        Me.btnErrStat.Text = "Erori"
        Me.btnErrStat.ToolTipText = "Ascunde WEnd"
        '
        'btnDepLich
        '
        Me.btnDepLich.Image = CType(resources.GetObject("btnDepLich.Image"), System.Drawing.Image)
        Me.btnDepLich.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnDepLich.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDepLich.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDepLich.Name = "btnDepLich"
        Me.btnDepLich.Size = New System.Drawing.Size(102, 20)
        Me.btnDepLich.Text = "Departamente"
        Me.btnDepLich.ToolTipText = "Departamente"
        '
        'btnGenerareStatLich
        '
        Me.btnGenerareStatLich.Image = CType(resources.GetObject("btnGenerareStatLich.Image"), System.Drawing.Image)
        Me.btnGenerareStatLich.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnGenerareStatLich.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnGenerareStatLich.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGenerareStatLich.Name = "btnGenerareStatLich"
        Me.btnGenerareStatLich.Size = New System.Drawing.Size(96, 20)
        Me.btnGenerareStatLich.Text = "Generare stat"
        Me.btnGenerareStatLich.ToolTipText = "Generare stat"
        '
        'btnPrintLich
        '
        Me.btnPrintLich.Image = CType(resources.GetObject("btnPrintLich.Image"), System.Drawing.Image)
        Me.btnPrintLich.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnPrintLich.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnPrintLich.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrintLich.Name = "btnPrintLich"
        Me.btnPrintLich.Size = New System.Drawing.Size(74, 20)
        Me.btnPrintLich.Text = "Rapoarte"
        '
        'btnExportCSVLich
        '
        Me.btnExportCSVLich.Image = CType(resources.GetObject("btnExportCSVLich.Image"), System.Drawing.Image)
        Me.btnExportCSVLich.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnExportCSVLich.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnExportCSVLich.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExportCSVLich.Name = "btnExportCSVLich"
        Me.btnExportCSVLich.Size = New System.Drawing.Size(83, 20)
        Me.btnExportCSVLich.Text = "CSV Bancă"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 23)
        '
        'btnD112
        '
        Me.btnD112.Image = CType(resources.GetObject("btnD112.Image"), System.Drawing.Image)
        Me.btnD112.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnD112.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnD112.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnD112.Name = "btnD112"
        Me.btnD112.Size = New System.Drawing.Size(53, 20)
        Me.btnD112.Text = "D112"
        Me.btnD112.ToolTipText = "D112"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 23)
        '
        'btnShowColSporRetinere
        '
        Me.btnShowColSporRetinere.CheckOnClick = True
        Me.btnShowColSporRetinere.Image = CType(resources.GetObject("btnShowColSporRetinere.Image"), System.Drawing.Image)
        Me.btnShowColSporRetinere.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnShowColSporRetinere.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnShowColSporRetinere.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowColSporRetinere.Name = "btnShowColSporRetinere"
        Me.btnShowColSporRetinere.Size = New System.Drawing.Size(145, 20)
        Me.btnShowColSporRetinere.Text = "Alte venituri si Retineri"
        Me.btnShowColSporRetinere.ToolTipText = "Alte venituri si Retineri"
        '
        'btnShowCMedicale
        '
        Me.btnShowCMedicale.CheckOnClick = True
        Me.btnShowCMedicale.Image = CType(resources.GetObject("btnShowCMedicale.Image"), System.Drawing.Image)
        Me.btnShowCMedicale.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnShowCMedicale.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnShowCMedicale.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowCMedicale.Name = "btnShowCMedicale"
        Me.btnShowCMedicale.Size = New System.Drawing.Size(46, 20)
        Me.btnShowCMedicale.Text = "CM"
        Me.btnShowCMedicale.ToolTipText = "Concedii Medicale"
        '
        'btnShowContrA
        '
        Me.btnShowContrA.CheckOnClick = True
        Me.btnShowContrA.Image = CType(resources.GetObject("btnShowContrA.Image"), System.Drawing.Image)
        Me.btnShowContrA.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnShowContrA.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnShowContrA.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowContrA.Name = "btnShowContrA"
        Me.btnShowContrA.Size = New System.Drawing.Size(84, 20)
        Me.btnShowContrA.Text = "Contribuții"
        Me.btnShowContrA.ToolTipText = "Contribuții Angajat"
        '
        'btnShowDeduceri
        '
        Me.btnShowDeduceri.CheckOnClick = True
        Me.btnShowDeduceri.Image = CType(resources.GetObject("btnShowDeduceri.Image"), System.Drawing.Image)
        Me.btnShowDeduceri.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnShowDeduceri.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnShowDeduceri.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnShowDeduceri.Name = "btnShowDeduceri"
        Me.btnShowDeduceri.Size = New System.Drawing.Size(74, 20)
        Me.btnShowDeduceri.Text = "Deduceri"
        Me.btnShowDeduceri.ToolTipText = "Coloane deduceri"
        '
        'btnCalculStat
        '
        Me.btnCalculStat.Name = "btnCalculStat"
        Me.btnCalculStat.Size = New System.Drawing.Size(23, 23)
        '
        'pagPontaj
        '
        Me.pagPontaj.Controls.Add(Me.icgPontaj)
        Me.pagPontaj.Controls.Add(Me.barPontaje)
        Me.pagPontaj.ImageIndex = 38
        Me.pagPontaj.Location = New System.Drawing.Point(4, 23)
        Me.pagPontaj.Name = "pagPontaj"
        Me.pagPontaj.Padding = New System.Windows.Forms.Padding(3)
        Me.pagPontaj.Size = New System.Drawing.Size(1377, 556)
        Me.pagPontaj.TabIndex = 5
        Me.pagPontaj.Text = "Pontaje"
        Me.pagPontaj.UseVisualStyleBackColor = True
        '
        'icgPontaj
        '
        Me.icgPontaj.BaraJosCountVizibil = False
        Me.icgPontaj.BaraJosSortVizibil = False
        Me.icgPontaj.BaraJosVizibil = False
        Me.icgPontaj.BaraSusVizibil = True
        Me.icgPontaj.btnAddVizibil = True
        Me.icgPontaj.btnDeleteVizibil = True
        Me.icgPontaj.btnEditVizibil = True
        Me.icgPontaj.BtnFiltruShow = True
        Me.icgPontaj.btnPrintVizibil = False
        Me.icgPontaj.btnShowColumnsVizibil = True
        Me.icgPontaj.DenumireTabel = "Denumirea Tabelului"
        Me.icgPontaj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgPontaj.isGridEditabil = True
        Me.icgPontaj.ispDenInterogare = ""
        Me.icgPontaj.ispIdInterogare = -1
        Me.icgPontaj.ispSqlTop = 100
        Me.icgPontaj.ispWhereInterogare = ""
        Me.icgPontaj.LabelButoaneVizibil = True
        Me.icgPontaj.Location = New System.Drawing.Point(3, 34)
        Me.icgPontaj.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.icgPontaj.Name = "icgPontaj"
        Me.icgPontaj.OnEditare = False
        Me.icgPontaj.RowHeight = 25
        Me.icgPontaj.Size = New System.Drawing.Size(1371, 519)
        Me.icgPontaj.TabIndex = 10
        Me.icgPontaj.txtFindVizibil = False
        '
        'barPontaje
        '
        Me.barPontaje.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.barPontaje.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.barPontaje.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnErr, Me.btnGenerarePontajBlanck, Me.btnPreluarePontajeSIG, Me.btnCalculTotalOre, Me.btnSetOreNormat, Me.btnValidatOK, Me.btnValidatNO, Me.btnEditCo, Me.btnAddCo, Me.btnAddTichete, Me.btnAddTichAuto, Me.btnAscundeWEnd, Me.btnView})
        Me.barPontaje.Location = New System.Drawing.Point(3, 3)
        Me.barPontaje.Name = "barPontaje"
        Me.barPontaje.Size = New System.Drawing.Size(1371, 31)
        Me.barPontaje.TabIndex = 9
        Me.barPontaje.Text = "ToolStrip1"
        '
        'btnErr
        '
        Me.btnErr.Enabled = False
        Me.btnErr.Image = CType(resources.GetObject("btnErr.Image"), System.Drawing.Image)
        Me.btnErr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnErr.Name = "btnErr"
        Me.btnErr.Size = New System.Drawing.Size(63, 28)
        Me.btnErr.Text = "Erori"
        Me.btnErr.ToolTipText = "Ascunde WEnd"
        '
        'btnGenerarePontajBlanck
        '
        Me.btnGenerarePontajBlanck.Image = CType(resources.GetObject("btnGenerarePontajBlanck.Image"), System.Drawing.Image)
        Me.btnGenerarePontajBlanck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGenerarePontajBlanck.Name = "btnGenerarePontajBlanck"
        Me.btnGenerarePontajBlanck.Size = New System.Drawing.Size(123, 28)
        Me.btnGenerarePontajBlanck.Text = "Generare Pontaj"
        Me.btnGenerarePontajBlanck.ToolTipText = "GenerarePontajBlanck"
        '
        'btnPreluarePontajeSIG
        '
        Me.btnPreluarePontajeSIG.Image = CType(resources.GetObject("btnPreluarePontajeSIG.Image"), System.Drawing.Image)
        Me.btnPreluarePontajeSIG.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPreluarePontajeSIG.Name = "btnPreluarePontajeSIG"
        Me.btnPreluarePontajeSIG.Size = New System.Drawing.Size(125, 28)
        Me.btnPreluarePontajeSIG.Text = "Preluare Pontaje"
        Me.btnPreluarePontajeSIG.ToolTipText = "Preluare Pontaje"
        '
        'btnCalculTotalOre
        '
        Me.btnCalculTotalOre.Image = CType(resources.GetObject("btnCalculTotalOre.Image"), System.Drawing.Image)
        Me.btnCalculTotalOre.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCalculTotalOre.Name = "btnCalculTotalOre"
        Me.btnCalculTotalOre.Size = New System.Drawing.Size(109, 28)
        Me.btnCalculTotalOre.Text = "Calcul pontaj"
        Me.btnCalculTotalOre.ToolTipText = "Preluare Concedii"
        '
        'btnSetOreNormat
        '
        Me.btnSetOreNormat.Image = CType(resources.GetObject("btnSetOreNormat.Image"), System.Drawing.Image)
        Me.btnSetOreNormat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSetOreNormat.Name = "btnSetOreNormat"
        Me.btnSetOreNormat.Size = New System.Drawing.Size(99, 28)
        Me.btnSetOreNormat.Text = "Set Normat"
        Me.btnSetOreNormat.ToolTipText = "SetOreNormat"
        '
        'btnValidatOK
        '
        Me.btnValidatOK.Image = CType(resources.GetObject("btnValidatOK.Image"), System.Drawing.Image)
        Me.btnValidatOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnValidatOK.Name = "btnValidatOK"
        Me.btnValidatOK.Size = New System.Drawing.Size(93, 28)
        Me.btnValidatOK.Text = "Validat OK"
        Me.btnValidatOK.ToolTipText = "Validat OK"
        '
        'btnValidatNO
        '
        Me.btnValidatNO.Image = CType(resources.GetObject("btnValidatNO.Image"), System.Drawing.Image)
        Me.btnValidatNO.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnValidatNO.Name = "btnValidatNO"
        Me.btnValidatNO.Size = New System.Drawing.Size(103, 28)
        Me.btnValidatNO.Text = "Invalidat OK"
        Me.btnValidatNO.ToolTipText = "Validat OK"
        '
        'btnEditCo
        '
        Me.btnEditCo.CheckOnClick = True
        Me.btnEditCo.Image = CType(resources.GetObject("btnEditCo.Image"), System.Drawing.Image)
        Me.btnEditCo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditCo.Name = "btnEditCo"
        Me.btnEditCo.Size = New System.Drawing.Size(121, 28)
        Me.btnEditCo.Text = "Ediare Concedii"
        Me.btnEditCo.ToolTipText = "Ediare Concedii"
        '
        'btnAddCo
        '
        Me.btnAddCo.Enabled = False
        Me.btnAddCo.Image = CType(resources.GetObject("btnAddCo.Image"), System.Drawing.Image)
        Me.btnAddCo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddCo.Name = "btnAddCo"
        Me.btnAddCo.Size = New System.Drawing.Size(120, 28)
        Me.btnAddCo.Text = "Add Concedii"
        Me.btnAddCo.ToolTipText = "Add Concedii"
        '
        'btnAddTichete
        '
        Me.btnAddTichete.Image = CType(resources.GetObject("btnAddTichete.Image"), System.Drawing.Image)
        Me.btnAddTichete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddTichete.Name = "btnAddTichete"
        Me.btnAddTichete.Size = New System.Drawing.Size(145, 28)
        Me.btnAddTichete.Text = "Add Tichete Manual"
        Me.btnAddTichete.ToolTipText = "Adăugarea tichetelor"
        '
        'btnAddTichAuto
        '
        Me.btnAddTichAuto.Image = CType(resources.GetObject("btnAddTichAuto.Image"), System.Drawing.Image)
        Me.btnAddTichAuto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddTichAuto.Name = "btnAddTichAuto"
        Me.btnAddTichAuto.Size = New System.Drawing.Size(150, 28)
        Me.btnAddTichAuto.Text = "Add Tichete automat"
        Me.btnAddTichAuto.ToolTipText = "Add Tichete automat pentru salariații selectați, cf. contract"
        '
        'btnAscundeWEnd
        '
        Me.btnAscundeWEnd.Image = CType(resources.GetObject("btnAscundeWEnd.Image"), System.Drawing.Image)
        Me.btnAscundeWEnd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAscundeWEnd.Name = "btnAscundeWEnd"
        Me.btnAscundeWEnd.Size = New System.Drawing.Size(119, 28)
        Me.btnAscundeWEnd.Text = "Ascunde WEnd"
        Me.btnAscundeWEnd.ToolTipText = "Ascunde WEnd"
        '
        'btnView
        '
        Me.btnView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnViewPontaj, Me.btnViewPontDet, Me.btnViewCO, Me.btnViewVenSup})
        Me.btnView.Image = CType(resources.GetObject("btnView.Image"), System.Drawing.Image)
        Me.btnView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(95, 28)
        Me.btnView.Text = "Coloane"
        '
        'btnViewPontaj
        '
        Me.btnViewPontaj.Checked = True
        Me.btnViewPontaj.CheckOnClick = True
        Me.btnViewPontaj.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnViewPontaj.Name = "btnViewPontaj"
        Me.btnViewPontaj.Size = New System.Drawing.Size(187, 22)
        Me.btnViewPontaj.Text = "Pontaj"
        '
        'btnViewPontDet
        '
        Me.btnViewPontDet.Checked = True
        Me.btnViewPontDet.CheckOnClick = True
        Me.btnViewPontDet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.btnViewPontDet.Name = "btnViewPontDet"
        Me.btnViewPontDet.Size = New System.Drawing.Size(187, 22)
        Me.btnViewPontDet.Text = "Pontaj detalii"
        '
        'btnViewCO
        '
        Me.btnViewCO.CheckOnClick = True
        Me.btnViewCO.Name = "btnViewCO"
        Me.btnViewCO.Size = New System.Drawing.Size(187, 22)
        Me.btnViewCO.Text = "Concedii"
        '
        'btnViewVenSup
        '
        Me.btnViewVenSup.CheckOnClick = True
        Me.btnViewVenSup.Name = "btnViewVenSup"
        Me.btnViewVenSup.Size = New System.Drawing.Size(187, 22)
        Me.btnViewVenSup.Text = "Venituri Suplimentare"
        '
        'pagAvans
        '
        Me.pagAvans.AutoScroll = True
        Me.pagAvans.Controls.Add(Me.spanStatAvans)
        Me.pagAvans.Controls.Add(Me.barAvans)
        Me.pagAvans.ImageIndex = 0
        Me.pagAvans.Location = New System.Drawing.Point(4, 23)
        Me.pagAvans.Name = "pagAvans"
        Me.pagAvans.Padding = New System.Windows.Forms.Padding(3)
        Me.pagAvans.Size = New System.Drawing.Size(897, 416)
        Me.pagAvans.TabIndex = 6
        Me.pagAvans.Text = "Avans"
        Me.pagAvans.UseVisualStyleBackColor = True
        '
        'spanStatAvans
        '
        Me.spanStatAvans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spanStatAvans.Location = New System.Drawing.Point(3, 28)
        Me.spanStatAvans.Name = "spanStatAvans"
        '
        'spanStatAvans.Panel1
        '
        Me.spanStatAvans.Panel1.Controls.Add(Me.lstDepAvans)
        Me.spanStatAvans.Panel1Collapsed = True
        '
        'spanStatAvans.Panel2
        '
        Me.spanStatAvans.Panel2.Controls.Add(Me.icgAvans)
        Me.spanStatAvans.Size = New System.Drawing.Size(891, 385)
        Me.spanStatAvans.SplitterDistance = 183
        Me.spanStatAvans.TabIndex = 8
        '
        'lstDepAvans
        '
        Me.lstDepAvans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDepAvans.FormattingEnabled = True
        Me.lstDepAvans.Items.AddRange(New Object() {"Toate"})
        Me.lstDepAvans.Location = New System.Drawing.Point(0, 0)
        Me.lstDepAvans.Name = "lstDepAvans"
        Me.lstDepAvans.Size = New System.Drawing.Size(183, 100)
        Me.lstDepAvans.TabIndex = 0
        '
        'icgAvans
        '
        Me.icgAvans.BaraJosCountVizibil = False
        Me.icgAvans.BaraJosSortVizibil = False
        Me.icgAvans.BaraJosVizibil = False
        Me.icgAvans.BaraSusVizibil = False
        Me.icgAvans.btnAddVizibil = False
        Me.icgAvans.btnDeleteVizibil = False
        Me.icgAvans.btnEditVizibil = False
        Me.icgAvans.BtnFiltruShow = True
        Me.icgAvans.btnPrintVizibil = False
        Me.icgAvans.btnShowColumnsVizibil = False
        Me.icgAvans.DenumireTabel = "Denumirea Tabelului"
        Me.icgAvans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgAvans.isGridEditabil = True
        Me.icgAvans.ispDenInterogare = ""
        Me.icgAvans.ispIdInterogare = -1
        Me.icgAvans.ispSqlTop = 100
        Me.icgAvans.ispWhereInterogare = ""
        Me.icgAvans.LabelButoaneVizibil = True
        Me.icgAvans.Location = New System.Drawing.Point(0, 0)
        Me.icgAvans.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.icgAvans.Name = "icgAvans"
        Me.icgAvans.OnEditare = False
        Me.icgAvans.RowHeight = 25
        Me.icgAvans.Size = New System.Drawing.Size(891, 385)
        Me.icgAvans.TabIndex = 0
        Me.icgAvans.txtFindVizibil = False
        '
        'barAvans
        '
        Me.barAvans.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.barAvans.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.barAvans.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnDepAva, Me.btnGenStatAvans, Me.btnRapAvans, Me.btnCSVAvans, Me.ToolStripSeparator4})
        Me.barAvans.Location = New System.Drawing.Point(3, 3)
        Me.barAvans.Name = "barAvans"
        Me.barAvans.Size = New System.Drawing.Size(891, 25)
        Me.barAvans.TabIndex = 4
        Me.barAvans.Text = "barSalariati"
        '
        'btnDepAva
        '
        Me.btnDepAva.Image = CType(resources.GetObject("btnDepAva.Image"), System.Drawing.Image)
        Me.btnDepAva.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnDepAva.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDepAva.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDepAva.Name = "btnDepAva"
        Me.btnDepAva.Size = New System.Drawing.Size(102, 22)
        Me.btnDepAva.Text = "Departamente"
        Me.btnDepAva.ToolTipText = "Departamente"
        '
        'btnGenStatAvans
        '
        Me.btnGenStatAvans.Image = CType(resources.GetObject("btnGenStatAvans.Image"), System.Drawing.Image)
        Me.btnGenStatAvans.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnGenStatAvans.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnGenStatAvans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGenStatAvans.Name = "btnGenStatAvans"
        Me.btnGenStatAvans.Size = New System.Drawing.Size(96, 22)
        Me.btnGenStatAvans.Text = "Generare stat"
        Me.btnGenStatAvans.ToolTipText = "Generare stat"
        '
        'btnRapAvans
        '
        Me.btnRapAvans.Image = CType(resources.GetObject("btnRapAvans.Image"), System.Drawing.Image)
        Me.btnRapAvans.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnRapAvans.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnRapAvans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRapAvans.Name = "btnRapAvans"
        Me.btnRapAvans.Size = New System.Drawing.Size(74, 22)
        Me.btnRapAvans.Text = "Rapoarte"
        '
        'btnCSVAvans
        '
        Me.btnCSVAvans.Image = CType(resources.GetObject("btnCSVAvans.Image"), System.Drawing.Image)
        Me.btnCSVAvans.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btnCSVAvans.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCSVAvans.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCSVAvans.Name = "btnCSVAvans"
        Me.btnCSVAvans.Size = New System.Drawing.Size(83, 22)
        Me.btnCSVAvans.Text = "CSV Bancă"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "add.ico")
        Me.ImageList1.Images.SetKeyName(1, "add1.ico")
        Me.ImageList1.Images.SetKeyName(2, "AddMultiplu.ico")
        Me.ImageList1.Images.SetKeyName(3, "ad-in.ico")
        Me.ImageList1.Images.SetKeyName(4, "AD-out.ico")
        Me.ImageList1.Images.SetKeyName(5, "arrowStg.ico")
        Me.ImageList1.Images.SetKeyName(6, "Aspect.ico")
        Me.ImageList1.Images.SetKeyName(7, "back.ico")
        Me.ImageList1.Images.SetKeyName(8, "BO-in.ico")
        Me.ImageList1.Images.SetKeyName(9, "BO-out.ico")
        Me.ImageList1.Images.SetKeyName(10, "btnPanImplementare.ico")
        Me.ImageList1.Images.SetKeyName(11, "caculator.ico")
        Me.ImageList1.Images.SetKeyName(12, "cancel.ico")
        Me.ImageList1.Images.SetKeyName(13, "CC-in.ico")
        Me.ImageList1.Images.SetKeyName(14, "CC-out.ico")
        Me.ImageList1.Images.SetKeyName(15, "checkbox_checked.ico")
        Me.ImageList1.Images.SetKeyName(16, "checkbox_unchecked.ico")
        Me.ImageList1.Images.SetKeyName(17, "checklist (1).ico")
        Me.ImageList1.Images.SetKeyName(18, "ck.ico")
        Me.ImageList1.Images.SetKeyName(19, "CO-in.ico")
        Me.ImageList1.Images.SetKeyName(20, "comportament.ico")
        Me.ImageList1.Images.SetKeyName(21, "configure.ico")
        Me.ImageList1.Images.SetKeyName(22, "ContractMunca.ico")
        Me.ImageList1.Images.SetKeyName(23, "ContribA.ico")
        Me.ImageList1.Images.SetKeyName(24, "ContribS.ico")
        Me.ImageList1.Images.SetKeyName(25, "CO-out.ico")
        Me.ImageList1.Images.SetKeyName(26, "Copy.ico")
        Me.ImageList1.Images.SetKeyName(27, "CR-in.ico")
        Me.ImageList1.Images.SetKeyName(28, "CR-inA.ico")
        Me.ImageList1.Images.SetKeyName(29, "CR-oUT.ico")
        Me.ImageList1.Images.SetKeyName(30, "CR-outA.ico")
        Me.ImageList1.Images.SetKeyName(31, "DB.ico")
        Me.ImageList1.Images.SetKeyName(32, "deducere.ico")
        Me.ImageList1.Images.SetKeyName(33, "delete.ico")
        Me.ImageList1.Images.SetKeyName(34, "diurn.ico")
        Me.ImageList1.Images.SetKeyName(35, "down.ico")
        Me.ImageList1.Images.SetKeyName(36, "DP-in.ico")
        Me.ImageList1.Images.SetKeyName(37, "DP-out.ico")
        Me.ImageList1.Images.SetKeyName(38, "edit.ico")
        Me.ImageList1.Images.SetKeyName(39, "favorite.ico")
        Me.ImageList1.Images.SetKeyName(40, "FF-in.ico")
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
        Me.ImageList1.Images.SetKeyName(53, "OD-in.ico")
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
        Me.ImageList1.Images.SetKeyName(64, "RF-in.ico")
        Me.ImageList1.Images.SetKeyName(65, "RF-out.ico")
        Me.ImageList1.Images.SetKeyName(66, "RP-in.ico")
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
        '
        'cmnGridPontaj
        '
        Me.cmnGridPontaj.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.cmnGridPontaj.Name = "cmnGridPontaj"
        Me.cmnGridPontaj.Size = New System.Drawing.Size(61, 4)
        '
        'frmFisaStatPlata
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.btnCancelEditVizibil = False
        Me.btnEditVizibil = False
        Me.btnUpdateVizibil = False
        Me.ClientSize = New System.Drawing.Size(1385, 633)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmFisaStatPlata"
        Me.Controls.SetChildIndex(Me.panMain, 0)
        Me.pagGenerale.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.spcFisa.Panel1.ResumeLayout(False)
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcFisa.ResumeLayout(False)
        Me.panMain.Panel1.ResumeLayout(False)
        Me.panMain.Panel2.ResumeLayout(False)
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.pagLichidare.ResumeLayout(False)
        Me.pagLichidare.PerformLayout()
        Me.spanStatLich.Panel1.ResumeLayout(False)
        Me.spanStatLich.Panel2.ResumeLayout(False)
        CType(Me.spanStatLich, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spanStatLich.ResumeLayout(False)
        Me.baraLichidare.ResumeLayout(False)
        Me.baraLichidare.PerformLayout()
        Me.pagPontaj.ResumeLayout(False)
        Me.pagPontaj.PerformLayout()
        Me.barPontaje.ResumeLayout(False)
        Me.barPontaje.PerformLayout()
        Me.pagAvans.ResumeLayout(False)
        Me.pagAvans.PerformLayout()
        Me.spanStatAvans.Panel1.ResumeLayout(False)
        Me.spanStatAvans.Panel2.ResumeLayout(False)
        CType(Me.spanStatAvans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spanStatAvans.ResumeLayout(False)
        Me.barAvans.ResumeLayout(False)
        Me.barAvans.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
