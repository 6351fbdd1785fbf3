Imports System.IO
Imports Xunit

Public Class LicentaTests
    <Fact>
    Public Sub PrimaPornireScrieLicentaDemoDe30DeZile()
        Dim folder = Path.Combine(Path.GetTempPath(), "lic" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim info As String = "", sec As String = ""
        Dim rez = New seldaza.IS().foo(folder, "PC|1|1|0|0|0|0", Process.GetCurrentProcess().Id, 1, IntPtr.Zero, True, info, sec)
        Assert.False(rez)
        Assert.True(File.Exists(Path.Combine(folder, "lic.is")))
        Dim parti = info.Split("|"c)
        Assert.Equal("0", parti(0))
        Dim expira = New DateTime(2012, 12, 12).AddSeconds(CLng(parti(1)))
        Assert.InRange((expira - DateTime.Now).TotalDays, 29.0, 31.0)
    End Sub
End Class
