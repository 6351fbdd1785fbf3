<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class isImputDataOra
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(isImputDataOra))
        Me.dtpk = New System.Windows.Forms.DateTimePicker()
        Me.calendar = New System.Windows.Forms.MonthCalendar()
        Me.btnShowCalendar = New System.Windows.Forms.Button()
        Me.nupOre = New System.Windows.Forms.NumericUpDown()
        Me.nupMinute = New System.Windows.Forms.NumericUpDown()
        Me.cmbAmanat = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.nupOre, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nupMinute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dtpk
        '
        Me.dtpk.CustomFormat = "dddd,   dd.MM.yyyy          HH:mm"
        Me.dtpk.Font = New System.Drawing.Font("Verdana", 20.0!, System.Drawing.FontStyle.Bold)
        Me.dtpk.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpk.Location = New System.Drawing.Point(0, 0)
        Me.dtpk.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0) ' was 2020-12-31, which refuses every date since
        Me.dtpk.MinDate = New Date(2013, 1, 1, 0, 0, 0, 0)
        Me.dtpk.Name = "dtpk"
        Me.dtpk.Size = New System.Drawing.Size(566, 40)
        Me.dtpk.TabIndex = 0
        '
        'calendar
        '
        Me.calendar.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.calendar.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.calendar.ForeColor = System.Drawing.SystemColors.MenuHighlight
        Me.calendar.Location = New System.Drawing.Point(0, 40)
        Me.calendar.MaxDate = New Date(9998, 12, 31, 0, 0, 0, 0) ' was 2020-12-31, as dtpk's
        Me.calendar.MaxSelectionCount = 1
        Me.calendar.MinDate = New Date(2013, 1, 1, 0, 0, 0, 0)
        Me.calendar.Name = "calendar"
        Me.calendar.ScrollChange = 1
        Me.calendar.TabIndex = 1
        '
        'btnShowCalendar
        '
        Me.btnShowCalendar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnShowCalendar.BackColor = System.Drawing.Color.Transparent
        Me.btnShowCalendar.Image = CType(resources.GetObject("btnShowCalendar.Image"), System.Drawing.Image)
        Me.btnShowCalendar.Location = New System.Drawing.Point(529, 1)
        Me.btnShowCalendar.Name = "btnShowCalendar"
        Me.btnShowCalendar.Size = New System.Drawing.Size(36, 38)
        Me.btnShowCalendar.TabIndex = 2
        Me.btnShowCalendar.UseVisualStyleBackColor = False
        '
        'nupOre
        '
        Me.nupOre.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nupOre.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.nupOre.Location = New System.Drawing.Point(276, 101)
        Me.nupOre.Name = "nupOre"
        Me.nupOre.Size = New System.Drawing.Size(130, 66)
        Me.nupOre.TabIndex = 3
        Me.nupOre.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nupOre.Value = New Decimal(New Integer() {13, 0, 0, 0})
        '
        'nupMinute
        '
        Me.nupMinute.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nupMinute.Font = New System.Drawing.Font("Verdana", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.nupMinute.Location = New System.Drawing.Point(412, 101)
        Me.nupMinute.Name = "nupMinute"
        Me.nupMinute.Size = New System.Drawing.Size(130, 66)
        Me.nupMinute.TabIndex = 4
        Me.nupMinute.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.nupMinute.Value = New Decimal(New Integer() {22, 0, 0, 0})
        '
        'cmbAmanat
        '
        Me.cmbAmanat.BackColor = System.Drawing.Color.White
        Me.cmbAmanat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmanat.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.cmbAmanat.FormattingEnabled = True
        Me.cmbAmanat.Items.AddRange(New Object() {" 5 minute", "10 minute", "15 minute", "30 minute", " 1 oră", " 2 ore", " 4 ore", " 8 ore", "12 ore", " 1 zi", " 2 zile", " 3 zile", " 4 zile", " 1 săptămână", " 2 săptămâni"})
        Me.cmbAmanat.Location = New System.Drawing.Point(362, 58)
        Me.cmbAmanat.Name = "cmbAmanat"
        Me.cmbAmanat.Size = New System.Drawing.Size(185, 21)
        Me.cmbAmanat.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label1.Location = New System.Drawing.Point(276, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 21)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Acum +"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'icImputDataOra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbAmanat)
        Me.Controls.Add(Me.nupMinute)
        Me.Controls.Add(Me.nupOre)
        Me.Controls.Add(Me.btnShowCalendar)
        Me.Controls.Add(Me.calendar)
        Me.Controls.Add(Me.dtpk)
        Me.Name = "icImputDataOra"
        Me.Size = New System.Drawing.Size(566, 202)
        CType(Me.nupOre, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nupMinute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dtpk As System.Windows.Forms.DateTimePicker
    Friend WithEvents calendar As System.Windows.Forms.MonthCalendar
    Friend WithEvents btnShowCalendar As System.Windows.Forms.Button
    Friend WithEvents nupOre As System.Windows.Forms.NumericUpDown
    Friend WithEvents nupMinute As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbAmanat As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
