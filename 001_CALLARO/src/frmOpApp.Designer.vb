<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpApp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpApp))
        Me.lblFont1 = New System.Windows.Forms.Label()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnLogo = New System.Windows.Forms.Button()
        Me.btnFont = New System.Windows.Forms.Button()
        Me.tabListeAnexe = New System.Windows.Forms.TabControl()
        Me.pagFormat = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.icgOpApp = New torvaTia.isGrid()
        Me.pagUsers = New System.Windows.Forms.TabPage()
        Me.icgUsers = New torvaTia.isGrid()
        Me.pagRol = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.icgRol = New torvaTia.isGrid()
        Me.IcgRolKey = New torvaTia.isGrid()
        Me.pagListeAnexe = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.icgListeAnexe = New torvaTia.isGrid()
        Me.icgListaAnexa = New torvaTia.isGrid()
        Me.pagDBase = New System.Windows.Forms.TabPage()
        Me.btnSqlServerSIG = New System.Windows.Forms.Button()
        Me.lblSqlServerSIG = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSqlServerIS = New System.Windows.Forms.Button()
        Me.lblSqlServer = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.pagSocietate = New System.Windows.Forms.TabPage()
        Me.icgSocietate = New torvaTia.isGrid()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.txtSemnaturi = New System.Windows.Forms.TextBox()
        Me.pagConcepte = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.icgConcepte = New torvaTia.isGrid()
        Me.tabConcepte = New System.Windows.Forms.TabControl()
        Me.pagStari = New System.Windows.Forms.TabPage()
        Me.icgStari = New torvaTia.isGrid()
        Me.pagProcese = New System.Windows.Forms.TabPage()
        Me.panProcese = New System.Windows.Forms.SplitContainer()
        Me.icgProcese = New torvaTia.isGrid()
        Me.icgRolKeyProces = New torvaTia.isGrid()
        Me.pagImagini = New System.Windows.Forms.TabPage()
        Me.icgImagini = New torvaTia.isGrid()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabListeAnexe.SuspendLayout()
        Me.pagFormat.SuspendLayout()
        Me.pagUsers.SuspendLayout()
        Me.pagRol.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pagListeAnexe.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.pagDBase.SuspendLayout()
        Me.pagSocietate.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pagConcepte.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.tabConcepte.SuspendLayout()
        Me.pagStari.SuspendLayout()
        Me.pagProcese.SuspendLayout()
        CType(Me.panProcese, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panProcese.Panel1.SuspendLayout()
        Me.panProcese.Panel2.SuspendLayout()
        Me.panProcese.SuspendLayout()
        Me.pagImagini.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFont1
        '
        Me.lblFont1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFont1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFont1.Location = New System.Drawing.Point(260, 23)
        Me.lblFont1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblFont1.Name = "lblFont1"
        Me.lblFont1.Size = New System.Drawing.Size(2228, 60)
        Me.lblFont1.TabIndex = 0
        Me.lblFont1.Text = "Label1"
        Me.lblFont1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbLogo
        '
        Me.pbLogo.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.pbLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbLogo.Location = New System.Drawing.Point(260, 90)
        Me.pbLogo.Margin = New System.Windows.Forms.Padding(6)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(198, 190)
        Me.pbLogo.TabIndex = 1
        Me.pbLogo.TabStop = False
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(48, 221)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(198, 60)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Logo"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSave
        '
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.Location = New System.Drawing.Point(394, 219)
        Me.btnSave.Margin = New System.Windows.Forms.Padding(6)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSave.Size = New System.Drawing.Size(64, 62)
        Me.btnSave.TabIndex = 3
        Me.btnSave.UseVisualStyleBackColor = True
        Me.btnSave.Visible = False
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(48, 23)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(198, 60)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Font"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLogo
        '
        Me.btnLogo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnLogo.Location = New System.Drawing.Point(186, 223)
        Me.btnLogo.Margin = New System.Windows.Forms.Padding(6)
        Me.btnLogo.Name = "btnLogo"
        Me.btnLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLogo.Size = New System.Drawing.Size(60, 58)
        Me.btnLogo.TabIndex = 5
        Me.btnLogo.Text = ". . ."
        Me.btnLogo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLogo.UseVisualStyleBackColor = True
        '
        'btnFont
        '
        Me.btnFont.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnFont.Location = New System.Drawing.Point(186, 25)
        Me.btnFont.Margin = New System.Windows.Forms.Padding(6)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnFont.Size = New System.Drawing.Size(60, 58)
        Me.btnFont.TabIndex = 6
        Me.btnFont.Text = ". . ."
        Me.btnFont.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFont.UseVisualStyleBackColor = True
        '
        'tabListeAnexe
        '
        Me.tabListeAnexe.Controls.Add(Me.pagFormat)
        Me.tabListeAnexe.Controls.Add(Me.pagUsers)
        Me.tabListeAnexe.Controls.Add(Me.pagRol)
        Me.tabListeAnexe.Controls.Add(Me.pagListeAnexe)
        Me.tabListeAnexe.Controls.Add(Me.pagDBase)
        Me.tabListeAnexe.Controls.Add(Me.pagSocietate)
        Me.tabListeAnexe.Controls.Add(Me.pagConcepte)
        Me.tabListeAnexe.Controls.Add(Me.pagImagini)
        Me.tabListeAnexe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabListeAnexe.Location = New System.Drawing.Point(0, 0)
        Me.tabListeAnexe.Margin = New System.Windows.Forms.Padding(6)
        Me.tabListeAnexe.Name = "tabListeAnexe"
        Me.tabListeAnexe.SelectedIndex = 0
        Me.tabListeAnexe.Size = New System.Drawing.Size(2186, 1083)
        Me.tabListeAnexe.TabIndex = 7
        '
        'pagFormat
        '
        Me.pagFormat.Controls.Add(Me.Button1)
        Me.pagFormat.Controls.Add(Me.Label3)
        Me.pagFormat.Controls.Add(Me.icgOpApp)
        Me.pagFormat.Controls.Add(Me.btnSave)
        Me.pagFormat.Controls.Add(Me.pbLogo)
        Me.pagFormat.Controls.Add(Me.btnFont)
        Me.pagFormat.Controls.Add(Me.btnLogo)
        Me.pagFormat.Controls.Add(Me.lblFont1)
        Me.pagFormat.Controls.Add(Me.Label2)
        Me.pagFormat.Controls.Add(Me.Label1)
        Me.pagFormat.Location = New System.Drawing.Point(8, 39)
        Me.pagFormat.Margin = New System.Windows.Forms.Padding(6)
        Me.pagFormat.Name = "pagFormat"
        Me.pagFormat.Padding = New System.Windows.Forms.Padding(6)
        Me.pagFormat.Size = New System.Drawing.Size(2170, 1036)
        Me.pagFormat.TabIndex = 0
        Me.pagFormat.Text = "Formatări"
        Me.pagFormat.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(628, 217)
        Me.Button1.Margin = New System.Windows.Forms.Padding(6)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(60, 58)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = ". . ."
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label3.Location = New System.Drawing.Point(490, 215)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(198, 60)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Icons"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'icgOpApp
        '
        Me.icgOpApp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.icgOpApp.BaraJosCountVizibil = False
        Me.icgOpApp.BaraJosSortVizibil = False
        Me.icgOpApp.BaraJosVizibil = False
        Me.icgOpApp.BaraSusVizibil = False
        Me.icgOpApp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.icgOpApp.btnAddVizibil = True
        Me.icgOpApp.btnDeleteVizibil = True
        Me.icgOpApp.btnEditVizibil = True
        Me.icgOpApp.BtnFiltruShow = True
        Me.icgOpApp.btnPrintVizibil = False
        Me.icgOpApp.btnShowColumnsVizibil = True
        Me.icgOpApp.DenumireTabel = "Denumirea Tabelului"
        Me.icgOpApp.isGridEditabil = True
        Me.icgOpApp.ispDenInterogare = ""
        Me.icgOpApp.ispIdInterogare = -1
        Me.icgOpApp.ispWhereInterogare = ""
        Me.icgOpApp.LabelButoaneVizibil = True
        Me.icgOpApp.Location = New System.Drawing.Point(48, 360)
        Me.icgOpApp.Margin = New System.Windows.Forms.Padding(12)
        Me.icgOpApp.Name = "icgOpApp"
        Me.icgOpApp.OnEditare = False
        Me.icgOpApp.RowHeight = 25
        Me.icgOpApp.Size = New System.Drawing.Size(2084, 656)
        Me.icgOpApp.TabIndex = 7
        Me.icgOpApp.txtFindVizibil = True
        '
        'pagUsers
        '
        Me.pagUsers.Controls.Add(Me.icgUsers)
        Me.pagUsers.Location = New System.Drawing.Point(8, 39)
        Me.pagUsers.Margin = New System.Windows.Forms.Padding(6)
        Me.pagUsers.Name = "pagUsers"
        Me.pagUsers.Padding = New System.Windows.Forms.Padding(6)
        Me.pagUsers.Size = New System.Drawing.Size(2170, 1036)
        Me.pagUsers.TabIndex = 1
        Me.pagUsers.Text = "Utilizatori"
        Me.pagUsers.UseVisualStyleBackColor = True
        '
        'icgUsers
        '
        Me.icgUsers.BaraJosCountVizibil = False
        Me.icgUsers.BaraJosSortVizibil = False
        Me.icgUsers.BaraJosVizibil = False
        Me.icgUsers.BaraSusVizibil = False
        Me.icgUsers.btnAddVizibil = True
        Me.icgUsers.btnDeleteVizibil = True
        Me.icgUsers.btnEditVizibil = True
        Me.icgUsers.BtnFiltruShow = True
        Me.icgUsers.btnPrintVizibil = False
        Me.icgUsers.btnShowColumnsVizibil = True
        Me.icgUsers.DenumireTabel = "Denumirea Tabelului"
        Me.icgUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgUsers.isGridEditabil = True
        Me.icgUsers.ispDenInterogare = ""
        Me.icgUsers.ispIdInterogare = -1
        Me.icgUsers.ispWhereInterogare = ""
        Me.icgUsers.LabelButoaneVizibil = True
        Me.icgUsers.Location = New System.Drawing.Point(6, 6)
        Me.icgUsers.Margin = New System.Windows.Forms.Padding(12)
        Me.icgUsers.Name = "icgUsers"
        Me.icgUsers.OnEditare = False
        Me.icgUsers.RowHeight = 25
        Me.icgUsers.Size = New System.Drawing.Size(2158, 1024)
        Me.icgUsers.TabIndex = 0
        Me.icgUsers.txtFindVizibil = True
        '
        'pagRol
        '
        Me.pagRol.Controls.Add(Me.SplitContainer1)
        Me.pagRol.Location = New System.Drawing.Point(8, 39)
        Me.pagRol.Margin = New System.Windows.Forms.Padding(6)
        Me.pagRol.Name = "pagRol"
        Me.pagRol.Padding = New System.Windows.Forms.Padding(6)
        Me.pagRol.Size = New System.Drawing.Size(2170, 1036)
        Me.pagRol.TabIndex = 2
        Me.pagRol.Text = "Rol"
        Me.pagRol.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(6, 6)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(6)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.icgRol)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.IcgRolKey)
        Me.SplitContainer1.Size = New System.Drawing.Size(2158, 1024)
        Me.SplitContainer1.SplitterDistance = 716
        Me.SplitContainer1.SplitterWidth = 8
        Me.SplitContainer1.TabIndex = 2
        '
        'icgRol
        '
        Me.icgRol.BaraJosCountVizibil = False
        Me.icgRol.BaraJosSortVizibil = False
        Me.icgRol.BaraJosVizibil = False
        Me.icgRol.BaraSusVizibil = False
        Me.icgRol.btnAddVizibil = True
        Me.icgRol.btnDeleteVizibil = True
        Me.icgRol.btnEditVizibil = True
        Me.icgRol.BtnFiltruShow = True
        Me.icgRol.btnPrintVizibil = False
        Me.icgRol.btnShowColumnsVizibil = True
        Me.icgRol.DenumireTabel = "Denumirea Tabelului"
        Me.icgRol.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgRol.isGridEditabil = True
        Me.icgRol.ispDenInterogare = ""
        Me.icgRol.ispIdInterogare = -1
        Me.icgRol.ispWhereInterogare = ""
        Me.icgRol.LabelButoaneVizibil = True
        Me.icgRol.Location = New System.Drawing.Point(0, 0)
        Me.icgRol.Margin = New System.Windows.Forms.Padding(12)
        Me.icgRol.Name = "icgRol"
        Me.icgRol.OnEditare = False
        Me.icgRol.RowHeight = 25
        Me.icgRol.Size = New System.Drawing.Size(716, 1024)
        Me.icgRol.TabIndex = 1
        Me.icgRol.txtFindVizibil = True
        '
        'IcgRolKey
        '
        Me.IcgRolKey.BaraJosCountVizibil = False
        Me.IcgRolKey.BaraJosSortVizibil = False
        Me.IcgRolKey.BaraJosVizibil = False
        Me.IcgRolKey.BaraSusVizibil = False
        Me.IcgRolKey.btnAddVizibil = True
        Me.IcgRolKey.btnDeleteVizibil = True
        Me.IcgRolKey.btnEditVizibil = True
        Me.IcgRolKey.BtnFiltruShow = True
        Me.IcgRolKey.btnPrintVizibil = False
        Me.IcgRolKey.btnShowColumnsVizibil = True
        Me.IcgRolKey.DenumireTabel = "Denumirea Tabelului"
        Me.IcgRolKey.Dock = System.Windows.Forms.DockStyle.Fill
        Me.IcgRolKey.isGridEditabil = True
        Me.IcgRolKey.ispDenInterogare = ""
        Me.IcgRolKey.ispIdInterogare = -1
        Me.IcgRolKey.ispWhereInterogare = ""
        Me.IcgRolKey.LabelButoaneVizibil = True
        Me.IcgRolKey.Location = New System.Drawing.Point(0, 0)
        Me.IcgRolKey.Margin = New System.Windows.Forms.Padding(12)
        Me.IcgRolKey.Name = "IcgRolKey"
        Me.IcgRolKey.OnEditare = False
        Me.IcgRolKey.RowHeight = 25
        Me.IcgRolKey.Size = New System.Drawing.Size(1434, 1024)
        Me.IcgRolKey.TabIndex = 2
        Me.IcgRolKey.txtFindVizibil = True
        '
        'pagListeAnexe
        '
        Me.pagListeAnexe.Controls.Add(Me.SplitContainer2)
        Me.pagListeAnexe.Location = New System.Drawing.Point(8, 39)
        Me.pagListeAnexe.Margin = New System.Windows.Forms.Padding(6)
        Me.pagListeAnexe.Name = "pagListeAnexe"
        Me.pagListeAnexe.Padding = New System.Windows.Forms.Padding(6)
        Me.pagListeAnexe.Size = New System.Drawing.Size(2170, 1036)
        Me.pagListeAnexe.TabIndex = 3
        Me.pagListeAnexe.Text = "Liste Anexe"
        Me.pagListeAnexe.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(6, 6)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(6)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.icgListeAnexe)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.icgListaAnexa)
        Me.SplitContainer2.Size = New System.Drawing.Size(2158, 1024)
        Me.SplitContainer2.SplitterDistance = 716
        Me.SplitContainer2.SplitterWidth = 8
        Me.SplitContainer2.TabIndex = 3
        '
        'icgListeAnexe
        '
        Me.icgListeAnexe.BaraJosCountVizibil = False
        Me.icgListeAnexe.BaraJosSortVizibil = False
        Me.icgListeAnexe.BaraJosVizibil = False
        Me.icgListeAnexe.BaraSusVizibil = False
        Me.icgListeAnexe.btnAddVizibil = True
        Me.icgListeAnexe.btnDeleteVizibil = True
        Me.icgListeAnexe.btnEditVizibil = True
        Me.icgListeAnexe.BtnFiltruShow = True
        Me.icgListeAnexe.btnPrintVizibil = False
        Me.icgListeAnexe.btnShowColumnsVizibil = True
        Me.icgListeAnexe.DenumireTabel = "Denumirea Tabelului"
        Me.icgListeAnexe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgListeAnexe.isGridEditabil = True
        Me.icgListeAnexe.ispDenInterogare = ""
        Me.icgListeAnexe.ispIdInterogare = -1
        Me.icgListeAnexe.ispWhereInterogare = ""
        Me.icgListeAnexe.LabelButoaneVizibil = True
        Me.icgListeAnexe.Location = New System.Drawing.Point(0, 0)
        Me.icgListeAnexe.Margin = New System.Windows.Forms.Padding(12)
        Me.icgListeAnexe.Name = "icgListeAnexe"
        Me.icgListeAnexe.OnEditare = False
        Me.icgListeAnexe.RowHeight = 25
        Me.icgListeAnexe.Size = New System.Drawing.Size(716, 1024)
        Me.icgListeAnexe.TabIndex = 1
        Me.icgListeAnexe.txtFindVizibil = True
        '
        'icgListaAnexa
        '
        Me.icgListaAnexa.BaraJosCountVizibil = False
        Me.icgListaAnexa.BaraJosSortVizibil = False
        Me.icgListaAnexa.BaraJosVizibil = False
        Me.icgListaAnexa.BaraSusVizibil = False
        Me.icgListaAnexa.btnAddVizibil = True
        Me.icgListaAnexa.btnDeleteVizibil = True
        Me.icgListaAnexa.btnEditVizibil = True
        Me.icgListaAnexa.BtnFiltruShow = True
        Me.icgListaAnexa.btnPrintVizibil = False
        Me.icgListaAnexa.btnShowColumnsVizibil = True
        Me.icgListaAnexa.DenumireTabel = "Denumirea Tabelului"
        Me.icgListaAnexa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgListaAnexa.isGridEditabil = True
        Me.icgListaAnexa.ispDenInterogare = ""
        Me.icgListaAnexa.ispIdInterogare = -1
        Me.icgListaAnexa.ispWhereInterogare = ""
        Me.icgListaAnexa.LabelButoaneVizibil = True
        Me.icgListaAnexa.Location = New System.Drawing.Point(0, 0)
        Me.icgListaAnexa.Margin = New System.Windows.Forms.Padding(12)
        Me.icgListaAnexa.Name = "icgListaAnexa"
        Me.icgListaAnexa.OnEditare = False
        Me.icgListaAnexa.RowHeight = 25
        Me.icgListaAnexa.Size = New System.Drawing.Size(1434, 1024)
        Me.icgListaAnexa.TabIndex = 2
        Me.icgListaAnexa.txtFindVizibil = True
        '
        'pagDBase
        '
        Me.pagDBase.Controls.Add(Me.btnSqlServerSIG)
        Me.pagDBase.Controls.Add(Me.lblSqlServerSIG)
        Me.pagDBase.Controls.Add(Me.Label6)
        Me.pagDBase.Controls.Add(Me.btnSqlServerIS)
        Me.pagDBase.Controls.Add(Me.lblSqlServer)
        Me.pagDBase.Controls.Add(Me.Label4)
        Me.pagDBase.Location = New System.Drawing.Point(8, 39)
        Me.pagDBase.Margin = New System.Windows.Forms.Padding(6)
        Me.pagDBase.Name = "pagDBase"
        Me.pagDBase.Padding = New System.Windows.Forms.Padding(6)
        Me.pagDBase.Size = New System.Drawing.Size(2170, 1036)
        Me.pagDBase.TabIndex = 4
        Me.pagDBase.Text = "SQL Server"
        Me.pagDBase.UseVisualStyleBackColor = True
        '
        'btnSqlServerSIG
        '
        Me.btnSqlServerSIG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnSqlServerSIG.Image = CType(resources.GetObject("btnSqlServerSIG.Image"), System.Drawing.Image)
        Me.btnSqlServerSIG.Location = New System.Drawing.Point(298, 106)
        Me.btnSqlServerSIG.Margin = New System.Windows.Forms.Padding(6)
        Me.btnSqlServerSIG.Name = "btnSqlServerSIG"
        Me.btnSqlServerSIG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSqlServerSIG.Size = New System.Drawing.Size(60, 58)
        Me.btnSqlServerSIG.TabIndex = 12
        Me.btnSqlServerSIG.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSqlServerSIG.UseVisualStyleBackColor = True
        '
        'lblSqlServerSIG
        '
        Me.lblSqlServerSIG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSqlServerSIG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSqlServerSIG.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSqlServerSIG.Location = New System.Drawing.Point(372, 104)
        Me.lblSqlServerSIG.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblSqlServerSIG.Name = "lblSqlServerSIG"
        Me.lblSqlServerSIG.Size = New System.Drawing.Size(1780, 60)
        Me.lblSqlServerSIG.TabIndex = 10
        Me.lblSqlServerSIG.Text = "...."
        Me.lblSqlServerSIG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label6.Location = New System.Drawing.Point(18, 104)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(340, 60)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Server SIGRID"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSqlServerIS
        '
        Me.btnSqlServerIS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnSqlServerIS.Image = CType(resources.GetObject("btnSqlServerIS.Image"), System.Drawing.Image)
        Me.btnSqlServerIS.Location = New System.Drawing.Point(298, 29)
        Me.btnSqlServerIS.Margin = New System.Windows.Forms.Padding(6)
        Me.btnSqlServerIS.Name = "btnSqlServerIS"
        Me.btnSqlServerIS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSqlServerIS.Size = New System.Drawing.Size(60, 58)
        Me.btnSqlServerIS.TabIndex = 9
        Me.btnSqlServerIS.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSqlServerIS.UseVisualStyleBackColor = True
        '
        'lblSqlServer
        '
        Me.lblSqlServer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSqlServer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSqlServer.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSqlServer.Location = New System.Drawing.Point(372, 27)
        Me.lblSqlServer.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.lblSqlServer.Name = "lblSqlServer"
        Me.lblSqlServer.Size = New System.Drawing.Size(1780, 60)
        Me.lblSqlServer.TabIndex = 7
        Me.lblSqlServer.Text = "...."
        Me.lblSqlServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(18, 27)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(340, 60)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Server CALLARO"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pagSocietate
        '
        Me.pagSocietate.Controls.Add(Me.icgSocietate)
        Me.pagSocietate.Controls.Add(Me.Panel1)
        Me.pagSocietate.Location = New System.Drawing.Point(8, 39)
        Me.pagSocietate.Margin = New System.Windows.Forms.Padding(6)
        Me.pagSocietate.Name = "pagSocietate"
        Me.pagSocietate.Padding = New System.Windows.Forms.Padding(6)
        Me.pagSocietate.Size = New System.Drawing.Size(2170, 1036)
        Me.pagSocietate.TabIndex = 5
        Me.pagSocietate.Text = "Societate"
        Me.pagSocietate.UseVisualStyleBackColor = True
        '
        'icgSocietate
        '
        Me.icgSocietate.BaraJosCountVizibil = False
        Me.icgSocietate.BaraJosSortVizibil = False
        Me.icgSocietate.BaraJosVizibil = False
        Me.icgSocietate.BaraSusVizibil = False
        Me.icgSocietate.btnAddVizibil = True
        Me.icgSocietate.btnDeleteVizibil = True
        Me.icgSocietate.btnEditVizibil = True
        Me.icgSocietate.BtnFiltruShow = True
        Me.icgSocietate.btnPrintVizibil = False
        Me.icgSocietate.btnShowColumnsVizibil = True
        Me.icgSocietate.DenumireTabel = "Denumirea Tabelului"
        Me.icgSocietate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgSocietate.isGridEditabil = True
        Me.icgSocietate.ispDenInterogare = ""
        Me.icgSocietate.ispIdInterogare = -1
        Me.icgSocietate.ispWhereInterogare = ""
        Me.icgSocietate.LabelButoaneVizibil = True
        Me.icgSocietate.Location = New System.Drawing.Point(6, 6)
        Me.icgSocietate.Margin = New System.Windows.Forms.Padding(12)
        Me.icgSocietate.Name = "icgSocietate"
        Me.icgSocietate.OnEditare = False
        Me.icgSocietate.RowHeight = 25
        Me.icgSocietate.Size = New System.Drawing.Size(2158, 832)
        Me.icgSocietate.TabIndex = 3
        Me.icgSocietate.txtFindVizibil = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.txtSemnaturi)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(6, 838)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(2158, 192)
        Me.Panel1.TabIndex = 6
        '
        'txtSemnaturi
        '
        Me.txtSemnaturi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSemnaturi.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSemnaturi.Location = New System.Drawing.Point(10, 12)
        Me.txtSemnaturi.Margin = New System.Windows.Forms.Padding(6)
        Me.txtSemnaturi.Multiline = True
        Me.txtSemnaturi.Name = "txtSemnaturi"
        Me.txtSemnaturi.ReadOnly = True
        Me.txtSemnaturi.Size = New System.Drawing.Size(1424, 173)
        Me.txtSemnaturi.TabIndex = 4
        Me.txtSemnaturi.Text = "DIRECTOR"
        '
        'pagConcepte
        '
        Me.pagConcepte.Controls.Add(Me.SplitContainer3)
        Me.pagConcepte.Location = New System.Drawing.Point(8, 39)
        Me.pagConcepte.Margin = New System.Windows.Forms.Padding(6)
        Me.pagConcepte.Name = "pagConcepte"
        Me.pagConcepte.Padding = New System.Windows.Forms.Padding(6)
        Me.pagConcepte.Size = New System.Drawing.Size(2170, 1036)
        Me.pagConcepte.TabIndex = 6
        Me.pagConcepte.Text = "Concepte"
        Me.pagConcepte.UseVisualStyleBackColor = True
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(6, 6)
        Me.SplitContainer3.Margin = New System.Windows.Forms.Padding(6)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.icgConcepte)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.tabConcepte)
        Me.SplitContainer3.Size = New System.Drawing.Size(2158, 1024)
        Me.SplitContainer3.SplitterDistance = 716
        Me.SplitContainer3.SplitterWidth = 8
        Me.SplitContainer3.TabIndex = 0
        '
        'icgConcepte
        '
        Me.icgConcepte.BaraJosCountVizibil = False
        Me.icgConcepte.BaraJosSortVizibil = False
        Me.icgConcepte.BaraJosVizibil = False
        Me.icgConcepte.BaraSusVizibil = True
        Me.icgConcepte.btnAddVizibil = True
        Me.icgConcepte.btnDeleteVizibil = True
        Me.icgConcepte.btnEditVizibil = True
        Me.icgConcepte.BtnFiltruShow = True
        Me.icgConcepte.btnPrintVizibil = False
        Me.icgConcepte.btnShowColumnsVizibil = True
        Me.icgConcepte.DenumireTabel = "Denumirea Tabelului"
        Me.icgConcepte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgConcepte.isGridEditabil = True
        Me.icgConcepte.ispDenInterogare = ""
        Me.icgConcepte.ispIdInterogare = -1
        Me.icgConcepte.ispWhereInterogare = ""
        Me.icgConcepte.LabelButoaneVizibil = True
        Me.icgConcepte.Location = New System.Drawing.Point(0, 0)
        Me.icgConcepte.Margin = New System.Windows.Forms.Padding(12)
        Me.icgConcepte.Name = "icgConcepte"
        Me.icgConcepte.OnEditare = False
        Me.icgConcepte.RowHeight = 25
        Me.icgConcepte.Size = New System.Drawing.Size(716, 1024)
        Me.icgConcepte.TabIndex = 0
        Me.icgConcepte.txtFindVizibil = True
        '
        'tabConcepte
        '
        Me.tabConcepte.Controls.Add(Me.pagStari)
        Me.tabConcepte.Controls.Add(Me.pagProcese)
        Me.tabConcepte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabConcepte.Location = New System.Drawing.Point(0, 0)
        Me.tabConcepte.Margin = New System.Windows.Forms.Padding(6)
        Me.tabConcepte.Name = "tabConcepte"
        Me.tabConcepte.SelectedIndex = 0
        Me.tabConcepte.Size = New System.Drawing.Size(1434, 1024)
        Me.tabConcepte.TabIndex = 0
        '
        'pagStari
        '
        Me.pagStari.Controls.Add(Me.icgStari)
        Me.pagStari.Location = New System.Drawing.Point(8, 39)
        Me.pagStari.Margin = New System.Windows.Forms.Padding(6)
        Me.pagStari.Name = "pagStari"
        Me.pagStari.Padding = New System.Windows.Forms.Padding(6)
        Me.pagStari.Size = New System.Drawing.Size(1418, 977)
        Me.pagStari.TabIndex = 1
        Me.pagStari.Text = "Stari"
        Me.pagStari.UseVisualStyleBackColor = True
        '
        'icgStari
        '
        Me.icgStari.BaraJosCountVizibil = False
        Me.icgStari.BaraJosSortVizibil = False
        Me.icgStari.BaraJosVizibil = False
        Me.icgStari.BaraSusVizibil = True
        Me.icgStari.btnAddVizibil = True
        Me.icgStari.btnDeleteVizibil = True
        Me.icgStari.btnEditVizibil = True
        Me.icgStari.BtnFiltruShow = True
        Me.icgStari.btnPrintVizibil = False
        Me.icgStari.btnShowColumnsVizibil = True
        Me.icgStari.DenumireTabel = "Denumirea Tabelului"
        Me.icgStari.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgStari.isGridEditabil = True
        Me.icgStari.ispDenInterogare = ""
        Me.icgStari.ispIdInterogare = -1
        Me.icgStari.ispWhereInterogare = ""
        Me.icgStari.LabelButoaneVizibil = True
        Me.icgStari.Location = New System.Drawing.Point(6, 6)
        Me.icgStari.Margin = New System.Windows.Forms.Padding(12)
        Me.icgStari.Name = "icgStari"
        Me.icgStari.OnEditare = False
        Me.icgStari.RowHeight = 25
        Me.icgStari.Size = New System.Drawing.Size(1406, 965)
        Me.icgStari.TabIndex = 1
        Me.icgStari.txtFindVizibil = True
        '
        'pagProcese
        '
        Me.pagProcese.Controls.Add(Me.panProcese)
        Me.pagProcese.Location = New System.Drawing.Point(8, 39)
        Me.pagProcese.Margin = New System.Windows.Forms.Padding(6)
        Me.pagProcese.Name = "pagProcese"
        Me.pagProcese.Size = New System.Drawing.Size(1418, 977)
        Me.pagProcese.TabIndex = 2
        Me.pagProcese.Text = "Procese"
        Me.pagProcese.UseVisualStyleBackColor = True
        '
        'panProcese
        '
        Me.panProcese.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panProcese.Location = New System.Drawing.Point(0, 0)
        Me.panProcese.Margin = New System.Windows.Forms.Padding(6)
        Me.panProcese.Name = "panProcese"
        '
        'panProcese.Panel1
        '
        Me.panProcese.Panel1.Controls.Add(Me.icgProcese)
        '
        'panProcese.Panel2
        '
        Me.panProcese.Panel2.Controls.Add(Me.icgRolKeyProces)
        Me.panProcese.Size = New System.Drawing.Size(1418, 977)
        Me.panProcese.SplitterDistance = 1060
        Me.panProcese.SplitterWidth = 8
        Me.panProcese.TabIndex = 2
        '
        'icgProcese
        '
        Me.icgProcese.BaraJosCountVizibil = False
        Me.icgProcese.BaraJosSortVizibil = False
        Me.icgProcese.BaraJosVizibil = False
        Me.icgProcese.BaraSusVizibil = False
        Me.icgProcese.btnAddVizibil = True
        Me.icgProcese.btnDeleteVizibil = True
        Me.icgProcese.btnEditVizibil = True
        Me.icgProcese.BtnFiltruShow = True
        Me.icgProcese.btnPrintVizibil = False
        Me.icgProcese.btnShowColumnsVizibil = True
        Me.icgProcese.DenumireTabel = "Denumirea Tabelului"
        Me.icgProcese.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgProcese.isGridEditabil = True
        Me.icgProcese.ispDenInterogare = ""
        Me.icgProcese.ispIdInterogare = -1
        Me.icgProcese.ispWhereInterogare = ""
        Me.icgProcese.LabelButoaneVizibil = True
        Me.icgProcese.Location = New System.Drawing.Point(0, 0)
        Me.icgProcese.Margin = New System.Windows.Forms.Padding(12)
        Me.icgProcese.Name = "icgProcese"
        Me.icgProcese.OnEditare = False
        Me.icgProcese.RowHeight = 25
        Me.icgProcese.Size = New System.Drawing.Size(1060, 977)
        Me.icgProcese.TabIndex = 1
        Me.icgProcese.txtFindVizibil = True
        '
        'icgRolKeyProces
        '
        Me.icgRolKeyProces.BaraJosCountVizibil = False
        Me.icgRolKeyProces.BaraJosSortVizibil = False
        Me.icgRolKeyProces.BaraJosVizibil = False
        Me.icgRolKeyProces.BaraSusVizibil = False
        Me.icgRolKeyProces.btnAddVizibil = True
        Me.icgRolKeyProces.btnDeleteVizibil = True
        Me.icgRolKeyProces.btnEditVizibil = True
        Me.icgRolKeyProces.BtnFiltruShow = True
        Me.icgRolKeyProces.btnPrintVizibil = False
        Me.icgRolKeyProces.btnShowColumnsVizibil = True
        Me.icgRolKeyProces.DenumireTabel = "Denumirea Tabelului"
        Me.icgRolKeyProces.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgRolKeyProces.isGridEditabil = True
        Me.icgRolKeyProces.ispDenInterogare = ""
        Me.icgRolKeyProces.ispIdInterogare = -1
        Me.icgRolKeyProces.ispWhereInterogare = ""
        Me.icgRolKeyProces.LabelButoaneVizibil = True
        Me.icgRolKeyProces.Location = New System.Drawing.Point(0, 0)
        Me.icgRolKeyProces.Margin = New System.Windows.Forms.Padding(12)
        Me.icgRolKeyProces.Name = "icgRolKeyProces"
        Me.icgRolKeyProces.OnEditare = False
        Me.icgRolKeyProces.RowHeight = 25
        Me.icgRolKeyProces.Size = New System.Drawing.Size(350, 977)
        Me.icgRolKeyProces.TabIndex = 2
        Me.icgRolKeyProces.txtFindVizibil = True
        '
        'pagImagini
        '
        Me.pagImagini.Controls.Add(Me.icgImagini)
        Me.pagImagini.Location = New System.Drawing.Point(8, 39)
        Me.pagImagini.Name = "pagImagini"
        Me.pagImagini.Padding = New System.Windows.Forms.Padding(3)
        Me.pagImagini.Size = New System.Drawing.Size(2170, 1036)
        Me.pagImagini.TabIndex = 7
        Me.pagImagini.Text = "Imagini"
        Me.pagImagini.UseVisualStyleBackColor = True
        '
        'icgImagini
        '
        Me.icgImagini.BaraJosCountVizibil = False
        Me.icgImagini.BaraJosSortVizibil = False
        Me.icgImagini.BaraJosVizibil = False
        Me.icgImagini.BaraSusVizibil = False
        Me.icgImagini.btnAddVizibil = True
        Me.icgImagini.btnDeleteVizibil = True
        Me.icgImagini.btnEditVizibil = True
        Me.icgImagini.BtnFiltruShow = True
        Me.icgImagini.btnPrintVizibil = False
        Me.icgImagini.btnShowColumnsVizibil = True
        Me.icgImagini.DenumireTabel = "Denumirea Tabelului"
        Me.icgImagini.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgImagini.isGridEditabil = True
        Me.icgImagini.ispDenInterogare = ""
        Me.icgImagini.ispIdInterogare = -1
        Me.icgImagini.ispWhereInterogare = ""
        Me.icgImagini.LabelButoaneVizibil = True
        Me.icgImagini.Location = New System.Drawing.Point(3, 3)
        Me.icgImagini.Margin = New System.Windows.Forms.Padding(12)
        Me.icgImagini.Name = "icgImagini"
        Me.icgImagini.OnEditare = False
        Me.icgImagini.RowHeight = 25
        Me.icgImagini.Size = New System.Drawing.Size(2164, 1030)
        Me.icgImagini.TabIndex = 1
        Me.icgImagini.txtFindVizibil = True
        '
        'frmOpApp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2186, 1083)
        Me.Controls.Add(Me.tabListeAnexe)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.Name = "frmOpApp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "OPTIUNI"
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabListeAnexe.ResumeLayout(False)
        Me.pagFormat.ResumeLayout(False)
        Me.pagUsers.ResumeLayout(False)
        Me.pagRol.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pagListeAnexe.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.pagDBase.ResumeLayout(False)
        Me.pagSocietate.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pagConcepte.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.tabConcepte.ResumeLayout(False)
        Me.pagStari.ResumeLayout(False)
        Me.pagProcese.ResumeLayout(False)
        Me.panProcese.Panel1.ResumeLayout(False)
        Me.panProcese.Panel2.ResumeLayout(False)
        CType(Me.panProcese, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panProcese.ResumeLayout(False)
        Me.pagImagini.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFont1 As System.Windows.Forms.Label
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnLogo As System.Windows.Forms.Button
    Friend WithEvents btnFont As System.Windows.Forms.Button
    Friend WithEvents tabListeAnexe As System.Windows.Forms.TabControl
    Friend WithEvents pagFormat As System.Windows.Forms.TabPage
    Friend WithEvents pagUsers As System.Windows.Forms.TabPage
    Friend WithEvents icgUsers As torvaTia.isGrid
    Friend WithEvents pagRol As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents icgRol As torvaTia.isGrid
    Friend WithEvents IcgRolKey As torvaTia.isGrid
    Friend WithEvents icgOpApp As torvaTia.isGrid
    Friend WithEvents pagListeAnexe As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents icgListeAnexe As torvaTia.isGrid
    Friend WithEvents icgListaAnexa As torvaTia.isGrid
    Friend WithEvents pagDBase As System.Windows.Forms.TabPage
    Friend WithEvents btnSqlServerIS As System.Windows.Forms.Button
    Friend WithEvents lblSqlServer As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pagSocietate As System.Windows.Forms.TabPage
    Friend WithEvents icgSocietate As torvaTia.isGrid
    Friend WithEvents pagConcepte As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents icgConcepte As torvaTia.isGrid
    Friend WithEvents tabConcepte As System.Windows.Forms.TabControl
    Friend WithEvents pagStari As System.Windows.Forms.TabPage
    Friend WithEvents icgStari As torvaTia.isGrid
    Friend WithEvents pagProcese As System.Windows.Forms.TabPage
    Friend WithEvents icgProcese As torvaTia.isGrid
    Friend WithEvents panProcese As System.Windows.Forms.SplitContainer
    Friend WithEvents icgRolKeyProces As torvaTia.isGrid
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtSemnaturi As System.Windows.Forms.TextBox
    Friend WithEvents btnSqlServerSIG As System.Windows.Forms.Button
    Friend WithEvents lblSqlServerSIG As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents pagImagini As System.Windows.Forms.TabPage
    Friend WithEvents icgImagini As torvaTia.isGrid
End Class
