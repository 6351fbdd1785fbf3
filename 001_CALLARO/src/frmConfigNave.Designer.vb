<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigNave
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
        Me.panMain = New System.Windows.Forms.SplitContainer
        Me.icgNaveCat = New torvaTia.isGrid
        Me.icgEchipaj = New torvaTia.isGrid
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.icgStari = New torvaTia.isGrid
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.Panel1.SuspendLayout()
        Me.panMain.Panel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'panMain
        '
        Me.panMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panMain.Location = New System.Drawing.Point(0, 0)
        Me.panMain.Margin = New System.Windows.Forms.Padding(2)
        Me.panMain.Name = "panMain"
        '
        'panMain.Panel1
        '
        Me.panMain.Panel1.Controls.Add(Me.icgNaveCat)
        '
        'panMain.Panel2
        '
        Me.panMain.Panel2.Controls.Add(Me.SplitContainer1)
        Me.panMain.Size = New System.Drawing.Size(1150, 642)
        Me.panMain.SplitterDistance = 383
        Me.panMain.SplitterWidth = 3
        Me.panMain.TabIndex = 0
        '
        'icgNaveCat
        '
        Me.icgNaveCat.BaraJosCountVizibil = True
        Me.icgNaveCat.BaraJosSortVizibil = True
        Me.icgNaveCat.BaraJosVizibil = True
        Me.icgNaveCat.BaraSusVizibil = True
        Me.icgNaveCat.btnAddVizibil = True
        Me.icgNaveCat.btnDeleteVizibil = True
        Me.icgNaveCat.btnEditVizibil = True
        Me.icgNaveCat.btnPrintVizibil = True
        Me.icgNaveCat.btnShowColumnsVizibil = True
        Me.icgNaveCat.DenumireTabel = "Denumirea Tabelului"
        Me.icgNaveCat.isGridEditabil = True
        Me.icgNaveCat.ispDenInterogare = ""
        Me.icgNaveCat.ispDenInterogare = ""
        Me.icgNaveCat.ispDenInterogare = ""
        Me.icgNaveCat.ispWhereInterogare = ""
        Me.icgNaveCat.ispIdInterogare = -1
        Me.icgNaveCat.Location = New System.Drawing.Point(23, 25)
        Me.icgNaveCat.Name = "icgNaveCat"
        Me.icgNaveCat.OnEditare = False
        Me.icgNaveCat.Size = New System.Drawing.Size(274, 319)
        Me.icgNaveCat.TabIndex = 0
        Me.icgNaveCat.txtFindVizibil = True
        '
        'icgEchipaj
        '
        Me.icgEchipaj.BaraJosCountVizibil = True
        Me.icgEchipaj.BaraJosSortVizibil = True
        Me.icgEchipaj.BaraJosVizibil = True
        Me.icgEchipaj.BaraSusVizibil = True
        Me.icgEchipaj.btnAddVizibil = True
        Me.icgEchipaj.btnDeleteVizibil = True
        Me.icgEchipaj.btnEditVizibil = True
        Me.icgEchipaj.btnPrintVizibil = True
        Me.icgEchipaj.btnShowColumnsVizibil = True
        Me.icgEchipaj.DenumireTabel = "Denumirea Tabelului"
        Me.icgEchipaj.isGridEditabil = True
        Me.icgEchipaj.ispDenInterogare = ""
        Me.icgEchipaj.ispDenInterogare = ""
        Me.icgEchipaj.ispDenInterogare = ""
        Me.icgEchipaj.ispWhereInterogare = ""
        Me.icgEchipaj.ispIdInterogare = -1
        Me.icgEchipaj.Location = New System.Drawing.Point(116, 38)
        Me.icgEchipaj.Name = "icgEchipaj"
        Me.icgEchipaj.OnEditare = False
        Me.icgEchipaj.Size = New System.Drawing.Size(387, 228)
        Me.icgEchipaj.TabIndex = 1
        Me.icgEchipaj.txtFindVizibil = True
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.icgStari)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.icgEchipaj)
        Me.SplitContainer1.Size = New System.Drawing.Size(764, 642)
        Me.SplitContainer1.SplitterDistance = 321
        Me.SplitContainer1.TabIndex = 2
        '
        'icgStari
        '
        Me.icgStari.BaraJosCountVizibil = True
        Me.icgStari.BaraJosSortVizibil = True
        Me.icgStari.BaraJosVizibil = True
        Me.icgStari.BaraSusVizibil = True
        Me.icgStari.btnAddVizibil = True
        Me.icgStari.btnDeleteVizibil = True
        Me.icgStari.btnEditVizibil = True
        Me.icgStari.btnPrintVizibil = True
        Me.icgStari.btnShowColumnsVizibil = True
        Me.icgStari.DenumireTabel = "Denumirea Tabelului"
        Me.icgStari.isGridEditabil = True
        Me.icgStari.ispDenInterogare = ""
        Me.icgStari.ispDenInterogare = ""
        Me.icgStari.ispDenInterogare = ""
        Me.icgStari.ispWhereInterogare = ""
        Me.icgStari.ispIdInterogare = -1
        Me.icgStari.Location = New System.Drawing.Point(116, 53)
        Me.icgStari.Name = "icgStari"
        Me.icgStari.OnEditare = False
        Me.icgStari.Size = New System.Drawing.Size(274, 222)
        Me.icgStari.TabIndex = 1
        Me.icgStari.txtFindVizibil = True
        '
        'frmConfigNave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1150, 642)
        Me.Controls.Add(Me.panMain)
        Me.Name = "frmConfigNave"
        Me.Text = "frmSetStare"
        Me.panMain.Panel1.ResumeLayout(False)
        Me.panMain.Panel2.ResumeLayout(False)
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panMain As System.Windows.Forms.SplitContainer
    Friend WithEvents icgNaveCat As torvaTia.isGrid
    Friend WithEvents icgEchipaj As torvaTia.isGrid
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents icgStari As torvaTia.isGrid
End Class
