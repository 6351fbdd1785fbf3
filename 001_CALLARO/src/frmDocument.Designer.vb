Partial Class frmDocument
    Inherits torvaTia.isForm

    Friend WithEvents pagDocumente As System.Windows.Forms.TabPage
    Friend WithEvents icgDoc As torvaTia.isGrid
    Friend WithEvents bara As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddDoc As System.Windows.Forms.ToolStripButton

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocument))
        Me.pagDocumente = New System.Windows.Forms.TabPage()
        Me.icgDoc = New torvaTia.isGrid()
        Me.bara = New System.Windows.Forms.ToolStrip()
        Me.btnAddDoc = New System.Windows.Forms.ToolStripButton()
        Me.pagGenerale.SuspendLayout()
        Me.tabMain.SuspendLayout()
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcFisa.Panel1.SuspendLayout()
        Me.spcFisa.SuspendLayout()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.Panel1.SuspendLayout()
        Me.panMain.Panel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.pagDocumente.SuspendLayout()
        Me.bara.SuspendLayout()
        Me.SuspendLayout()
        '
        'pagGenerale
        '
        Me.pagGenerale.Location = New System.Drawing.Point(10, 48)
        Me.pagGenerale.Margin = New System.Windows.Forms.Padding(21, 17, 21, 17)
        Me.pagGenerale.Padding = New System.Windows.Forms.Padding(21, 17, 21, 17)
        Me.pagGenerale.Size = New System.Drawing.Size(1609, 1070)
        '
        'iciFisa
        '
        Me.iciFisa.Margin = New System.Windows.Forms.Padding(56, 41, 56, 41)
        Me.iciFisa.Size = New System.Drawing.Size(1567, 1036)
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pagDocumente)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(21, 17, 21, 17)
        Me.tabMain.Size = New System.Drawing.Size(1629, 1128)
        Me.tabMain.Controls.SetChildIndex(Me.pagGenerale, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagDocumente, 0)
        '
        'spcFisa
        '
        Me.spcFisa.Location = New System.Drawing.Point(21, 17)
        Me.spcFisa.Margin = New System.Windows.Forms.Padding(21, 17, 21, 17)
        Me.spcFisa.Size = New System.Drawing.Size(1567, 1036)
        Me.spcFisa.SplitterWidth = 24
        '
        'panMain
        '
        Me.panMain.Margin = New System.Windows.Forms.Padding(21, 17, 21, 17)
        Me.panMain.Size = New System.Drawing.Size(1629, 1128)
        Me.panMain.SplitterWidth = 29
        '
        'txtErr
        '
        Me.txtErr.Margin = New System.Windows.Forms.Padding(21, 17, 21, 17)
        '
        'pagDocumente
        '
        Me.pagDocumente.Controls.Add(Me.icgDoc)
        Me.pagDocumente.Controls.Add(Me.bara)
        Me.pagDocumente.Location = New System.Drawing.Point(10, 48)
        Me.pagDocumente.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.pagDocumente.Name = "pagDocumente"
        Me.pagDocumente.Padding = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.pagDocumente.Size = New System.Drawing.Size(1609, 1070)
        Me.pagDocumente.TabIndex = 1
        Me.pagDocumente.Text = "Documente"
        Me.pagDocumente.UseVisualStyleBackColor = True
        '
        'icgDoc
        '
        Me.icgDoc.BaraJosCountVizibil = False
        Me.icgDoc.BaraJosSortVizibil = False
        Me.icgDoc.BaraJosVizibil = False
        Me.icgDoc.BaraSusVizibil = True
        Me.icgDoc.btnAddVizibil = True
        Me.icgDoc.btnDeleteVizibil = True
        Me.icgDoc.btnEditVizibil = True
        Me.icgDoc.BtnFiltruShow = True
        Me.icgDoc.btnPrintVizibil = True
        Me.icgDoc.btnShowColumnsVizibil = True
        Me.icgDoc.DenumireTabel = "Denumirea Tabelului"
        Me.icgDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgDoc.ispDenInterogare = ""
        Me.icgDoc.ispIdInterogare = -1
        Me.icgDoc.ispWhereInterogare = ""
        Me.icgDoc.LabelButoaneVizibil = True
        Me.icgDoc.Location = New System.Drawing.Point(8, 55)
        Me.icgDoc.Margin = New System.Windows.Forms.Padding(21, 17, 21, 17)
        Me.icgDoc.Name = "icgDoc"
        Me.icgDoc.OnEditare = False
        Me.icgDoc.RowHeight = 25
        Me.icgDoc.Size = New System.Drawing.Size(1593, 1008)
        Me.icgDoc.TabIndex = 1
        Me.icgDoc.txtFindVizibil = True
        '
        'bara
        '
        Me.bara.ImageScalingSize = New System.Drawing.Size(40, 40)
        Me.bara.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddDoc})
        Me.bara.Location = New System.Drawing.Point(8, 7)
        Me.bara.Name = "bara"
        Me.bara.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.bara.Size = New System.Drawing.Size(1593, 48)
        Me.bara.TabIndex = 2
        Me.bara.Text = "ToolStrip1"
        '
        'btnAddDoc
        '
        Me.btnAddDoc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAddDoc.Image = CType(resources.GetObject("btnAddDoc.Image"), System.Drawing.Image)
        Me.btnAddDoc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddDoc.Name = "btnAddDoc"
        Me.btnAddDoc.Size = New System.Drawing.Size(44, 45)
        Me.btnAddDoc.Text = "ToolStripButton1"
        '
        'frmDocument
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.ClientSize = New System.Drawing.Size(1629, 1223)
        Me.Margin = New System.Windows.Forms.Padding(21, 17, 21, 17)
        Me.Name = "frmDocument"
        Me.pagGenerale.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.spcFisa.Panel1.ResumeLayout(False)
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcFisa.ResumeLayout(False)
        Me.panMain.Panel1.ResumeLayout(False)
        Me.panMain.Panel2.ResumeLayout(False)
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.pagDocumente.ResumeLayout(False)
        Me.pagDocumente.PerformLayout()
        Me.bara.ResumeLayout(False)
        Me.bara.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
