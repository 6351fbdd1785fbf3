' Splash form whose Load runs the licence check, copies the licence mode and date and the assembly
' version into shared ISS state, shows them, then starts a two-second timer. On its single tick
' the form closes with OK, unless F2 was pressed before then; in that case a settings panel shows
' the signature, version text, server and database names. From that panel the names can be
' cleared, then OK or Cancel closes the form, so callers read the outcome from DialogResult.
Imports ISS = appShared.ISS
Imports seldaza
Imports appShared
Imports torvaTia
Imports torvaTia.IST_PUB


Public NotInheritable Partial Class SplashScreen


    ''' <summary>
    ''' Fires once, 2000 ms after Load starts it, because the tick handler stops it straight away.
    ''' </summary>
    Private WithEvents t As Timer
    ''' <summary>
    ''' Only F2 sets this, and only a press before the first tick changes what that tick does.
    ''' </summary>
    Private setup As Boolean = False
    ''' <summary>
    ''' Read at construction, before Load overwrites ISS.VersMajor, so it keeps the value ISS held
    ''' earlier.
    ''' </summary>
    Public versiune As Integer = ISS.VersMajor

    Public Sub New()
        InitializeComponent()
        t = New Timer
        t.Interval = 2000

    End Sub


    Private Sub SplashScreen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim RC As New RagnarChild
        Try
            Dim EXTRAINFO As New INFO
            Dim lic As New seldaza.valloch(Me.Handle, Me, RC, EXTRAINFO)
            ISS.INFO = EXTRAINFO

        Catch ex As Exception
            Throw ex
        End Try
        ' RC is filled in during the valloch construction; a False Lic_Mode is later shown as
        ' Demo, any other value as Full.
        ISS.Ragnar.Lic_Mode = RC.boyOrgirl
        ISS.Ragnar.Lic_Data = RC.birthDate

        Dim myCopyright As String = My.Application.Info.Copyright
        Dim asmVer As System.Version = New Utile().GetAssemblyVersion("CALLARO.exe")

        ISS.VersMajor = asmVer.Major
        ISS.VersMinor = asmVer.Minor
        ISS.VersBuild = asmVer.Build
        ' Takes the third whitespace-separated word of the Trademark text as an integer; fewer
        ' than three words, or a non-numeric third word, throws here.
        ISS.VersBuildData = CInt(My.Application.Info.Trademark.Split()(2))
        ISS.VersAlfaBeta = asmVer.Revision

        ApplicationTitle.Text = My.Application.Info.Title
        Version.Text = ISS.VersMajor & "." & ISS.VersMinor & "." & ISS.VersBuild & "." & ISS.VersAlfaBeta
        Copyright.Text = myCopyright

        Version.Text &= vbNewLine & "Licență: " & IIf(Not CBool(ISS.Ragnar.Lic_Mode), "Demo ", "Full ") & ISS.Ragnar.Lic_Data
        Dim code As Boolean = True
        ' Select Case True runs the first case whose condition is True; revision 1500 gives "alfa:
        ' 1500", while exactly 1000 or 2000 matches no case and leaves VersText unchanged.
        Select Case code
            Case ISS.VersAlfaBeta < 1000
                ISS.VersText = "InterSOFT ERP " & ISS.VersMajor & "." & ISS.VersMinor & "  build: " & ISS.VersBuild & "." & ISS.VersAlfaBeta
            Case ISS.VersAlfaBeta > 1000 And ISS.VersAlfaBeta < 2000
                ISS.VersText = "InterSOFT ERP " & ISS.VersMajor & "." & ISS.VersMinor & "    alfa: " & ISS.VersAlfaBeta & "  build: " & ISS.VersBuild
            Case ISS.VersAlfaBeta > 2000
                ISS.VersText = "InterSOFT ERP " & ISS.VersMajor & "." & ISS.VersMinor & "    beta: " & ISS.VersAlfaBeta & "  build: " & ISS.VersBuild
        End Select
        t.Start()

    End Sub


    Private Sub t_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles t.Tick

        t.Stop()

        ' Without F2 the else branch closes the form with OK, ending the splash after the delay.
        If setup Then
            panBIOS.Visible = setup
            panBIOS.Dock = DockStyle.Fill
        End If

        If setup Then
            lblSemnaturaApp.Text = "Semnătura App: " & ISS.SemnaturaApp
            lblVersiune.Text = "Versiune: " & ISS.VersText
            lblServerName.Text = "Server Name: " & ISS.ServerName
            lblBDName.Text = "DB Name: " & ISS.DataBaseName

        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Dispose()

        End If

    End Sub

    Private Sub SplashScreen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F2 Then
            setup = True
        End If
    End Sub

    Private Sub btnResetDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetDB.Click
        ' Clears only the shared names; the labels are rewritten here so the panel shows the
        ' cleared values at once.
        ISS.DataBaseName = ""
        ISS.ServerName = ""
        lblServerName.Text = "Server Name: " & ISS.ServerName
        lblBDName.Text = "DB Name: " & ISS.DataBaseName
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Dispose()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Dispose()
    End Sub

    Private Sub ApplicationTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplicationTitle.Click

    End Sub
End Class
