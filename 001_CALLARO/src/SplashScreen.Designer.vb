<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplashScreen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SplashScreen))
        Me.Copyright = New System.Windows.Forms.Label()
        Me.Version = New System.Windows.Forms.Label()
        Me.ApplicationTitle = New System.Windows.Forms.Label()
        Me.panBIOS = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblLicData = New System.Windows.Forms.Label()
        Me.lblLicMode = New System.Windows.Forms.Label()
        Me.btnResetDB = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblRagnarStatus = New System.Windows.Forms.Label()
        Me.lblVersiune = New System.Windows.Forms.Label()
        Me.lblSemnaturaApp = New System.Windows.Forms.Label()
        Me.lblBDName = New System.Windows.Forms.Label()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panBIOS.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Copyright
        '
        Me.Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Copyright.Font = New System.Drawing.Font("Verdana", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Copyright.ForeColor = System.Drawing.Color.White
        Me.Copyright.Location = New System.Drawing.Point(12, 434)
        Me.Copyright.Name = "Copyright"
        Me.Copyright.Size = New System.Drawing.Size(464, 59)
        Me.Copyright.TabIndex = 5
        Me.Copyright.Text = "Copyright"
        '
        'Version
        '
        Me.Version.BackColor = System.Drawing.Color.Transparent
        Me.Version.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Version.ForeColor = System.Drawing.Color.White
        Me.Version.Location = New System.Drawing.Point(139, 115)
        Me.Version.Name = "Version"
        Me.Version.Size = New System.Drawing.Size(171, 70)
        Me.Version.TabIndex = 4
        Me.Version.Text = "Versiunea {0}.{1:00}"
        Me.Version.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ApplicationTitle
        '
        Me.ApplicationTitle.BackColor = System.Drawing.Color.Transparent
        Me.ApplicationTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplicationTitle.ForeColor = System.Drawing.Color.White
        Me.ApplicationTitle.Location = New System.Drawing.Point(8, 52)
        Me.ApplicationTitle.Name = "ApplicationTitle"
        Me.ApplicationTitle.Size = New System.Drawing.Size(302, 63)
        Me.ApplicationTitle.TabIndex = 3
        Me.ApplicationTitle.Text = "InterSOFT Salarii"
        Me.ApplicationTitle.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panBIOS
        '
        Me.panBIOS.BackColor = System.Drawing.Color.DodgerBlue
        Me.panBIOS.Controls.Add(Me.Panel2)
        Me.panBIOS.Controls.Add(Me.Label1)
        Me.panBIOS.Location = New System.Drawing.Point(561, 29)
        Me.panBIOS.Name = "panBIOS"
        Me.panBIOS.Size = New System.Drawing.Size(91, 86)
        Me.panBIOS.TabIndex = 6
        Me.panBIOS.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Panel2.Controls.Add(Me.lblLicData)
        Me.Panel2.Controls.Add(Me.lblLicMode)
        Me.Panel2.Controls.Add(Me.btnResetDB)
        Me.Panel2.Controls.Add(Me.btnOK)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.lblRagnarStatus)
        Me.Panel2.Controls.Add(Me.lblVersiune)
        Me.Panel2.Controls.Add(Me.lblSemnaturaApp)
        Me.Panel2.Controls.Add(Me.lblBDName)
        Me.Panel2.Controls.Add(Me.lblServerName)
        Me.Panel2.Location = New System.Drawing.Point(6, 56)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(697, 425)
        Me.Panel2.TabIndex = 3
        '
        'lblLicData
        '
        Me.lblLicData.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblLicData.Location = New System.Drawing.Point(16, 177)
        Me.lblLicData.Name = "lblLicData"
        Me.lblLicData.Size = New System.Drawing.Size(665, 32)
        Me.lblLicData.TabIndex = 10
        Me.lblLicData.Text = "LicData"
        '
        'lblLicMode
        '
        Me.lblLicMode.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblLicMode.Location = New System.Drawing.Point(16, 142)
        Me.lblLicMode.Name = "lblLicMode"
        Me.lblLicMode.Size = New System.Drawing.Size(665, 32)
        Me.lblLicMode.TabIndex = 9
        Me.lblLicMode.Text = "LicMode"
        '
        'btnResetDB
        '
        Me.btnResetDB.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnResetDB.Location = New System.Drawing.Point(548, 318)
        Me.btnResetDB.Name = "btnResetDB"
        Me.btnResetDB.Size = New System.Drawing.Size(133, 44)
        Me.btnResetDB.TabIndex = 1
        Me.btnResetDB.Text = "Reset DB"
        Me.btnResetDB.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnOK.Location = New System.Drawing.Point(409, 369)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(133, 44)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.btnCancel.Location = New System.Drawing.Point(548, 369)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(133, 44)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblRagnarStatus
        '
        Me.lblRagnarStatus.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblRagnarStatus.Location = New System.Drawing.Point(16, 18)
        Me.lblRagnarStatus.Name = "lblRagnarStatus"
        Me.lblRagnarStatus.Size = New System.Drawing.Size(665, 32)
        Me.lblRagnarStatus.TabIndex = 6
        Me.lblRagnarStatus.Text = "Ragnar status"
        '
        'lblVersiune
        '
        Me.lblVersiune.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblVersiune.Location = New System.Drawing.Point(16, 91)
        Me.lblVersiune.Name = "lblVersiune"
        Me.lblVersiune.Size = New System.Drawing.Size(665, 32)
        Me.lblVersiune.TabIndex = 5
        Me.lblVersiune.Text = "Versiune"
        '
        'lblSemnaturaApp
        '
        Me.lblSemnaturaApp.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblSemnaturaApp.Location = New System.Drawing.Point(16, 59)
        Me.lblSemnaturaApp.Name = "lblSemnaturaApp"
        Me.lblSemnaturaApp.Size = New System.Drawing.Size(665, 32)
        Me.lblSemnaturaApp.TabIndex = 4
        Me.lblSemnaturaApp.Text = "Semnatura APP"
        '
        'lblBDName
        '
        Me.lblBDName.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblBDName.Location = New System.Drawing.Point(16, 276)
        Me.lblBDName.Name = "lblBDName"
        Me.lblBDName.Size = New System.Drawing.Size(665, 32)
        Me.lblBDName.TabIndex = 3
        Me.lblBDName.Text = "Data Baze Name"
        '
        'lblServerName
        '
        Me.lblServerName.Font = New System.Drawing.Font("Consolas", 16.0!, System.Drawing.FontStyle.Bold)
        Me.lblServerName.Location = New System.Drawing.Point(16, 240)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(665, 32)
        Me.lblServerName.TabIndex = 2
        Me.lblServerName.Text = "Server Name"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Consolas", 20.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(165, 32)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "CALLARO BIOS"
        '
        'SplashScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(721, 502)
        Me.ControlBox = False
        Me.Controls.Add(Me.panBIOS)
        Me.Controls.Add(Me.Copyright)
        Me.Controls.Add(Me.Version)
        Me.Controls.Add(Me.ApplicationTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SplashScreen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.panBIOS.ResumeLayout(False)
        Me.panBIOS.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Copyright As System.Windows.Forms.Label
    Friend WithEvents Version As System.Windows.Forms.Label
    Friend WithEvents ApplicationTitle As System.Windows.Forms.Label
    Friend WithEvents panBIOS As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblBDName As System.Windows.Forms.Label
    Friend WithEvents btnResetDB As System.Windows.Forms.Button
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVersiune As System.Windows.Forms.Label
    Friend WithEvents lblSemnaturaApp As System.Windows.Forms.Label
    Friend WithEvents lblRagnarStatus As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblLicData As System.Windows.Forms.Label
    Friend WithEvents lblLicMode As System.Windows.Forms.Label

End Class
