<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class icViewer_D112
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(icViewer_D112))
        Me.panAsigurat = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.icgAsigurat = New torvaTia.isGrid()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnFillListaFiles = New System.Windows.Forms.ToolStripButton()
        Me.barXML = New System.Windows.Forms.ToolStripProgressBar()
        Me.lblBar = New System.Windows.Forms.ToolStripLabel()
        Me.btnLoad = New System.Windows.Forms.ToolStripButton()
        Me.pan2 = New System.Windows.Forms.Panel()
        Me.panAngajator = New System.Windows.Forms.Panel()
        CType(Me.panAsigurat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAsigurat.Panel1.SuspendLayout()
        Me.panAsigurat.Panel2.SuspendLayout()
        Me.panAsigurat.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panAsigurat
        '
        Me.panAsigurat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAsigurat.Location = New System.Drawing.Point(0, 0)
        Me.panAsigurat.Name = "panAsigurat"
        '
        'panAsigurat.Panel1
        '
        Me.panAsigurat.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'panAsigurat.Panel2
        '
        Me.panAsigurat.Panel2.Controls.Add(Me.pan2)
        Me.panAsigurat.Panel2.Controls.Add(Me.panAngajator)
        Me.panAsigurat.Size = New System.Drawing.Size(973, 783)
        Me.panAsigurat.SplitterDistance = 369
        Me.panAsigurat.TabIndex = 4
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.icgAsigurat)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Size = New System.Drawing.Size(369, 783)
        Me.SplitContainer1.SplitterDistance = 542
        Me.SplitContainer1.TabIndex = 1
        '
        'icgAsigurat
        '
        Me.icgAsigurat.BaraJosCountVizibil = True
        Me.icgAsigurat.BaraJosSortVizibil = True
        Me.icgAsigurat.BaraJosVizibil = True
        Me.icgAsigurat.BaraSusVizibil = True
        Me.icgAsigurat.btnAddVizibil = False
        Me.icgAsigurat.btnDeleteVizibil = False
        Me.icgAsigurat.btnEditVizibil = False
        Me.icgAsigurat.btnPrintVizibil = False
        Me.icgAsigurat.btnShowColumnsVizibil = True
        Me.icgAsigurat.DenumireTabel = "Denumirea Tabelului"
        Me.icgAsigurat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgAsigurat.isGridEditabil = True
        Me.icgAsigurat.ispDenInterogare = ""
        Me.icgAsigurat.ispDenInterogare = ""
        Me.icgAsigurat.ispDenInterogare = ""
        Me.icgAsigurat.ispWhereInterogare = ""
        Me.icgAsigurat.ispIdInterogare = -1
        Me.icgAsigurat.Location = New System.Drawing.Point(0, 0)
        Me.icgAsigurat.Name = "icgAsigurat"
        Me.icgAsigurat.OnEditare = False
        Me.icgAsigurat.Size = New System.Drawing.Size(369, 542)
        Me.icgAsigurat.TabIndex = 0
        Me.icgAsigurat.txtFindVizibil = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.Size = New System.Drawing.Size(369, 212)
        Me.DataGridView1.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnFillListaFiles, Me.btnLoad, Me.barXML, Me.lblBar})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 212)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(369, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnFillListaFiles
        '
        Me.btnFillListaFiles.AutoToolTip = False
        Me.btnFillListaFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFillListaFiles.Image = CType(resources.GetObject("btnFillListaFiles.Image"), System.Drawing.Image)
        Me.btnFillListaFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFillListaFiles.Name = "btnFillListaFiles"
        Me.btnFillListaFiles.Size = New System.Drawing.Size(23, 22)
        Me.btnFillListaFiles.Text = "Incarca fisiere"
        '
        'barXML
        '
        Me.barXML.Name = "barXML"
        Me.barXML.Size = New System.Drawing.Size(100, 22)
        Me.barXML.Visible = False
        '
        'lblBar
        '
        Me.lblBar.Name = "lblBar"
        Me.lblBar.Size = New System.Drawing.Size(33, 22)
        Me.lblBar.Text = "2/3..."
        Me.lblBar.Visible = False
        '
        'btnLoad
        '
        Me.btnLoad.AutoToolTip = False
        Me.btnLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLoad.Image = CType(resources.GetObject("btnLoad.Image"), System.Drawing.Image)
        Me.btnLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(23, 22)
        Me.btnLoad.Text = "Încarcă D112"
        '
        'pan2
        '
        Me.pan2.AutoScroll = True
        Me.pan2.BackColor = System.Drawing.Color.White
        Me.pan2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pan2.Location = New System.Drawing.Point(0, 0)
        Me.pan2.Name = "pan2"
        Me.pan2.Size = New System.Drawing.Size(600, 783)
        Me.pan2.TabIndex = 0
        Me.pan2.Visible = False
        '
        'panAngajator
        '
        Me.panAngajator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panAngajator.Location = New System.Drawing.Point(0, 0)
        Me.panAngajator.Name = "panAngajator"
        Me.panAngajator.Size = New System.Drawing.Size(600, 783)
        Me.panAngajator.TabIndex = 1
        '
        'icViewer_D112
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.panAsigurat)
        Me.Name = "icViewer_D112"
        Me.Size = New System.Drawing.Size(973, 783)
        Me.panAsigurat.Panel1.ResumeLayout(False)
        Me.panAsigurat.Panel2.ResumeLayout(False)
        CType(Me.panAsigurat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAsigurat.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panAsigurat As System.Windows.Forms.SplitContainer
    Friend WithEvents pan2 As System.Windows.Forms.Panel
    Friend WithEvents panAngajator As System.Windows.Forms.Panel
    Friend WithEvents icgAsigurat As torvaTia.isGrid
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFillListaFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents barXML As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents lblBar As System.Windows.Forms.ToolStripLabel

End Class
