Imports System.IO
Imports Microsoft.Win32
Imports appShared
Imports torvaTia.IST_PUB
Imports Xunit

' The tests share the program's static state (ISS, the licence folder, the database), so they run
' one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Brings the program's shared state up the way its start does: SplashScreen's licence check (a
''' first run in a folder of the test run, so a demo), the version numbers, then
''' isComune.IniAppShared against the database stand-in, and the user that frmLogin lets in.
''' </summary>
Public Module Pornire
    Private pornit As Boolean

    ''' <summary>The licence folder of the run (its lic.is holds the first run's demo).</summary>
    Public FolderLicentaTeste As String

    Public Sub Porneste()
        If pornit Then Return
        Dim rc As New seldaza.RagnarChild
        Dim info As New seldaza.INFO
        ' A first run on a machine whose registry already holds the marker ends the process (IS.foo),
        ' so the marker is cleared for this first run and put back afterwards.
        Const Cheie As String = "Microsoft\Event Manager"
        Dim marcaj As Object = Nothing
        Using k = Registry.CurrentUser.CreateSubKey(Cheie)
            marcaj = k.GetValue("EventID")
            k.DeleteValue("EventID", False)
        End Using
        Dim folderLicenta = seldaza.valloch.Folder
        seldaza.valloch.Folder = Path.Combine(Path.GetTempPath(), "callaro-teste-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(seldaza.valloch.Folder)
        FolderLicentaTeste = seldaza.valloch.Folder
        Try
            Dim lic As New seldaza.valloch(IntPtr.Zero, Nothing, rc, info)
        Finally
            seldaza.valloch.Folder = folderLicenta
            Using k = Registry.CurrentUser.CreateSubKey(Cheie)
                If marcaj Is Nothing Then k.DeleteValue("EventID", False) Else k.SetValue("EventID", marcaj)
            End Using
        End Try
        ISS.INFO = info
        ISS.Ragnar.Lic_Mode = rc.boyOrgirl
        ISS.Ragnar.Lic_Data = rc.birthDate

        Dim ver = New Utile().GetAssemblyVersion("CALLARO.exe")
        ISS.VersMajor = ver.Major
        ISS.VersMinor = ver.Minor
        ISS.VersBuild = ver.Build
        ISS.VersAlfaBeta = ver.Revision

        ' A stand-in started on a port of its own (stubs/sqlserver/start with SQLSERVER_STANDIN_PORT).
        Dim port = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_PORT")
        If Not String.IsNullOrEmpty(port) Then ISS.ServerName = "127.0.0.1," & port
        ' The settings file of the test runs is one for every run on this machine: the database and
        ' SIGRID as shipped (SIGRID on the program's own server, so no link), whatever a run left.
        ISS.ServerNameSIGRID = ISS.ServerName
        ISS.DataBaseNameSIGRID = "SIGRID"
        ISS.DataBaseName = "CALLARO"
        ' The data folder (backups, declarations, import projects) under the tests' own HOME (tests/run),
        ' not the user's.
        ISS.FolderGarneTo_Date = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "GarneTo-Date")
        Directory.CreateDirectory(Path.Combine(ISS.FolderGarneTo_Date, "SQL_CALLARO"))
        Dialoguri.PornestePaza()
        If Not New CALLARO.CALLARO_PUB.isComune().IniAppShared() Then Throw New InvalidOperationException("IniAppShared")
        ' The user frmLogin lets in (LoginApp's OK branch).
        Dim admin = ISS.dtUsers.Select("username='admin'")(0)
        ISS.idUser = admin("Id")
        ISS.UserName = admin("username")
        ISS.idRol = admin("IdRol")
        ISS.AppOnImplementare = False
        pornit = True
    End Sub
End Module
