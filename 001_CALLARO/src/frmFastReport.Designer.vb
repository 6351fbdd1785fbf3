<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFastReport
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
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode17 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Adeverință de Venituri", 139, 139)
        Dim TreeNode18 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Adeverință Medicală", 7, 7)
        Dim TreeNode19 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Adeverință Medicală ord. 502/2020", 7, 7)
        Dim TreeNode20 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Adeverință Șomaj", 173, 173)
        Dim TreeNode21 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Fișa Angajatului", 174, 174)
        Dim TreeNode22 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Fișa Salarială a Angajatului")
        Dim TreeNode23 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Concedii Medicale", 78, 78)
        Dim TreeNode24 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Calcul CM", 90, 90)
        Dim TreeNode25 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rapoarte Salariat", New System.Windows.Forms.TreeNode() {TreeNode17, TreeNode18, TreeNode19, TreeNode20, TreeNode21, TreeNode22, TreeNode23, TreeNode24})
        Dim TreeNode26 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("INS Costul forţei de muncă", 176, 176)
        Dim TreeNode27 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Angajați în CO", 164, 164)
        Dim TreeNode28 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Angajați pe sexe", 177, 177)
        Dim TreeNode29 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Angajați pe vârstă", 168, 168)
        Dim TreeNode30 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Registrul General", 151, 151)
        Dim TreeNode31 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Centralizator Salariati", 151, 151)
        Dim TreeNode32 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Angajați Pensionari")
        Dim TreeNode33 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Registru Persoane într.", 152, 152)
        Dim TreeNode34 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rapoarte Colective", 102, 102, New System.Windows.Forms.TreeNode() {TreeNode26, TreeNode27, TreeNode28, TreeNode29, TreeNode30, TreeNode31, TreeNode32, TreeNode33})
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Stat de Plata + SomTeh", 121, 121)
        Dim TreeNode6 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Stat de Plata + CP", 121, 121)
        Dim TreeNode7 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Plăți prin Bancă Avans", 8, 8)
        Dim TreeNode8 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Plăți prin Bancă Avans", 9, 9)
        Dim TreeNode9 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Plăți prin Bancă Lichidare", 9, 9)
        Dim TreeNode10 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Plăți prin Casă Avans", 8, 8)
        Dim TreeNode11 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Plăți prin Casă Lichidare", 9, 9)
        Dim TreeNode12 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Pontaj", 30, 30)
        Dim TreeNode13 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Fluturi", 0, 0)
        Dim TreeNode14 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Fluturi + CP", 0, 0)
        Dim TreeNode15 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Sporuri și Rețineri", 68, 68)
        Dim TreeNode16 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Anexa 5 CM", 78, 78)
        Dim TreeNode36 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Centralizator", 123, 123)
        Dim TreeNode37 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Nota Contabilă de Salarii", 174, 174)
        Dim TreeNode38 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Rapoarte Stat Plata", 121, 121, New System.Windows.Forms.TreeNode() {TreeNode5, TreeNode6, TreeNode7, TreeNode9, TreeNode10, TreeNode11, TreeNode12, TreeNode13, TreeNode14, TreeNode15, TreeNode16, TreeNode36, TreeNode37})
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFastReport))
        Me.panMain = New System.Windows.Forms.SplitContainer()
        Me.trvMain = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.Panel1.SuspendLayout()
        Me.panMain.Panel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'panMain
        '
        Me.panMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMain.Location = New System.Drawing.Point(0, 0)
        Me.panMain.Name = "panMain"
        '
        'panMain.Panel1
        '
        Me.panMain.Panel1.Controls.Add(Me.trvMain)
        '
        'panMain.Panel2
        '
        Me.panMain.Panel2.Controls.Add(Me.tabMain)
        Me.panMain.Size = New System.Drawing.Size(908, 331)
        Me.panMain.SplitterDistance = 302
        Me.panMain.TabIndex = 1
        '
        'trvMain
        '
        Me.trvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvMain.ImageIndex = 0
        Me.trvMain.ImageList = Me.ImageList1
        Me.trvMain.Location = New System.Drawing.Point(0, 0)
        Me.trvMain.Name = "trvMain"
        TreeNode17.ImageIndex = 139
        TreeNode17.Name = "rsalAdeverintaVenituri"
        TreeNode17.SelectedImageIndex = 139
        TreeNode17.Tag = "rsalAdeverintaVenituri"
        TreeNode17.Text = "Adeverință de Venituri"
        TreeNode18.ImageIndex = 7
        TreeNode18.Name = "rsalAdeverintaCMedical"
        TreeNode18.SelectedImageIndex = 7
        TreeNode18.Tag = "rsalAdeverintaCMedical"
        TreeNode18.Text = "Adeverință Medicală"
        TreeNode19.ImageIndex = 7
        TreeNode19.Name = "rsalAdeverintaCMedical2"
        TreeNode19.SelectedImageIndex = 7
        TreeNode19.Tag = "rsalAdeverintaCMedical2"
        TreeNode19.Text = "Adeverință Medicală ord. 502/2020"
        TreeNode20.ImageIndex = 173
        TreeNode20.Name = "rsalAdvSomaj"
        TreeNode20.SelectedImageIndex = 173
        TreeNode20.Tag = "rsalAdvSomaj"
        TreeNode20.Text = "Adeverință Șomaj"
        TreeNode21.ImageIndex = 174
        TreeNode21.Name = "rsalFisaAngajat"
        TreeNode21.SelectedImageIndex = 174
        TreeNode21.Tag = "rsalFisaAngajat"
        TreeNode21.Text = "Fișa Angajatului"
        TreeNode22.ImageKey = "Word.ico"
        TreeNode22.Name = "rsalFisaSalAng"
        TreeNode22.SelectedImageKey = "Word.ico"
        TreeNode22.Tag = "rsalFisaSalAng"
        TreeNode22.Text = "Fișa Salarială a Angajatului"
        TreeNode23.ImageIndex = 78
        TreeNode23.Name = "rsalSalCMAngajat"
        TreeNode23.SelectedImageIndex = 78
        TreeNode23.Tag = "rsalSalCMAngajat"
        TreeNode23.Text = "Concedii Medicale"
        TreeNode24.ImageIndex = 90
        TreeNode24.Name = "rsalCMCalcul"
        TreeNode24.SelectedImageIndex = 90
        TreeNode24.Tag = "rsalCMCalcul"
        TreeNode24.Text = "Calcul CM"
        TreeNode25.ImageKey = "Salariat.ico"
        TreeNode25.Name = "nod_rsal"
        TreeNode25.SelectedImageIndex = 128
        TreeNode25.Tag = ""
        TreeNode25.Text = "Rapoarte Salariat"
        TreeNode26.ImageIndex = 176
        TreeNode26.Name = "rsalcInsCostFMunca"
        TreeNode26.SelectedImageIndex = 176
        TreeNode26.Tag = "rsalcInsCostFMunca"
        TreeNode26.Text = "INS Costul forţei de muncă"
        TreeNode27.ImageIndex = 164
        TreeNode27.Name = "rsalcAngInCO"
        TreeNode27.SelectedImageIndex = 164
        TreeNode27.Tag = "rsalcAngInCO"
        TreeNode27.Text = "Angajați în CO"
        TreeNode28.ImageIndex = 177
        TreeNode28.Name = "rsalcAngPeSex"
        TreeNode28.SelectedImageIndex = 177
        TreeNode28.Tag = "rsalcAngPeSex"
        TreeNode28.Text = "Angajați pe sexe"
        TreeNode29.ImageIndex = 168
        TreeNode29.Name = "rsalcAngPeVarsta"
        TreeNode29.SelectedImageIndex = 168
        TreeNode29.Tag = "rsalcAngPeVarsta"
        TreeNode29.Text = "Angajați pe vârstă"
        TreeNode30.ImageIndex = 151
        TreeNode30.Name = "rsalcRegGen"
        TreeNode30.SelectedImageIndex = 151
        TreeNode30.Tag = "rsalcRegGen"
        TreeNode30.Text = "Registrul General"
        TreeNode31.ImageIndex = 151
        TreeNode31.Name = "rsalcCentr_Salariati"
        TreeNode31.SelectedImageIndex = 151
        TreeNode31.Tag = ""
        TreeNode31.Text = "Centralizator Salariati"
        TreeNode32.ImageKey = "StatPlata.ico"
        TreeNode32.Name = "rsalcAngPens"
        TreeNode32.SelectedImageKey = "StatPlata.ico"
        TreeNode32.Tag = "rsalcAngPens"
        TreeNode32.Text = "Angajați Pensionari"
        TreeNode33.ImageIndex = 152
        TreeNode33.Name = "rsalcRegGenPIntr"
        TreeNode33.SelectedImageIndex = 152
        TreeNode33.Tag = "rsalcRegGenPIntr"
        TreeNode33.Text = "Registru Persoane într."
        TreeNode34.ImageIndex = 102
        TreeNode34.Name = "nod_rcol"
        TreeNode34.SelectedImageIndex = 102
        TreeNode34.Tag = ""
        TreeNode34.Text = "Rapoarte Colective"
        TreeNode5.ImageIndex = 121
        TreeNode5.Name = "rspStatPlata"
        TreeNode5.SelectedImageIndex = 121
        TreeNode5.Tag = "rspStatPlata_STC"
        TreeNode5.Text = "Stat de Plata + SomTeh"
        TreeNode5.ToolTipText = "Stat de Plata + SomTeh"
        TreeNode6.ImageIndex = 121
        TreeNode6.Name = "rspStatPlata_CP"
        TreeNode6.SelectedImageIndex = 121
        TreeNode6.Tag = "rspStatPlata_CP"
        TreeNode6.Text = "Stat de Plata + CP"
        TreeNode6.ToolTipText = "Stat de Plata + CP"
        TreeNode7.ImageIndex = 8
        TreeNode7.Name = "rspPlatiBancaAv"
        TreeNode7.SelectedImageIndex = 8
        TreeNode7.Tag = "rspPlatiBanca"
        TreeNode7.Text = "Plăți prin Bancă Avans"
        TreeNode8.ImageIndex = 9
        TreeNode8.Name = "rspPlatiBancaLich"
        TreeNode8.SelectedImageIndex = 9
        TreeNode8.Tag = "rspPlatiBanca"
        TreeNode8.Text = "Plăți prin Bancă Avans"
        TreeNode9.ImageIndex = 9
        TreeNode9.Name = "rspPlatiBancaLich"
        TreeNode9.SelectedImageIndex = 9
        TreeNode9.Tag = "rspPlatiBanca"
        TreeNode9.Text = "Plăți prin Bancă Lichidare"
        TreeNode10.ImageIndex = 8
        TreeNode10.Name = "rspPlatiCasaAv"
        TreeNode10.SelectedImageIndex = 8
        TreeNode10.Tag = "rspPlatiCasa"
        TreeNode10.Text = "Plăți prin Casă Avans"
        TreeNode11.ImageIndex = 9
        TreeNode11.Name = "rspPlatiCasaLich"
        TreeNode11.SelectedImageIndex = 9
        TreeNode11.Tag = "rspPlatiCasa"
        TreeNode11.Text = "Plăți prin Casă Lichidare"
        TreeNode12.ImageIndex = 30
        TreeNode12.Name = "rspPontaj"
        TreeNode12.SelectedImageIndex = 30
        TreeNode12.Tag = "rspPontaj"
        TreeNode12.Text = "Pontaj"
        TreeNode13.ImageIndex = 0
        TreeNode13.Name = "rspFluturi2"
        TreeNode13.SelectedImageIndex = 0
        TreeNode13.Tag = "rspFluturi2"
        TreeNode13.Text = "Fluturi"
        TreeNode14.ImageIndex = 0
        TreeNode14.Name = "rspFluturi_CP"
        TreeNode14.SelectedImageIndex = 0
        TreeNode14.Tag = "rspFluturi_CP"
        TreeNode14.Text = "Fluturi + CP"
        TreeNode14.ToolTipText = "Fluturi + CP"
        TreeNode15.ImageIndex = 68
        TreeNode15.Name = "rspSporRetinere"
        TreeNode15.SelectedImageIndex = 68
        TreeNode15.Tag = "rspSporRetinere"
        TreeNode15.Text = "Sporuri și Rețineri"
        TreeNode16.ImageIndex = 78
        TreeNode16.Name = "rspListaCMedicale"
        TreeNode16.SelectedImageIndex = 78
        TreeNode16.Tag = "rspAnexa5CM"
        TreeNode16.Text = "Anexa 5 CM"
        TreeNode36.ImageIndex = 123
        TreeNode36.Name = "rspCentr"
        TreeNode36.SelectedImageIndex = 123
        TreeNode36.Tag = "rspCentr_CP"
        TreeNode36.Text = "Centralizator"
        TreeNode36.ToolTipText = "Centralizator"
        TreeNode37.ImageIndex = 174
        TreeNode37.Name = "rspNotaCont"
        TreeNode37.SelectedImageIndex = 174
        TreeNode37.Tag = "rspNotaCont"
        TreeNode37.Text = "Nota Contabilă de Salarii"
        TreeNode37.ToolTipText = "Nota Contabilă de Salarii"
        TreeNode38.ImageIndex = 121
        TreeNode38.Name = "nod_rsp"
        TreeNode38.SelectedImageIndex = 121
        TreeNode38.Tag = ""
        TreeNode38.Text = "Rapoarte Stat Plata"
        Me.trvMain.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode25, TreeNode34, TreeNode38})
        Me.trvMain.SelectedImageIndex = 0
        Me.trvMain.Size = New System.Drawing.Size(302, 331)
        Me.trvMain.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "1_132.ico")
        Me.ImageList1.Images.SetKeyName(1, "1_133.ico")
        Me.ImageList1.Images.SetKeyName(2, "1_135.ico")
        Me.ImageList1.Images.SetKeyName(3, "About.ico")
        Me.ImageList1.Images.SetKeyName(4, "add.ico")
        Me.ImageList1.Images.SetKeyName(5, "AddMultiplu.ico")
        Me.ImageList1.Images.SetKeyName(6, "ad-in.ico")
        Me.ImageList1.Images.SetKeyName(7, "AD-out.ico")
        Me.ImageList1.Images.SetKeyName(8, "alarm.ico")
        Me.ImageList1.Images.SetKeyName(9, "alarm.png")
        Me.ImageList1.Images.SetKeyName(10, "alarm50.png")
        Me.ImageList1.Images.SetKeyName(11, "Align-center.ico")
        Me.ImageList1.Images.SetKeyName(12, "AlignLeft.ico")
        Me.ImageList1.Images.SetKeyName(13, "Align-left.ico")
        Me.ImageList1.Images.SetKeyName(14, "Align-left2.ico")
        Me.ImageList1.Images.SetKeyName(15, "AlignRight.ico")
        Me.ImageList1.Images.SetKeyName(16, "Align-right.ico")
        Me.ImageList1.Images.SetKeyName(17, "Align-top.ico")
        Me.ImageList1.Images.SetKeyName(18, "AlignTop.png")
        Me.ImageList1.Images.SetKeyName(19, "arrowRight.png")
        Me.ImageList1.Images.SetKeyName(20, "arrowStg.ico")
        Me.ImageList1.Images.SetKeyName(21, "Aspect.ico")
        Me.ImageList1.Images.SetKeyName(22, "back.ico")
        Me.ImageList1.Images.SetKeyName(23, "ball.ico")
        Me.ImageList1.Images.SetKeyName(24, "BO-in.ico")
        Me.ImageList1.Images.SetKeyName(25, "bold.ico")
        Me.ImageList1.Images.SetKeyName(26, "BO-out.ico")
        Me.ImageList1.Images.SetKeyName(27, "btnPanImplementare.ico")
        Me.ImageList1.Images.SetKeyName(28, "bullet_black.ico")
        Me.ImageList1.Images.SetKeyName(29, "caculator.ico")
        Me.ImageList1.Images.SetKeyName(30, "calendar 64.ico")
        Me.ImageList1.Images.SetKeyName(31, "calendar2.ico")
        Me.ImageList1.Images.SetKeyName(32, "cancel.ico")
        Me.ImageList1.Images.SetKeyName(33, "cancel_16.png")
        Me.ImageList1.Images.SetKeyName(34, "CC-in.ico")
        Me.ImageList1.Images.SetKeyName(35, "CC-out.ico")
        Me.ImageList1.Images.SetKeyName(36, "checklist (1).ico")
        Me.ImageList1.Images.SetKeyName(37, "ck.ico")
        Me.ImageList1.Images.SetKeyName(38, "CkBoxDa.ico")
        Me.ImageList1.Images.SetKeyName(39, "CkBoxNu.ico")
        Me.ImageList1.Images.SetKeyName(40, "ClearIcon.ico")
        Me.ImageList1.Images.SetKeyName(41, "CO-in.ico")
        Me.ImageList1.Images.SetKeyName(42, "collapse.ico")
        Me.ImageList1.Images.SetKeyName(43, "compar.ico")
        Me.ImageList1.Images.SetKeyName(44, "comportament.ico")
        Me.ImageList1.Images.SetKeyName(45, "configure.ico")
        Me.ImageList1.Images.SetKeyName(46, "ContractMunca.ico")
        Me.ImageList1.Images.SetKeyName(47, "ContribA.ico")
        Me.ImageList1.Images.SetKeyName(48, "ContribS.ico")
        Me.ImageList1.Images.SetKeyName(49, "CO-out.ico")
        Me.ImageList1.Images.SetKeyName(50, "Copy.ico")
        Me.ImageList1.Images.SetKeyName(51, "copy2.ico")
        Me.ImageList1.Images.SetKeyName(52, "CR-in.ico")
        Me.ImageList1.Images.SetKeyName(53, "CR-inA.ico")
        Me.ImageList1.Images.SetKeyName(54, "CR-oUT.ico")
        Me.ImageList1.Images.SetKeyName(55, "CR-outA.ico")
        Me.ImageList1.Images.SetKeyName(56, "cut.ico")
        Me.ImageList1.Images.SetKeyName(57, "DB.ico")
        Me.ImageList1.Images.SetKeyName(58, "deducere.ico")
        Me.ImageList1.Images.SetKeyName(59, "delete.ico")
        Me.ImageList1.Images.SetKeyName(60, "depozit.ico")
        Me.ImageList1.Images.SetKeyName(61, "diurn.ico")
        Me.ImageList1.Images.SetKeyName(62, "down.ico")
        Me.ImageList1.Images.SetKeyName(63, "DP-in.ico")
        Me.ImageList1.Images.SetKeyName(64, "DP-out.ico")
        Me.ImageList1.Images.SetKeyName(65, "echip.ico")
        Me.ImageList1.Images.SetKeyName(66, "edit.ico")
        Me.ImageList1.Images.SetKeyName(67, "emptyBTN.ico")
        Me.ImageList1.Images.SetKeyName(68, "err 64.ico")
        Me.ImageList1.Images.SetKeyName(69, "err 64.png")
        Me.ImageList1.Images.SetKeyName(70, "err 128.ico")
        Me.ImageList1.Images.SetKeyName(71, "err.ico")
        Me.ImageList1.Images.SetKeyName(72, "Err16.ico")
        Me.ImageList1.Images.SetKeyName(73, "error.ico")
        Me.ImageList1.Images.SetKeyName(74, "expand.ico")
        Me.ImageList1.Images.SetKeyName(75, "factura.ico")
        Me.ImageList1.Images.SetKeyName(76, "FacturaAch.ico")
        Me.ImageList1.Images.SetKeyName(77, "FacturaCump.ico")
        Me.ImageList1.Images.SetKeyName(78, "favorite.ico")
        Me.ImageList1.Images.SetKeyName(79, "FF-in.ico")
        Me.ImageList1.Images.SetKeyName(80, "FF-out.ico")
        Me.ImageList1.Images.SetKeyName(81, "Filter.ico")
        Me.ImageList1.Images.SetKeyName(82, "FindClose.ico")
        Me.ImageList1.Images.SetKeyName(83, "32 Folder.png")
        Me.ImageList1.Images.SetKeyName(84, "32 Folder.png")
        Me.ImageList1.Images.SetKeyName(85, "FonDw.ico")
        Me.ImageList1.Images.SetKeyName(86, "Font_less.ico")
        Me.ImageList1.Images.SetKeyName(87, "Font_more.ico")
        Me.ImageList1.Images.SetKeyName(88, "Fonts.ico")
        Me.ImageList1.Images.SetKeyName(89, "FontUp.ico")
        Me.ImageList1.Images.SetKeyName(90, "funct.ico")
        Me.ImageList1.Images.SetKeyName(91, "Generate.ico")
        Me.ImageList1.Images.SetKeyName(92, "Get.ico")
        Me.ImageList1.Images.SetKeyName(93, "grid.ico")
        Me.ImageList1.Images.SetKeyName(94, "Help.ico")
        Me.ImageList1.Images.SetKeyName(95, "Home.ico")
        Me.ImageList1.Images.SetKeyName(96, "Homme.ico")
        Me.ImageList1.Images.SetKeyName(97, "hyperlink.ico")
        Me.ImageList1.Images.SetKeyName(98, "import.ico")
        Me.ImageList1.Images.SetKeyName(99, "indentLeft.ico")
        Me.ImageList1.Images.SetKeyName(100, "indentRight.ico")
        Me.ImageList1.Images.SetKeyName(101, "italic.ico")
        Me.ImageList1.Images.SetKeyName(102, "man.ico")
        Me.ImageList1.Images.SetKeyName(103, "Manual.ico")
        Me.ImageList1.Images.SetKeyName(104, "mat.ico")
        Me.ImageList1.Images.SetKeyName(105, "mergecell.ico")
        Me.ImageList1.Images.SetKeyName(106, "MS_word2.ico")
        Me.ImageList1.Images.SetKeyName(107, "OD-in.ico")
        Me.ImageList1.Images.SetKeyName(108, "OD-out.ico")
        Me.ImageList1.Images.SetKeyName(109, "OK_16.png")
        Me.ImageList1.Images.SetKeyName(110, "Open file.ico")
        Me.ImageList1.Images.SetKeyName(111, "open_folder_yellow.ico")
        Me.ImageList1.Images.SetKeyName(112, "openFile.ico")
        Me.ImageList1.Images.SetKeyName(113, "out2.ico")
        Me.ImageList1.Images.SetKeyName(114, "Paste.ico")
        Me.ImageList1.Images.SetKeyName(115, "Paste.png")
        Me.ImageList1.Images.SetKeyName(116, "paste2.ico")
        Me.ImageList1.Images.SetKeyName(117, "Print.ico")
        Me.ImageList1.Images.SetKeyName(118, "proceseUndo.ico")
        Me.ImageList1.Images.SetKeyName(119, "Produse.ico")
        Me.ImageList1.Images.SetKeyName(120, "Redo.ico")
        Me.ImageList1.Images.SetKeyName(121, "refresh.ico")
        Me.ImageList1.Images.SetKeyName(122, "refresh2.ico")
        Me.ImageList1.Images.SetKeyName(123, "ReplaceRow.ico")
        Me.ImageList1.Images.SetKeyName(124, "RF-in.ico")
        Me.ImageList1.Images.SetKeyName(125, "RF-out.ico")
        Me.ImageList1.Images.SetKeyName(126, "RP-in.ico")
        Me.ImageList1.Images.SetKeyName(127, "RP-out.ico")
        Me.ImageList1.Images.SetKeyName(128, "Salariat.ico")
        Me.ImageList1.Images.SetKeyName(129, "save.ico")
        Me.ImageList1.Images.SetKeyName(130, "Save1.ico")
        Me.ImageList1.Images.SetKeyName(131, "save2.ico")
        Me.ImageList1.Images.SetKeyName(132, "SaveAs.ico")
        Me.ImageList1.Images.SetKeyName(133, "SaveAs2.ico")
        Me.ImageList1.Images.SetKeyName(134, "SaveFile.ico")
        Me.ImageList1.Images.SetKeyName(135, "search.ico")
        Me.ImageList1.Images.SetKeyName(136, "SIG24.png")
        Me.ImageList1.Images.SetKeyName(137, "SIG32.png")
        Me.ImageList1.Images.SetKeyName(138, "SIG242.png")
        Me.ImageList1.Images.SetKeyName(139, "sigla.jpg")
        Me.ImageList1.Images.SetKeyName(140, "SigRefresh.ico")
        Me.ImageList1.Images.SetKeyName(141, "sigrid.PNG")
        Me.ImageList1.Images.SetKeyName(142, "sigridMIC.png")
        Me.ImageList1.Images.SetKeyName(143, "sigridMIC2.png")
        Me.ImageList1.Images.SetKeyName(144, "sortascend 16.png")
        Me.ImageList1.Images.SetKeyName(145, "sortascend 24.png")
        Me.ImageList1.Images.SetKeyName(146, "sortascend32.png")
        Me.ImageList1.Images.SetKeyName(147, "sortascend64.png")
        Me.ImageList1.Images.SetKeyName(148, "sortdescend 64.png")
        Me.ImageList1.Images.SetKeyName(149, "sortdescend24.png")
        Me.ImageList1.Images.SetKeyName(150, "sortdescend32.png")
        Me.ImageList1.Images.SetKeyName(151, "SortDw.ico")
        Me.ImageList1.Images.SetKeyName(152, "SortUp.ico")
        Me.ImageList1.Images.SetKeyName(153, "spellCancel.ico")
        Me.ImageList1.Images.SetKeyName(154, "spellchecker.ico")
        Me.ImageList1.Images.SetKeyName(155, "spelling.ico")
        Me.ImageList1.Images.SetKeyName(156, "spellOK.ico")
        Me.ImageList1.Images.SetKeyName(157, "splash.JPG")
        Me.ImageList1.Images.SetKeyName(158, "splash2.JPG")
        Me.ImageList1.Images.SetKeyName(159, "spor retinere.ico")
        Me.ImageList1.Images.SetKeyName(160, "SqlEdit.ico")
        Me.ImageList1.Images.SetKeyName(161, "sqlFile (2).ico")
        Me.ImageList1.Images.SetKeyName(162, "StatPlata.ico")
        Me.ImageList1.Images.SetKeyName(163, "success.ico")
        Me.ImageList1.Images.SetKeyName(164, "taskAlerMare.gif")
        Me.ImageList1.Images.SetKeyName(165, "taskAlerMediu.gif")
        Me.ImageList1.Images.SetKeyName(166, "taskAlert.gif")
        Me.ImageList1.Images.SetKeyName(167, "text_spelling.ico")
        Me.ImageList1.Images.SetKeyName(168, "TopAlign.png")
        Me.ImageList1.Images.SetKeyName(169, "tra.ico")
        Me.ImageList1.Images.SetKeyName(170, "Undo.ico")
        Me.ImageList1.Images.SetKeyName(171, "up.ico")
        Me.ImageList1.Images.SetKeyName(172, "upload.ico")
        Me.ImageList1.Images.SetKeyName(173, "ut.ico")
        Me.ImageList1.Images.SetKeyName(174, "ViewColumns.ico")
        Me.ImageList1.Images.SetKeyName(175, "Word.ico")
        Me.ImageList1.Images.SetKeyName(176, "Xml-tool.ico")
        Me.ImageList1.Images.SetKeyName(177, "zoom_in.ico")
        '
        'tabMain
        '
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(602, 331)
        Me.tabMain.TabIndex = 0
        '
        'frmFastReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 331)
        Me.Controls.Add(Me.panMain)
        Me.Name = "frmFastReport"
        Me.Text = "Rapoarte"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.panMain.Panel1.ResumeLayout(False)
        Me.panMain.Panel2.ResumeLayout(False)
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panMain As System.Windows.Forms.SplitContainer
    Friend WithEvents trvMain As System.Windows.Forms.TreeView
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
