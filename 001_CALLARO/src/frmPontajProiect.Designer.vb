<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPontajProiect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPontajProiect))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.icgPontaj = New torvaTia.isGrid()
        Me.addSalariati = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.addSalariati, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(867, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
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
        Me.icgPontaj.btnPrintVizibil = False
        Me.icgPontaj.btnShowColumnsVizibil = True
        Me.icgPontaj.DenumireTabel = "Denumirea Tabelului"
        Me.icgPontaj.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icgPontaj.isGridEditabil = True
        Me.icgPontaj.ispDenInterogare = ""
        Me.icgPontaj.ispDenInterogare = ""
        Me.icgPontaj.ispDenInterogare = ""
        Me.icgPontaj.ispWhereInterogare = ""
        Me.icgPontaj.ispIdInterogare = -1
        Me.icgPontaj.Location = New System.Drawing.Point(0, 25)
        Me.icgPontaj.Name = "icgPontaj"
        Me.icgPontaj.OnEditare = False
        Me.icgPontaj.Size = New System.Drawing.Size(867, 483)
        Me.icgPontaj.TabIndex = 11
        Me.icgPontaj.txtFindVizibil = True
        '
        'addSalariati
        '
        Me.addSalariati.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.addSalariati.Image = CType(resources.GetObject("addSalariati.Image"), System.Drawing.Image)
        Me.addSalariati.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.addSalariati.Name = "addSalariati"
        Me.addSalariati.Size = New System.Drawing.Size(23, 22)
        Me.addSalariati.Text = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'frmPontajProiect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(867, 508)
        Me.Controls.Add(Me.icgPontaj)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmPontajProiect"
        Me.Text = "Form2"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents icgPontaj As torvaTia.isGrid
    Friend WithEvents addSalariati As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
End Class
