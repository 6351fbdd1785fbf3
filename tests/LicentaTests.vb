Imports System.IO
Imports Microsoft.Win32
Imports Xunit

' The licence tests share lic.is folders and the user's registry marker (the mark IS.foo leaves after a
' passed check), so they run alone, one after another. Each one works in a folder of its own and puts
' the marker back as it found it. A first run with the marker set would end this process (IS.foo kills
' it), so the tests clear the marker first.
<CollectionDefinition("Licenta", DisableParallelization:=True)>
Public Class LicentaColectie
End Class

<Collection("Licenta")>
Public Class LicentaTests
    Implements IDisposable

    Const Cheie As String = "Microsoft\Event Manager"
    ReadOnly marcajVechi As Object
    ReadOnly folderVechi As String = seldaza.valloch.Folder

    Public Sub New()
        Using k = Registry.CurrentUser.OpenSubKey(Cheie, True)
            If k IsNot Nothing Then
                marcajVechi = k.GetValue("EventID")
                If marcajVechi IsNot Nothing Then k.DeleteValue("EventID")
            End If
        End Using
        seldaza.valloch.Folder = Path.Combine(Path.GetTempPath(), "lic" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(seldaza.valloch.Folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Using k = Registry.CurrentUser.CreateSubKey(Cheie)
            If marcajVechi Is Nothing Then k.DeleteValue("EventID", False) Else k.SetValue("EventID", marcajVechi)
        End Using
        Directory.Delete(seldaza.valloch.Folder, True)
        seldaza.valloch.Folder = folderVechi
    End Sub

    Shared Function Secunde(d As DateTime) As Long
        Return CLng(Math.Ceiling((d - New DateTime(2012, 12, 12)).TotalSeconds))
    End Function

    ' A demo record written through IS.foo's own write mode, as a start of the program would find it;
    ' its build is the program's (seldaza's own here, since the tests pass no form).
    Shared Sub ScrieDemo(masina As String, inceput As DateTime, sfarsit As DateTime, vazut As DateTime)
        Dim build = GetType(seldaza.valloch).Assembly.GetName().Version.Build
        Dim rec = String.Join("|", masina, build, "1", "0", Secunde(inceput), Secunde(sfarsit), Secunde(vazut), "CALLARO")
        Dim a As String = "", b As String = ""
        Call New seldaza.IS().foo(seldaza.valloch.Folder, rec, 0, 0, IntPtr.Zero, False, a, b)
    End Sub

    Shared Function Porneste(rc As seldaza.RagnarChild) As seldaza.INFO
        Dim info As New seldaza.INFO
        Dim lic As New seldaza.valloch(IntPtr.Zero, Nothing, rc, info)
        Return info
    End Function

    Shared Function Permis(i As seldaza.INFO) As Boolean
        Return i.LicCapacitate AndAlso i.LicDataIniOK AndAlso i.LicDataCurentaOK AndAlso i.LicCorelatReg
    End Function

    <Fact>
    Public Sub PrimaPornireDaDemoDe30DeZileSiADouaOCiteste()
        Dim rc As New seldaza.RagnarChild
        Dim info = Porneste(rc)
        Assert.True(File.Exists(seldaza.valloch.LicFile))
        Assert.Equal(0, rc.boyOrgirl)
        Assert.Equal(DateTime.Now.AddDays(30).ToString("yyMMdd"), rc.birthDate)
        Assert.True(Permis(info) AndAlso info.LicInTermen)

        ' The next start reads the demo back (its padding included), passes and sets the marker.
        Dim rc2 As New seldaza.RagnarChild
        Dim info2 As New seldaza.INFO
        Dim lic As New seldaza.valloch(IntPtr.Zero, Nothing, True, rc2, info2)
        Assert.True(Permis(info2))
        Assert.Equal(rc.birthDate, rc2.birthDate)
        Assert.NotNull(Registry.GetValue("HKEY_CURRENT_USER\" & Cheie, "EventID", Nothing))
    End Sub

    <Fact>
    Public Sub DemoExpiratEsteRefuzat()
        ScrieDemo(Environment.MachineName, DateTime.Now.AddDays(-40), DateTime.Now.AddDays(-10), DateTime.Now.AddDays(-11))
        Dim rc As New seldaza.RagnarChild
        Dim info = Porneste(rc)
        Assert.False(info.LicDataCurentaOK)
        Assert.False(Permis(info))
        Assert.Equal(0, rc.boyOrgirl)
    End Sub

    <Fact>
    Public Sub LicentaDeLaAltCalculatorEsteRefuzata()
        ScrieDemo(New String("x"c, Environment.MachineName.Length + 20), DateTime.Now.AddDays(-1), DateTime.Now.AddDays(29), DateTime.Now.AddDays(-1))
        Dim info = Porneste(New seldaza.RagnarChild)
        Assert.False(info.LicCapacitate)
        Assert.False(Permis(info))
    End Sub

    <Fact>
    Public Sub LicIsTaiatEsteRefuzat()
        ScrieDemo(Environment.MachineName, DateTime.Now.AddDays(-1), DateTime.Now.AddDays(29), DateTime.Now.AddDays(-1))
        File.WriteAllText(seldaza.valloch.LicFile, File.ReadAllText(seldaza.valloch.LicFile).Substring(0, 32))
        Assert.False(Permis(Porneste(New seldaza.RagnarChild)))
    End Sub

    <Fact>
    Public Sub CeasDatInapoiEsteRefuzat()
        ScrieDemo(Environment.MachineName, DateTime.Now.AddDays(2), DateTime.Now.AddDays(32), DateTime.Now.AddDays(2))
        Dim info = Porneste(New seldaza.RagnarChild)
        Assert.False(info.LicDataIniOK)
        Assert.False(Permis(info))
    End Sub

    <Fact>
    Public Sub LicIsVechiPusLaLocEsteRefuzat()
        ' lic.is last seen five days ago, while the marker says the program passed the check just now.
        ScrieDemo(Environment.MachineName, DateTime.Now.AddDays(-10), DateTime.Now.AddDays(20), DateTime.Now.AddDays(-5))
        Registry.SetValue("HKEY_CURRENT_USER\" & Cheie, "EventID", Secunde(DateTime.Now).ToString())
        Dim info = Porneste(New seldaza.RagnarChild)
        Assert.False(info.LicCorelatReg)
        Assert.False(Permis(info))
    End Sub
    <Fact>
    Public Sub OCopieInPlusFataDeLicentaEsteRefuzata()
        ' lic.is allows one copy; two copies of the program run under Mono when the check counts them.
        ScrieDemo(Environment.MachineName, DateTime.Now.AddDays(-1), DateTime.Now.AddDays(29), DateTime.Now.AddDays(-1))
        Dim copii = Enumerable.Range(0, 2).Select(Function(i) Process.Start(New ProcessStartInfo("mono", "CALLARO.exe") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory})).ToList()
        Try
            ' Until its exec, a copy's command line is still this process's.
            Asteapta(Function() copii.All(Function(c) File.ReadAllText("/proc/" & c.Id & "/cmdline").Contains("CALLARO.exe")), 10)
            Dim info = Porneste(New seldaza.RagnarChild)
            Assert.False(info.LicCapacitate)
            Assert.False(Permis(info))
        Finally
            For Each c In copii
                c.Kill()
                c.WaitForExit()
            Next
        End Try
    End Sub
End Class
