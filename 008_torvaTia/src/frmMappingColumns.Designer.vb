<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMappingColumns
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMappingColumns))
        Me.bara = New System.Windows.Forms.ToolStrip()
        Me.btnAddNewPrj = New System.Windows.Forms.ToolStripButton()
        Me.btnOpenPrj = New System.Windows.Forms.ToolStripButton()
        Me.btnSavePrj = New System.Windows.Forms.ToolStripButton()
        Me.btnAddTabelMapping = New System.Windows.Forms.ToolStripButton()
        Me.btnDelTabelMapping = New System.Windows.Forms.ToolStripButton()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.btnTransfer = New System.Windows.Forms.ToolStripButton()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.pagProject = New System.Windows.Forms.TabPage()
        Me.dgvTabeleMapping = New System.Windows.Forms.DataGridView()
        Me.colcmbTabeleDB = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colcmbTabeleSRC = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.panBrowse = New System.Windows.Forms.GroupBox()
        Me.rbtDBF = New System.Windows.Forms.RadioButton()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pbxSursa = New System.Windows.Forms.PictureBox()
        Me.txtNumeProiect = New System.Windows.Forms.TextBox()
        Me.rbtXLS = New System.Windows.Forms.RadioButton()
        Me.lblNumeFisiere = New System.Windows.Forms.Label()
        Me.lblPathFolderSursa = New System.Windows.Forms.Label()
        Me.pagColMapp = New System.Windows.Forms.TabPage()
        Me.cmbColumnsMapping = New System.Windows.Forms.ComboBox()
        Me.dgvColumnsMapping = New System.Windows.Forms.DataGridView()
        Me.colcmbColaneDB = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colcmbRelatie = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colcmbColaneSRC = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.bara.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.pagProject.SuspendLayout()
        CType(Me.dgvTabeleMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panBrowse.SuspendLayout()
        CType(Me.pbxSursa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagColMapp.SuspendLayout()
        CType(Me.dgvColumnsMapping, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'bara
        '
        Me.bara.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.bara.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.bara.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddNewPrj, Me.btnOpenPrj, Me.btnSavePrj, Me.btnAddTabelMapping, Me.btnDelTabelMapping, Me.btnCancel, Me.btnOK, Me.btnTransfer})
        Me.bara.Location = New System.Drawing.Point(0, 0)
        Me.bara.Name = "bara"
        Me.bara.Size = New System.Drawing.Size(634, 35)
        Me.bara.TabIndex = 7
        Me.bara.Text = "ToolStrip2"
        '
        'btnAddNewPrj
        '
        Me.btnAddNewPrj.AutoSize = False
        Me.btnAddNewPrj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddNewPrj.Image = CType(resources.GetObject("btnAddNewPrj.Image"), System.Drawing.Image)
        Me.btnAddNewPrj.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddNewPrj.Name = "btnAddNewPrj"
        Me.btnAddNewPrj.Size = New System.Drawing.Size(32, 32)
        Me.btnAddNewPrj.Text = "Add New Project"
        Me.btnAddNewPrj.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'btnOpenPrj
        '
        Me.btnOpenPrj.AutoSize = False
        Me.btnOpenPrj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpenPrj.Image = CType(resources.GetObject("btnOpenPrj.Image"), System.Drawing.Image)
        Me.btnOpenPrj.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpenPrj.Name = "btnOpenPrj"
        Me.btnOpenPrj.Size = New System.Drawing.Size(32, 32)
        Me.btnOpenPrj.Text = "Open Project"
        '
        'btnSavePrj
        '
        Me.btnSavePrj.AutoSize = False
        Me.btnSavePrj.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSavePrj.Image = CType(resources.GetObject("btnSavePrj.Image"), System.Drawing.Image)
        Me.btnSavePrj.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSavePrj.Name = "btnSavePrj"
        Me.btnSavePrj.Size = New System.Drawing.Size(32, 32)
        Me.btnSavePrj.Text = "Save Project"
        Me.btnSavePrj.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'btnAddTabelMapping
        '
        Me.btnAddTabelMapping.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddTabelMapping.Image = CType(resources.GetObject("btnAddTabelMapping.Image"), System.Drawing.Image)
        Me.btnAddTabelMapping.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddTabelMapping.Name = "btnAddTabelMapping"
        Me.btnAddTabelMapping.Size = New System.Drawing.Size(32, 32)
        Me.btnAddTabelMapping.Text = "Add Table Mapping"
        '
        'btnDelTabelMapping
        '
        Me.btnDelTabelMapping.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelTabelMapping.Image = CType(resources.GetObject("btnDelTabelMapping.Image"), System.Drawing.Image)
        Me.btnDelTabelMapping.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelTabelMapping.Name = "btnDelTabelMapping"
        Me.btnDelTabelMapping.Size = New System.Drawing.Size(32, 32)
        Me.btnDelTabelMapping.Text = "Delete Tabel Mapping"
        '
        'btnCancel
        '
        Me.btnCancel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCancel.AutoSize = False
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 32)
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnOK.AutoSize = False
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(100, 32)
        Me.btnOK.Text = "OK"
        '
        'btnTransfer
        '
        Me.btnTransfer.AutoSize = False
        Me.btnTransfer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTransfer.Image = CType(resources.GetObject("btnTransfer.Image"), System.Drawing.Image)
        Me.btnTransfer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTransfer.Name = "btnTransfer"
        Me.btnTransfer.Size = New System.Drawing.Size(32, 32)
        Me.btnTransfer.Text = "Transfer"
        Me.btnTransfer.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pagProject)
        Me.tabMain.Controls.Add(Me.pagColMapp)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.tabMain.Location = New System.Drawing.Point(0, 35)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(2)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(634, 476)
        Me.tabMain.TabIndex = 8
        '
        'pagProject
        '
        Me.pagProject.BackColor = System.Drawing.Color.Silver
        Me.pagProject.Controls.Add(Me.dgvTabeleMapping)
        Me.pagProject.Controls.Add(Me.panBrowse)
        Me.pagProject.Location = New System.Drawing.Point(4, 27)
        Me.pagProject.Margin = New System.Windows.Forms.Padding(2)
        Me.pagProject.Name = "pagProject"
        Me.pagProject.Padding = New System.Windows.Forms.Padding(2)
        Me.pagProject.Size = New System.Drawing.Size(626, 445)
        Me.pagProject.TabIndex = 1
        Me.pagProject.Text = "Proiect"
        '
        'dgvTabeleMapping
        '
        Me.dgvTabeleMapping.AllowUserToAddRows = False
        Me.dgvTabeleMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvTabeleMapping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTabeleMapping.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colcmbTabeleDB, Me.colcmbTabeleSRC})
        Me.dgvTabeleMapping.Enabled = False
        Me.dgvTabeleMapping.Location = New System.Drawing.Point(7, 122)
        Me.dgvTabeleMapping.Name = "dgvTabeleMapping"
        Me.dgvTabeleMapping.Size = New System.Drawing.Size(610, 315)
        Me.dgvTabeleMapping.TabIndex = 8
        '
        'colcmbTabeleDB
        '
        Me.colcmbTabeleDB.AutoComplete = False
        Me.colcmbTabeleDB.HeaderText = "DB"
        Me.colcmbTabeleDB.Name = "colcmbTabeleDB"
        Me.colcmbTabeleDB.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colcmbTabeleDB.Width = 220
        '
        'colcmbTabeleSRC
        '
        Me.colcmbTabeleSRC.AutoComplete = False
        Me.colcmbTabeleSRC.HeaderText = "Sursa"
        Me.colcmbTabeleSRC.Name = "colcmbTabeleSRC"
        Me.colcmbTabeleSRC.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colcmbTabeleSRC.Width = 220
        '
        'panBrowse
        '
        Me.panBrowse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panBrowse.Controls.Add(Me.rbtDBF)
        Me.panBrowse.Controls.Add(Me.btnBrowse)
        Me.panBrowse.Controls.Add(Me.Label2)
        Me.panBrowse.Controls.Add(Me.pbxSursa)
        Me.panBrowse.Controls.Add(Me.txtNumeProiect)
        Me.panBrowse.Controls.Add(Me.rbtXLS)
        Me.panBrowse.Controls.Add(Me.lblNumeFisiere)
        Me.panBrowse.Controls.Add(Me.lblPathFolderSursa)
        Me.panBrowse.Enabled = False
        Me.panBrowse.Font = New System.Drawing.Font("Calibri", 11.25!)
        Me.panBrowse.Location = New System.Drawing.Point(7, 4)
        Me.panBrowse.Margin = New System.Windows.Forms.Padding(2)
        Me.panBrowse.Name = "panBrowse"
        Me.panBrowse.Padding = New System.Windows.Forms.Padding(2)
        Me.panBrowse.Size = New System.Drawing.Size(612, 113)
        Me.panBrowse.TabIndex = 1
        Me.panBrowse.TabStop = False
        Me.panBrowse.Text = "Tipul sursei"
        '
        'rbtDBF
        '
        Me.rbtDBF.AutoSize = True
        Me.rbtDBF.Location = New System.Drawing.Point(4, 46)
        Me.rbtDBF.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtDBF.Name = "rbtDBF"
        Me.rbtDBF.Size = New System.Drawing.Size(50, 22)
        Me.rbtDBF.TabIndex = 1
        Me.rbtDBF.Text = "DBF"
        Me.rbtDBF.UseVisualStyleBackColor = True
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.White
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnBrowse.Location = New System.Drawing.Point(122, 14)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(32, 32)
        Me.btnBrowse.TabIndex = 7
        Me.btnBrowse.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.White
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Calibri", 11.25!)
        Me.Label2.Location = New System.Drawing.Point(122, 80)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(129, 32)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Nume proiect"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pbxSursa
        '
        Me.pbxSursa.Image = CType(resources.GetObject("pbxSursa.Image"), System.Drawing.Image)
        Me.pbxSursa.Location = New System.Drawing.Point(63, 24)
        Me.pbxSursa.Name = "pbxSursa"
        Me.pbxSursa.Size = New System.Drawing.Size(53, 50)
        Me.pbxSursa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbxSursa.TabIndex = 2
        Me.pbxSursa.TabStop = False
        '
        'txtNumeProiect
        '
        Me.txtNumeProiect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNumeProiect.Font = New System.Drawing.Font("Calibri", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtNumeProiect.Location = New System.Drawing.Point(252, 80)
        Me.txtNumeProiect.Multiline = True
        Me.txtNumeProiect.Name = "txtNumeProiect"
        Me.txtNumeProiect.Size = New System.Drawing.Size(356, 32)
        Me.txtNumeProiect.TabIndex = 5
        '
        'rbtXLS
        '
        Me.rbtXLS.AutoSize = True
        Me.rbtXLS.Checked = True
        Me.rbtXLS.Location = New System.Drawing.Point(4, 24)
        Me.rbtXLS.Margin = New System.Windows.Forms.Padding(2)
        Me.rbtXLS.Name = "rbtXLS"
        Me.rbtXLS.Size = New System.Drawing.Size(47, 22)
        Me.rbtXLS.TabIndex = 0
        Me.rbtXLS.TabStop = True
        Me.rbtXLS.Text = "XLS"
        Me.rbtXLS.UseVisualStyleBackColor = True
        '
        'lblNumeFisiere
        '
        Me.lblNumeFisiere.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNumeFisiere.BackColor = System.Drawing.Color.White
        Me.lblNumeFisiere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNumeFisiere.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblNumeFisiere.Location = New System.Drawing.Point(122, 47)
        Me.lblNumeFisiere.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblNumeFisiere.Name = "lblNumeFisiere"
        Me.lblNumeFisiere.Size = New System.Drawing.Size(486, 32)
        Me.lblNumeFisiere.TabIndex = 4
        Me.lblNumeFisiere.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPathFolderSursa
        '
        Me.lblPathFolderSursa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPathFolderSursa.BackColor = System.Drawing.Color.White
        Me.lblPathFolderSursa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPathFolderSursa.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblPathFolderSursa.Location = New System.Drawing.Point(155, 14)
        Me.lblPathFolderSursa.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPathFolderSursa.Name = "lblPathFolderSursa"
        Me.lblPathFolderSursa.Size = New System.Drawing.Size(453, 32)
        Me.lblPathFolderSursa.TabIndex = 3
        Me.lblPathFolderSursa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pagColMapp
        '
        Me.pagColMapp.BackColor = System.Drawing.Color.Silver
        Me.pagColMapp.Controls.Add(Me.cmbColumnsMapping)
        Me.pagColMapp.Controls.Add(Me.dgvColumnsMapping)
        Me.pagColMapp.Location = New System.Drawing.Point(4, 27)
        Me.pagColMapp.Name = "pagColMapp"
        Me.pagColMapp.Padding = New System.Windows.Forms.Padding(3)
        Me.pagColMapp.Size = New System.Drawing.Size(626, 445)
        Me.pagColMapp.TabIndex = 2
        Me.pagColMapp.Text = "Columns Mapping"
        '
        'cmbColumnsMapping
        '
        Me.cmbColumnsMapping.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbColumnsMapping.FormattingEnabled = True
        Me.cmbColumnsMapping.Location = New System.Drawing.Point(3, 3)
        Me.cmbColumnsMapping.Name = "cmbColumnsMapping"
        Me.cmbColumnsMapping.Size = New System.Drawing.Size(620, 26)
        Me.cmbColumnsMapping.TabIndex = 1
        '
        'dgvColumnsMapping
        '
        Me.dgvColumnsMapping.AllowUserToAddRows = False
        Me.dgvColumnsMapping.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvColumnsMapping.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColumnsMapping.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colcmbColaneDB, Me.colcmbRelatie, Me.colcmbColaneSRC})
        Me.dgvColumnsMapping.Enabled = False
        Me.dgvColumnsMapping.Location = New System.Drawing.Point(8, 35)
        Me.dgvColumnsMapping.Name = "dgvColumnsMapping"
        Me.dgvColumnsMapping.Size = New System.Drawing.Size(610, 402)
        Me.dgvColumnsMapping.TabIndex = 0
        '
        'colcmbColaneDB
        '
        Me.colcmbColaneDB.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.colcmbColaneDB.HeaderText = "DB"
        Me.colcmbColaneDB.Name = "colcmbColaneDB"
        Me.colcmbColaneDB.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colcmbColaneDB.Width = 220
        '
        'colcmbRelatie
        '
        Me.colcmbRelatie.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.colcmbRelatie.HeaderText = "="
        Me.colcmbRelatie.Name = "colcmbRelatie"
        '
        'colcmbColaneSRC
        '
        Me.colcmbColaneSRC.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.colcmbColaneSRC.HeaderText = "Sursa"
        Me.colcmbColaneSRC.Name = "colcmbColaneSRC"
        Me.colcmbColaneSRC.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colcmbColaneSRC.Width = 220
        '
        'frmMappingColumns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 511)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.bara)
        Me.Font = New System.Drawing.Font("Calibri", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.MinimumSize = New System.Drawing.Size(650, 550)
        Me.Name = "frmMappingColumns"
        Me.Text = "Împerecherea Coloanelor"
        Me.bara.ResumeLayout(False)
        Me.bara.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.pagProject.ResumeLayout(False)
        CType(Me.dgvTabeleMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panBrowse.ResumeLayout(False)
        Me.panBrowse.PerformLayout()
        CType(Me.pbxSursa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagColMapp.ResumeLayout(False)
        CType(Me.dgvColumnsMapping, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bara As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSavePrj As System.Windows.Forms.ToolStripButton
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents btnAddTabelMapping As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelTabelMapping As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents pagProject As System.Windows.Forms.TabPage
    Friend WithEvents lblPathFolderSursa As System.Windows.Forms.Label
    Friend WithEvents panBrowse As System.Windows.Forms.GroupBox
    Friend WithEvents rbtDBF As System.Windows.Forms.RadioButton
    Friend WithEvents rbtXLS As System.Windows.Forms.RadioButton
    Friend WithEvents lblNumeFisiere As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtNumeProiect As System.Windows.Forms.TextBox
    Friend WithEvents btnOpenPrj As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents pbxSursa As System.Windows.Forms.PictureBox
    Friend WithEvents btnTransfer As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddNewPrj As System.Windows.Forms.ToolStripButton
    Friend WithEvents pagColMapp As System.Windows.Forms.TabPage
    Friend WithEvents dgvColumnsMapping As System.Windows.Forms.DataGridView
    Friend WithEvents cmbColumnsMapping As System.Windows.Forms.ComboBox
    Friend WithEvents dgvTabeleMapping As System.Windows.Forms.DataGridView
    Friend WithEvents colcmbTabeleDB As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colcmbTabeleSRC As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colcmbColaneDB As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colcmbRelatie As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colcmbColaneSRC As System.Windows.Forms.DataGridViewComboBoxColumn
End Class
