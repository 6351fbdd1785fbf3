<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isForm))
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.pagGenerale = New System.Windows.Forms.TabPage()
        Me.spcFisa = New System.Windows.Forms.SplitContainer()
        Me.iciFisa = New torvaTia.isImput()
        Me.baraJos = New System.Windows.Forms.ToolStrip()
        Me.btnBack = New System.Windows.Forms.ToolStripButton()
        Me.btnNext = New System.Windows.Forms.ToolStripButton()
        Me.prBaraLabel = New System.Windows.Forms.ToolStripLabel()
        Me.prBara = New System.Windows.Forms.ToolStripProgressBar()
        Me.btnCancel4 = New System.Windows.Forms.ToolStripButton()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.baraSus = New System.Windows.Forms.ToolStrip()
        Me.lblMain = New System.Windows.Forms.ToolStripLabel()
        Me.btnProcese = New System.Windows.Forms.ToolStripSplitButton()
        Me.panMain = New System.Windows.Forms.SplitContainer()
        Me.txtErr = New System.Windows.Forms.RichTextBox()
        Me.tabMain.SuspendLayout()
        Me.pagGenerale.SuspendLayout()
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcFisa.Panel1.SuspendLayout()
        Me.spcFisa.SuspendLayout()
        Me.baraJos.SuspendLayout()
        Me.baraSus.SuspendLayout()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.Panel1.SuspendLayout()
        Me.panMain.Panel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pagGenerale)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(905, 443)
        Me.tabMain.TabIndex = 0
        '
        'pagGenerale
        '
        Me.pagGenerale.Controls.Add(Me.spcFisa)
        Me.pagGenerale.Location = New System.Drawing.Point(4, 22)
        Me.pagGenerale.Name = "pagGenerale"
        Me.pagGenerale.Padding = New System.Windows.Forms.Padding(3)
        Me.pagGenerale.Size = New System.Drawing.Size(897, 417)
        Me.pagGenerale.TabIndex = 0
        Me.pagGenerale.Text = "Generale"
        Me.pagGenerale.UseVisualStyleBackColor = True
        '
        'spcFisa
        '
        Me.spcFisa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcFisa.Location = New System.Drawing.Point(3, 3)
        Me.spcFisa.Name = "spcFisa"
        Me.spcFisa.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcFisa.Panel1
        '
        Me.spcFisa.Panel1.AutoScroll = True
        Me.spcFisa.Panel1.Controls.Add(Me.iciFisa)
        '
        'spcFisa.Panel2
        '
        Me.spcFisa.Panel2.AutoScroll = True
        Me.spcFisa.Panel2Collapsed = True
        Me.spcFisa.Size = New System.Drawing.Size(891, 411)
        Me.spcFisa.SplitterDistance = 245
        Me.spcFisa.TabIndex = 1
        '
        'iciFisa
        '
        Me.iciFisa.AutoScroll = True
        Me.iciFisa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.iciFisa.btnCancelEditVizibil = True
        Me.iciFisa.btnEditVizibil = True
        Me.iciFisa.btnUpdateVizibil = True
        Me.iciFisa.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iciFisa.ispAutoUpdate = False
        Me.iciFisa.ispEditabilOnStart = False
        Me.iciFisa.ispFiltruDataRow = Nothing
        Me.iciFisa.ispIdLinie = 0
        Me.iciFisa.ispIdStringInterogare = -1
        Me.iciFisa.Location = New System.Drawing.Point(0, 0)
        Me.iciFisa.Name = "iciFisa"
        Me.iciFisa.Size = New System.Drawing.Size(891, 411)
        Me.iciFisa.TabIndex = 0
        '
        'baraJos
        '
        Me.baraJos.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.baraJos.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnBack, Me.btnNext, Me.prBaraLabel, Me.prBara, Me.btnCancel4, Me.btnOK})
        Me.baraJos.Location = New System.Drawing.Point(0, 468)
        Me.baraJos.Name = "baraJos"
        Me.baraJos.Size = New System.Drawing.Size(905, 25)
        Me.baraJos.TabIndex = 15
        Me.baraJos.Text = "ToolStrip1"
        '
        'btnBack
        '
        Me.btnBack.AutoSize = False
        Me.btnBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(50, 22)
        Me.btnBack.Text = "ToolStripButton1"
        '
        'btnNext
        '
        Me.btnNext.AutoSize = False
        Me.btnNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNext.Image = CType(resources.GetObject("btnNext.Image"), System.Drawing.Image)
        Me.btnNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(50, 22)
        Me.btnNext.Text = "ToolStripButton2"
        '
        'prBaraLabel
        '
        Me.prBaraLabel.Name = "prBaraLabel"
        Me.prBaraLabel.Size = New System.Drawing.Size(22, 22)
        Me.prBaraLabel.Text = "     "
        '
        'prBara
        '
        Me.prBara.AutoSize = False
        Me.prBara.Name = "prBara"
        Me.prBara.Size = New System.Drawing.Size(110, 15)
        '
        'btnCancel4
        '
        Me.btnCancel4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnCancel4.AutoSize = False
        Me.btnCancel4.Image = CType(resources.GetObject("btnCancel4.Image"), System.Drawing.Image)
        Me.btnCancel4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel4.Name = "btnCancel4"
        Me.btnCancel4.Size = New System.Drawing.Size(80, 22)
        Me.btnCancel4.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnOK.AutoSize = False
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 22)
        Me.btnOK.Text = "OK"
        '
        'baraSus
        '
        Me.baraSus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblMain, Me.btnProcese})
        Me.baraSus.Location = New System.Drawing.Point(0, 0)
        Me.baraSus.Name = "baraSus"
        Me.baraSus.Size = New System.Drawing.Size(905, 25)
        Me.baraSus.TabIndex = 16
        Me.baraSus.Text = "ToolStrip2"
        '
        'lblMain
        '
        Me.lblMain.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblMain.Image = CType(resources.GetObject("lblMain.Image"), System.Drawing.Image)
        Me.lblMain.Name = "lblMain"
        Me.lblMain.Size = New System.Drawing.Size(165, 22)
        Me.lblMain.Text = " Nume Prenume"
        '
        'btnProcese
        '
        Me.btnProcese.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.btnProcese.AutoToolTip = False
        Me.btnProcese.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnProcese.Image = CType(resources.GetObject("btnProcese.Image"), System.Drawing.Image)
        Me.btnProcese.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProcese.Name = "btnProcese"
        Me.btnProcese.Size = New System.Drawing.Size(92, 22)
        Me.btnProcese.Tag = "Starea XYZ"
        Me.btnProcese.Text = "Procese"
        Me.btnProcese.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.btnProcese.ToolTipText = " "
        Me.btnProcese.Visible = False
        '
        'panMain
        '
        Me.panMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMain.Location = New System.Drawing.Point(0, 25)
        Me.panMain.Name = "panMain"
        '
        'panMain.Panel1
        '
        Me.panMain.Panel1.Controls.Add(Me.tabMain)
        '
        'panMain.Panel2
        '
        Me.panMain.Panel2.Controls.Add(Me.txtErr)
        Me.panMain.Panel2Collapsed = True
        Me.panMain.Size = New System.Drawing.Size(905, 443)
        Me.panMain.SplitterDistance = 608
        Me.panMain.TabIndex = 17
        '
        'txtErr
        '
        Me.txtErr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtErr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtErr.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtErr.Location = New System.Drawing.Point(0, 0)
        Me.txtErr.Name = "txtErr"
        Me.txtErr.Size = New System.Drawing.Size(293, 443)
        Me.txtErr.TabIndex = 0
        Me.txtErr.Text = ""
        '
        'isForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(905, 493)
        Me.Controls.Add(Me.panMain)
        Me.Controls.Add(Me.baraSus)
        Me.Controls.Add(Me.baraJos)
        Me.DoubleBuffered = True
        Me.Name = "isForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.tabMain.ResumeLayout(False)
        Me.pagGenerale.ResumeLayout(False)
        Me.spcFisa.Panel1.ResumeLayout(False)
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcFisa.ResumeLayout(False)
        Me.baraJos.ResumeLayout(False)
        Me.baraJos.PerformLayout()
        Me.baraSus.ResumeLayout(False)
        Me.baraSus.PerformLayout()
        Me.panMain.Panel1.ResumeLayout(False)
        Me.panMain.Panel2.ResumeLayout(False)
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents pagGenerale As TabPage
    Public WithEvents iciFisa As isImput
    Public WithEvents tabMain As TabControl
    Public WithEvents spcFisa As SplitContainer
    Public WithEvents baraJos As ToolStrip
    Public WithEvents btnBack As ToolStripButton
    Public WithEvents btnNext As ToolStripButton
    Public WithEvents prBara As ToolStripProgressBar
    Public WithEvents btnCancel4 As ToolStripButton
    Public WithEvents btnOK As ToolStripButton
    Public WithEvents prBaraLabel As ToolStripLabel
    Friend WithEvents baraSus As ToolStrip
    Friend WithEvents lblMain As ToolStripLabel
    Friend WithEvents btnProcese As ToolStripSplitButton
    Public WithEvents panMain As SplitContainer
    Public WithEvents txtErr As RichTextBox
End Class
