''' <summary>
''' Holds application-wide shared state: in-memory DataTables, the logged-in user and role, version
''' fields, UI fonts and colors, and connection settings kept in My.Settings. Setting the main
''' database name or the secondary server name saves the setting at once and then registers the
''' secondary server as a linked server on the main server's master database. Connection strings are
''' built from those settings. InsertSQL turns parallel column and value lists into one literal
''' INSERT statement, formatting each value through GetStringForSQL and the date helpers. CIF and
''' IniVariabile read values from dtSocietati and dtOpApp, so those tables must be filled before
''' either is used.
''' </summary>
Public Class ISS
    ''' <summary>
    ''' Chooses the output shape of GetDateForSQL: date only, time only, date and time, or an
    ''' identifier built from the user id, a timestamp and a counter.
    ''' </summary>
    Private Enum _DateTime
        Data = 1
        Ora = 2
        DataOra = 3
        GUI = 4
    End Enum
    Public Shared dtFieldProp As New DataTable("_FieldProp")
    Public Shared dtFormProp As New DataTable("_FormProp")
    Public Shared dtTipuri As New DataTable("_Tipuri")
    Public Shared dtIcons As New DataTable("_Icons")
    Public Shared dtConcepte As New DataTable("_Concepte")
    Public Shared dtStari As New DataTable("_Stari")
    Public Shared dtProcese As New DataTable("_Procese")
    Public Shared dtSocietati As New DataTable("Societati")
    Public Shared dtTaskuri As New DataTable("Taskuri")
    Public Shared dtUserRolKeyProces As New DataTable("UserRolKeyProces")
    Public Shared dtInterogari As New DataTable("_Interogari")

    Public Shared dtUsers As New DataTable("Users")
    Public Shared dtUserRol As New DataTable("UserRol")
    Public Shared dtUserRolKey As New DataTable("UserRolKey")

    Public Shared dtOpApp As New DataTable("_OpApp")

    Public Shared ParamFisc As New DataTable("xParamFisc")

    ''' <summary>
    ''' Both ids stay at -1 until a login sets them. GetDateForSQL's GUI format puts idUser at the
    ''' front of the identifiers it builds.
    ''' </summary>
    Public Shared idUser As Integer = -1
    Public Shared idRol As Integer = -1
    Public Shared UserName As String = ""
    Public Shared RolName As String = ""
    Public Shared userDenumire As String = ""

    Public Shared codSocietateLogIn As Integer = 1



    Public Shared AppOnImplementare As Boolean = False

    Public Shared PreventClosig As Boolean = False
    Public Shared SemnaturaApp As String = "VersiuneDB: CALLARO2016"
    Public Shared VersBuild As Integer
    Public Shared VersBuildData As Integer
    Public Shared VersMajor As Integer
    Public Shared VersMinor As Integer
    Public Shared VersAlfaBeta As Integer
    Public Shared VersText As String
    Public Shared Ragnar As RagnarLothbrok
    Public Shared opAppSigrid As Boolean

    Public Shared FontMediu As New Font("Verdana", 10)
    Public Shared FontMic As New Font("Verdana", 8)

    Public Shared ColorImputSpecial As Color = Color.LightSkyBlue
    Public Shared ColorImputEditat As Color = Color.PaleGreen
    Public Shared ColorImputEditabil As Color = Color.White
    Public Shared ColorImputNoEditabil As Color = Color.LightGray
    Public Shared ColorImputErr As Color = Color.Pink

    Public Shared ColorpasContrast As Double = 0.85

    Public Shared DefaultImage As Image

    Public Shared frmFindReplace As New frmFindReplace

    Public Shared INFO As INFO

    Public Shared imputDataOraDetalii As Boolean = False

    Private Shared mesajError As String = ""
    Public Shared Property MesajEroare() As String
        Get
            Return mesajError
        End Get
        Set(value As String)
            mesajError = value
        End Set
    End Property
    ''' <summary>
    ''' Counter for the GUI identifiers. It starts at 100 and each GUI call adds one before using
    ''' it, so the first identifier ends in ".101".
    ''' </summary>
    Public Shared UserCount As Integer = 100


