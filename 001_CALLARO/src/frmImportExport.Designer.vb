<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportExport))
        Me.tabImportExport = New System.Windows.Forms.TabControl()
        Me.pagTipImportExport = New System.Windows.Forms.TabPage()
        Me.rbImportSalariatiREVISAL = New System.Windows.Forms.RadioButton()
        Me.rbImportBonusuriLucrari = New System.Windows.Forms.RadioButton()
        Me.rbImportSalariiTarifare = New System.Windows.Forms.RadioButton()
        Me.pagCaleFisier = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblLocatieFisier = New System.Windows.Forms.Label()
        Me.btnLocatie = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pagImportXlsSalariiTarifare = New System.Windows.Forms.TabPage()
        Me.grbOptiuniImportSalarii = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpDataActeAditionale = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.pagImportXlsPrimeImpozabile = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpDataVenituriSuplimentare = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.pagImportRvsSalariati = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.grbDateImport = New System.Windows.Forms.GroupBox()
        Me.ckbPreluareCIM = New System.Windows.Forms.CheckBox()
        Me.ckbPreluareSalariati = New System.Windows.Forms.CheckBox()
        Me.ckbPreluareCompanie = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.rbImportSalariatiEXCEL = New System.Windows.Forms.RadioButton()
        Me.pagImportRegSalariatiXls = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.tabImportExport.SuspendLayout()
        Me.pagTipImportExport.SuspendLayout()
        Me.pagCaleFisier.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.pagImportXlsSalariiTarifare.SuspendLayout()
        Me.grbOptiuniImportSalarii.SuspendLayout()
        Me.pagImportXlsPrimeImpozabile.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pagImportRvsSalariati.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.grbDateImport.SuspendLayout()
        Me.pagImportRegSalariatiXls.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabImportExport
        '
        Me.tabImportExport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabImportExport.Controls.Add(Me.pagTipImportExport)
        Me.tabImportExport.Controls.Add(Me.pagCaleFisier)
        Me.tabImportExport.Controls.Add(Me.pagImportXlsSalariiTarifare)
        Me.tabImportExport.Controls.Add(Me.pagImportXlsPrimeImpozabile)
        Me.tabImportExport.Controls.Add(Me.pagImportRvsSalariati)
        Me.tabImportExport.Controls.Add(Me.pagImportRegSalariatiXls)
        Me.tabImportExport.Location = New System.Drawing.Point(0, 0)
        Me.tabImportExport.Name = "tabImportExport"
        Me.tabImportExport.SelectedIndex = 0
        Me.tabImportExport.Size = New System.Drawing.Size(800, 420)
        Me.tabImportExport.TabIndex = 0
        '
        'pagTipImportExport
        '
        Me.pagTipImportExport.Controls.Add(Me.rbImportSalariatiEXCEL)
        Me.pagTipImportExport.Controls.Add(Me.rbImportSalariatiREVISAL)
        Me.pagTipImportExport.Controls.Add(Me.rbImportBonusuriLucrari)
        Me.pagTipImportExport.Controls.Add(Me.rbImportSalariiTarifare)
        Me.pagTipImportExport.Location = New System.Drawing.Point(4, 22)
        Me.pagTipImportExport.Name = "pagTipImportExport"
        Me.pagTipImportExport.Padding = New System.Windows.Forms.Padding(3)
        Me.pagTipImportExport.Size = New System.Drawing.Size(792, 394)
        Me.pagTipImportExport.TabIndex = 0
        Me.pagTipImportExport.Text = "Tip import/export"
        Me.pagTipImportExport.UseVisualStyleBackColor = True
        '
        'rbImportSalariatiREVISAL
        '
        Me.rbImportSalariatiREVISAL.AutoSize = True
        Me.rbImportSalariatiREVISAL.Location = New System.Drawing.Point(30, 70)
        Me.rbImportSalariatiREVISAL.Name = "rbImportSalariatiREVISAL"
        Me.rbImportSalariatiREVISAL.Size = New System.Drawing.Size(208, 17)
        Me.rbImportSalariatiREVISAL.TabIndex = 2
        Me.rbImportSalariatiREVISAL.Text = "Import lista salariati REVISAL (.rvs;.xml)"
        Me.rbImportSalariatiREVISAL.UseVisualStyleBackColor = True
        '
        'rbImportBonusuriLucrari
        '
        Me.rbImportBonusuriLucrari.AutoSize = True
        Me.rbImportBonusuriLucrari.Location = New System.Drawing.Point(30, 47)
        Me.rbImportBonusuriLucrari.Name = "rbImportBonusuriLucrari"
        Me.rbImportBonusuriLucrari.Size = New System.Drawing.Size(212, 17)
        Me.rbImportBonusuriLucrari.TabIndex = 1
        Me.rbImportBonusuriLucrari.Text = "Import bonusuri lucrari din fisiere EXCEL"
        Me.rbImportBonusuriLucrari.UseVisualStyleBackColor = True
        '
        'rbImportSalariiTarifare
        '
        Me.rbImportSalariiTarifare.AutoSize = True
        Me.rbImportSalariiTarifare.Checked = True
        Me.rbImportSalariiTarifare.Location = New System.Drawing.Point(30, 24)
        Me.rbImportSalariiTarifare.Name = "rbImportSalariiTarifare"
        Me.rbImportSalariiTarifare.Size = New System.Drawing.Size(197, 17)
        Me.rbImportSalariiTarifare.TabIndex = 0
        Me.rbImportSalariiTarifare.TabStop = True
        Me.rbImportSalariiTarifare.Text = "Import noile salarii tarifare din EXCEL"
        Me.rbImportSalariiTarifare.UseVisualStyleBackColor = True
        '
        'pagCaleFisier
        '
        Me.pagCaleFisier.Controls.Add(Me.GroupBox1)
        Me.pagCaleFisier.Location = New System.Drawing.Point(4, 22)
        Me.pagCaleFisier.Name = "pagCaleFisier"
        Me.pagCaleFisier.Padding = New System.Windows.Forms.Padding(3)
        Me.pagCaleFisier.Size = New System.Drawing.Size(792, 394)
        Me.pagCaleFisier.TabIndex = 1
        Me.pagCaleFisier.Text = "Open fisier"
        Me.pagCaleFisier.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblLocatieFisier)
        Me.GroupBox1.Controls.Add(Me.btnLocatie)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(776, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Locatie fisier"
        '
        'lblLocatieFisier
        '
        Me.lblLocatieFisier.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLocatieFisier.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLocatieFisier.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocatieFisier.Location = New System.Drawing.Point(117, 33)
        Me.lblLocatieFisier.Name = "lblLocatieFisier"
        Me.lblLocatieFisier.Size = New System.Drawing.Size(653, 32)
        Me.lblLocatieFisier.TabIndex = 8
        Me.lblLocatieFisier.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnLocatie
        '
        Me.btnLocatie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnLocatie.Location = New System.Drawing.Point(80, 34)
        Me.btnLocatie.Name = "btnLocatie"
        Me.btnLocatie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLocatie.Size = New System.Drawing.Size(30, 30)
        Me.btnLocatie.TabIndex = 7
        Me.btnLocatie.Text = ". . ."
        Me.btnLocatie.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnLocatie.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Fisier:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pagImportXlsSalariiTarifare
        '
        Me.pagImportXlsSalariiTarifare.Controls.Add(Me.grbOptiuniImportSalarii)
        Me.pagImportXlsSalariiTarifare.Location = New System.Drawing.Point(4, 22)
        Me.pagImportXlsSalariiTarifare.Name = "pagImportXlsSalariiTarifare"
        Me.pagImportXlsSalariiTarifare.Size = New System.Drawing.Size(792, 394)
        Me.pagImportXlsSalariiTarifare.TabIndex = 2
        Me.pagImportXlsSalariiTarifare.Text = "Import salarii tarifare"
        Me.pagImportXlsSalariiTarifare.UseVisualStyleBackColor = True
        '
        'grbOptiuniImportSalarii
        '
        Me.grbOptiuniImportSalarii.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbOptiuniImportSalarii.Controls.Add(Me.Label5)
        Me.grbOptiuniImportSalarii.Controls.Add(Me.Label4)
        Me.grbOptiuniImportSalarii.Controls.Add(Me.Label3)
        Me.grbOptiuniImportSalarii.Controls.Add(Me.dtpDataActeAditionale)
        Me.grbOptiuniImportSalarii.Controls.Add(Me.Label2)
        Me.grbOptiuniImportSalarii.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grbOptiuniImportSalarii.Location = New System.Drawing.Point(23, 24)
        Me.grbOptiuniImportSalarii.Name = "grbOptiuniImportSalarii"
        Me.grbOptiuniImportSalarii.Size = New System.Drawing.Size(747, 340)
        Me.grbOptiuniImportSalarii.TabIndex = 0
        Me.grbOptiuniImportSalarii.TabStop = False
        Me.grbOptiuniImportSalarii.Text = "Optiuni import"
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(22, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(695, 32)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Nota: <Actele aditionale> sau <Contractele de baza> curente vor fi inchise cu dat" & _
    "a selectata minus o zi"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(22, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(695, 80)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = resources.GetString("Label4.Text")
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 210)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(695, 32)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Nota: Actele aditionale existente deja la data mentionata mai sus se vor suprascri" & _
    "e"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpDataActeAditionale
        '
        Me.dtpDataActeAditionale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpDataActeAditionale.CustomFormat = ""
        Me.dtpDataActeAditionale.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataActeAditionale.Location = New System.Drawing.Point(514, 35)
        Me.dtpDataActeAditionale.Name = "dtpDataActeAditionale"
        Me.dtpDataActeAditionale.Size = New System.Drawing.Size(200, 22)
        Me.dtpDataActeAditionale.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(695, 32)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Indicati data cu care se vor crea Actele aditionale"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pagImportXlsPrimeImpozabile
        '
        Me.pagImportXlsPrimeImpozabile.Controls.Add(Me.GroupBox2)
        Me.pagImportXlsPrimeImpozabile.Location = New System.Drawing.Point(4, 22)
        Me.pagImportXlsPrimeImpozabile.Name = "pagImportXlsPrimeImpozabile"
        Me.pagImportXlsPrimeImpozabile.Size = New System.Drawing.Size(792, 394)
        Me.pagImportXlsPrimeImpozabile.TabIndex = 3
        Me.pagImportXlsPrimeImpozabile.Text = "Import prime impozabile"
        Me.pagImportXlsPrimeImpozabile.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.dtpDataVenituriSuplimentare)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(23, 24)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(747, 340)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Optiuni import"
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(22, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(695, 32)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Nota: Din Fisierul excel trebuie sa stergeti linia cu titlul, a.i. fisierul sa ince" & _
    "apa direct cu capul de tabel"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(22, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(695, 32)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Nota: Fisierul excel trebuie sa fie cel generat din Sigrid"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(22, 160)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(695, 32)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Nota: Veniturile suplimentare existente deja la data mentionata si de la acelasi c" & _
    "od de lucrare se vor suprascrie"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpDataVenituriSuplimentare
        '
        Me.dtpDataVenituriSuplimentare.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dtpDataVenituriSuplimentare.CustomFormat = ""
        Me.dtpDataVenituriSuplimentare.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpDataVenituriSuplimentare.Location = New System.Drawing.Point(514, 35)
        Me.dtpDataVenituriSuplimentare.Name = "dtpDataVenituriSuplimentare"
        Me.dtpDataVenituriSuplimentare.Size = New System.Drawing.Size(200, 22)
        Me.dtpDataVenituriSuplimentare.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(22, 30)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(695, 32)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Indicati data/luna in care se vor prelua Venituile suplimentare"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pagImportRvsSalariati
        '
        Me.pagImportRvsSalariati.Controls.Add(Me.GroupBox3)
        Me.pagImportRvsSalariati.Location = New System.Drawing.Point(4, 22)
        Me.pagImportRvsSalariati.Name = "pagImportRvsSalariati"
        Me.pagImportRvsSalariati.Size = New System.Drawing.Size(792, 394)
        Me.pagImportRvsSalariati.TabIndex = 4
        Me.pagImportRvsSalariati.Text = "Import salariati ReviSal"
        Me.pagImportRvsSalariati.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.grbDateImport)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(23, 24)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(747, 340)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Optiuni import"
        '
        'grbDateImport
        '
        Me.grbDateImport.Controls.Add(Me.ckbPreluareCIM)
        Me.grbDateImport.Controls.Add(Me.ckbPreluareSalariati)
        Me.grbDateImport.Controls.Add(Me.ckbPreluareCompanie)
        Me.grbDateImport.Location = New System.Drawing.Point(22, 39)
        Me.grbDateImport.Name = "grbDateImport"
        Me.grbDateImport.Size = New System.Drawing.Size(695, 100)
        Me.grbDateImport.TabIndex = 5
        Me.grbDateImport.TabStop = False
        Me.grbDateImport.Text = "Datele pe care vreti sa le preluati"
        '
        'ckbPreluareCIM
        '
        Me.ckbPreluareCIM.AutoSize = True
        Me.ckbPreluareCIM.Checked = True
        Me.ckbPreluareCIM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbPreluareCIM.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbPreluareCIM.Location = New System.Drawing.Point(24, 73)
        Me.ckbPreluareCIM.Name = "ckbPreluareCIM"
        Me.ckbPreluareCIM.Size = New System.Drawing.Size(372, 20)
        Me.ckbPreluareCIM.TabIndex = 2
        Me.ckbPreluareCIM.Text = "CIM-uri (se vor prelua doar contractele care nu exista deja)"
        Me.ckbPreluareCIM.UseVisualStyleBackColor = True
        '
        'ckbPreluareSalariati
        '
        Me.ckbPreluareSalariati.AutoSize = True
        Me.ckbPreluareSalariati.Checked = True
        Me.ckbPreluareSalariati.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbPreluareSalariati.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbPreluareSalariati.Location = New System.Drawing.Point(24, 47)
        Me.ckbPreluareSalariati.Name = "ckbPreluareSalariati"
        Me.ckbPreluareSalariati.Size = New System.Drawing.Size(333, 20)
        Me.ckbPreluareSalariati.TabIndex = 1
        Me.ckbPreluareSalariati.Text = "Salariati (se vor prelua salariatii care nu exista deja)"
        Me.ckbPreluareSalariati.UseVisualStyleBackColor = True
        '
        'ckbPreluareCompanie
        '
        Me.ckbPreluareCompanie.AutoSize = True
        Me.ckbPreluareCompanie.Checked = True
        Me.ckbPreluareCompanie.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckbPreluareCompanie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbPreluareCompanie.Location = New System.Drawing.Point(24, 21)
        Me.ckbPreluareCompanie.Name = "ckbPreluareCompanie"
        Me.ckbPreluareCompanie.Size = New System.Drawing.Size(464, 20)
        Me.ckbPreluareCompanie.TabIndex = 0
        Me.ckbPreluareCompanie.Text = "Companie (recomandat pt speta in care baza e noua, nu exista compania)"
        Me.ckbPreluareCompanie.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(22, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(695, 32)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Nota: Fisierul .xml trebuie sa provina din arhiva .rvs, fisier generat din ReviSal" & _
    ""
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Location = New System.Drawing.Point(553, 416)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(75, 23)
        Me.btnBack.TabIndex = 1
        Me.btnBack.Text = "< Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Location = New System.Drawing.Point(634, 416)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(75, 23)
        Me.btnNext.TabIndex = 2
        Me.btnNext.Text = "Next >"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(714, 416)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'rbImportSalariatiEXCEL
        '
        Me.rbImportSalariatiEXCEL.AutoSize = True
        Me.rbImportSalariatiEXCEL.Location = New System.Drawing.Point(30, 93)
        Me.rbImportSalariatiEXCEL.Name = "rbImportSalariatiEXCEL"
        Me.rbImportSalariatiEXCEL.Size = New System.Drawing.Size(176, 17)
        Me.rbImportSalariatiEXCEL.TabIndex = 3
        Me.rbImportSalariatiEXCEL.Text = "Import RegistrSalariati excel (xls)"
        Me.rbImportSalariatiEXCEL.UseVisualStyleBackColor = True
        '
        'pagImportRegSalariatiXls
        '
        Me.pagImportRegSalariatiXls.Controls.Add(Me.Label12)
        Me.pagImportRegSalariatiXls.Controls.Add(Me.Label10)
        Me.pagImportRegSalariatiXls.Location = New System.Drawing.Point(4, 22)
        Me.pagImportRegSalariatiXls.Name = "pagImportRegSalariatiXls"
        Me.pagImportRegSalariatiXls.Size = New System.Drawing.Size(792, 394)
        Me.pagImportRegSalariatiXls.TabIndex = 5
        Me.pagImportRegSalariatiXls.Text = "Import RegistruSalariati excel"
        Me.pagImportRegSalariatiXls.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(26, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(695, 32)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Nota: Fisierul .xls trebuie sa provina din aplicatia ReviSal"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(26, 121)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(695, 32)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Nota: Se vor importa doar salatii care nu se regasesc deja in aplicatia CALLARO Sal" & _
    "arii"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmImportExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.tabImportExport)
        Me.Name = "frmImportExport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import/export date"
        Me.tabImportExport.ResumeLayout(False)
        Me.pagTipImportExport.ResumeLayout(False)
        Me.pagTipImportExport.PerformLayout()
        Me.pagCaleFisier.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.pagImportXlsSalariiTarifare.ResumeLayout(False)
        Me.grbOptiuniImportSalarii.ResumeLayout(False)
        Me.pagImportXlsPrimeImpozabile.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pagImportRvsSalariati.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.grbDateImport.ResumeLayout(False)
        Me.grbDateImport.PerformLayout()
        Me.pagImportRegSalariatiXls.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabImportExport As System.Windows.Forms.TabControl
    Friend WithEvents pagTipImportExport As System.Windows.Forms.TabPage
    Friend WithEvents pagCaleFisier As System.Windows.Forms.TabPage
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents rbImportBonusuriLucrari As System.Windows.Forms.RadioButton
    Friend WithEvents rbImportSalariiTarifare As System.Windows.Forms.RadioButton
    Friend WithEvents pagImportXlsSalariiTarifare As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnLocatie As System.Windows.Forms.Button
    Friend WithEvents lblLocatieFisier As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grbOptiuniImportSalarii As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDataActeAditionale As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pagImportXlsPrimeImpozabile As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpDataVenituriSuplimentare As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents rbImportSalariatiREVISAL As System.Windows.Forms.RadioButton
    Friend WithEvents pagImportRvsSalariati As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents grbDateImport As System.Windows.Forms.GroupBox
    Friend WithEvents ckbPreluareCIM As System.Windows.Forms.CheckBox
    Friend WithEvents ckbPreluareSalariati As System.Windows.Forms.CheckBox
    Friend WithEvents ckbPreluareCompanie As System.Windows.Forms.CheckBox
    Friend WithEvents rbImportSalariatiEXCEL As System.Windows.Forms.RadioButton
    Friend WithEvents pagImportRegSalariatiXls As System.Windows.Forms.TabPage
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
