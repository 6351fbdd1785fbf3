<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNave
    Inherits torvaTia.isForm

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
        Me.pagEchipaj = New System.Windows.Forms.TabPage
        Me.GridEchipaj = New torvaTia.isGrid
        Me.pagPontaje = New System.Windows.Forms.TabPage
        Me.GridPontaj = New torvaTia.isGrid
        Me.pagGenerale.SuspendLayout()
        Me.tabMain.SuspendLayout()
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcFisa.Panel1.SuspendLayout()
        Me.spcFisa.SuspendLayout()
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panMain.Panel1.SuspendLayout()
        Me.panMain.Panel2.SuspendLayout()
        Me.panMain.SuspendLayout()
        Me.pagEchipaj.SuspendLayout()
        Me.pagPontaje.SuspendLayout()
        Me.SuspendLayout()
        '
        'pagGenerale
        '
        Me.pagGenerale.Size = New System.Drawing.Size(792, 374)
        '
        'iciFisa
        '
        Me.iciFisa.Size = New System.Drawing.Size(786, 368)
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.pagEchipaj)
        Me.tabMain.Controls.Add(Me.pagPontaje)
        Me.tabMain.Size = New System.Drawing.Size(800, 400)
        Me.tabMain.Controls.SetChildIndex(Me.pagPontaje, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagEchipaj, 0)
        Me.tabMain.Controls.SetChildIndex(Me.pagGenerale, 0)
        '
        'spcFisa
        '
        Me.spcFisa.Size = New System.Drawing.Size(786, 368)
        '
        'panMain
        '
        Me.panMain.Size = New System.Drawing.Size(800, 400)
        '
        'pagEchipaj
        '
        Me.pagEchipaj.Controls.Add(Me.GridEchipaj)
        Me.pagEchipaj.Location = New System.Drawing.Point(4, 22)
        Me.pagEchipaj.Name = "pagEchipaj"
        Me.pagEchipaj.Size = New System.Drawing.Size(792, 374)
        Me.pagEchipaj.TabIndex = 1
        Me.pagEchipaj.Text = "Echipaj"
        Me.pagEchipaj.UseVisualStyleBackColor = True
        '
        'GridEchipaj
        '
        Me.GridEchipaj.BaraJosCountVizibil = False
        Me.GridEchipaj.BaraJosSortVizibil = False
        Me.GridEchipaj.BaraJosVizibil = False
        Me.GridEchipaj.BaraSusVizibil = False
        Me.GridEchipaj.btnAddVizibil = True
        Me.GridEchipaj.btnDeleteVizibil = True
        Me.GridEchipaj.btnEditVizibil = True
        Me.GridEchipaj.btnPrintVizibil = True
        Me.GridEchipaj.btnShowColumnsVizibil = True
        Me.GridEchipaj.DenumireTabel = "Denumirea Tabelului"
        Me.GridEchipaj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEchipaj.isGridEditabil = True
        Me.GridEchipaj.ispDenInterogare = ""
        Me.GridEchipaj.ispDenInterogare = ""
        Me.GridEchipaj.ispDenInterogare = ""
        Me.GridEchipaj.ispWhereInterogare = ""
        Me.GridEchipaj.ispIdInterogare = -1
        Me.GridEchipaj.Location = New System.Drawing.Point(0, 0)
        Me.GridEchipaj.Name = "GridEchipaj"
        Me.GridEchipaj.OnEditare = False
        Me.GridEchipaj.Size = New System.Drawing.Size(792, 374)
        Me.GridEchipaj.TabIndex = 1
        Me.GridEchipaj.txtFindVizibil = True
        '
        'pagPontaje
        '
        Me.pagPontaje.Controls.Add(Me.GridPontaj)
        Me.pagPontaje.Location = New System.Drawing.Point(4, 22)
        Me.pagPontaje.Name = "pagPontaje"
        Me.pagPontaje.Size = New System.Drawing.Size(792, 374)
        Me.pagPontaje.TabIndex = 2
        Me.pagPontaje.Text = "Pontaj"
        Me.pagPontaje.UseVisualStyleBackColor = True
        '
        'GridPontaj
        '
        Me.GridPontaj.BaraJosCountVizibil = True
        Me.GridPontaj.BaraJosSortVizibil = True
        Me.GridPontaj.BaraJosVizibil = True
        Me.GridPontaj.BaraSusVizibil = True
        Me.GridPontaj.btnAddVizibil = True
        Me.GridPontaj.btnDeleteVizibil = True
        Me.GridPontaj.btnEditVizibil = True
        Me.GridPontaj.btnPrintVizibil = True
        Me.GridPontaj.btnShowColumnsVizibil = True
        Me.GridPontaj.DenumireTabel = "Denumirea Tabelului"
        Me.GridPontaj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridPontaj.isGridEditabil = True
        Me.GridPontaj.ispDenInterogare = ""
        Me.GridPontaj.ispDenInterogare = ""
        Me.GridPontaj.ispDenInterogare = ""
        Me.GridPontaj.ispWhereInterogare = ""
        Me.GridPontaj.ispIdInterogare = -1
        Me.GridPontaj.Location = New System.Drawing.Point(0, 0)
        Me.GridPontaj.Name = "GridPontaj"
        Me.GridPontaj.OnEditare = False
        Me.GridPontaj.Size = New System.Drawing.Size(792, 374)
        Me.GridPontaj.TabIndex = 0
        Me.GridPontaj.txtFindVizibil = True
        '
        'FrmNave
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Name = "FrmNave"
        Me.Text = "frmNave"
        Me.pagGenerale.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.spcFisa.Panel1.ResumeLayout(False)
        CType(Me.spcFisa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcFisa.ResumeLayout(False)
        Me.panMain.Panel1.ResumeLayout(False)
        Me.panMain.Panel2.ResumeLayout(False)
        CType(Me.panMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panMain.ResumeLayout(False)
        Me.pagEchipaj.ResumeLayout(False)
        Me.pagPontaje.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pagEchipaj As System.Windows.Forms.TabPage
    Friend WithEvents pagPontaje As System.Windows.Forms.TabPage
    Friend WithEvents GridEchipaj As torvaTia.isGrid
    Friend WithEvents GridPontaj As torvaTia.isGrid
End Class
