''' <summary>
'''   Specify the FTP address per each project
''' </summary>
Public NotInheritable Class AssemblyFtpAddressAttribute
    Inherits Attribute

    ''' <summary>
    ''' Set once by the constructor and only read afterwards.
    ''' </summary>
    Private _ftp As String
    Public Sub New(p As String)
        _ftp = p
    End Sub

    Public ReadOnly Property FtpAddress As String
        Get
            Return _ftp
        End Get
    End Property


End Class