#Region "My.Settings"
    ''' <summary>
    ''' Each setter in this region writes straight to My.Settings and calls Save, so a change is
    ''' written out at once and not at application exit.
    ''' </summary>
    Public Shared Property ServerName As String
        Get
            Return My.Settings.ServerName
        End Get
        Set(value As String)
            My.Settings.ServerName = value
            My.Settings.Save()
        End Set
    End Property
    Public Shared Property DataBaseName As String
        Get
            Return My.Settings.DataBaseName
        End Get
        Set(value As String)
            My.Settings.DataBaseName = value
            My.Settings.Save()

            ' Runs after the save so that SetServersLInk reads the stored values through the
            ' getters.
            SetServersLInk()
        End Set
    End Property
    Public Shared Property ServerNameSIGRID As String
        Get
            Return My.Settings.srvSigrid
        End Get
        Set(value As String)
            My.Settings.srvSigrid = value
            My.Settings.Save()

            SetServersLInk()
        End Set
    End Property
    ''' <summary>
    ''' Does nothing unless both server names are non-empty and different. It connects to master on
    ''' the main server and adds the secondary server as a linked server only if no sys.servers row
    ''' has that data_source yet. The login mapping is added on every run. An error in either
    ''' command shows a message box, but an error from Open is not caught here.
    ''' </summary>
    Private Shared Sub SetServersLInk()
        If ServerName <> ServerNameSIGRID And ServerName <> "" And ServerNameSIGRID <> "" Then
            Dim cnMaster As New SqlClient.SqlConnection(GetCnnStringMaster(ServerName))
            Dim cmdMaster As New SqlClient.SqlCommand("", cnMaster)
            cmdMaster.Parameters.AddWithValue("@srv", ServerNameSIGRID)
            cnMaster.Open()
            Try
                cmdMaster.CommandText = "SELECT Count(name) FROM sys.servers WHERE data_source=@srv"
                If cmdMaster.ExecuteScalar = 0 Then
                    cmdMaster.CommandText = "EXEC sp_addlinkedserver @server=@srv"
                    cmdMaster.ExecuteNonQuery()
                End If
                cmdMaster.CommandText = "EXEC sp_addlinkedsrvlogin @rmtsrvname = @srv, @useself = 'false', @locallogin = 'sa', @rmtuser = 'sa', @rmtpassword = '<db-password>'"
                cmdMaster.ExecuteNonQuery()
            Catch ex As Exception
                MsgBox("E1 " & ex.Message)
            End Try
            cnMaster.Close()
        End If

    End Sub
    Public Shared Property DataBaseNameSIGRID As String
        Get
            Return My.Settings.dbSigrid
        End Get
        Set(value As String)
            My.Settings.dbSigrid = value
            My.Settings.Save()
        End Set
    End Property
    Public Shared Property FolderGarneTo_Date As String
        Get
            Return My.Settings.FolderSQL
        End Get
        Set(value As String)
            My.Settings.FolderSQL = value
            My.Settings.Save()
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Cache for CIF. Nothing means not computed yet, and once set it is never cleared, so later
    ''' changes to dtSocietati are not picked up.
    ''' </summary>
    Private Shared _cIF As String = Nothing
    ''' <summary>
    ''' Takes the first Societati row whose type is 20. It uppercases the CIF, removes "RO" and
    ''' trims it, so "ro 123" becomes "123". A non-numeric result, or no matching row, falls back to
    ''' 11111111.
    ''' </summary>
    Public Shared ReadOnly Property CIF As String
        Get
            If IsNothing(_cIF) Then
                If dtSocietati.Select("Societati_IdObiectTipuri=20").Length > 0 Then
                    Dim s As String = dtSocietati.Select("Societati_IdObiectTipuri=20")(0).Item("Societati_CIF").ToString.ToUpper.Replace("RO", "").Trim
                    If Not IsNumeric(s) Then
                        MsgBox("CUI societate trebuie să fie numeric, acum este: " & s)
                        s = 11111111
                    End If
                    _cIF = s
                Else
                    _cIF = 11111111
                End If
            End If
            Return _cIF
        End Get
    End Property

    ''' <summary>
    ''' Upgrade copies user settings from the previous application version. The flag is then cleared
    ''' so that this happens only once per version.
    ''' </summary>
    Public Shared Sub UpdateMySettings()
        If My.Settings.MustSetUpdate Then
            My.Settings.Upgrade()
            My.Settings.MustSetUpdate = False
        End If
    End Sub
    ''' <summary>
    ''' Builds an SQL Server connection string with pooling on for any server and database. The
    ''' three functions below do the same for the stored main settings, for master, and for the
    ''' secondary settings.
    ''' </summary>
    Public Shared Function GetCnnString(server As String, dbName As String) As String
        Return "Data Source=" & server & ";" & _
            "Initial Catalog=" & dbName & ";" & _
            "User ID=sa;" & _
            "Password=<db-password>;" & _
            "Pooling=True;"
    End Function
    Public Shared Function GetCnnStringCALLARO() As String
        Return "Data Source=" & ServerName & ";" & _
            "Initial Catalog=" & DataBaseName & ";" & _
            "User ID=sa;" & _
            "Password=<db-password>;" & _
            "Pooling=True;"
    End Function
    Public Shared Function GetCnnStringMaster(server) As String
        Return "Server =" & server & ";" & _
            "Initial Catalog=master;" & _
            "User ID=sa;" & _
            "Password=<db-password>;" & _
            "Pooling=True;"
    End Function
    Public Shared Function GetCnnStringSigrid() As String
        Return "Data Source=" & ServerNameSIGRID & ";" & _
            "Initial Catalog=" & DataBaseNameSIGRID & ";" & _
            "User ID=sa;" & _
            "Password=<db-password>;" & _
            "Pooling=True;"
    End Function

