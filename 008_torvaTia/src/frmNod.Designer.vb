<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNod))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtDenumire = New System.Windows.Forms.TextBox()
        Me.txtInterogare = New System.Windows.Forms.TextBox()
        Me.btnInterogare = New System.Windows.Forms.Button()
        Me.lblSql = New System.Windows.Forms.Label()
        Me.txtSQLDenInterogare = New System.Windows.Forms.TextBox()
        Me.txtCallMethode = New System.Windows.Forms.TextBox()
        Me.lblCallMet = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnIcon = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.bara = New System.Windows.Forms.ToolStrip()
        Me.btnAddButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.txtWhere = New System.Windows.Forms.TextBox()
        Me.lblWhere = New System.Windows.Forms.Label()
        Me.txtAcces = New System.Windows.Forms.TextBox()
        Me.lblAcces = New System.Windows.Forms.Label()
        Me.btnAcces = New System.Windows.Forms.Button()
        Me.txtSecondPan = New System.Windows.Forms.TextBox()
        Me.lblSecondPan = New System.Windows.Forms.Label()
        Me.btnSecondPan = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btnTabPiv = New System.Windows.Forms.Button()
        Me.txtTabPiv = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.panFisier = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.bara.SuspendLayout()
        Me.panFisier.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(761, 399)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 32)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(685, 399)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 32)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'txtDenumire
        '
        Me.txtDenumire.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDenumire.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtDenumire.Location = New System.Drawing.Point(116, 43)
        Me.txtDenumire.Multiline = True
        Me.txtDenumire.Name = "txtDenumire"
        Me.txtDenumire.Size = New System.Drawing.Size(716, 23)
        Me.txtDenumire.TabIndex = 9
        '
        'txtInterogare
        '
        Me.txtInterogare.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInterogare.BackColor = System.Drawing.Color.White
        Me.txtInterogare.Font = New System.Drawing.Font("Consolas", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtInterogare.Location = New System.Drawing.Point(0, 29)
        Me.txtInterogare.Multiline = True
        Me.txtInterogare.Name = "txtInterogare"
        Me.txtInterogare.ReadOnly = True
        Me.txtInterogare.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInterogare.Size = New System.Drawing.Size(819, 115)
        Me.txtInterogare.TabIndex = 10
        '
        'btnInterogare
        '
        Me.btnInterogare.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnInterogare.Location = New System.Drawing.Point(69, 0)
        Me.btnInterogare.Name = "btnInterogare"
        Me.btnInterogare.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInterogare.Size = New System.Drawing.Size(30, 23)
        Me.btnInterogare.TabIndex = 12
        Me.btnInterogare.Text = ". . ."
        Me.btnInterogare.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnInterogare.UseVisualStyleBackColor = True
        '
        'lblSql
        '
        Me.lblSql.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSql.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSql.Location = New System.Drawing.Point(0, 0)
        Me.lblSql.Name = "lblSql"
        Me.lblSql.Size = New System.Drawing.Size(67, 23)
        Me.lblSql.TabIndex = 11
        Me.lblSql.Text = "SQL"
        Me.lblSql.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSQLDenInterogare
        '
        Me.txtSQLDenInterogare.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSQLDenInterogare.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSQLDenInterogare.Location = New System.Drawing.Point(103, 0)
        Me.txtSQLDenInterogare.Multiline = True
        Me.txtSQLDenInterogare.Name = "txtSQLDenInterogare"
        Me.txtSQLDenInterogare.ReadOnly = True
        Me.txtSQLDenInterogare.Size = New System.Drawing.Size(717, 23)
        Me.txtSQLDenInterogare.TabIndex = 13
        '
        'txtCallMethode
        '
        Me.txtCallMethode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCallMethode.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtCallMethode.Location = New System.Drawing.Point(135, 176)
        Me.txtCallMethode.Multiline = True
        Me.txtCallMethode.Name = "txtCallMethode"
        Me.txtCallMethode.Size = New System.Drawing.Size(650, 23)
        Me.txtCallMethode.TabIndex = 16
        '
        'lblCallMet
        '
        Me.lblCallMet.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCallMet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCallMet.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblCallMet.Location = New System.Drawing.Point(0, 176)
        Me.lblCallMet.Name = "lblCallMet"
        Me.lblCallMet.Size = New System.Drawing.Size(130, 23)
        Me.lblCallMet.TabIndex = 14
        Me.lblCallMet.Text = "CallMethode"
        Me.lblCallMet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Nod Text"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnIcon
        '
        Me.btnIcon.BackColor = System.Drawing.Color.White
        Me.btnIcon.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnIcon.Location = New System.Drawing.Point(81, 78)
        Me.btnIcon.Name = "btnIcon"
        Me.btnIcon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnIcon.Size = New System.Drawing.Size(30, 24)
        Me.btnIcon.TabIndex = 19
        Me.btnIcon.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnIcon.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 23)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Icon"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.bara)
        Me.Panel1.Location = New System.Drawing.Point(12, 9)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(820, 33)
        Me.Panel1.TabIndex = 23
        '
        'bara
        '
        Me.bara.Dock = System.Windows.Forms.DockStyle.Fill
        Me.bara.ImageScalingSize = New System.Drawing.Size(28, 24)
        Me.bara.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddButton, Me.ToolStripSeparator1})
        Me.bara.Location = New System.Drawing.Point(0, 0)
        Me.bara.Name = "bara"
        Me.bara.Size = New System.Drawing.Size(818, 31)
        Me.bara.TabIndex = 23
        Me.bara.Text = "ToolStrip1"
        '
        'btnAddButton
        '
        Me.btnAddButton.AutoSize = False
        Me.btnAddButton.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnAddButton.Image = CType(resources.GetObject("btnAddButton.Image"), System.Drawing.Image)
        Me.btnAddButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAddButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAddButton.Name = "btnAddButton"
        Me.btnAddButton.Size = New System.Drawing.Size(82, 20)
        Me.btnAddButton.Text = "Butoane"
        Me.btnAddButton.ToolTipText = "Adăugare"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'txtWhere
        '
        Me.txtWhere.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWhere.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtWhere.Location = New System.Drawing.Point(135, 150)
        Me.txtWhere.Multiline = True
        Me.txtWhere.Name = "txtWhere"
        Me.txtWhere.Size = New System.Drawing.Size(650, 23)
        Me.txtWhere.TabIndex = 32
        '
        'lblWhere
        '
        Me.lblWhere.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblWhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblWhere.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblWhere.Location = New System.Drawing.Point(0, 150)
        Me.lblWhere.Name = "lblWhere"
        Me.lblWhere.Size = New System.Drawing.Size(130, 23)
        Me.lblWhere.TabIndex = 31
        Me.lblWhere.Text = "WHERE"
        Me.lblWhere.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAcces
        '
        Me.txtAcces.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAcces.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtAcces.Location = New System.Drawing.Point(268, 78)
        Me.txtAcces.Multiline = True
        Me.txtAcces.Name = "txtAcces"
        Me.txtAcces.ReadOnly = True
        Me.txtAcces.Size = New System.Drawing.Size(564, 24)
        Me.txtAcces.TabIndex = 34
        '
        'lblAcces
        '
        Me.lblAcces.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAcces.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAcces.Location = New System.Drawing.Point(116, 78)
        Me.lblAcces.Name = "lblAcces"
        Me.lblAcces.Size = New System.Drawing.Size(100, 23)
        Me.lblAcces.TabIndex = 33
        Me.lblAcces.Text = "Acces"
        Me.lblAcces.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAcces
        '
        Me.btnAcces.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnAcces.Location = New System.Drawing.Point(221, 78)
        Me.btnAcces.Name = "btnAcces"
        Me.btnAcces.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnAcces.Size = New System.Drawing.Size(41, 24)
        Me.btnAcces.TabIndex = 35
        Me.btnAcces.Text = ". . ."
        Me.btnAcces.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnAcces.UseVisualStyleBackColor = True
        '
        'txtSecondPan
        '
        Me.txtSecondPan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSecondPan.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtSecondPan.Location = New System.Drawing.Point(172, 202)
        Me.txtSecondPan.Multiline = True
        Me.txtSecondPan.Name = "txtSecondPan"
        Me.txtSecondPan.Size = New System.Drawing.Size(612, 23)
        Me.txtSecondPan.TabIndex = 37
        '
        'lblSecondPan
        '
        Me.lblSecondPan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSecondPan.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecondPan.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblSecondPan.Location = New System.Drawing.Point(0, 202)
        Me.lblSecondPan.Name = "lblSecondPan"
        Me.lblSecondPan.Size = New System.Drawing.Size(130, 23)
        Me.lblSecondPan.TabIndex = 36
        Me.lblSecondPan.Text = "Second Panel"
        Me.lblSecondPan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSecondPan
        '
        Me.btnSecondPan.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSecondPan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnSecondPan.Image = CType(resources.GetObject("btnSecondPan.Image"), System.Drawing.Image)
        Me.btnSecondPan.Location = New System.Drawing.Point(788, 202)
        Me.btnSecondPan.Name = "btnSecondPan"
        Me.btnSecondPan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSecondPan.Size = New System.Drawing.Size(30, 23)
        Me.btnSecondPan.TabIndex = 38
        Me.btnSecondPan.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnSecondPan.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button1.Location = New System.Drawing.Point(135, 201)
        Me.Button1.Name = "Button1"
        Me.Button1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button1.Size = New System.Drawing.Size(30, 23)
        Me.Button1.TabIndex = 39
        Me.Button1.Text = ". . ."
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(788, 174)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button2.Size = New System.Drawing.Size(30, 23)
        Me.Button2.TabIndex = 40
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btnTabPiv
        '
        Me.btnTabPiv.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTabPiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.btnTabPiv.Location = New System.Drawing.Point(135, 230)
        Me.btnTabPiv.Name = "btnTabPiv"
        Me.btnTabPiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTabPiv.Size = New System.Drawing.Size(30, 23)
        Me.btnTabPiv.TabIndex = 43
        Me.btnTabPiv.Text = ". . ."
        Me.btnTabPiv.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnTabPiv.UseVisualStyleBackColor = True
        '
        'txtTabPiv
        '
        Me.txtTabPiv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTabPiv.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtTabPiv.Location = New System.Drawing.Point(172, 231)
        Me.txtTabPiv.Multiline = True
        Me.txtTabPiv.Name = "txtTabPiv"
        Me.txtTabPiv.ReadOnly = True
        Me.txtTabPiv.Size = New System.Drawing.Size(612, 23)
        Me.txtTabPiv.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label2.Location = New System.Drawing.Point(0, 231)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 23)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "Tabel Pivot"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panFisier
        '
        Me.panFisier.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panFisier.Controls.Add(Me.lblSql)
        Me.panFisier.Controls.Add(Me.btnTabPiv)
        Me.panFisier.Controls.Add(Me.txtInterogare)
        Me.panFisier.Controls.Add(Me.txtTabPiv)
        Me.panFisier.Controls.Add(Me.btnInterogare)
        Me.panFisier.Controls.Add(Me.Label2)
        Me.panFisier.Controls.Add(Me.txtSQLDenInterogare)
        Me.panFisier.Controls.Add(Me.Button2)
        Me.panFisier.Controls.Add(Me.lblCallMet)
        Me.panFisier.Controls.Add(Me.Button1)
        Me.panFisier.Controls.Add(Me.txtCallMethode)
        Me.panFisier.Controls.Add(Me.btnSecondPan)
        Me.panFisier.Controls.Add(Me.lblWhere)
        Me.panFisier.Controls.Add(Me.txtSecondPan)
        Me.panFisier.Controls.Add(Me.txtWhere)
        Me.panFisier.Controls.Add(Me.lblSecondPan)
        Me.panFisier.Location = New System.Drawing.Point(12, 107)
        Me.panFisier.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.panFisier.Name = "panFisier"
        Me.panFisier.Size = New System.Drawing.Size(823, 273)
        Me.panFisier.TabIndex = 44
        '
        'frmNod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(837, 442)
        Me.Controls.Add(Me.panFisier)
        Me.Controls.Add(Me.btnAcces)
        Me.Controls.Add(Me.txtAcces)
        Me.Controls.Add(Me.lblAcces)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnIcon)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtDenumire)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.MinimumSize = New System.Drawing.Size(671, 417)
        Me.Name = "frmNod"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmNoduri"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.bara.ResumeLayout(False)
        Me.bara.PerformLayout()
        Me.panFisier.ResumeLayout(False)
        Me.panFisier.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents txtDenumire As TextBox
    Friend WithEvents txtInterogare As TextBox
    Friend WithEvents btnInterogare As Button
    Friend WithEvents lblSql As Label
    Friend WithEvents txtSQLDenInterogare As TextBox
    Friend WithEvents txtCallMethode As TextBox
    Friend WithEvents lblCallMet As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents btnIcon As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents bara As ToolStrip
    Public WithEvents btnAddButton As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents txtWhere As TextBox
    Friend WithEvents lblWhere As Label
    Friend WithEvents txtAcces As TextBox
    Friend WithEvents lblAcces As Label
    Friend WithEvents btnAcces As Button
    Friend WithEvents txtSecondPan As TextBox
    Friend WithEvents lblSecondPan As Label
    Friend WithEvents btnSecondPan As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents btnTabPiv As Button
    Friend WithEvents txtTabPiv As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents panFisier As Panel
End Class