#Region "Insert SQL"
    ''' <summary>
    ''' coloane and valori are matched by index. Each column name goes into the column list, and the
    ''' formatted value at the same index goes into VALUES. Because valori holds Strings, every
    ''' value takes the String branch of GetStringForSQL and becomes an N'...' literal.
    ''' </summary>
    Private Shared Sub InsertSQL(tabel As String, coloane As List(Of String), valori As List(Of String))
        Dim cn As New SqlClient.SqlConnection(ISS.GetCnnStringCALLARO)
        Dim cmd As New SqlClient.SqlCommand
        Dim sqlCmd As String

        Dim sqlCmd1 As String = "INSERT INTO " & tabel & "("
        Dim sqlCmd2 As String = " VALUES("
        For i As Integer = 0 To coloane.Count - 1
            Dim strValue As String = GetStringForSQL(valori(i))
            ' Index 0 adds no leading comma. For example, columns a and b with values x and y give
            ' "INSERT INTO t(a, b) VALUES(N'x', N'y')".
            Select Case i
                Case 0
                    sqlCmd1 &= coloane(i).ToString

                    sqlCmd2 &= strValue
                Case Is > 0
                    sqlCmd1 &= ", " & coloane(i).ToString

                    sqlCmd2 &= ", " & strValue
            End Select
        Next
        sqlCmd1 &= ")"
        sqlCmd2 &= ")"

        sqlCmd = sqlCmd1 & sqlCmd2

        cmd.CommandType = CommandType.Text
        cmd.Connection = cn
        cmd.CommandText = sqlCmd

        cn.Open()
        Try
            cmd.ExecuteNonQuery()
        Finally
            cn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Turns a value into an SQL literal chosen by its runtime type. For an unhandled type it shows
    ''' a message and returns Nothing.
    ''' </summary>
    Private Shared Function GetStringForSQL(objValue As Object) As String
        Dim ret As String = ""

        Select Case objValue.GetType
            Case GetType(DateTime)
                ret = "'" & ISS.GetDateForSQL(objValue, _DateTime.DataOra) & "'"
            Case GetType(Date)
                ret = "'" & ISS.GetDateForSQL(objValue, _DateTime.Data) & "'"
            Case GetType(TimeSpan)
                ret = "'" & ISS.GetTimeSpanForSQL(objValue) & "'"

            Case GetType(String)
                ' Single quotes are doubled, so O'Neil becomes N'O''Neil'.
                ret = "N'" & objValue.ToString.Replace("'", "''") & "'"
            Case GetType(Integer)
                ret = objValue.ToString
            Case GetType(Double)
                ' A comma decimal separator from the current culture becomes a dot, so 3,5 is sent
                ' as '3.5'.
                ret = "'" & objValue.ToString.Replace(",", ".") & "'"
            Case GetType(Boolean)
                ' CInt on a Boolean gives -1 for True and 0 for False.
                ret = CInt(objValue).ToString

            Case GetType(DBNull)
                ret = "NULL"

            Case Else
                MsgBox(objValue.GetType.ToString & " nu este tratată în UpdateDataRow()")
                Return Nothing
        End Select
        Return ret
    End Function
    ''' <summary>
    ''' Month, day, hour, minute and second are padded to two digits. For example, month 7 and
    ''' minute 5 give "07" and "05", while 11 stays "11".
    ''' </summary>
    Private Shared Function GetDateForSQL(data As DateTime, retur As _DateTime) As String
        Dim dataStr As String = data.Year.ToString
        Dim lunaStr As String
        If data.Month < 10 Then
            lunaStr = "0" & data.Month
        Else
            lunaStr = data.Month.ToString
        End If
        Dim zi As String
        If data.Day < 10 Then
            zi = "0" & data.Day
        Else
            zi = data.Day.ToString
        End If
        Dim hour As String
        If data.Hour < 10 Then
            hour = "0" & data.Hour
        Else
            hour = data.Hour.ToString
        End If
        Dim minute As String
        If data.Minute < 10 Then
            minute = "0" & data.Minute
        Else
            minute = data.Minute.ToString
        End If
        Dim second As String
        If data.Second < 10 Then
            second = "0" & data.Second
        Else
            second = data.Second.ToString
        End If

        Select Case retur
            Case _DateTime.Data
                Return data.Year & "-" & lunaStr & "-" & zi
            Case _DateTime.DataOra
                Return data.Year & "-" & lunaStr & "-" & zi & " " & _
                    hour & ":" & minute & ":" & second
            Case _DateTime.Ora
                Return hour & ":" & minute & ":" & second
            Case _DateTime.GUI
                ' The increment and read of the shared counter happen in a single call, so each
                ' identifier in one process run gets a distinct suffix, for example
                ' "5.<yyyyMMddHHmmss>.101" for user 5.
                UserCount += 1
                Return idUser.ToString & "." & _
                    dataStr & lunaStr & zi & _
                    hour & minute & second & "." & _
                    UserCount
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Hours and minutes are not padded, so 9 hours 5 minutes gives "9:5". Seconds and days are
    ''' dropped.
    ''' </summary>
    Private Shared Function GetTimeSpanForSQL(hour As TimeSpan) As String
        Return hour.Hours & ":" & hour.Minutes
    End Function
#End Region


    ''' <summary>
    ''' Reads the row with primary key 1 from dtOpApp and stores its Valoare column in opAppSigrid.
    ''' A missing key, a missing row or a value that will not convert is caught, shown, and reported
    ''' by returning False.
    ''' </summary>
    Public Shared Function IniVariabile() As Boolean
        Try
            opAppSigrid = dtOpApp.Rows.Find(1)("Valoare")
        Catch ex As Exception
            MsgBox("E4 " & ex.Message)
            Return False
        End Try
        Return True
    End Function

End Class
''' <summary>
''' Both members are declared without a type, so they hold values of type Object.
''' </summary>
Public Structure RagnarLothbrok
    Public Lic_Mode
    Public Lic_Data
End Structure
