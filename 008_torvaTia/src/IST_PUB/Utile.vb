Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Management
Imports System.Security.AccessControl
Imports ActiveDatabaseSoftware.ActiveQueryBuilder
Imports appShared


Namespace IST_PUB
''' <summary>Interogarile listelor din care frmAddFromList alege (frmNod).</summary>
Public Enum Liste
    Interogari = 4
    Icons = 501250
    Acces = 501251
End Enum
''' <summary>Codurile de incadrare B1_1 din D112.</summary>
Public Class cod_incasare
    ''' <summary>
    ''' Public Const values are copied into every caller at compile time, so changing a number here
    ''' takes effect elsewhere only after the code that uses it is rebuilt.
    ''' </summary>
    Public Const pensionar_scutit_constructii As Integer = 25
    Public Const platit_ZLSC As Integer = 31
    Public Const ziarist As Integer = 32
    Public Const platit_ZLSC_ANAF As Integer = 39
    Public Const pensionar_art_104 As Integer = 52
End Class
''' <summary>
''' Groups database, file, reflection, conversion and form-layout helpers. Almost every method reads
''' its connection strings and shared tables (dtIcons, dtFieldProp, dtFormProp, dtConcepte, dtStari)
''' from ISS instead of from instance fields, so separate Utile instances behave the same way. Most
''' database helpers open a fresh SqlConnection for each call and close it before returning.
''' </summary>
Public Class Utile

    Private dv As New DataView()

    ''' <summary>
    ''' Up is -1 and Down is 1, so the value can be added straight to a position index to move one
    ''' step in that direction.
    ''' </summary>
    Public Enum UpDown
        Up = -1
        Down = 1
    End Enum

    ''' <summary>
    ''' Members have no explicit values, so declaration order fixes the numbers, starting with
    ''' NoConstr = 0. GetNewIdFieldProp writes these numbers into the cmConstr_* columns, so
    ''' inserting or reordering members would change the meaning of rows already saved.
    ''' </summary>
    Public Enum _Constrangeri
        NoConstr
        NrOarecare
        NrPozitiv
        NrInt
        NrIntPozitiv
        Alfabetic
        CNP
        DataNastere
        CodPostal
        ContBanca
        CUI
        IBAN
        [Decimal]
        Decimal3Zec
        [Integer]
        Variab
    End Enum

    ''' <summary>
    ''' Tipurile de campuri pentru inputul datelor in interogare
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum _ModImput
        ''' <summary>
        ''' Values are explicit and leave gaps (7, 14 and 16 to 19 are not used). GetNewIdFieldProp
        ''' stores Editable into cmModImput as a number, so stored rows map back to a mode only
        ''' through these exact values.
        ''' </summary>
        Editable = 0
        NotEditable = 1
        ' From lista
        ' CodImput: ID-ul
        ' StrImput: numele listei cu toate optiunile, separate prin virgula
        Lista = 2

        ' From tabel
        ' CodImput: Numele tabelei
        ' StrImput: CodImput."DenumireCamp"
        Tabel = 3
        Data = 4
        Ora = 5

        ' CodImput: Numele param.
        ' StrImput: Comanda
        DataOra = 6

        Bool = 8
        DataLuna = 9
        Serie = 10

        ' CodImput: Codul
        ' StrImput: PathDefault
        Path = 11

        'CodImput Numele tabelei de LEGATURA
        'StrImput: CampCod
        ' Observatie : pentru modo Tabel si Tabel editabil se va face Insert din intrerogere in tabela legaturii
        '            : daca mai sunt si alte CampuriPredefinite ele se vor valoriza prin comanda de Insert
        TabelEditabil = 12
        MemoText = 13

        Culoare = 15

        BoolReadOnly = 20

    End Enum


    ''' <summary>
    ''' Each member's value equals the icon edge length in pixels, so it can be passed directly as a
    ''' size.
    ''' </summary>
    Public Enum _IcoSize
        S16 = 16
        S24 = 24
        S32 = 32
    End Enum


    ''' <summary>
    ''' TextBoxNumericCellTemplate is an alias with the same value as Text (0), so the two cannot be
    ''' told apart at run time, including in Select Case.
    ''' </summary>
    Public Enum _CellTemplate
        Text
        Ico
        TextBoxNumericCellTemplate = Text
    End Enum

    ''' <summary>
    ''' GetDateForSQL handles only Data, Ora, DataOra and GUI. Every other member here is an alias
    ''' that shares one of those values and therefore produces the same string.
    ''' </summary>
    Public Enum _ReturnDateTime
        Data = 1
        Ora = 2
        DataOra = 3
        GUI = 4
        ' Alte nume sub care apelantii cer aceleasi formate.
        DataOnly = Data
        DateOnly = Data
        [Date] = Data
        DataScurta = Data
        DataHandPunct = Data
        ZiCurentaFormatUniversal = Data
        _pDataSistem = Data
        DataSiOraSQL = DataOra
    End Enum

    ''' <summary>
    ''' ExecuteScalarSQL remaps Id, Value, DOAR_CONTINUT, ColoanaValoare, Suma, MaxValue,
    ''' MaxOfColumnValue and UltimPlusUn. Every other member's name is written into the query as the
    ''' SQL function, so renaming COUNT, MAX or MIN changes the generated SQL.
    ''' </summary>
    Public Enum _SelectScalar
        COUNT
        MAX
        MIN
        FIRST
        Id
        Value
        DOAR_CONTINUT
        ColoanaValoare
        Suma
        MaxValue
        MaxOfColumnValue
        UltimPlusUn
    End Enum

    Public Enum _TipRaport
        StatPlataLichidare = 110
        StatPlataAvans = 111
        Salariat = 112
        SalariatiToti = 113
    End Enum

    Public Enum _modGrid
        UpdateInterogre = 0
        Filtru = 1
    End Enum
    '--------------------------------------------------------------------------------
    'arhitectura si toolstrip
    '----------------------------------------------------------------------------------


    ''' <summary> verifica existenta bazei de date cu setarile selectate
    ''' </summary>
    ''' <param name="server"></param>
    ''' <param name="dbName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function VerificareCnnDB(ByVal server As String, ByVal dbName As String, ByVal reset As Boolean) As Boolean

        ' The connection is first built from server and dbName, but its ConnectionString is
        ' replaced below before Open, so the test uses the server and database currently held in
        ' ISS.
        Dim cnn As SqlConnection = New SqlConnection(ISS.GetCnnString(server, dbName))


        VerificareCnnDB = False
        ' Or (not OrElse) reads both properties. If either is empty, the method shows the message
        ' and returns False without trying to connect.
        If ISS.ServerName = "" Or ISS.DataBaseName = "" Then
            msgErrEx("Baza de date nu este selectată", "")
            VerificareCnnDB = False
        Else

            ' Appending Connect Timeout=5 limits the open attempt to five seconds, so an
            ' unreachable server fails quickly instead of waiting for the provider's default
            ' timeout.
            cnn.ConnectionString = ISS.GetCnnStringCALLARO & "Connect Timeout=5;"
            Try
                ' Opening and closing at once is the whole test. Success means the server answered
                ' and the login can open the database.
                cnn.Open()
                cnn.Close()
                Return True
            Catch ex As Exception
                msgErrEx("1.Conectare eșuată la baza de date (5): " + ISS.ServerName + "; " & ISS.DataBaseName, ex)
                VerificareCnnDB = False
                ' SqlConnection.Close is allowed on a connection that never opened, so the failure
                ' path can call it unconditionally.
                cnn.Close()
            End Try
        End If

    End Function

    ''' <summary>
    ''' Reads column Explicatii of row Id = 0 in _OpApp and returns True only when it equals
    ''' SemnaturaStructuraDB. DoMesaj controls only whether mismatches and errors are shown; the
    ''' returned value is the same either way.
    ''' </summary>
    Function VerificareStructuraDB(ByVal server As String, ByVal dbName As String, ByVal SemnaturaStructuraDB As String, ByVal DoMesaj As Boolean) As Boolean

        Dim cnn As SqlConnection = New SqlConnection(ISS.GetCnnString(server, dbName))

        Dim cmdTest As SqlCommand = New SqlCommand("SELECT Explicatii FROM _OpApp WHERE Id = 0", cnn)
        Dim semnatura As String
        VerificareStructuraDB = False
        Try
            cnn.Open()
            ' ExecuteScalar returns an Object. A DBNull cannot convert to String and throws, which
            ' the Catch below turns into False, the same result as a mismatch.
            semnatura = cmdTest.ExecuteScalar
            If semnatura = SemnaturaStructuraDB Then
                cnn.Close()
                VerificareStructuraDB = True
            Else

                If DoMesaj Then
                    MsgBox("Verificare structură bază de date" & SemnaturaStructuraDB & ". " & vbCrLf & _
                       "Semnătură eronată: [" & semnatura & "]")
                End If

                cnn.Close()
                VerificareStructuraDB = False
            End If

        Catch ex As Exception
            If DoMesaj Then
                msgErrEx("Verificare structură bază de date" & SemnaturaStructuraDB & ". ", ex, MethodBase.GetCurrentMethod())
            End If
            cnn.Close()
            VerificareStructuraDB = False
        End Try

    End Function

    ''' <summary> Verifica existenta folderului GarneTo-Date si daca nu exista il creeaza.
    '''  Verifica existenta subfolderului SQL_CALLARO si daca nu exista il creeaza: GarneTo-Date\SQL_CALLARO
    ''' </summary>
    ''' <remarks>Setare propery ISS.FolderGarneTo_Date</remarks>
    Function VerificareFolderGarneTo_Date() As Boolean
        ' ISS.FolderGarneTo_Date holds the parent GarneTo-Date folder, and the working folder is
        ' its SQL_CALLARO child. On success the property is set back to the parent of whatever
        ' working folder was chosen.
        Dim FolderGarneTo As String = ISS.FolderGarneTo_Date & "\SQL_CALLARO"
        Dim spatiuOK As Boolean = False

        ' The drive scan runs only when the stored working folder does not exist. Otherwise
        ' execution goes straight to creating Backup and setting permissions.
        If (FolderGarneTo = "") OrElse Not (IO.Directory.Exists(FolderGarneTo)) Then
            Try
                FolderGarneTo = ""
                Dim SpatiuSys As String = ""
                Dim SpacePrime As New List(Of String)
                Dim Msgdsp As String = ""

                ' Creeam lista cu spatiile disponibile
                'SYSTEM DRIVE

                SpatiuSys = IO.Path.GetPathRoot(System.Environment.SystemDirectory & IO.Path.DirectorySeparatorChar)
                ' SpatiuSys starts as the root of the drive holding the system directory (for
                ' example "C:\"). It is compared with each DriveInfo.Name, then overwritten as
                ' "root-freeGB" when that drive is met.
                Dim DrivesDrives() As System.IO.DriveInfo
                DrivesDrives = System.IO.DriveInfo.GetDrives()

                ' Every drive is visited in enumeration order. Fixed non-system drives are
                ' collected in SpacePrime, the system drive updates SpatiuSys, and other drive
                ' types are skipped entirely. The first visited drive that already has a
                ' GarneTo-Date folder ends the scan, and SQL_CALLARO is created under it if
                ' absent.
                For ii As Integer = 0 To UBound(DrivesDrives)
                    If Not (DrivesDrives(ii).Name = SpatiuSys) AndAlso DrivesDrives(ii).DriveType = IO.DriveType.Fixed Then

                        ' Free bytes divided by 1073741824 (2^30) and rounded give whole GB. For
                        ' example, 128849018880 bytes / 1073741824 = 120, so the entry reads
                        ' "D:\-120", root and size joined by a dash.
                        SpacePrime.Add(DrivesDrives(ii).Name & "-" & Math.Round(DrivesDrives(ii).TotalFreeSpace / 1073741824, 0))

                    ElseIf DrivesDrives(ii).Name = SpatiuSys Then
                        SpatiuSys = DrivesDrives(ii).Name & "-" & Math.Round(DrivesDrives(ii).TotalFreeSpace / 1073741824, 0)
                    Else
                        Continue For
                    End If
                    Msgdsp = Msgdsp & vbCrLf & DrivesDrives(ii).Name & " => " & Math.Round(DrivesDrives(ii).TotalFreeSpace / 1073741824, 0) & " GB"
                    Dim cale As String = DrivesDrives(ii).Name
                    ' The system drive reaches this check too, so an existing GarneTo-Date on it
                    ' is reused like one on any other fixed drive.
                    If IO.Directory.Exists(cale & "GarneTo-Date\") Then
                        If Not IO.Directory.Exists(cale & "GarneTo-Date\SQL_CALLARO") Then
                            My.Computer.FileSystem.CreateDirectory(cale & "GarneTo-Date\SQL_CALLARO")
                        End If
                        FolderGarneTo = cale & "GarneTo-Date\SQL_CALLARO"
                        Exit For
                    End If
                Next

                ' No existing folder was found. The folder is created on the first non-system
                ' fixed drive with more than 2 GB free, in scan order, and only then on the system
                ' drive under the same limit.
                If FolderGarneTo = "" Then
                    Try
                        For Each locDisk As String In SpacePrime

                            ' Field 1 after splitting on "-" is the free size. "D:\-3" gives 3 >
                            ' 2, so D:\GarneTo-Date\SQL_CALLARO is created there. "D:\-2" is
                            ' skipped because the comparison is strict.
                            If CInt(locDisk.Split("-")(1)) > 2 Then
                                ' Directory.CreateDirectory creates both missing levels in one
                                ' call and returns the DirectoryInfo whose FullName becomes the
                                ' working folder.
                                FolderGarneTo = IO.Directory.CreateDirectory(locDisk.Split("-")(0) & "GarneTo-Date\SQL_CALLARO").FullName
                                Exit For
                            End If
                        Next

                        If FolderGarneTo = "" Then
                            ' If the system drive never appeared in the enumeration, SpatiuSys has
                            ' no "-size" part, the index throws, and the Catch below returns
                            ' False.
                            If CInt(SpatiuSys.Split("-")(1)) > 2 Then
                                FolderGarneTo = IO.Directory.CreateDirectory(SpatiuSys.Split("-")(0) & "GarneTo-Date\SQL_CALLARO").FullName
                            Else
                                MsgBox("3.Creare folder GarneTo-Date: Spațiu pe HDD indisponibil" + Msgdsp)
                                ' Clearing the stored path on each failure leaves ISS showing that
                                ' no data folder is available.
                                ISS.FolderGarneTo_Date = ""
                                Return False
                            End If
                        End If

                    Catch ex As Exception
                        MsgBox("3.Creare folder GarneTo-Date: " & vbCrLf & ex.Message)
                        ISS.FolderGarneTo_Date = ""
                        Return False
                    End Try
                End If
            Catch ex As Exception
                MsgBox("3.Creare folder GarneTo-Date: " & vbCrLf & ex.Message)
                ISS.FolderGarneTo_Date = ""
                Return False
            End Try
        End If

        ' Backup is checked on every call, including when the folder already existed, so it is
        ' present after any successful return.
        If Not IO.Directory.Exists(FolderGarneTo & "\Backup") Then
            My.Computer.FileSystem.CreateDirectory(FolderGarneTo & "\Backup")
        End If

        ' SetDrepturiFolder shows its own error dialog. Its Boolean result is not used here, so
        ' this method's return value reflects only the folder steps.
        SetDrepturiFolder(FolderGarneTo)
        ' Stores the parent: "D:\GarneTo-Date\SQL_CALLARO" becomes "D:\GarneTo-Date", the form the
        ' first line of this method appends "\SQL_CALLARO" to.
        ISS.FolderGarneTo_Date = IO.Directory.GetParent(FolderGarneTo).FullName
        Return True
    End Function

    ''' <summary>
    ''' Lets the user pick one or more image files and adds one _Icons row for each, then saves the
    ''' table and reloads ISS.dtIcons. IcoName has three roles: numeric text becomes the row Id,
    ''' other text becomes the ico name, and an empty value means the file name is used.
    ''' </summary>
    Function InsertToTableIcons(Optional ByVal IcoName As String = "") As Boolean
        Dim fd As OpenFileDialog = New OpenFileDialog
        fd.Multiselect = True
        fd.Title = IcoName
        ' Cancelling returns False before any table is loaded. GetImageSql then falls back to
        ' ISS.DefaultImage.
        If fd.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return False

        ' The whole _Icons table is loaded so new rows can be appended and sent later by the
        ' INSERT that the adapter's command builder generates.
        Dim dt As DataTable = GetFilledTable("_Icons")

        ' Each file is named after its last folder, whichever separator its path uses.
        For Each cale As String In fd.FileNames

            Dim drAux As DataRow = dt.NewRow
            If IsNumeric(IcoName) Then
                ' A numeric name is taken as the requested Id. This is how a GetImageSql lookup by
                ' Id can import the missing icon under that same key.
                drAux("Id") = IcoName
                ' ChrW(92) is the backslash. Splitting on both separators keeps the last path
                ' segment, so "C:\img/a.png" gives "a.png".
                drAux("ico") = cale.Split(ChrW(92), "/"c).Last()
            Else
                ' Otherwise a fresh Id is reserved through the _IndexRows counter under the scope
                ' name "Icons".
                drAux("Id") = GetNewId("Icons")
                drAux("ico") = If(IcoName = "", cale.Split(ChrW(92), "/"c).Last(), IcoName)

            End If


            ' The file's raw bytes are stored without re-encoding, so any format that
            ' Image.FromStream can read will display later.
            drAux("icoimage") = GetImageFromFile(cale)
            dt.Rows.Add(drAux)
        Next

        ' UpdateDataTable sends the added rows, and dtIcons is then refilled through
        ' FillTableInterogare so that GetImageSql lookups see them.
        UpdateDataTable(dt)
        FillTableInterogare(New DataTable() {ISS.dtIcons})
        Return True
    End Function

    ''' <summary>
    ''' Verifica existenta si daca nu exista – creaza - si seteaza drepturi pentru FolderPath
    ''' </summary>
    ''' <param name="FolderPath"></param>
    ''' <remarks></remarks>
    Sub VerificareCreareFolderSetDrepturi(ByVal FolderPath As String)

        ' Permissions are applied only to a folder this call creates. An existing folder keeps its
        ' ACL.
        If Not IO.Directory.Exists(FolderPath) Then
            IO.Directory.CreateDirectory(FolderPath)
            SetDrepturiFolder(FolderPath)
        End If
    End Sub

    Function SetDrepturiFolder(ByVal FolderPath As String) As Boolean

        Try
            ' Unix has no ACLs: the user who created the folder already has full control over it.
            If Environment.OSVersion.Platform = PlatformID.Unix Then Return True

            'Compunea folder DirectoriInfo
            Dim dirInfo As DirectoryInfo = New DirectoryInfo(FolderPath)

            ' Prepare the identity of the StrUser\group to wich will grand Full Access
            Dim accountIdentity As String = Environment.UserDomainName & "\" & Environment.UserName

            '   makes sure access is propagated to child folders/files
            Dim dirAccessRuleInheritance As InheritanceFlags = InheritanceFlags.ContainerInherit
            ' ContainerInherit with PropagationFlags.None means subfolders inherit the rule. Files
            ' do not, because ObjectInherit is not set.
            Dim accessRuleProprogationFlags As PropagationFlags = PropagationFlags.None

            ' Compun regula Allow FullControl
            Dim CurentUserRule As FileSystemAccessRule
            Dim dirAccessRuleCollection As DirectorySecurity = New DirectorySecurity
            CurentUserRule = New FileSystemAccessRule(accountIdentity, FileSystemRights.FullControl, dirAccessRuleInheritance, accessRuleProprogationFlags, AccessControlType.Allow)
            dirAccessRuleCollection.AddAccessRule(CurentUserRule)

            ' The descriptor applied here is built from scratch, not read from the folder first.
            dirInfo.SetAccessControl(dirAccessRuleCollection)

            ' AddFileSecurity reads the ACL as just written and appends to it. It must therefore
            ' run after SetAccessControl for both rules to be present.
            AddFileSecurity(FolderPath, "Everyone", FileSystemRights.FullControl, AccessControlType.Allow)

        Catch ex As Exception

            MsgBox("SetDrepturiFolders " & FolderPath & "\" & vbCrLf & ex.Message)
            Return False
        End Try


        Return True
    End Function

    ''' <summary>
    ''' Seteaza drepturi folder
    ''' </summary>
    ''' <param name="fileName">Folder path</param>
    ''' <param name="account">System account</param>
    ''' <param name="rights">File System Rights</param>
    ''' <param name="controlType">Allow/Deny</param>
    ''' <remarks></remarks>
    Public Shared Sub AddFileSecurity(ByVal fileName As String, ByVal account As String, _
        ByVal rights As FileSystemRights, ByVal controlType As AccessControlType)

        ' A read-modify-write step: fetch the directory's ACL, add one rule, and write the whole
        ' descriptor back. The three-argument FileSystemAccessRule has no inheritance flags, so
        ' the rule applies to the directory itself only. fileName must be a directory path, since
        ' Directory APIs are used.
        Dim dSecurity As DirectorySecurity
        dSecurity = Directory.GetAccessControl(fileName)
        ' Add the FileSystemAccessRule to the security settings. 
        dSecurity.AddAccessRule(New FileSystemAccessRule(account, rights, controlType))
        ' Set the new access settings. 
        Directory.SetAccessControl(fileName, dSecurity)
    End Sub

    ''' <summary>setarea serverului si numelui bazei de date
    ''' </summary>
    ''' <remarks></remarks>
    Function SetSQLConnect() As Boolean
        ' ServerName and DataBaseName are written to ISS before the version check, so a failed
        ' check still leaves the new selection in ISS.
        Dim dbOK As Boolean = False
        Dim frmSQLConnect As New frmSQLConnect(False)

        If frmSQLConnect.ShowDialog = Windows.Forms.DialogResult.OK Then
            ISS.ServerName = frmSQLConnect.SVname
            ISS.DataBaseName = frmSQLConnect.DBname
            ' VerificareVersiuneDB can open the upgrade dialog when the selected database is older
            ' than ISS.VersBuild.
            If VerificareVersiuneDB(ISS.VersBuild) = False Then
                Return False
            End If
        Else
            Return False
        End If

        Return True


    End Function

    ''' <summary>setarea serverului si numelui bazei de date
    ''' </summary>
    ''' <remarks></remarks>
    Function SetSQLConnectSIGRID() As Boolean
        Dim dbOK As Boolean = False
        ' Passes True to frmSQLConnect, where SetSQLConnect passes False. The result goes to the
        ' SIGRID properties, and no version check follows.
        Dim frmSQLConnectSIGRID As New frmSQLConnect(True)

        If frmSQLConnectSIGRID.ShowDialog = Windows.Forms.DialogResult.OK Then
            ISS.ServerNameSIGRID = frmSQLConnectSIGRID.SVname
            ISS.DataBaseNameSIGRID = frmSQLConnectSIGRID.DBname
        Else
            Return False
        End If

        Return True


    End Function

    ''' <summary>
    ''' The database version comes from _OpApp row 0, column Valoare, with _DBParam row 1 as
    ''' fallback. Equal versions pass. A newer database blocks the application. An older one opens
    ''' frmUpdateDB, and only a result other than Cancel counts as success.
    ''' </summary>
    Function VerificareVersiuneDB(ByVal vApp As Integer) As Boolean
        Dim vDB As Integer = 0

        Try
            ' GetDataRow returns Nothing for a missing row, so .Item then throws and the _DBParam
            ' fallback runs.
            vDB = GetDataRow("_OpApp", 0).Item("Valoare")
        Catch ex As Exception
            Try
                vDB = GetDataRow("_DBParam", 1).Item("Valoare")
            Catch ex1 As Exception
                MsgBox("Versiunea bazei de date lipsește din OpApp" & vbCrLf & _
                       ex.Message)
                Return False
            End Try
        End Try


        ' Worked cases with vApp 12: vDB 12 returns True, vDB 13 shows the message and returns
        ' False, and vDB 11 opens the upgrade dialog for stages 11 to 12.
        If vDB = vApp Then
            Return True
        ElseIf vDB > vApp Then
            MsgBox("Versiunea aplicatiei (" & vApp & ") este mai mică decât cea a bazei de date (" & vDB & ") . Vă rugăm updatați aplicația")
            Return False
        ElseIf vDB < vApp Then
            Dim wfUpdateDB As New frmUpdateDB(vDB, vApp)
            ' The stage label starts at the database's current version.
            wfUpdateDB.lblEtapa.Text = vDB
            wfUpdateDB.txtMesajDetalii.Text = ""

            If wfUpdateDB.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                Return False

            Else
                Return True

            End If
        End If

    End Function


    ''' <summary>
    ''' Restores the backup at FisierbakPath into dbName, moving the logical files CALLARO and
    ''' CALLARO_log to "&lt;FolderGarneTo_Date&gt;\SQL_CALLARO\&lt;dbName&gt;.mdf" and
    ''' "&lt;dbName&gt;_log.ldf". Returns "ok" or the exception text, and callers compare the result
    ''' with "ok".
    ''' </summary>
    Function RestoreBkUpDB(ByVal dbName As String, ByVal FisierbakPath As String, Optional ByVal numeServer As String = "") As String

        Dim pathData As String = ISS.FolderGarneTo_Date & "\SQL_CALLARO"
        Dim sqlStr As String = ""
        Dim msg As String = ""
        Dim cnn As SqlConnection = Nothing

        Try
            ' Two kinds of escaping are applied. "]" is doubled for the bracketed identifier, and
            ' "'" is doubled inside the N'...' literals. A name O'B stays [O'B] as the identifier
            ' but becomes O''B inside the file paths.
            Dim dbNameLiteral As String = dbName.Replace("'", "''")
            Dim pathDataLiteral As String = pathData.Replace("'", "''")
            sqlStr = "RESTORE DATABASE [" & dbName.Replace("]", "]]") & "] " & vbCrLf & _
                        "                                                        FROM  DISK = N'" & FisierbakPath.Replace("'", "''") & "' " & vbCrLf & _
                        "                                                        WITH  FILE = 1,  " & vbCrLf & _
                        "                                                        MOVE N'CALLARO' TO N'" & pathDataLiteral & "\" & dbNameLiteral & ".mdf',  " & vbCrLf & _
                        "                                                        MOVE N'CALLARO_log' TO N'" & pathDataLiteral & "\" & dbNameLiteral & "_log.ldf',  " & vbCrLf & _
                        "                                                        NOUNLOAD,  STATS = 5"

            ' Connects to master on numeServer, or on ISS.ServerName when numeServer is empty,
            ' because the restore needs the target database free of this session.
            cnn = New SqlConnection(ISS.GetCnnStringMaster((IIf(numeServer <> "", numeServer, ISS.ServerName)).ToString))
            Dim cmd As SqlCommand = New SqlCommand(sqlStr, cnn)
            cnn.Open()
            cmd.ExecuteNonQuery()
            msg = "ok"
        Catch ex As Exception
            msg = ex.Message
        End Try

        cnn.Close()

        Return msg
    End Function


    ''' <summary>adauga baza de date noua
    ''' </summary>
    ''' <remarks></remarks>
    Function AddNewDB(ByVal numeServer As String, ByVal newDB As Boolean) As Boolean
        ' Creates a database by restoring a backup from Referinte\MDB under the startup folder:
        ' CALLARO_New.bak when newDB is True, CALLARO_Exemplu.bak otherwise.
        Dim pathData As String = ISS.FolderGarneTo_Date & "\SQL_CALLARO"
        Dim DataBaseName As String = ""
        Dim FisNameBaza As String = ""
        ' The dialog offers "CALLARO_" as the default. The first entered value becomes both the
        ' database name and the base name of its data files.
        Dim AlegereDB As New frmImput("Introduceți numele bazei de date ", _
                                      New String() {"Nume Data Base"}, New Type() {GetType(String)}, New String() {"CALLARO_"})

        If AlegereDB.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Return False

        DataBaseName = AlegereDB.ListaValorilorIntroduse(0)

        ' stabilirea tipului backupului care urmeaza a fi restaurat
        If newDB Then
            FisNameBaza = "CALLARO_New"
        Else
            FisNameBaza = "CALLARO_Exemplu"
        End If

        ' restaurare baza de date
        Dim msgResult As String = ""
        Try
            ' An existing .mdf with the same name stops the operation, so the restore's MOVE never
            ' targets a file already on disk.
            If Not System.IO.File.Exists(pathData & "\" & DataBaseName & ".mdf") Then
                msgResult = RestoreBkUpDB(DataBaseName, Application.StartupPath & "\Referinte\MDB\" & FisNameBaza & ".bak", numeServer)
                If Not msgResult = "ok" Then
                    MsgBox(msgResult)
                    Return False
                End If
            Else
                MsgBox("5.Copiere fișier MDF " & pathData & "\" & DataBaseName & ".mdf" & vbCrLf & _
                       "Există deja un fișier cu numele " & pathData & "\" & DataBaseName)
                Return False
            End If

        Catch ex As Exception
            MsgBox("5.Copiere fișier MDF " & pathData & "\" & DataBaseName & ".mdf" & vbCrLf & ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' SINGLE_USER WITH ROLLBACK IMMEDIATE rolls back and disconnects every other session, then
    ''' MULTI_USER reopens the database. Both statements run on new master connections, and the
    ''' thread pauses 100 ms after each change.
    ''' </summary>
    Sub killConnection(ByVal server As String, ByVal dbName As String)
        ' Bracket quoting with "]" doubled keeps names that contain spaces or "]" valid as
        ' identifiers.
        Dim dbNameQuoted As String = "[" & dbName.Replace("]", "]]") & "]"
        ExecuteNQ("ALTER DATABASE " & dbNameQuoted & " SET SINGLE_USER WITH ROLLBACK IMMEDIATE", New SqlConnection(ISS.GetCnnStringMaster(server)))
        System.Threading.Thread.Sleep(100)
        ExecuteNQ("ALTER DATABASE " & dbNameQuoted & " SET MULTI_USER", New SqlConnection(ISS.GetCnnStringMaster(server)))
        System.Threading.Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' Transforma un DateTime intr-un string de forma zz.ll.aaaa.
    ''' </summary>
    ''' <param name="data">DateTime</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function GetDataText(data As Date, Optional ziShow As Boolean = True) As String
        ' Zero-pads day and month by hand: day 5 and month 3 give "05.03." followed by the year,
        ' or just "03." and the year when ziShow is False.
        Dim zi, luna As String
        If data.Day < 10 Then
            zi = "0" & data.Day
        Else
            zi = data.Day.ToString
        End If

        If data.Month < 10 Then
            luna = "0" & data.Month
        Else
            luna = data.Month.ToString
        End If

        If Not ziShow Then
            Return luna & "." & data.Year.ToString
        End If

        Return zi & "." & luna & "." & data.Year.ToString
    End Function

    ''' <summary>
    ''' Returneaza separatorul de decimale.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DecimalSeparator() As String
        ' Reads My.Application.Culture, the application's current culture, so the result follows
        ' any culture change made at run time.
        Return My.Application.Culture.NumberFormat.NumberDecimalSeparator
    End Function

    ''' <summary>
    ''' Salvarea textului intr-un fisier text
    ''' </summary>
    ''' <param name="text">Textul care va fi salvat in fisier</param>
    ''' <param name="denfile">Denumirea fisierului cu extensie</param>
    ''' <param name="path">Calea de salvare a fisierului: daca e goala se deschide un browser de alegere a folderului pentru salvare</param>
    ''' <remarks></remarks>
    Public Sub TextSaveInFile(ByVal denfile As String, ByVal text As String, ByVal path As String, ByVal openFolder As Boolean)
        ' With an empty path the user picks a folder and denfile is appended. A supplied path must
        ' already include the file name. File.Create overwrites an existing file.
        Dim Flder As New FolderBrowserDialog
        If path = "" Then
            If Not Flder.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return
            End If
            path = Flder.SelectedPath & "\" & denfile
        End If

        Dim filestream As IO.FileStream = IO.File.Create(path)
        Flder.Description = "Alegeti calea unde doriți salvarea fișierului!"
        ' UTF8Encoding(True) asks for a byte-order mark, but GetBytes never emits the preamble, so
        ' the file is written without one.
        Dim encodedText As Byte() = New System.Text.UTF8Encoding(True).GetBytes(text)
        filestream.Write(encodedText, 0, encodedText.Length)
        filestream.Close()
        ' explorer.exe is Windows' own; elsewhere the message names the file.
        If openFolder AndAlso Environment.OSVersion.Platform = PlatformID.Win32NT Then
            Process.Start("explorer.exe", Flder.SelectedPath)
        Else
            MsgBox("Fișierul a fost salvat in:" & vbCrLf & path)
        End If

    End Sub

    ''' <summary>
    ''' Rotunjirea numerelor
    ''' Daca valoarea e mai mica decat 1 si nu este 0 va rotunji la 1 fara zecimale
    ''' </summary>
    ''' <param name="valoare"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RotRON(valoare As Double) As Integer
        ' Values strictly between 0 and 1 become 1. All others round half away from zero: 0.3
        ' gives 1, 2.5 gives 3, -2.5 gives -3, and 0 stays 0. The Double from Math.Round is
        ' narrowed to Integer on return.
        If valoare < 1 And valoare > 0 Then
            Return 1
        Else
            Return Math.Round(valoare, 0, MidpointRounding.AwayFromZero)
        End If
    End Function

    ''' <summary>
    ''' Transformarea unui string in Font
    ''' </summary>
    ''' <param name="strFont"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFontFromString(strFont As String) As Font
        ' Makes the decimal separator in the size match the current culture before FontConverter
        ' parses it. Under ".", "Arial; 8,25pt" becomes "Arial; 8.25pt". Every comma or dot in the
        ' string is swapped, not only the one in the size.
        Dim cv As New System.Drawing.FontConverter
        Select Case DecimalSeparator()
            Case "."
                strFont = strFont.Replace(",", ".")
            Case ","
                strFont = strFont.Replace(".", ",")
            Case Else
                ' Any other separator is reported, but parsing is still attempted on the unchanged
                ' text.
                MsgBox(DecimalSeparator() & " nu are tratament")
        End Select
        Return cv.ConvertFromString(strFont)
    End Function


    ''' <summary>
    ''' Aduce data de nastere pornind de la cnp_str
    ''' </summary>
    ''' <param name="cnp_str"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' In cazul unui cnp invalid returneaza 01.01.1900
    ''' </remarks>
    Public Function GetDataFromCNP(cnp_str As String) As Date
        If ValidareCNP(cnp_str) <> "" Then
            Return New Date(1900, 1, 1)
        End If
        Dim an As Integer
        ' ElementAt is zero-based: characters 1-2 are the two-digit year, 3-4 the month and 5-6
        ' the day. The century comes from the first year digit alone, so "07" gives 2007 and "85"
        ' gives 1985. The CNP's first digit is not consulted.
        If CInt(cnp_str.ElementAt(1).ToString) < 4 Then
            an = 2000 + CInt(cnp_str.ElementAt(1).ToString + cnp_str.ElementAt(2).ToString)
        Else
            an = 1900 + CInt(cnp_str.ElementAt(1).ToString + cnp_str.ElementAt(2).ToString)
        End If
        Dim luna As Integer = CInt(cnp_str.ElementAt(3).ToString + cnp_str.ElementAt(4).ToString)
        Dim zi As Integer = CInt(cnp_str.ElementAt(5).ToString + cnp_str.ElementAt(6).ToString)
        ' A CNP that passes the checksum but holds an impossible month or day makes the Date
        ' constructor throw ArgumentOutOfRangeException.
        Return New Date(an, luna, zi)
    End Function

    ''' <summary>
    ''' Returns an empty string for a valid CNP. Otherwise it returns a message starting with ":",
    ''' so callers such as VerificareConstrangeri can put a field label in front. The checks run in
    ''' order: length exactly 13, IsNumeric, then the control digit.
    ''' </summary>
    Function ValidareCNP(ByVal cnp_str As String) As String
        ' Declaring cnp(13) gives indexes 0 to 13. Index 0 is left unused so positions match the
        ' 1-based Mid$.
        Dim cnp(13) As Integer, i As Integer, cc As Integer
        ValidareCNP = ""

        If cnp_str.Length < 13 Then
            ValidareCNP = ": CNP incorect! Prea puține caractere."
        ElseIf cnp_str.Length > 13 Then
            ValidareCNP = ": CNP incorect! Prea multe caractere."
        ElseIf Not IsNumeric(cnp_str) Then
            ValidareCNP = ":CNP incorect! Nu poate contine litere."
        Else
            For i = 1 To 13
                cnp(i) = Val(Mid$(cnp_str, i, 1))
            Next i

            ' The first 12 digits are weighted by 2,7,9,1,4,6,3,5,8,2,7,9 and summed mod 11, with
            ' a remainder of 10 treated as 1. For twelve 1s the sum is 63, and 63 mod 11 = 8, so
            ' the 13th digit must be 8.
            cc = (cnp(1) * 2 + cnp(2) * 7 + cnp(3) * 9 + cnp(4) * 1 + cnp(5) * 4 _
                    + cnp(6) * 6 + cnp(7) * 3 + cnp(8) * 5 + cnp(9) * 8 + cnp(10) * 2 _
                    + cnp(11) * 7 + cnp(12) * 9) Mod 11

            If cc = 10 Then cc = 1
            If cc <> cnp(13) Then
                ValidareCNP = ":CNP incorect!"
            Else
                ValidareCNP = ""
            End If
        End If

    End Function


    ''' <summary>
    ''' Subtracting Day - 1 days moves any date to the 1st of its month and keeps the time of day.
    ''' </summary>
    Function GetDataFirstDay(d As Date) As Date

        Return d.AddDays(-d.Day + 1)

    End Function

    ''' <summary> 
    ''' Scaneaza recursiv Parent cautand CtrType.
    ''' </summary>
    ''' <param name="list">Lista controalelor live gasite</param>
    ''' <param name="parent">parent-ul cautarii</param>
    ''' <param name="ctrltype">type-ul controalelor de identificat, sub forma GetType(TextBox)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindControlRecursive(ByVal list As List(Of Control), ByVal parent As Control, _
                ByVal ctrlType As System.Type) As List(Of Control)

        ' The type test is exact, so controls of a class derived from ctrlType are not collected.
        ' The list passed in is filled in place and also returned, so callers can start a fresh
        ' list or add to an existing one.
        If parent Is Nothing Then Return list

        If parent.[GetType]() Is ctrlType Then
            list.Add(parent)
        End If

        For Each child As Control In parent.Controls
            FindControlRecursive(list, child, ctrlType)
        Next

        Return list
    End Function


    ''' <summary>
    ''' Adauga itemuri in bara de actiuni.
    ''' </summary>
    ''' <param name="baraDestinatie">Bara destinatie</param>
    ''' <param name="item">Colectia de actiuni de adaugat in bara Destinatie</param>
    ''' <remarks></remarks>
    Public Sub AddItemToBara(baraDestinatie As ToolStrip, item As ToolStripItem())
        ' The source bar is taken from the first item before anything moves, and it is hidden once
        ' the items leave it. An empty array makes item(0) throw. GetCurrentParent can be Nothing,
        ' and the Try below absorbs the resulting error.
        Dim baraSursa As ToolStrip = item(0).GetCurrentParent

        For Each stsi As ToolStripItem In item
            ' Scos intai din bara lui, cum face Windows Forms la Add (Mono il lasa si acolo, ascuns cu ea).
            If stsi.Owner IsNot Nothing Then stsi.Owner.Items.Remove(stsi)
            baraDestinatie.Items.Add(stsi)
            stsi.Visible = True
        Next
        Try
            baraSursa.Visible = False
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adauga butoanele unei bare in cealalta
    ''' </summary>
    ''' <param name="baraDestinatie">Bara unde se adauga itemurile</param>
    ''' <param name="baraSursa">Bara din care se adauga</param>
    ''' <remarks></remarks>
    Public Sub AddItemToBara(baraDestinatie As ToolStrip, baraSursa As ToolStrip)
        ' Items are copied into an array first, because removing them from baraSursa.Items while
        ' looping over that same collection would change it under the loop.
        Dim items(baraSursa.Items.Count - 1) As ToolStripItem
        For i As Integer = 0 To baraSursa.Items.Count - 1
            items(i) = baraSursa.Items(i)
        Next


        For Each stsi As ToolStripItem In items
            ' Taken out of its bar first: Mono's Add leaves it tied to the old (hidden) bar.
            baraSursa.Items.Remove(stsi)
            baraDestinatie.Items.Add(stsi)
            stsi.Visible = True
        Next
        baraSursa.Visible = False

    End Sub

    ''' <summary>
    ''' Inlocuire de text fara a tine cont de majuscule/minuscule
    ''' </summary>
    ''' <param name="textul">Textul in care se inlocuieste</param>
    ''' <param name="OldStr">Textul de inlocuit</param>
    ''' <param name="NewStr">Textul nou</param>
    ''' <remarks></remarks>
    Public Sub ReplaceNoCS(ByRef textul As String, ByVal OldStr As String, ByVal NewStr As String)
        ' OldStr is a regular-expression pattern, not literal text, and NewStr may use $
        ' substitutions. "a.b" also matches "axb", and an unbalanced "(" throws ArgumentException.
        textul = System.Text.RegularExpressions.Regex.Replace(textul, OldStr, NewStr, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Sub

    ''' <summary>
    ''' Returneaza parametrii din Scan PC
    ''' </summary>
    ''' <param name="Solicitare"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' "#" delimiteaza intre fiecare parametru in parte
    ''' "@" delimiteaza intre seturile de parametri
    ''' </remarks>
    Public Function ScanParamPC(ByVal Solicitare As String, ByRef prb As Object) As String

        Dim thisIst As New Utile
        Dim queryCollection As ManagementObjectCollection
        Dim searcher As ManagementObject
        Dim Cur() As String
        Dim Res() As String
        Dim Tip As String
        Dim valParam As String = ""
        Dim ratReturn As String = ""

        ' Solicitare holds sets separated by "@", each
        ' "WmiClass#label_Property#label_Property...". "Win32_Processor#cpu_Name#cpu_Caption"
        ' queries Win32_Processor and yields "cpu_<Name>#:#cpu_<Caption> No.1" for the first
        ' processor, with further instances appended the same way.
        Dim indJos() As String = Solicitare.Split("@")
        ' prb is late-bound, so at run time it must expose Maximum, Visible, Value and Increment,
        ' as a ProgressBar does. Maximum is the number of "@" sets, including empty ones.
        prb.Maximum = indJos.Count
        prb.Visible = True
        prb.Value = 0

        For Each profil In indJos
            prb.Increment(1)
            If profil = "" Then Continue For

            Cur = profil.Split("#")
            Tip = Cur(0).Trim
            ' Replace removes every occurrence of the class name, not only the leading one. The
            ' empty first item left by the removal is skipped in the parameter loop.
            Res = profil.Replace(Tip, "").Split("#")
            Dim MOS As New System.Management.ManagementObjectSearcher("SELECT * FROM " & Tip)

            queryCollection = MOS.Get()

            ' iterarea pe componente ale Scan Pc-ului 
            Dim ii As Integer = 0
            For Each searcher In queryCollection

                ' Network adapters that are not physical, or whose Caption contains Win32, Virtual
                ' or VPN, are skipped and not counted, so "No.n" numbers only the adapters kept.
                ' Or evaluates every test.
                If Tip = "Win32_NetworkAdapter" AndAlso (Not searcher("PhysicalAdapter") Or (searcher("Caption") Like "*Win32*") Or (searcher("Caption") Like "*Virtual*") Or (searcher("Caption") Like "*VPN*")) Then
                    Continue For
                End If

                ii = ii + 1

                ' iterarea pe parametri 
                For Each paramName As String In Res
                    If paramName.Trim = "" Then Continue For
                    Try

                        ' Only the text after the first "_" is the WMI property. The text before
                        ' it is the label repeated in the output, so for "a_b_c" the property read
                        ' is "b".
                        If IsNothing(searcher(paramName.Split("_")(1))) OrElse IsDBNull(searcher(paramName.Split("_")(1))) Then
                            ' tratarea campurilor Null
                            valParam = If(paramName.Split("_")(1) = "Caption", "No." & ii, "")
                        Else
                            ' daca era selectat Caption, pentru diferentierea componentelor se va adauga No.ii
                            ' tratarea valorilor
                            valParam = If(paramName.Split("_")(1) = "Caption", searcher(paramName.Split("_")(1)) & " No." & ii, CStr(searcher(paramName.Split("_")(1))))
                        End If

                        ' construirea pachetului de stringuri delimitate prin #:# ; la paramName returnat se adauga "_" 
                        If ratReturn = "" Then
                            ratReturn = paramName.Split("_")(0) & "_" & valParam
                        Else
                            Dim spreaRatRet As String = paramName.Split("_")(0) & "_" & valParam
                            ratReturn = ratReturn & "#:#" & spreaRatRet
                        End If

                    Catch ex As Exception
                        ' Tratarea exceptiei si adaugarea erorii ca retur in paramName-ul returnat .
                        If ratReturn = "" Then
                            ' A failing property read becomes "label_<exception message>" in the
                            ' same slot. The output therefore has one entry for each requested
                            ' parameter on each kept instance.
                            ratReturn = paramName.Split("_")(0) & "_" & ex.Message
                        Else
                            Dim spreaRatRet As String = paramName.Split("_")(0) & "_" & ex.Message
                            ratReturn = ratReturn & "#:#" & spreaRatRet
                        End If
                    End Try
                Next
            Next
        Next

        prb.Visible = False
        prb.Value = 0
        Return ratReturn
    End Function


    Function DateFromString(ByVal datastring) As Object
        ' Exact format: four-digit year, two-digit month and two-digit day with no separators,
        ' parsed with the current culture. Any other shape throws FormatException.
        Return Date.ParseExact(datastring, "yyyyMMdd", Nothing)
    End Function

    ''' <summary>
    ''' Seteaza DoubleBuffer-ul atribut.
    ''' Setarea pe TRUE va renunta la efectul tremurat al grid-ului la resizing
    ''' </summary>
    ''' <param name="dgv">Datagrid</param>
    ''' <param name="setting">Setarea pe TRUE are efectul de renuntare la efectul tremurat al grid-ului la resizing</param>
    ''' <remarks></remarks>
    Public Sub FastingGrid(dgv As DataGridView, setting As Boolean)
        ' DoubleBuffered is a protected property of Control, so it is set through reflection with
        ' NonPublic | Instance binding.
        dgv.GetType().GetProperty("DoubleBuffered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(dgv, setting, Nothing)
    End Sub

    <DebuggerStepThroughAttribute()> _
    Public Sub msgErrEx(ex As Exception, metoda As MethodBase)
        msgErrEx("", ex, metoda)
    End Sub
    <DebuggerStepThroughAttribute()> _
    Public Sub msgErrEx(ex As Exception)
        msgErrEx("", ex, Nothing)
    End Sub
    ''' <summary>
    ''' Every msgErrEx overload shows a modal msgException and returns after it closes.
    ''' DebuggerStepThrough keeps the debugger from stepping into them.
    ''' </summary>
    <DebuggerStepThroughAttribute()>
    Public Sub msgErrEx(mesaj As String, ex As Exception, metoda As MethodBase)
        Dim msgFRM As New msgException(mesaj, ex, metoda)
        msgFRM.ShowDialog()
    End Sub

    <DebuggerStepThroughAttribute()> _
    Public Sub msgErrEx(mesaj As String, ex As Exception)

        Dim msgFRM As New msgException(mesaj, ex)
        msgFRM.ShowDialog()
    End Sub


    <DebuggerStepThroughAttribute()>
    Public Sub msgErrEx(mesaj As String, detalii As String)
        Dim msgFRM As New msgException(mesaj, detalii)
        msgFRM.ShowDialog()
    End Sub

    Function ReadTXT(ByVal path As String) As String
        Return My.Computer.FileSystem.ReadAllText(path)
    End Function

    ''' <summary>
    ''' The True argument appends: text is added to the end of an existing file, and the file is
    ''' created if absent.
    ''' </summary>
    Sub WriteTXT(ByVal path As String, ByVal text As String)
        My.Computer.FileSystem.WriteAllText(path, text, True)
    End Sub

    ''' <summary>
    ''' Scales R, G and B by the factor, and the three-argument FromArgb makes the result opaque. A
    ''' channel above 255 makes FromArgb throw: with factor 1.2, R 200 gives 240 and works, but 220
    ''' gives 264 and fails.
    ''' </summary>
    Function GetNewColor(ByVal value As Color, ByVal factorAlterare As Decimal) As Color

        Return Color.FromArgb(value.R * factorAlterare, value.G * factorAlterare, value.B * factorAlterare)
    End Function

    Public Shared Function getIntegerValue(ByVal expression As Object) As Integer
        Return getIntegerValue(expression, 0)
    End Function

    ''' <summary>
    ''' Nothing, DBNull and non-numeric values return the default (0 in the one-argument form). CInt
    ''' rounds halves to even, so "2.5" gives 2 and "3.5" gives 4. Values outside the Integer range
    ''' throw OverflowException, since nothing catches here.
    ''' </summary>
    Public Shared Function getIntegerValue(ByVal expression As Object, ByVal defaultReturnValue As Integer) As Integer
        If Not IsDBNull(expression) AndAlso Not expression Is Nothing AndAlso IsNumeric(expression) Then
            Return CInt(expression)
        Else
            Return defaultReturnValue
        End If
    End Function

    Public Function getStringValue(ByVal expression As Object) As String
        Return getStringValue(expression, String.Empty)
    End Function

    Public Function getStringValue(ByVal expression As Object, ByVal defaultReturnValue As String) As String
        If IsNothing(expression) OrElse IsDBNull(expression) Then
            Return defaultReturnValue
        Else
            Return expression.ToString
        End If
    End Function

    Public Function getBoolValue(ByVal expression As Object) As Boolean
        Return getBoolValue(expression, False)
    End Function

    ''' <summary>
    ''' Integer text decides first: "0" gives False and any other integer, such as "5" or "-1",
    ''' gives True. Then "True" or "False" in any letter case parses through Boolean.TryParse.
    ''' Anything else, such as "yes", returns the default.
    ''' </summary>
    Public Function getBoolValue(ByVal expression As Object, ByVal defaultReturnValue As Boolean) As Boolean
        Dim retval As Boolean = False
        If IsNothing(expression) OrElse IsDBNull(expression) Then
            Return defaultReturnValue
        Else
            Dim str As String = expression.ToString()
            Dim valueInt As Integer = 0
            If Integer.TryParse(str, valueInt) Then
                If expression.ToString = "0" Then
                    Return False
                Else
                    Return True
                End If

            ElseIf Boolean.TryParse(expression.ToString(), retval) Then
                Return retval
            End If
        End If
        Return defaultReturnValue
    End Function

    Public Function getDateValue(ByVal expression As Object) As Date
        ' The one-argument form falls back to Today, not to Date.MinValue.
        Return getDateValue(expression, Today)
    End Function

    ''' <summary>
    ''' Returneaza valoarea datei dintr-un obiect sau valoare implicita
    ''' </summary>
    ''' <param name="expression">Object care sta la baza obtineri datei.</param>
    ''' <param name="defaultReturnValue">Valoare implicita in cazul in care expression este null, nu poate fi obtinuta din el data.</param>
    ''' <returns>Valoarea datei dintr-un obiect sau valoarea implicita</returns>
    ''' <remarks></remarks>
    Public Function getDateValue(ByVal expression As Object, ByVal defaultReturnValue As Date) As Date
        ' CDate follows the current culture. Text that does not parse as a date is caught and
        ' gives the default instead of throwing.
        Try
            If IsNothing(expression) OrElse IsDBNull(expression) OrElse String.IsNullOrEmpty(expression.ToString) Then
                Return defaultReturnValue
            Else
                Return CDate(expression)
            End If
        Catch
            Return defaultReturnValue
        End Try
    End Function


    Public Function getLongValue(ByVal expression As Object) As Long
        Return getLongValue(expression, 0)
    End Function

    Public Function getLongValue(ByVal expression As Object, ByVal defaultReturnValue As Long) As Long
        Try
            ' IsNumeric filters out most bad input. The Try also catches values that pass it but
            ' do not fit in a Long.
            If IsNothing(expression) OrElse IsDBNull(expression) OrElse Not IsNumeric(expression) Then
                Return defaultReturnValue
            Else
                Return CLng(expression)
            End If
        Catch
            Return defaultReturnValue
        End Try

    End Function

    ''' <summary>
    ''' Duplica un DataRow dintr-un DataTable. Actualizeaza campurile a.i. campul cu Id sa primeasca un nou Id;
    ''' </summary>
    ''' <param name="dataRow">Linia ce trebuie duplicata</param>
    ''' <returns>DataRow: linia duplicata</returns>
    ''' <remarks></remarks>
    Public Function DuplicateDataRow(ByVal dataRow As DataRow) As DataRow
        ' Builds a detached copy of the row. The first primary-key column gets a new Id from
        ' GetNewId with the table name as scope, and every other column is copied. The caller must
        ' add the row to its table. A table without a primary key makes PrimaryKey(0) throw.
        Dim dtDest As DataTable = dataRow.Table
        Dim drAuxXfer As DataRow = dtDest.NewRow

        For Each dc As DataColumn In dtDest.Columns
            If dc.ColumnName = dtDest.PrimaryKey(0).ColumnName Then
                'cazul pk
                drAuxXfer(dc.ColumnName) = GetNewId(dtDest.TableName)
            Else
                drAuxXfer(dc.ColumnName) = dataRow(dc.ColumnName)
            End If
        Next

        Return drAuxXfer
    End Function


    Public Sub TestCall()
        MsgBox("Utile")
    End Sub

    Public Sub CallMet(ByVal FullCalifiedMethode As String, ByVal ParamArray param() As Object)

        Dim nameAssembly As String = ""
        Dim nameClass As String = ""
        Dim nameMeth As String = ""
        ' The text has the form "Assembly.Namespace.Class.Method". The first segment names the DLL
        ' in the startup folder, all segments but the last form the type name, and the last is the
        ' method. "Lib.Tools.Run" loads Lib.dll, creates "Lib.Tools" and calls Run.
        Dim arrStr() As String = FullCalifiedMethode.Split(".")
        Dim arrLen As Integer = arrStr.Length
        nameAssembly = arrStr(0)

        For i As Integer = 0 To arrLen - 2
            If nameClass = "" Then
                nameClass = arrStr(i)
            Else
                nameClass = nameClass & "." & arrStr(i)
            End If
        Next


        nameMeth = arrStr(arrLen - 1)
        Dim assem As System.Reflection.Assembly
        Dim obj As Object

        Try
            assem = System.Reflection.Assembly.LoadFile(Application.StartupPath & "\" & nameAssembly & ".dll")
        Catch ex As Exception
            ' A DLL that cannot be loaded ends the call without any message.
            Return
        End Try

        obj = assem.CreateInstance(nameClass)

        If param.Length = 0 Then
            ' CallByName binds late, finding the method and matching the arguments at run time. If
            ' CreateInstance found no such type, obj is Nothing and the call throws here.
            CallByName(obj, nameMeth, CallType.Method)
        Else
            CallByName(obj, nameMeth, CallType.Method, param)
        End If
    End Sub


    ''' <summary>
    ''' All "#" characters are removed from the method name before the late-bound call.
    ''' </summary>
    Public Sub CallMet(ByVal obj As Object, ByVal MethName As String, ByVal ParamArray param() As Object)
        If param.Length = 0 Then
            CallByName(obj, MethName.Replace("#", ""), CallType.Method)
        Else
            CallByName(obj, MethName.Replace("#", ""), CallType.Method, param)
        End If

    End Sub

    Public Function GetAssemblyVersion(FileName As String) As Version
        Dim assem As System.Reflection.Assembly
        ' Assembly.LoadFile loads the DLL into the process, where it stays loaded. Only the
        ' version from its name is returned.
        assem = System.Reflection.Assembly.LoadFile(Application.StartupPath & "\" & FileName)
        Return assem.GetName.Version
    End Function


    Public Function GetAssemblyName(FileName As String) As AssemblyName
        Return Assembly.UnsafeLoadFrom(Application.StartupPath & "\" & FileName).GetName
    End Function


    Public Sub fullPathCallMethode()
        Dim assem As System.Reflection.Assembly
        Dim obj As Object
        assem = System.Reflection.Assembly.LoadFile(Application.StartupPath & "\torvaTia.dll")

        obj = assem.CreateInstance("IST")

        CallByName(obj, "GetNewId", CallType.Method, New Object() {"test"})
    End Sub

    Public Sub test(ByVal mesaj As String)
        MsgBox(mesaj & ISS.GetCnnStringCALLARO)
    End Sub

    Public Sub CallSetProperty(ByVal obj As Object, ByVal PropertyName As String, ByVal valoare As Object)
        CallByName(obj, PropertyName, CallType.Set, valoare)
    End Sub

    Public Function CallGetPropery(ByVal obj As Object, ByVal PropertyName As String) As Object
        Return CallByName(obj, PropertyName, CallType.Get)
    End Function

    Private Function GetAssembly(ByVal NumeClasa As String, ByVal asName As System.Reflection.AssemblyName) As Object
        ' Trebuie obtinut numele Assemblyului
        Dim nameAssembly As String = ""

        ' scoaterea portiunii cu detaliile Assemblyului
        nameAssembly = NumeClasa.Substring(0, NumeClasa.LastIndexOf("."c))

        Dim objClasa As Object = Nothing

        Try
            ' Assembly.Load resolves the given AssemblyName through the runtime's binding rules,
            ' not a file path. On failure the message is shown and Nothing is returned.
            objClasa = Assembly.Load(asName).CreateInstance(NumeClasa)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return objClasa
    End Function


    Public Function GetAssembly(ByVal AssemblyName As String) As Assembly
        Dim asm As Assembly = Nothing

        Try
            ' Shows the error and returns Nothing when the file cannot be loaded, so callers must
            ' test the result.
            asm = System.Reflection.Assembly.LoadFile(Application.StartupPath & "\" & AssemblyName)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return asm
    End Function


    Public Function GetAssemblyName(Ass As Assembly) As AssemblyName
        Return Ass.GetName
    End Function

    Private Function GetClassInstance(Assembly As Assembly, ByVal NumeClasa As String) As Object
        Dim objClasa As Object = Nothing

        Try
            objClasa = (Assembly.CreateInstance(NumeClasa))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return objClasa
    End Function

    Private Function GetClassInstance(ByVal NumeAssemply_NumeClasa As String) As Object
        Dim objClasa As Object = Nothing

        Try
            ' Only the first two dot-separated parts are read: "Lib.Tools" loads Lib.dll and
            ' creates type "Tools", and any further parts are ignored.
            objClasa = System.Reflection.Assembly.LoadFile(Application.StartupPath & "\" & NumeAssemply_NumeClasa.Split(".")(0) & ".dll").CreateInstance(NumeAssemply_NumeClasa.Split(".")(1))
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        Return objClasa
    End Function

    Private Function GetTypesInNamespace(assembly As Assembly, ns As String) As Type()
        ' The ordinal comparison needs an exact, case-sensitive namespace match. Types in nested
        ' namespaces are not returned.
        Return assembly.GetTypes().Where(Function(t) String.Equals(t.Namespace, ns, StringComparison.Ordinal)).ToArray()
    End Function

    ''' <summary>
    ''' Se completeaza instructiunea Select cu clauza Where data prin parametrul StrWHERE
    ''' </summary>
    ''' <param name="StrSELECT">Select-ul de baza</param>
    ''' <param name="StrWHERE">Clauza Where care se va adauga la Select-ul de baza</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SqlAdapter(ByVal StrSELECT As String, ByVal StrWHERE As String) As SqlDataAdapter
        ' When the base SELECT already has a WHERE, its condition is wrapped in parentheses so an
        ' OR inside cannot bind to the added AND. "SELECT * FROM T WHERE a=1 OR b=2" with "c=3"
        ' becomes "SELECT * FROM T WHERE (a=1 OR b=2) AND c=3". The first "WHERE" found is used,
        ' with any letter case, and one space after it is assumed.
        If StrWHERE <> "" Then
            Dim poz As Integer = StrSELECT.ToUpper.IndexOf("WHERE")
            If poz = -1 Then
                StrSELECT = StrSELECT & " WHERE " & StrWHERE
            Else
                ' poz + 6 skips "WHERE " to place "(". The first Insert lengthens the string by
                ' one, so index StrSELECT.Length + 1 is the new end, where ")" goes.
                StrSELECT = StrSELECT.Insert(poz + 6, "(").Insert(StrSELECT.Length + 1, ")") & " AND " & StrWHERE
            End If

        End If


        Dim da As SqlDataAdapter = Nothing
        da = New SqlDataAdapter(StrSELECT, New SqlConnection(ISS.GetCnnStringCALLARO()))
        ' Creating the SqlCommandBuilder attaches it to the adapter. Update can then generate
        ' INSERT, UPDATE and DELETE from the SELECT, even though the variable is never read again.
        Dim ComandaUpdate As SqlCommandBuilder = New SqlCommandBuilder(da)
        Return da

    End Function

    ''' <summary>
    ''' Se completeaza instructiunea Select cu clauza Where data prin parametrul StrWHERE
    ''' </summary>
    ''' <param name="StrSELECT">Select-ul de baza</param>
    ''' <param name="StrWHERE">Clauza Where care se va adauga la Select-ul de baza</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function SqlAdapterSIGRID(ByVal StrSELECT As String, ByVal StrWHERE As String) As SqlDataAdapter
        ' Same WHERE merging and command builder as SqlAdapter, but on the SIGRID connection
        ' string.
        If StrWHERE <> "" Then
            Dim poz As Integer = StrSELECT.ToUpper.IndexOf("WHERE")
            If poz = -1 Then
                StrSELECT = StrSELECT & " WHERE " & StrWHERE
            Else
                StrSELECT = StrSELECT.Insert(poz + 6, "(").Insert(StrSELECT.Length + 1, ")") & " AND " & StrWHERE
            End If

        End If


        Dim da As SqlDataAdapter = Nothing
        da = New SqlDataAdapter(StrSELECT, New SqlConnection(ISS.GetCnnStringSigrid()))
        Dim ComandaUpdate As SqlCommandBuilder = New SqlCommandBuilder(da)
        Return da

    End Function


    ''' <summary>
    ''' Insereaza o imagine intr-un camp de tip Image din Baza de date.
    ''' </summary>
    ''' <param name="imgByte">Imaginea in format Byte()</param>
    ''' <param name="tableName">Numele tabelei-tinta</param>
    ''' <param name="Id">Id-ul liniei in care se va Update-a imaginea</param>
    ''' <returns>Boolean: True - succes; False - exceptie</returns>
    ''' <remarks></remarks>
    Public Function InsertImageSQL(ByVal imgByte() As Byte, ByVal tableName As String, ByVal Id As Integer, Optional ByVal camp As String = "icoimage") As Boolean

        ' Only the image bytes are a parameter. tableName, camp and Id are concatenated into the
        ' statement, so tableName and camp must be valid identifiers as written.
        Dim cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
        Dim cmd As New SqlCommand("", cnn)

        Try

            ' The long constructor sets Size to the array length and Value to the bytes.
            ' SourceColumn and DataRowVersion matter only when an adapter uses the parameter.
            Dim picParam As New SqlParameter("@imgParam", SqlDbType.VarBinary, imgByte.Length, _
                                             ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, imgByte)
            cmd.Parameters.Add(picParam)
            ''Commandtext Property has the command text to insert image to MSSQLServer
            cmd.CommandText = "UPDATE " & tableName & " SET  " & camp & " = @imgParam where Id=" & Id
            cnn.Open()
            cmd.ExecuteNonQuery()
            cnn.Close()
        Catch ex As Exception
            cnn.Close()
            MsgBox(ex.Message)
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Insereaza o imagine intr-un camp de tip Image din Baza de date.
    ''' </summary>
    ''' <param name="imgPath">Calea catre fisierul imagine</param>
    ''' <param name="tableName">Numele tabelei-tinta</param>
    ''' <param name="Id">Id-ul liniei in care se va Update-a imaginea</param>
    ''' <returns>Boolean: True - succes; False - exceptie</returns>
    ''' <remarks></remarks>
    Public Function InsertImageSQL(ByVal imgPath As String, ByVal tableName As String, ByVal Id As Integer) As Boolean

        ' The file is read inside the Try, so a missing file is reported like a database error and
        ' returns False. The target column is always icoimage.
        Dim cnn As New SqlConnection(ISS.GetCnnStringCALLARO)
        Dim cmd As New SqlCommand("", cnn)

        Try
            Dim imgByte() As Byte = GetImageFromFile(imgPath)
            Dim picParam As New SqlParameter("@imgParam", SqlDbType.VarBinary, imgByte.Length, _
                                             ParameterDirection.Input, False, 0, 0, Nothing, DataRowVersion.Current, imgByte)
            cmd.Parameters.Add(picParam)
            ''Commandtext Property has the command text to insert image to MSSQLServer
            cmd.CommandText = "UPDATE " & tableName & " SET  icoimage = @imgParam where Id=" & Id
            cnn.Open()
            cmd.ExecuteNonQuery()
            cnn.Close()
        Catch ex As Exception
            cnn.Close()
            MsgBox(ex.Message)
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Returneaza un Byte() citit dintr-un fisier, de tip imagine
    ''' </summary>
    ''' <param name="imgPath">Calea catre fisier</param>
    ''' <returns>Image-ul in format Byte(): se vor afisa cu alta metoda</returns>
    ''' <remarks></remarks>
    Private Function GetImageFromFile(imgPath As String) As Byte()
        ''pass path to filstream object
        Dim fS As New System.IO.FileStream(imgPath, IO.FileMode.Open, IO.FileAccess.Read)

        ' The array is sized to the stream length (ReDim's upper bound is Length - 1), so the
        ' whole file is held in memory in one piece.
        Dim imgByte() As Byte
        ''IN memory readafile
        ReDim imgByte(fS.Length - 1)
        fS.Read(imgByte, 0, imgByte.Length)
        fS.Close()
        Return imgByte


    End Function

    ''' <summary>
    ''' Returneaza Obiectul de tip Image(.Net) dintr-o linie SQL
    ''' </summary>
    ''' <param name="IdOrName">Poate fi Id-ul liniei sau denumirea ei.</param>
    ''' <returns>Image()</returns>
    ''' <remarks>
    ''' Aceasta functie cauta imaginea in ISS.dtIcons.
    ''' Tabela _Icons trebuie sa aiba un camp "ico" si unul "icoimage"
    ''' </remarks>
    Public Function GetImageSql(ByVal IdOrName) As Image
        ' A String argument is matched against the _Icons_ico column with DataTable.Select. Any
        ' other type is looked up through dtIcons' primary key with Rows.Find. dtIcons must expose
        ' the _Icons_ico and _Icons_icoimage columns.
        Dim SRow() As DataRow
        Dim imgByte() As Byte = Nothing

        Try
            If IdOrName.GetType = GetType(String) Then
                ' An apostrophe in the name ends the filter literal early and makes Select throw.
                ' The Catch below then returns the default image.
                SRow = ISS.dtIcons.Select("_Icons_ico = '" & IdOrName & "'")

                If SRow.Count > 0 Then
                    imgByte = SRow(0)("_Icons_icoimage")
                End If

            Else

                Dim myRow As DataRow = ISS.dtIcons.Rows.Find(IdOrName)
                If Not IsNothing(myRow) Then
                    imgByte = myRow("_Icons_icoimage")
                End If
            End If

            If Not IsNothing(imgByte) Then
                Return Image.FromStream(New System.IO.MemoryStream(imgByte))
            Else


                'daca nu exista imaginea
                If MsgBox("Imagine [" & IdOrName & "] nu există, importați?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' The requested key is passed on to InsertToTableIcons: a numeric Id becomes
                    ' the new row's Id and a name becomes its ico text, so the recursive lookup
                    ' can find it. Each "Yes" can lead to another import dialog. "No" or Cancel
                    ' ends with ISS.DefaultImage.
                    If InsertToTableIcons(IdOrName) Then
                        'dupa inserare apelam recursiv GetImageSql sa returneze imaginea
                        Return GetImageSql(IdOrName)
                    Else
                        Return ISS.DefaultImage
                    End If
                Else
                    Return ISS.DefaultImage
                End If
            End If

        Catch ex As Exception

            ' Any failure, including bytes that are not a valid image, returns the default image
            ' without a message.
            Return ISS.DefaultImage
        End Try

    End Function


    ''' <summary>
    ''' Inserarea unui fisier intr-un tabel SQL
    ''' </summary>
    ''' <param name="tableName">numele tabelei</param>
    ''' <param name="Id">Id pt identificarea liniei</param>
    ''' <param name="mesaj">Afisare mesaj Exceptie in MsgBox generat automat</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertFileToSQL(ByVal tableName As String, ByVal Id As Integer, Optional ByVal mesaj As Boolean = True) As Boolean
        Dim fileName As String

        Dim ofd As New OpenFileDialog()
        ofd.Filter = ""
        ' The returned value tells only whether a file was picked. The upload's outcome is handled
        ' by the inner overload, with a MsgBox when mesaj is True.
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            InsertFileToSQL(tableName, Id, ofd.FileName, mesaj)
        Else
            Return False
        End If
        Return True

    End Function


    ''' <summary>
    ''' Inserarea unui fisier intr-un tabel SQL
    ''' </summary>
    ''' <param name="tableName">numele tabelei</param>
    ''' <param name="Id">Id pt identificarea liniei</param>
    ''' <param name="FilePath">Calea catre fisierul - sursa de incarcare</param>
    ''' <param name="mesaj">Afisare mesaj Exceptie in MsgBox generat automat</param>
    ''' <param name="m">Mesaj de returnare a eventualei exceptii</param>
    ''' <returns>True - succes; False - exceptie(mesajul poate fi citit din "m")</returns>
    ''' <remarks></remarks>
    Public Function InsertFileToSQL(ByVal tableName As String, ByVal Id As Integer, ByVal FilePath As String, ByVal Mesaj As Boolean, Optional ByRef m As String = "") As Boolean
        Dim fileName As String
        Try

            Dim pdfbinary As Byte() = Nothing
            Dim cnn As New SqlConnection(ISS.GetCnnStringCALLARO)

            ' File.ReadAllBytes loads the whole file into memory. The target row must have the
            ' columns [File] and FileName.
            pdfbinary = System.IO.File.ReadAllBytes(FilePath)

            ' The name after the last folder, whichever separator the path uses.
            fileName = FilePath.Split("\"c, "/"c).Last()


            ' The file name goes in as an N'...' literal with apostrophes doubled. tableName and
            ' Id are concatenated as they are.
            Dim SQL_UPDATE As String = "UPDATE " & tableName & " SET [File] = @pdf, FileName = N'" & fileName.Replace("'", "''") & "' WHERE Id=" & Id
            Dim cmd As New SqlCommand(SQL_UPDATE, cnn)

            ' SqlDbType.Binary is added without a size, so the size is taken from the assigned
            ' byte array.
            cmd.Parameters.Add("@pdf", SqlDbType.Binary).Value = pdfbinary
            cnn.Open()
            cmd.ExecuteNonQuery()
            cnn.Close()

        Catch ex As Exception
            If Mesaj Then
                MsgBox(ex.Message)
            Else
                ' With Mesaj False no dialog appears, and the message is returned through the
                ' ByRef m.
                m = ex.Message
            End If

            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Deschide un fisier din SQLServer
    ''' </summary>
    ''' <param name="Tablename">Tabela acelui fisier</param>
    ''' <param name="Id">Id-ul liniei</param>
    ''' <remarks></remarks>
    Public Sub OpenFileFromSql(ByVal Tablename As String, ByVal Id As Integer)

        ' definire SQLConnection
        Dim cnnNNN As New SqlConnection(ISS.GetCnnStringCALLARO)

        ' definirea comenzii de preluare a fisierului din campul binar
        Dim cmd As New SqlCommand("SELECT [File] FROM " & Tablename & " WHERE Id=" & Id, cnnNNN)

        ' definirea array de unde se va crea fisierul
        Dim byteFile As Byte() = Nothing

        ' deschidere conexiune la SQL

        cnnNNN.Open()

        ' The bytes and then the name are fetched by two scalar queries on the same open
        ' connection, both keyed on Id.
        cmd.CommandType = CommandType.Text
        ' Executia si Mapare fisier
        Dim ot As Object = cmd.ExecuteScalar

        ' DBNull means the row's [File] column is empty, so the method shows a message and stops.
        If IsDBNull(ot) Then
            MsgBox("fisier inexistent")
            Return
        End If

        byteFile = CType(ot, Byte())

        ' Determinare numele fisierului
        cmd.CommandText = "SELECT FileName FROM " & Tablename & " WHERE Id=" & Id
        Dim fileName As String = cmd.ExecuteScalar

        ' Dispose ale obiectelor - nu ne mai trebuie !
        cmd.Dispose()
        cnnNNN.Dispose()

        ' scriem fisierul pe disc in folder-ul temp
        Try
            ' Files are written to a "temp" folder under LocalApplicationData, created on first
            ' use.
            Dim path As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "temp")
            ' scriem in temp - verificare daca path-ul exista
            If Not IO.Directory.Exists(path) Then
                IO.Directory.CreateDirectory(path)
            End If
            ' Hour, minute and second are prefixed without padding, so 9:05:07 gives "957" plus
            ' the name. FileMode.CreateNew then throws if that exact name already exists, and the
            ' Catch reports it.
            Dim filePath As String = IO.Path.Combine(path, Now.Hour & Now.Minute & Now.Second & fileName)

            ' Creare FileStream pentru scriere
            Dim fs As New IO.FileStream(filePath, IO.FileMode.CreateNew, IO.FileAccess.ReadWrite)

            ' scrierea fisierului pe disc
            fs.Write(byteFile, 0, byteFile.Length)
            fs.Flush()
            fs.Close()

            ' deschiderea fisierului cu aplicatia default a sistemului pentru tipul de fisier
            ' (Mono's shell execute only runs executables: elsewhere than Windows the desktop's
            ' opener, xdg-open, gets the file)
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' The path is wrapped in quotes so a name containing spaces reaches xdg-open as
                ' one argument.
                Process.Start("xdg-open", """" & filePath & """")
            Else
                Process.Start(filePath)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Insereaza un obiect binary in SQL.
    ''' </summary>
    ''' <param name="obj">Obiectul de inserat</param>
    ''' <param name="tableName">Denumirea tabelei destinatie</param>
    ''' <param name="camp">Denumirea campului destinatie</param>
    ''' <param name="WHEREstr">Se va pune la final ca o clauza WHERE</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InsertObjectInSQL(ByVal obj As Object, ByVal tableName As String, ByVal camp As String, ByVal WHEREstr As String) As Boolean
        ' The object goes through a StreamWriter, which writes its ToString text (UTF-8 by
        ' default), and those bytes are stored. This is text, not a binary serialization. WHEREstr
        ' is appended after VALUES exactly as given.
        Dim cnn As New SqlConnection(ISS.GetCnnStringCALLARO)

        Try

            Dim Obj2 As Object = obj
            Dim memoryStream As New System.IO.MemoryStream()
            Dim memoryWriter As New System.IO.StreamWriter(memoryStream)
            ' Flush is required before ToArray, otherwise the writer's buffered text would not yet
            ' be in the MemoryStream.
            memoryWriter.Write(Obj2)
            memoryWriter.Flush()
            Dim cmdCpy As New SqlCommand("INSERT INTO " & tableName & "(" & camp & ") VALUES (@VarBinary) " & WHEREstr, cnn)
            ' The parameter is declared with Integer.MaxValue as its size, and the actual array
            ' then becomes its Value.
            cmdCpy.Parameters.Add("@VarBinary", SqlDbType.Binary, Integer.MaxValue)
            cmdCpy.Parameters(0).Value = memoryStream.ToArray()
            cnn.Open()
            cmdCpy.ExecuteNonQuery()
            cnn.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            cnn.Close()
            Return False
        End Try
        Return True
    End Function
    Public Shared Sub setDataRowNonNull(ByRef dRow As DataRow)
        ' Resets every column by its DataType: strings to "", Integer, Long and Double to 0,
        ' Boolean to False, and dates to DBNull.
        For Each dc As DataColumn In dRow.Table.Columns


            Select Case dc.DataType
                Case GetType(DateTime)
                    dRow(dc.ColumnName) = DBNull.Value
                ' Date and DateTime are the same type in VB, so the DateTime case above already
                ' catches every date column.
                Case GetType(Date)
                    dRow(dc.ColumnName) = DBNull.Value
                Case GetType(String)
                    dRow(dc.ColumnName) = ""
                Case GetType(Integer), GetType(Long)
                    dRow(dc.ColumnName) = 0

                Case GetType(Double)
                    dRow(dc.ColumnName) = 0

                Case GetType(Boolean)
                    dRow(dc.ColumnName) = False

                Case GetType(DBNull)
                    dRow(dc.ColumnName) = DBNull.Value

                ' Types without a case, such as Decimal or Byte(), only show a message and keep
                ' their current value.
                Case Else
                    MsgBox(dc.GetType.ToString & " nu este tratată în UpdateDataRow()")
            End Select
        Next
    End Sub


    ''' <summary>
    ''' Extrage informatii generice dintr-o tabela pentru afisarea informatiilor elementare. Parametrii optionali.
    ''' </summary>
    ''' <param name="TableName">Numele tabelei din care se vizualizeaza informatiile.</param>
    ''' <param name="strWHERE">Clauza WHERE pentru interogarea tabelei.</param>
    ''' <param name="DBName">Numele bazei de date.</param>
    ''' <returns>datatable</returns>
    ''' <remarks></remarks>
    Public Function GetFilledTableGenericDB(ByVal TableName As String, Optional ByVal strWHERE As String = "", Optional ByVal DBName As String = "") As DataTable
        ' The same server with a chosen database (ISS.DataBaseName if empty). The optional WHERE
        ' is appended and Id becomes the primary key. Errors show a dialog and return Nothing.
        Dim dtDest As New DataTable(TableName)
        If DBName = "" Then DBName = ISS.DataBaseName

        Try
            Dim daDest As New SqlDataAdapter("Select * FROM " & TableName & If(strWHERE <> "", " WHERE " & strWHERE, ""), New SqlConnection(ISS.GetCnnString(ISS.ServerName, DBName)))
            Dim ComandaUpdate As SqlCommandBuilder = New SqlCommandBuilder(daDest)
            daDest.Fill(dtDest)
            dtDest.PrimaryKey = New DataColumn() {dtDest.Columns("Id")}

        Catch ex As Exception
            msgErrEx(ex)
            Return Nothing
        End Try


        Return dtDest
    End Function

    ''' <summary>
    ''' The DataTable's name is the SQL table FillTable queries. Errors are handled inside
    ''' FillTable, so the table returned may be empty.
    ''' </summary>
    Public Function GetFilledTable(ByVal TableName As String, Optional ByVal strWHERE As String = "") As DataTable

        Dim dta As New DataTable(TableName)
        FillTable(dta, strWHERE)
        Return dta
    End Function

    ''' <summary>
    ''' Tables and WHERE clauses are paired by index, so WHERE needs at least as many entries as
    ''' Table.
    ''' </summary>
    Public Overloads Sub FillTables(ByVal Table() As DataTable, ByVal WHERE() As String)
        For i As Integer = 0 To Table.Length - 1
            FillTable(Table(i), WHERE(i))
        Next

    End Sub


    ''' <summary>
    ''' Stops at the first table that fails and returns False. Tables after it are not filled.
    ''' </summary>
    Public Overloads Function FillTable(ByVal Table() As DataTable) As Boolean
        Try
            For i As Integer = 0 To Table.Length - 1
                If Not FillTable(Table(i)) Then Return False
            Next
        Catch ex As Exception
            msgErrEx(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Clearing first makes the fill replace rows instead of merging. With clear False and a key
    ''' already set, Fill updates rows whose keys match and appends the rest.
    ''' </summary>
    Public Overloads Function FillTable(ByVal Table As DataTable, Optional ByVal strWHERE As String = "", _
                                        Optional ByVal clear As Boolean = True) As Boolean

        If clear Then
            Table.Clear()
        End If

        Dim strSELECT As String = "Select  * FROM " & Table.TableName
        Dim da As SqlDataAdapter = Nothing

        Try
            Dim t As DateTime = Now
            da = SqlAdapter(strSELECT, strWHERE)
            da.Fill(Table)
            ' Id becomes the primary key after each fill, so Rows.Find and later adapter updates
            ' can locate rows.
            Table.PrimaryKey = New DataColumn() {Table.Columns("Id")}

        Catch ex As Exception

            da.SelectCommand.Connection.Close()

            ' A retry calls FillTable again with the same arguments. Whatever the retry does, this
            ' call still returns False.
            If MsgBox("FillTable " + Table.TableName + vbNewLine + ex.Message + vbNewLine + "Retry?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                FillTable(Table, strWHERE, clear)
            End If
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    '''  Se executa interogarea si este returnata tabela rezultata
    ''' </summary>
    ''' <param name="strSELECT">String-ul interogarii</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTableFromSelect(ByVal strSELECT As String) As DataTable
        ' Runs any SELECT. On error the message is shown and the empty table is returned, so an
        ' error and an empty result look alike to the caller.
        Dim dta As New DataTable()

        Try
            SqlAdapter(strSELECT, "").Fill(dta)
        Catch ex As Exception
            msgErrEx(ex, MethodBase.GetCurrentMethod())
        End Try

        Return dta
    End Function


    ''' <summary>
    ''' Aceasta functie este definita pentru tabelele fara PrimaryKey !
    ''' In aceste tabele se va face o interogare si se vor returna liniile rezultate.
    ''' </summary>
    ''' <param name="Table">Tabela care va fi umpluta</param>
    ''' <param name="WHERE">Clauza Where: interogarea</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FillTableNoPK(ByVal Table As DataTable, ByVal WHERE As String) As Boolean
        ' Same fill as FillTable, but no primary key is set, and an error returns False without a
        ' retry prompt.
        Table.Clear()

        Dim strSELECT As String = "Select * FROM " & Table.TableName

        Try
            Dim da As SqlDataAdapter = SqlAdapter(strSELECT, WHERE)
            da.Fill(Table)
        Catch ex As Exception
            msgErrEx(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Each DataTable's name identifies an interrogation, which isInterog loads with the filter at
    ''' the same index. After each fill, the first column becomes the key. tab holds "name--filter",
    ''' so the error dialog names the table that failed. The first exception stops the loop, and
    ''' tables filled before it keep their rows.
    ''' </summary>
    Public Function FillTableInterogare(DataTables() As DataTable, filtru() As String) As Boolean
        Dim t As Integer = 0
        Dim tab As String = ""
        Try
            For Each dTab As DataTable In DataTables
                tab = dTab.TableName
                dTab.Clear()

                ' A Nothing entry becomes an empty filter.
                Dim filtr As String = IIf(IsNothing(filtru(t)), "", filtru(t))

                tab = dTab.TableName & "--" & filtr

                Dim dataAdapt As New isInterog(dTab.TableName, filtr)
                Dim t1 = Now

                dataAdapt.ispDataAdapter.Fill(dTab)

                ' The first column, not a column named Id, becomes the primary key, so each
                ' interrogation must put its key column first.
                dTab.PrimaryKey = New DataColumn() {dTab.Columns(0)}
                t += 1
            Next

        Catch ex As Exception
            msgErrEx(tab, ex)
            Return False
        End Try
        Return True
    End Function

    Public Function FillTableInterogare(ParamArray DataTables() As DataTable) As Boolean
        ' VB array bounds are upper limits, so f has Length + 1 entries, all Nothing. Every table
        ' gets an empty filter, and the extra entry is never read.
        Dim f(DataTables.Length) As String
        Return FillTableInterogare(DataTables, f)
    End Function

    ''' <summary>
    ''' Se va importa schema tabelei
    ''' </summary>
    ''' <param name="Table">Schema se importa in tabela primita ca parametru</param>
    ''' <remarks></remarks>
    Public Sub GetSchema(ByVal Table As DataTable)
        ' Clear removes rows but not columns. FillSchema with Mapped adds missing columns, keys
        ' and constraints from the SELECT's metadata without reading any rows.
        Table.Clear()
        Dim strSELECT As String = "Select * FROM " & Table.TableName

        Try
            Dim da As SqlDataAdapter = SqlAdapter(strSELECT, "")
            da.FillSchema(Table, SchemaType.Mapped)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Importa schema unei tabele.
    ''' </summary>
    ''' <param name="TableName">numele Tabelei</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSchema(ByVal TableName As String) As DataTable
        ' Returns Nothing on failure, whereas the Sub overload only shows the message.
        Dim Table As New DataTable(TableName)
        Dim strSELECT As String = "Select * FROM " & TableName

        Try

            Dim da As SqlDataAdapter = SqlAdapter(strSELECT, "")
            da.FillSchema(Table, SchemaType.Mapped)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try
        Return Table
    End Function

    ''' <summary>
    '''  Se executa interogarea si este returnata tabela rezultata. UN ALT SERVER
    ''' </summary>
    ''' <param name="strSELECT">String-ul interogarii</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FillTableSIGRID(ByVal strSELECT As String) As DataTable
        ' Same contract as GetTableFromSelect, but on the SIGRID connection.
        Dim dta As New DataTable()

        Try
            SqlAdapterSIGRID(strSELECT, "").Fill(dta)
        Catch ex As Exception
            msgErrEx(ex, MethodBase.GetCurrentMethod())
        End Try

        Return dta
    End Function


    <DebuggerStepThroughAttribute()> _
    Public Sub UpdateDataTable(ByVal Table As DataTable)
        ' Sends the table's pending row changes through a command builder on "Select * FROM
        ' <TableName>". The SQL table needs a primary key for UPDATE and DELETE to be generated.
        ' Exceptions are not caught here.
        SqlAdapter("Select * FROM " & Table.TableName, "").Update(Table)
    End Sub


    Public Sub UpdateDataTable(ByVal Table As DataTable, ByVal DBName As String)
        Dim daDest As SqlDataAdapter = Nothing

        ' Same as the overload above, but in database DBName on ISS.ServerName.
        daDest = New SqlDataAdapter("Select * FROM " & Table.TableName, New SqlConnection(ISS.GetCnnString(ISS.ServerName, DBName)))
        Dim ComandaUpdate As SqlCommandBuilder = New SqlCommandBuilder(daDest)
        daDest.Update(Table)

    End Sub

    ''' <summary>
    ''' Update cu filtru pe SELECT.
    ''' </summary>
    ''' <param name="Table"></param>
    ''' <param name="Filter"></param>
    ''' <remarks></remarks>
    Public Sub UpdateDataTableWithFilter(ByVal Table As DataTable, ByVal Filter As String)
        ' SqlAdapter merges the filter into the SELECT, and the command builder derives its
        ' commands from the merged statement.
        SqlAdapter("Select * FROM " & Table.TableName, Filter).Update(Table)
    End Sub

#Region "arhitectura : nextID,strinstert,newrow"

    ''' <summary>
    ''' gaseste un nou ID pentru tabela selectata
    ''' </summary>
    ''' <param name="ScopGetNewId">numele tabelei</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNewId(ByVal ScopGetNewId As String, ByVal numeTabel As String) As Integer
        ' Keeps the _IndexRows counter ahead of a table's own ids. It takes MAX(Id) of numeTabel
        ' and reserves an id. If the reserved id is lower, that _IndexRows row is renumbered to
        ' the table's maximum and a second id is reserved. With table max 500 and reserved 120,
        ' row 120 becomes 500 and the next reservation gives 501.
        Dim NewId As Integer = ExecuteScalarSQL(numeTabel, _SelectScalar.MAX, "Id", "")
        Dim IdResult As Integer = 0
        IdResult = GetNewId(ScopGetNewId)
        If (IdResult < NewId) Then
            ExecuteNQ("UPDATE _IndexRows SET Id = " & NewId & " WHERE Id=" & IdResult)
            IdResult = GetNewId(ScopGetNewId)
        End If
        Return IdResult
    End Function


    ''' <summary> Gaseste un nou ID pentru tabela selectata
    ''' </summary>
    ''' <param name="ScopGetNewId">numele tabelei</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetNewId(ByVal ScopGetNewId As String) As Integer
        ' Reserves an id by inserting a row into _IndexRows with Id = MAX(Id) + 1, the date, time,
        ' user, scope and a GUI tag, then reading that Id back by its tag. The tag combines
        ' idUser, the time to the second and ISS.UserCount, which GetDateForSQL increments for
        ' every GUI value.
        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)

        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()

        sqlCmd.Connection = thisConnection
        thisConnection.Open()

        ' Today and Now are read separately, so a call made at midnight can pair one day's date
        ' with the next day's time.
        Dim strData As String = GetDateForSQL(Today, _ReturnDateTime.Data)
        Dim strOra As String = GetDateForSQL(Now, _ReturnDateTime.Ora)
        Dim strGUI As String = GetDateForSQL(Now, _ReturnDateTime.GUI)

        Dim Res As New Integer

        ' The next Id is computed inside the INSERT itself, so the server reads MAX(Id) as the
        ' statement runs.
        sqlCmd.CommandText = _
                    "INSERT INTO _IndexRows(" & _
                    "Id, Data, Ora, idUser, Tabel, GUI" & _
                    ")" & _
                    "  VALUES (" & _
                    "(Select MAX(Id)+1 FROM _IndexRows), " & _
                    "'" & strData & "', " & _
                    "'" & strOra & "', " & _
                    ISS.idUser & ", '" & ScopGetNewId.Replace("'", "''") & "', '" & strGUI & "')"
        sqlCmd.ExecuteNonQuery()

        sqlCmd.CommandText = "SELECT Id FROM _IndexRows WHERE GUI='" & strGUI & "'"
        ' ExecuteScalar returns an Object that is converted to Integer. No matching row gives
        ' Nothing, which converts to 0.
        Res = sqlCmd.ExecuteScalar
        thisConnection.Close()

        Return Res
    End Function

    ''' <summary>
    ''' Transforma o valoare intr-un text compatibil cu instructiunile SQL.
    ''' Vectorii de octeti (imagini) sunt returnati nemodificati.
    ''' </summary>
    ''' <param name="objValue">Valoarea de transformat</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStringForSQL(objValue As Object) As Object
        ' Produces SQL literal text for concatenation: dates as quoted 'yyyy-MM-dd HH:mm:ss',
        ' strings as N'...' with apostrophes doubled, Double and Decimal quoted with "," turned
        ' into ".", and DBNull as NULL. Byte arrays come back unchanged so UpdateSQLTable can send
        ' them as parameters. objValue must not be Nothing, and DBNull is the null to pass.
        Dim objSql As Object = Nothing

        If objValue.GetType.Name = GetType(Byte()).Name Then
            Return objValue
        Else

            Select Case objValue.GetType

                Case GetType(DateTime)
                    objSql = "'" & GetDateForSQL(CDate(objValue), _ReturnDateTime.DataOra) & "'"

                ' Date and DateTime are one type in VB, so this case never matches and every date
                ' goes out with its time part.
                Case GetType(Date)
                    objSql = "'" & GetDateForSQL(CDate(objValue), _ReturnDateTime.Data) & "'"

                Case GetType(TimeSpan)
                    objSql = "'" & GetTimeSpanForSQL(objValue) & "'"

                Case GetType(String)
                    objSql = "N" & "'" & objValue.ToString.Replace("'", "''") & "'"

                Case GetType(Integer)
                    objSql = objValue.ToString()

                ' ToString follows the current culture, so a comma decimal separator is switched
                ' to a dot: 3,5 becomes '3.5', quoted.
                Case GetType(Double)
                    objSql = "'" & objValue.ToString.Replace(",", ".") & "'"

                Case GetType(Decimal)
                    objSql = "'" & objValue.ToString.Replace(",", ".") & "'"

                Case GetType(Boolean)
                    ' VB converts True to -1, so the text is "-1" or "0". A bit column stores any
                    ' nonzero value as 1.
                    objSql = CType(objValue, Integer).ToString()

                Case GetType(DBNull)
                    objSql = "NULL"

                Case Else
                    ' Unhandled types such as Long, Short, Single or Guid show a message and
                    ' return Nothing, which UpdateSQLTable treats as failure.
                    MsgBox(objValue.GetType.ToString & " nu este tratată în UpdateDataRow()")
                    Return Nothing
            End Select
        End If

        Return objSql

    End Function

    ''' <summary>
    ''' Transformarea TimeSpan-ului in string compatibil SQL.
    ''' </summary>
    ''' <param name="hour">TimeSpan de convertit</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTimeSpanForSQL(hour As TimeSpan) As String
        ' Not zero-padded: 9 h 5 min gives "9:5". Days and seconds are dropped.
        Return hour.Hours & ":" & hour.Minutes
    End Function

    ''' <summary>
    ''' Supraincarcare pentru GetDateForSQL(data, _ReturnDateTime.Data)
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDateForSQL(ByVal data As DateTime) As String
        Return GetDateForSQL(data, _ReturnDateTime.Data)
    End Function

    ''' <summary>
    ''' Returneaza data intr-un format compatibil cu SQL
    ''' </summary>
    ''' <param name="data">Data care va fi transformata in format compatibil SQL</param>
    ''' <param name="retur">Tipul datei returnate sau a orei returnat GetDateForSQL(data, _ReturnDateTime.Data)/(data, _ReturnDateTime.ora)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDateForSQL(ByVal data As DateTime, retur As _ReturnDateTime) As String
        ' Pads month, day, hour, minute and second to two digits; the year is written as is. GUI
        ' output has the form "<idUser>.<yyyyMMddHHmmss>.<count>", so idUser 7 with count 3 gives
        ' "7.<14 digits>.3".
        Dim strYr As String = data.Year.ToString
        Dim strMm As String
        Dim strDd As String
        Dim strHh As String
        Dim strNm As String
        Dim strSs As String

        If data.Month < 10 Then
            strMm = "0" & data.Month
        Else
            strMm = data.Month.ToString
        End If

        If data.Day < 10 Then
            strDd = "0" & data.Day
        Else
            strDd = data.Day.ToString
        End If

        If data.Hour < 10 Then
            strHh = "0" & data.Hour
        Else
            strHh = data.Hour.ToString
        End If

        If data.Minute < 10 Then
            strNm = "0" & data.Minute
        Else
            strNm = data.Minute.ToString
        End If

        If data.Second < 10 Then
            strSs = "0" & data.Second
        Else
            strSs = data.Second.ToString
        End If


        ' Alias members such as DataOnly or DataSiOraSQL share the values of Data or DataOra, so
        ' they land in those cases.
        Select Case retur
            Case _ReturnDateTime.Data
                Return data.Year & "-" & strMm & "-" & strDd

            Case _ReturnDateTime.DataOra
                Return data.Year & "-" & strMm & "-" & strDd & " " & _
                       strHh & ":" & strNm & ":" & strSs
            Case _ReturnDateTime.Ora
                Return strHh & ":" & strNm & ":" & strSs

            Case _ReturnDateTime.GUI
                ' Requesting a GUI value advances the shared ISS.UserCount, even if the caller
                ' discards the string.
                ISS.UserCount += 1
                Return ISS.idUser.ToString & "." & strYr & strMm & _
                            strDd & strHh & strNm & strSs & "." & ISS.UserCount
            Case Else
                Return ""

        End Select


    End Function


    ''' <summary>
    ''' intoarce datarow generic dintr-o tabela data si un id dat
    ''' </summary>
    ''' <param name="tabela">numele tabelei</param>
    ''' <param name="Id">Id-ul liniei</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataRow(ByVal tabela As String, ByVal Id As Integer) As DataRow
        ' Id is numeric and goes straight into the text. tabela must be a valid table name as
        ' written.
        Dim strSelect As String = "SELECT * FROM " & tabela & " WHERE Id = " & Id
        Return GetDataRow(strSelect)
    End Function
    ''' <summary>
    '''  Se va intoarce un DataRow generic din interogarea specificata
    ''' </summary>
    ''' <param name="strInterog">Sql String de interogare</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDataRow(strInterog As String) As DataRow


        ' Returns the first row only, or Nothing when there is no row or the query fails (after
        ' showing the message). The row belongs to a private DataTable, so editing it does not
        ' touch any other table.
        Dim daSelect As SqlDataAdapter = SqlAdapter(strInterog, "")
        Dim dt As New DataTable()

        Try
            daSelect.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try

        If dt.Rows.Count = 0 Then
            Return Nothing
        End If

        Return dt.Rows(0)
    End Function

    Public Sub DeleteSQLByCod(ByVal tabel As String, ByVal idName As String, _
                              ByVal ID As Object)
        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)
        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()
        sqlCmd.CommandType = CommandType.Text
        sqlCmd.Connection = thisConnection

        If IsNumeric(ID) Then
            sqlCmd.CommandText = "DELETE  FROM " & tabel & " WHERE " & idName & " = " & ID
        Else
            sqlCmd.CommandText = "DELETE  FROM " & tabel & " WHERE " & idName & " = @Id"
            sqlCmd.Parameters.AddWithValue("@Id", ID)
        End If

        thisConnection.Open()
        sqlCmd.ExecuteNonQuery()
        thisConnection.Close()
    End Sub
#End Region

    Public Sub DeleteSQLByConditionMDB(ByVal tabel As String, ByVal conditia As String)

        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)
        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()
        sqlCmd.CommandType = CommandType.Text
        sqlCmd.Connection = thisConnection

        ' conditia is raw SQL placed after WHERE, so it must be a non-empty condition or the
        ' statement does not parse.
        sqlCmd.CommandText = "DELETE  FROM " & tabel & " WHERE  " & conditia

        thisConnection.Open()
        sqlCmd.ExecuteNonQuery()
        thisConnection.Close()
    End Sub

    ''' <summary>
    ''' Builds "SELECT &lt;function&gt; (&lt;camp&gt;) FROM &lt;tabel&gt; [WHERE ...]" and returns
    ''' the result as text. COUNT, MAX and MIN pass through by name. Suma maps to SUM, the three MAX
    ''' variants to MAX, and Id, Value, DOAR_CONTINUT and ColoanaValoare to no function, which reads
    ''' the first row's value.
    ''' </summary>
    Public Function ExecuteScalarSQL(ByVal tabel As String, ByVal scalar As _SelectScalar, ByVal camp As String, ByVal conditiaWHERE As String) As String
        Dim result As String = ""
        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)
        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()
        sqlCmd.CommandType = CommandType.Text
        sqlCmd.Connection = thisConnection

        ' Value, DOAR_CONTINUT si ColoanaValoare cer valoarea campului, Id Id-ul liniei gasite;
        ' UltimPlusUn ultimul Id, la care apelantul adauga unu pentru o linie noua (Id-ul unei linii cautate ramane al ei).
        Dim functie As String = scalar.ToString
        ' For Id the column is forced to "Id": scalar Id on T with "Cod=5" runs "SELECT  (Id) FROM
        ' T WHERE  Cod=5" and returns the first matching row's Id.
        Select Case scalar
            Case _SelectScalar.Id : functie = "" : camp = "Id"
            Case _SelectScalar.Value, _SelectScalar.DOAR_CONTINUT, _SelectScalar.ColoanaValoare : functie = ""
            Case _SelectScalar.Suma : functie = "SUM"
            Case _SelectScalar.MaxValue, _SelectScalar.MaxOfColumnValue : functie = "MAX"
            Case _SelectScalar.UltimPlusUn : functie = "MAX"
        End Select
        If conditiaWHERE = "" Then
            ' MAX on column Id of T with no condition gives "SELECT MAX (Id) FROM T".
            sqlCmd.CommandText = "SELECT " & functie & " (" & camp & ") FROM " & tabel
        Else
            sqlCmd.CommandText = "SELECT " & functie & " (" & camp & ") FROM " & tabel & " WHERE  " & conditiaWHERE
        End If


        thisConnection.Open()
        Try
            ' If() turns Nothing into "", and DBNull's ToString is also "". A missing row and a
            ' NULL value therefore both give "", which only Id and MaxOfColumnValue turn into "0".
            result = If(sqlCmd.ExecuteScalar(), "").ToString()
            ' No row (Id) or an empty column (MaxOfColumnValue, which the callers count on from) give 0.
            If result = "" AndAlso (scalar = _SelectScalar.Id OrElse scalar = _SelectScalar.MaxOfColumnValue) Then result = "0"
        Catch ex As Exception
            thisConnection.Close() '-- daca nu gaseste tabela sau campul - sa nu ramana blocata baza
            Return result
        End Try
        thisConnection.Close()
        Return result
    End Function

    Public Function executeScalar(ByVal strSql As String) As Object

        Dim cnn = New SqlConnection(ISS.GetCnnStringCALLARO)
        Dim cmd As New SqlCommand(strSql, cnn)
        Dim res As Object
        ' The connection's ConnectTimeout is reused as the command timeout, so the same number of
        ' seconds bounds both. Exceptions propagate after Finally closes the connection.
        cmd.CommandTimeout = cnn.ConnectionTimeout
        Try
            cmd.Connection.Open()
            res = cmd.ExecuteScalar
        Finally
            cmd.Connection.Close()
        End Try

        Return res

    End Function

    Public Function executeScalar(ByVal sqlString As String, ByRef cnn As SqlConnection) As Object

        Dim cmd As New SqlCommand(sqlString, cnn)
        Dim res As Object
        ' The caller's connection is opened and then closed here, so it must arrive closed. ByRef
        ' has no effect, because the reference is never reassigned.
        cmd.CommandTimeout = cnn.ConnectionTimeout

        Try
            cmd.Connection.Open()
            res = cmd.ExecuteScalar
        Finally
            cmd.Connection.Close()
        End Try

        Return res

    End Function

    Public Function executeScalar(ByVal sqlString As String, ByRef cmm As SqlCommand) As Object

        ' Reuses the caller's command and its connection, which must already be open. The
        ' command's previous text is overwritten.
        cmm.CommandText = sqlString
        Return cmm.ExecuteScalar

    End Function

    Public Overloads Sub ExecuteNQ(ByVal sqlstr As String)
        ' Passing Nothing makes the two-argument overload open a new CALLARO connection.
        ExecuteNQ(sqlstr, Nothing)
    End Sub


    ''' <summary>
    ''' Errors while executing are shown and return False. An error while opening happens before the
    ''' Try and propagates to the caller.
    ''' </summary>
    Public Overloads Function ExecuteNQ(ByVal sqlstr As String, ByVal cnn As SqlConnection) As Boolean
        If IsNothing(cnn) Then
            cnn = New SqlConnection(ISS.GetCnnStringCALLARO)
        End If

        Dim sqlCmd As New SqlCommand(sqlstr, cnn)

        sqlCmd.CommandText = sqlstr
        cnn.Open()
        Try
            sqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            cnn.Close()
            Return False
        End Try
        cnn.Close()
        Return True
    End Function

    Public Function UpdateSQLTable(ByVal tabel As String, ByVal coloane() As String, ByVal valori() As Object) As Boolean
        Dim listN As New List(Of String)
        Dim listV As New List(Of Object)
        ' Columns and values are paired by index, so valori must have at least as many entries as
        ' coloane.
        For i As Integer = 0 To coloane.Length - 1
            listN.Add(coloane(i))
            listV.Add(valori(i))
        Next

        Return UpdateSQLTable(tabel, listN, listV)
    End Function

    ''' <summary>
    ''' Functie de update in SQLServer. Se trimite lista de coloane si lista valorilor
    ''' respective trimise in List(Of Object)
    ''' </summary>
    ''' <param name="tabel">Numele tabelei in care se va face update</param>
    ''' <param name="ColumnsName">Numele coloanelor</param>
    ''' <param name="ColumnsValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateSQLTable(ByVal tabel As String, ByVal ColumnsName As List(Of String), ByVal ColumnsValue As List(Of Object)) As Boolean

        ' The "Id" entry, found by an exact case-sensitive match, becomes the row key and is left
        ' out of SET.
        Dim pozId As Integer = ColumnsName.IndexOf("Id")
        Dim ID As Object
        Dim listColName As New List(Of String)
        Dim listColVal As New List(Of Object)


        If pozId = -1 Then
            MsgBox("Update eșuat, lipsa ID")
            Return False
        End If
        ID = ColumnsValue(pozId)

        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)

        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()
        Dim sqlString As String = ""

        sqlCmd.CommandType = CommandType.Text
        sqlString = "UPDATE " & tabel & " SET "

        Dim strTemp As Object = ""

        Dim q As Integer = 0
        For k As Integer = 0 To ColumnsName.Count - 1
            If k <> pozId Then
                Dim colName As String = ColumnsName(k).ToString
                ' Each value becomes SQL literal text. Byte arrays are set aside and written
                ' afterwards through InsertImageSQL as parameters.
                strTemp = GetStringForSQL(ColumnsValue(k))
                'LOAD IMAGINE
                If TypeOf strTemp Is Byte() Then
                    listColName.Add(colName)
                    listColVal.Add(strTemp)
                    Continue For
                End If

                ' An unsupported value type stops the update before any SQL runs.
                If IsNothing(strTemp) Then
                    Return False
                End If

                ' q counts the columns actually written, so commas stay correct when Id or image
                ' columns are skipped. Columns Id, Nume, Foto, Cod with values 3, "a", bytes, 5
                ' give "UPDATE T SET Nume = N'a', Cod = 5 WHERE Id = 3", and Foto is written
                ' afterwards.
                Select Case q
                    Case 0
                        sqlString = sqlString & ColumnsName(k).ToString & " = " & strTemp
                    Case Is > 0
                        sqlString = sqlString & ", " & ColumnsName(k).ToString & " = " & strTemp
                End Select
                q += 1

            End If
        Next

        If IsNumeric(ID) Then
            sqlString = sqlString & " WHERE Id = " & ID
        Else
            sqlString = sqlString & " WHERE Id = @Id"
            sqlCmd.Parameters.AddWithValue("@Id", ID)
        End If


        sqlCmd.Connection = thisConnection
        sqlCmd.CommandText = sqlString
        thisConnection.Open()

        Try
            sqlCmd.ExecuteNonQuery()
            For i As Integer = 0 To listColName.Count - 1
                ' Runs only after the main UPDATE succeeded. Each image is written on its own
                ' connection, with Id converted to Integer for InsertImageSQL.
                InsertImageSQL(listColVal(i), tabel, ID, listColName(i))
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
            thisConnection.Close()
            Return False
        End Try

        thisConnection.Close()
        Return True
    End Function

    Public Function GetData(zi As Short, luna As Short, an As Short) As Date

        Return New Date(CInt(an), CInt(luna), CInt(zi))

    End Function

    Public Function GetDataTime(ByVal zi, ByVal luna, ByVal an, ByVal ora, ByVal minut) As Date


        ' The parameters are untyped and are converted at run time. Seconds are always 0.
        Return New Date(an, luna, zi, ora, minut, 0)


    End Function

    ''' <summary>
    ''' Runs any statement text without returning rows. Failures show a message and return False.
    ''' </summary>
    Public Function UpdateSQLTable(ByVal SQL As String) As Boolean

        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)

        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()
        sqlCmd.CommandType = CommandType.Text
        sqlCmd.Connection = thisConnection
        sqlCmd.CommandText = SQL

        thisConnection.Open()
        Try
            sqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            thisConnection.Close()
            Return False
        End Try
        thisConnection.Close()
        Return True
    End Function

    Public Function UpdateSQLTable(ByVal SQL As String, ByVal DBName As String) As Boolean

        ' Same as the overload above, but in database DBName on ISS.ServerName.
        Dim thisConnection As New SqlConnection(ISS.GetCnnString(ISS.ServerName, DBName))

        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()
        sqlCmd.CommandType = CommandType.Text
        sqlCmd.Connection = thisConnection
        sqlCmd.CommandText = SQL

        thisConnection.Open()
        Try
            sqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
            thisConnection.Close()
            Return False
        End Try
        thisConnection.Close()
        Return True
    End Function

    Public Sub UpdateDataRowInterogare(DataRow As DataRow)
        Dim ls As New List(Of String)
        Dim lv As New List(Of Object)
        Dim tabname As String = ""

        Dim interog As isInterog

        ' A numeric table name is the interrogation's Id. Otherwise the Id is looked up from the
        ' name through isInterog.
        If IsNumeric(DataRow.Table.TableName) Then
            interog = New isInterog(CInt(DataRow.Table.TableName))
        Else
            Dim intr As New isInterog
            interog = New isInterog(intr.GetIdInterogare(DataRow.Table.TableName))
        End If
        ' The base table is the part of the interrogation's key name before the first ".", for
        ' example "_Stari" from "_Stari.Id".
        tabname = interog.ispPKName.Split(".")(0)

        ' Column names have the form "<table>_<col>", and a leading "_" belongs to the table name.
        ' With base "_Stari", "_Stari_Pozitie" is sent as Pozitie. With base "Doc", "Doc_Nume" is
        ' sent as Nume. Columns of joined tables are skipped.
        For Each dc As DataColumn In DataRow.Table.Columns

            If dc.ColumnName.IndexOf("_") = 0 Then
                Dim colN1 As String = dc.ColumnName.Substring(1, dc.ColumnName.Length - 1)
                If "_" & (colN1.Split("_")(0)) = tabname Then
                    ls.Add(colN1.Split("_")(1))
                    lv.Add(DataRow(dc.ColumnName))
                End If
            Else
                If (dc.ColumnName.Split("_")(0) = tabname) Then
                    ls.Add(dc.ColumnName.Split("_")(1))
                    lv.Add(DataRow(dc.ColumnName))
                End If
            End If
        Next

        ' The row must carry "<table>_Id", because UpdateSQLTable refuses a column list without
        ' "Id".
        If UpdateSQLTable(tabname, ls, lv) Then
            ls.Clear()
            lv.Clear()
        End If

    End Sub


    Public Sub InsertSQL(ByVal tabel As String, ByVal coloane() As String, ByVal valori() As String)
        Dim listN As New List(Of String)
        Dim listV As New List(Of String)
        ' Columns and values are paired by index, so valori must have at least as many entries as
        ' coloane.
        For i As Integer = 0 To coloane.Length - 1
            listN.Add(coloane(i))
            listV.Add(valori(i))
        Next

        InsertSQL(tabel, listN, listV)
    End Sub


    Public Sub InsertSQL(ByVal tabel As String, ByVal coloane As List(Of String), _
                         ByVal valori As List(Of String))

        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)

        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()
        Dim sqlString As String
        Dim sqlStringTO As String = "INSERT INTO " & tabel & "("
        Dim sqlStringValues As String = " VALUES("

        ' Builds "INSERT INTO t(c1, c2) VALUES(v1, v2)". The Id value is inserted unquoted, as
        ' given. Every other value is a String and goes through GetStringForSQL, so it becomes an
        ' N'...' literal: Id "17" and text "a'b" give "VALUES(17, N'a''b')". SQL Server then
        ' converts the text to each column's type.
        For k As Integer = 0 To coloane.Count - 1

            Dim valoare As String

            If coloane(k) = "Id" Then
                valoare = valori(k)
            Else
                valoare = CStr(GetStringForSQL(valori(k)))
            End If
            GetStringForSQL(valori(k))

            Select Case k
                Case 0
                    sqlStringTO = sqlStringTO & coloane(k).ToString
                    sqlStringValues = sqlStringValues & valoare
                Case Is > 0
                    sqlStringTO = sqlStringTO & ", " & coloane(k).ToString
                    sqlStringValues = sqlStringValues & ", " & valoare
            End Select

        Next
        sqlStringTO = sqlStringTO & ")"
        sqlStringValues = sqlStringValues & ")"

        sqlString = sqlStringTO & sqlStringValues

        sqlCmd.CommandType = CommandType.Text
        sqlCmd.Connection = thisConnection
        sqlCmd.CommandText = sqlString

        thisConnection.Open()
        Try
            sqlCmd.ExecuteNonQuery()
        Finally
            thisConnection.Close()
        End Try

    End Sub


    Public Function InsertNewLine(ByVal TableName As String, ByVal WhereInterogare As String) As Integer
        Dim Campuri As New List(Of String)
        Dim Valori As New List(Of String)

        Return InsertNewLine(TableName, WhereInterogare, Campuri, Valori)
    End Function

    ''' <summary>
    ''' Functie ce insereaza o linie in SQLServer.
    ''' </summary>
    ''' <param name="TableName">Denumire tabela</param>
    ''' <param name="WhereInterogare">Interogarea (ale carei conditii de egalitate se vor lua la insert)</param>
    ''' <returns>Id-ul noii linii</returns>
    ''' <remarks></remarks>
    Public Function InsertNewLine(ByVal TableName As String, ByVal WhereInterogare As String, _
                                  ByVal Campuri As List(Of String), ByVal Valori As List(Of String)) As Integer

        ' The new Id is reserved first through GetNewId with the table name as scope, and it stays
        ' used even if the insert later fails.
        Dim NewId As Integer = GetNewId(TableName)

        ' A WHERE without "=" contributes nothing. Otherwise "dbo." is removed and AND, OR and ";"
        ' become "`", so each equality is one piece. "Doc.IdClient = 5 AND Doc.Tip = 'A'" becomes
        ' IdClient = " 5" and Tip = " A" once quotes are stripped.
        If Not WhereInterogare.Contains("=") Then WhereInterogare = ""
        Dim WhereInterogare_ As String = WhereInterogare
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, "DBO.", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, " AND ", "`", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, " OR ", "`", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, ";", "`", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        Dim aeWhere As String() = WhereInterogare_.Split("`")

        Campuri.Add("Id") : Valori.Add(NewId)
        Dim i As Integer = 1

        If WhereInterogare_ <> "" Then
            For Each s As String In aeWhere
                Dim e = s.Split("=")
                ' Both "." and "_" separate table from column, so "Doc.Tip" and "Doc_Tip" both
                ' give Tip as word y(1).
                Dim y As String() = e(0).Trim.Replace("_", " ").Trim.Replace(".", " ").Split()

                ' The first condition on a column wins. Later conditions on it, and any condition
                ' on Id, are skipped because Id is already in the list.
                If Not Campuri.Contains(y(1)) Then
                    Campuri.Add(y(1))
                    Valori.Add(e(1).Replace("'", ""))
                End If
                i = i + 1
            Next
        End If

        'daca tabela are coloana "ico" se va pune Folder.png
        For Each dc As DataColumn In GetSchema(TableName).Columns
            ' A table with an ico column gets the name "32 Folder.png". After the insert it also
            ' gets the image read from Referinte\Imagini\Fisier.ico.
            If dc.ColumnName = "ico" Then
                Campuri.Add("ico") : Valori.Add("32 Folder.png")
                Exit For
            End If
        Next
        InsertSQL(TableName, Campuri, Valori)

        ' Daca tabelul interogat are coloana "ico"
        If Campuri.IndexOf("ico") > -1 Then
            ' pun un Folder
            Dim imgPath As String = Application.StartupPath & "\Referinte\Imagini\Fisier.ico"
            InsertImageSQL(imgPath, TableName, NewId)
        End If

        Return NewId
    End Function


    Public Function InsertNewLine(ByVal TableName As String, ByVal WhereInterogare As String, _
                                  ByVal dt As DataTable, ByVal CodUnic As Boolean) As Integer
        Dim NewId As Integer

        ' With CodUnic the Id comes from the _IndexRows counter. Otherwise it is MAX(Id) + 1 over
        ' the rows matching WhereInterogare, computed on the client after loading the whole table.
        If CodUnic Then
            NewId = GetNewId(TableName)
        Else
            ' Here WhereInterogare is a DataTable.Compute filter, so it must use DataColumn
            ' expression syntax. The same text is then split into column values below.
            NewId = GetFilledTable(TableName, "").Compute("MAX(Id)", WhereInterogare) + 1
        End If

        Dim WhereInterogare_ As String = WhereInterogare
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, "DBO.", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, " AND ", "`", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, " OR ", "`", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        WhereInterogare_ = System.Text.RegularExpressions.Regex.Replace(WhereInterogare_, ";", "`", System.Text.RegularExpressions.RegexOptions.IgnoreCase)

        Dim aeWhere As String() = WhereInterogare_.Split("`")

        Dim Campuri As New List(Of String)
        Dim Valori As New List(Of String)
        Campuri.Add("Id") : Valori.Add(NewId)
        Dim i As Integer = 1

        If WhereInterogare_ <> "" Then
            For Each s As String In aeWhere
                Dim e = s.Split("=")
                Dim y As String() = e(0).Trim.Replace("_", " ").Trim.Replace(".", " ").Split()

                If Not Campuri.Contains(y(1)) Then
                    Campuri.Add(y(1))
                    Valori.Add(e(1).Replace("'", ""))
                End If
                i = i + 1
            Next

        End If

        InsertSQL(TableName, Campuri, Valori)
        Return NewId
    End Function


    ''' <summary> Exportul unei tabele in Excel
    '''</summary>
    ''' <param name="dtTemp">Data to export</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExportToExcel(ByVal dtTemp As DataTable, ByVal filepath As String, ByVal openFolder As Boolean)

        ' Writes a header row, then every value cell by cell through Excel COM automation, saves
        ' to filepath and shuts Excel down. An existing file is deleted only after the user
        ' confirms; declining returns False. The return type is Object holding True or False.
        Dim fileName = filepath

        If System.IO.File.Exists(fileName) Then
            If MessageBox.Show("Fisierul există, suprascriem?", "Export în Excel", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(fileName)
            Else
                Return False
            End If
        End If

        Try

            ' The Excel interop assemblies need Excel installed. Each cell assignment below is a
            ' separate COM call.
            Dim ap = New Microsoft.Office.Interop.Excel.Application()
            Dim objBooks As Microsoft.Office.Interop.Excel.Workbook = ap.Workbooks.Add()
            Dim xlWrkSheet1 As Microsoft.Office.Interop.Excel.Worksheet = CType(objBooks.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)

            Dim dt As DataTable = dtTemp
            Dim datCol As DataColumn
            Dim datRow As DataRow
            Dim intCol As Integer = 0
            Dim intRow As Integer = 0

            For Each datCol In dt.Columns
                intCol += 1
                ' Excel cells are 1-based: headers go in row 1, and data row n goes in row n + 1.
                xlWrkSheet1.Cells(1, intCol) = datCol.ColumnName
            Next

            For Each datRow In dt.Rows
                intRow += 1
                intCol = 0
                For Each datCol In dt.Columns
                    intCol += 1
                    xlWrkSheet1.Cells(intRow + 1, intCol) = datRow(datCol.ColumnName)
                Next
            Next

            xlWrkSheet1.Columns.AutoFit()

            objBooks.SaveAs(fileName, _
               Missing.Value, _
               Missing.Value, Missing.Value, Missing.Value, Missing.Value, _
               Microsoft.Office.Interop.Excel.XlSaveAsAccessMode.xlNoChange, Missing.Value, _
               Missing.Value, Missing.Value, Missing.Value, Missing.Value)
            ' Each COM reference is released explicitly, sheet before workbook before application.
            ' Wrappers that stay alive keep the Excel process running after Quit.
            releaseObject(xlWrkSheet1)

            objBooks.Close(False, Missing.Value, Missing.Value)
            releaseObject(objBooks)

            ap.Quit()
            releaseObject(ap)

            ' The forced collection finalizes any COM wrappers still left, so the Excel process
            ' can exit.
            GC.Collect()


        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

        If openFolder Then ' Deschiderea folderului export
            Dim FolderExport As New FolderBrowserDialog
            Process.Start("explorer.exe", FolderExport.SelectedPath)

        Else
            MsgBox("Export cu succes în " & filepath)
        End If

        Return True
    End Function


    Public Function ImportFromExcel() As DataSet
        ' Empty folder and name mean the user picks the file in a dialog.
        Return ImportFromExcel("", "")
    End Function

    Public Function ImportFromExcel(ByVal FolderPath As String, ByVal FileName As String) As DataSet
        ' The folder and the name are concatenated directly, so FolderPath must end with a
        ' separator.
        Dim FullPath As String = FolderPath & FileName
        Dim ds As New DataSet()

        If FullPath = "" Then
            Dim ofd As New OpenFileDialog()
            If ofd.ShowDialog = Windows.Forms.DialogResult.Cancel Then Return Nothing
            FullPath = ofd.FileName
            ds.DataSetName = ofd.SafeFileName
        Else
            ds.DataSetName = FileName
        End If


        ' The progress bar has 100 steps, advances once per imported row and is reset to 0 when
        ' row 100 is reached.
        Dim spb = New frmProgressBar("Import", 100)
        spb.Show()

        Dim objApp_Ex = New Microsoft.Office.Interop.Excel.Application()
        Dim objBook As Microsoft.Office.Interop.Excel.Workbook = objApp_Ex.Workbooks.Open(FullPath)

        Try
            For Each objWorkSheet As Microsoft.Office.Interop.Excel.Worksheet In objBook.Worksheets
                Dim dt As New DataTable()
                Dim dc As DataColumn = Nothing
                Dim dr As DataRow = Nothing
                Dim blnFirstLine As Boolean = True
                Dim intColumnCount As Integer = 0
                Dim lCol As Integer = 1

                'constructia coloanelor
                Dim wc As String
                ' pana la prima coloana goala parcurge spre dreapta
                Do
                    ' Row 1 is read left to right up to the first empty cell, or at most 10000
                    ' columns. Each header becomes a column name, so two equal headers make
                    ' Columns.Add throw.
                    wc = objWorkSheet.Cells(1, lCol).value ' Coloanele
                    If wc = "" Then Exit Do
                    dc = New DataColumn(wc) ' Numele coloanei
                    dt.Columns.Add(dc) ' adaugare coloana in tabela
                    intColumnCount = lCol
                    lCol += 1
                Loop While lCol <= 10000

                'parcurgerea randurilor
                Dim rowCount = 2

                ' Data starts at row 2 and stops at the first row whose cells are all empty, or at
                ' row 10000. The columns were created without a type, so they are String columns
                ' and numbers are stored as text.
                Do
                    blnFirstLine = True
                    dr = dt.NewRow()
                    For i = 1 To intColumnCount
                        ' adaugare valori
                        dr(i - 1) = objWorkSheet.Cells(rowCount, i).value
                        If Not IsNothing(objWorkSheet.Cells(rowCount, i).value) Then
                            blnFirstLine = False
                        End If
                    Next
                    If blnFirstLine Then Exit Do

                    dt.Rows.Add(dr)
                    spb.Increment(1)
                    ' The bar is set back to 0 only when row 100 is reached; for other rows it
                    ' just keeps advancing.
                    If rowCount = 100 Then spb.Value = 0
                    rowCount += 1
                Loop While rowCount <= 10000

                ' Each worksheet becomes one DataTable whose TableName is left empty, not set to
                ' the sheet name.
                ds.Tables.Add(dt)
                releaseObject(objWorkSheet)
            Next

            objBook.Close()
            objApp_Ex.Quit()

            releaseObject(objApp_Ex)
            releaseObject(objBook)

            spb.Dispose()
            MsgBox("Import finalizat", MsgBoxStyle.Information)
        Catch ex As Exception
            spb.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return Nothing
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' Importul fisierului în format DBF.
    ''' </summary>
    ''' <param name="pathDir">Calea folderului</param>
    ''' <param name="FileNames">Denumirile fisierelor</param>
    ''' <returns>Tabela cu datele importate</returns>
    ''' <remarks></remarks>
    Public Function ImportFromDBF(ByVal pathDir As String, ByVal FileNames() As String) As DataSet

        Dim OleDbConnection = New System.Data.OleDb.OleDbConnection()
        Dim objDA As New System.Data.OleDb.OleDbDataAdapter()

        ' Jet 4.0 with "dBASE IV" treats the folder as the database and each DBF file as a table.
        ' Jet is a 32-bit provider, so the process must run as 32-bit.
        OleDbConnection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & pathDir & ";Extended Properties=dBASE IV;User ID=Admin;Password=;"
        OleDbConnection.Open()

        Dim ds As New DataSet

        For Each FileName As String In FileNames
            FileName = FileName.Trim()
            Dim dt As New DataTable(FileName)
            ' Each trimmed file name is bracketed as a table name. The DataTable is named after
            ' the file, so duplicate names in FileNames make Tables.Add throw.
            objDA.SelectCommand = New System.Data.OleDb.OleDbCommand("select * from [" & FileName & "]", OleDbConnection)
            objDA.Fill(dt)
            ds.Tables.Add(dt)
        Next
        OleDbConnection.Close()

        Return ds

    End Function

    ''' <summary>
    ''' ReleaseComObject lowers the wrapper's reference count. Setting the ByVal parameter to
    ''' Nothing changes only the local copy. The forced collection finalizes other wrappers that are
    ''' no longer referenced.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Citirea din Excel .xlsx
    ''' </summary>
    ''' <param name="caleFis">Calea catre fisier</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getDSfromExcel(ByVal caleFis As String) As DataSet
        'Citirea fisierului Excel


        Dim dsQ As New DataSet()
        ' Reads .xlsx files through SpreadsheetGear without Excel. For each sheet, row 0 gives the
        ' column names and row 1's cell type picks the column type: Logical becomes Boolean,
        ' Number becomes Decimal, anything else becomes String. Rows from 1 onward become data
        ' rows.
        Dim wb As SpreadsheetGear.IWorkbook = SpreadsheetGear.Factory.GetWorkbook(caleFis)

        ' Each sheet becomes one DataTable named after the sheet. The DataSet holds them in
        ' workbook order.
        For Each ws As SpreadsheetGear.IWorksheet In wb.Sheets
            Dim dtTemp As New Data.DataTable(ws.Name)

            Dim vls As SpreadsheetGear.Advanced.Cells.IValues = CType(ws, SpreadsheetGear.Advanced.Cells.IValues)
            Dim rng = ws.UsedRange

            Dim r As Integer
            'identificarea numelor coloanelor
            For gg = 0 To rng.ColumnCount - 1
                ' IValues is indexed by (row, column) from 0, so (0, gg) is the header cell and
                ' (1, gg) the first data cell that decides the type.
                Dim tp = vls(0, gg)
                Dim val = vls(1, gg)

                If Not IsNothing(tp) Then
                    If Not IsNothing(val) Then

                        Select Case val.Type

                            Case SpreadsheetGear.Advanced.Cells.ValueType.Logical
                                dtTemp.Columns.Add(tp.Text.Trim, GetType(Boolean))

                            Case SpreadsheetGear.Advanced.Cells.ValueType.Number
                                dtTemp.Columns.Add(tp.Text, GetType(Decimal))

                            Case SpreadsheetGear.Advanced.Cells.ValueType.Text
                                dtTemp.Columns.Add(tp.Text.Trim, GetType(String))

                            Case Else
                                dtTemp.Columns.Add(tp.Text.Trim, GetType(String))

                        End Select
                    Else
                        dtTemp.Columns.Add(tp.Text.Trim, GetType(String))
                    End If
                End If
            Next

            'constructia DataTable-ului
            For r = 1 To rng.RowCount - 1
                ' Data rows start at index 1, the row right after the headers. Cells are read by
                ' column position c.
                Dim dtr As Data.DataRow = dtTemp.NewRow

                For c As Integer = 0 To dtTemp.Columns.Count - 1
                    Dim tp = vls(r, c)
                    If Not IsNothing(tp) Then
                        Select Case tp.Type
                            Case SpreadsheetGear.Advanced.Cells.ValueType.Logical
                                dtr.Item(c) = tp.Logical
                            Case SpreadsheetGear.Advanced.Cells.ValueType.Number
                                ' tp.Number is a Double, which the DataRow converts to the
                                ' column's Decimal or String type on assignment.
                                dtr.Item(c) = tp.Number

                            Case SpreadsheetGear.Advanced.Cells.ValueType.Text
                                dtr.Item(c) = tp.Text

                            Case Else
                                dtr.Item(c) = tp.Text
                        End Select

                    Else
                        dtr.Item(c) = DBNull.Value
                    End If

                Next

                'se ignora randurile goale
                If Not dtr.ItemArray.All(Function(x) x.ToString = String.Empty) Then
                    ' DBNull's ToString is empty, so a row of nulls or blank text is not added.
                    dtTemp.Rows.Add(dtr)
                End If

            Next


            ' AcceptChanges marks every row Unchanged, so passing this table to an adapter's
            ' Update would send nothing.
            dtTemp.AcceptChanges()
            dsQ.Tables.Add(dtTemp)
        Next

        Return dsQ
    End Function


    ''' <summary>
    ''' Verificarea constrangerilor pe campul modificat
    ''' </summary>
    ''' <param name="Constr"></param>
    ''' <param name="text"></param>
    ''' <param name="label"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function VerificareConstrangeri(Constr As _Constrangeri, text As String, label As String) As String
        ' Returns an empty string when the text passes, otherwise "<LABEL>: message". Only
        ' NoConstr, the four number checks, Alfabetic and CNP test anything. DataNastere,
        ' CodPostal, IBAN and the remaining members accept any text.
        Select Case Constr



            Case _Constrangeri.NoConstr
                Return ""


            Case _Constrangeri.NrOarecare
                If IsNumeric(text) Then
                Else
                    Return label.ToUpper & ": trebuie sa fie număr!"
                End If

            Case _Constrangeri.NrPozitiv

                If IsNumeric(text) Then
                    ' CInt rounds, so "-0.4" becomes 0 and passes. Text beyond the Integer range
                    ' throws OverflowException out of this function.
                    If CInt(text) < 0 Then
                        Return label.ToUpper & ": trebuie sa fie număr pozitiv!"
                    End If
                Else
                    Return label.ToUpper & ": trebuie sa fie număr pozitiv!"
                End If

            Case _Constrangeri.NrInt
                If IsNumeric(text) Then
                    ' CInt rounds while CDbl keeps the fraction, so they differ only for
                    ' non-integers: "2.5" gives 2 against 2.5 and is rejected, while "3" passes.
                    If CInt(text) <> CDbl(text) Then
                        Return label.ToUpper & ": trebuie sa fie număr întreg!"
                    End If
                Else
                    Return label.ToUpper & ": trebuie sa fie număr întreg!"
                End If


            Case _Constrangeri.NrIntPozitiv
                If IsNumeric(text) Then
                    If CInt(text) <> CDbl(text) Then
                        Return label.ToUpper & ": trebuie sa fie număr întreg pozitiv!"
                    ElseIf CInt(text) < 0 Then
                        Return label.ToUpper & ": trebuie sa fie număr întreg pozitiv!"
                    End If
                Else
                    Return label.ToUpper & ": trebuie sa fie număr întreg pozitiv!"
                End If

            Case _Constrangeri.Alfabetic
                Dim t() As Char = text.ToCharArray
                For Each c As Char In t
                    ' IsNumeric on each character rejects any digit. Letters, spaces and
                    ' punctuation pass.
                    If IsNumeric(c) Then
                        Return label.ToUpper & ": nu poate conține caractere numerice!"
                    End If
                Next

            Case _Constrangeri.CNP
                ' ValidareCNP messages start with ":", so label "cnp" yields "CNP: CNP incorect!
                ' Prea puține caractere.".
                Dim mesaj As String = ValidareCNP(text)
                If mesaj <> "" Then
                    mesaj = label.ToUpper & mesaj
                    Return mesaj
                End If
            Case _Constrangeri.DataNastere

            Case Else
                Return ""

        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Seteaza dimensiunile form-ului in functie de setarile preexistente
    ''' </summary>
    ''' <param name="meForm">Form-ul de setat</param>
    ''' <param name="drFormProp">DataRow-ul de referinta pentru setarile Form-ului</param>
    ''' <remarks></remarks>
    Public Sub SetDimForm(ByVal meForm As Form, ByRef drFormProp As DataRow)

        'daca exista deja setari pt forma asta 
        If Not IsNothing(drFormProp) Then
            'se pune ce e in baza
            ' CHECK pentru x,y sa fie vizibil pe vreun ecran
            Dim xy As New Point(drFormProp("X"), drFormProp("Y"))
            ' The stored X and Y are applied only if that point lies inside some screen's working
            ' area. Otherwise the form keeps the location it already had. Size and window state
            ' are applied either way.
            Dim isOnScrean As Boolean = False
            For Each sc As Screen In Screen.AllScreens
                Dim dSc As Rectangle = sc.WorkingArea
                If dSc.Contains(xy) Then
                    isOnScrean = True
                End If
            Next

            If isOnScrean Then
                meForm.Location = xy
            Else
                xy.X = 0 : xy.Y = 0
            End If

            meForm.Height = drFormProp("H")
            meForm.Width = drFormProp("W")
            ' WState holds the FormWindowState number: 0 for Normal, 1 for Minimized, 2 for
            ' Maximized.
            meForm.WindowState = CType(drFormProp("WState"), FormWindowState)
        Else   'daca e prima procesare
            'se adauga in baza coloanele Id&X&Y&W&H
            Dim drAux As DataRow = ISS.dtFormProp.NewRow
            ' First run for this form: a row keyed by the form's Name is built from its current
            ' geometry and saved.
            drAux("Id") = meForm.Name
            drAux("X") = meForm.Location.X
            drAux("Y") = meForm.Location.Y
            drAux("H") = meForm.Height
            drAux("W") = meForm.Width
            drAux("WState") = meForm.WindowState
            ISS.dtFormProp.Rows.Add(drAux)
            ' The new row goes back through the ByRef parameter, so the caller's reference is the
            ' one memoDimForm will update later.
            drFormProp = drAux
            UpdateDataTable(ISS.dtFormProp)
        End If

    End Sub

    ''' <summary>
    ''' Memoreaza pozitia si dimensiunile formului
    ''' </summary>
    ''' <param name="meForm">Forma careia i se memoreaza pozitiile si dimensiunile</param>
    ''' <param name="drFormProp">DataRow-ul de referinta pentru setarile Form-ului</param>
    ''' <remarks></remarks>
    Public Sub memoDimForm(ByVal meForm As Form, ByVal drFormProp As DataRow)
        ' Stores the form's location, size and window state into drFormProp, then saves all of
        ' ISS.dtFormProp, including pending changes to other forms' rows.
        If Not IsNothing(drFormProp) Then
            If meForm.WindowState = FormWindowState.Maximized Then

                ' For a maximized form the origin shifts by 8 px and each size by 16 px: X -8 and
                ' width 1936 are stored as X 0 and W 1920.
                drFormProp("X") = meForm.Location.X + 8
                drFormProp("Y") = meForm.Location.Y + 8
                drFormProp("H") = meForm.Height - 16
                drFormProp("W") = meForm.Width - 16

            Else
                drFormProp("X") = meForm.Location.X
                drFormProp("Y") = meForm.Location.Y
                drFormProp("H") = meForm.Height
                drFormProp("W") = meForm.Width
            End If

            drFormProp("WState") = meForm.WindowState

            ' The whole table is saved, so changes made to other forms' rows since the last save
            ' are sent as well.
            UpdateDataTable(ISS.dtFormProp)
        End If
    End Sub


    ''' <summary>
    ''' Aduce idFieldProp sau se creaza unul nou daca nu exista
    ''' </summary>
    ''' <param name="ParentName"></param>
    ''' <param name="IdStringInterogare"></param>
    ''' <param name="ColumnName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetIdFieldProp(ByVal ParentName As String, ByVal IdStringInterogare As Integer, ByVal ColumnName As String) As String
        ' The key has the form "Parent.IdInterogare.Column", for example "frmX.12.Doc_Nume". When
        ' ISS.dtFieldProp has no such row, a default row is added in memory only.
        Dim IdFieldProp As String = ParentName & "." & IdStringInterogare & "." & ColumnName
        Dim FieldProp As DataRow = ISS.dtFieldProp.Rows.Find(IdFieldProp)

        If IsNothing(FieldProp) Then
            Return GetNewIdFieldProp(ParentName, IdStringInterogare, ColumnName)
        Else
            Return IdFieldProp
        End If
    End Function


    ''' <summary>
    ''' Adauga proprietatile implicite ale unui camp (gridview, grid, combo-grid) in tabela _FieldProp
    ''' </summary>
    ''' <param name="ParentName"></param>
    ''' <param name="IdStringInterogare"></param>
    ''' <param name="ColumnName"></param>
    ''' <returns></returns>
    ''' <remarks> Se introduce doar un row nou in datatable-ul dtFieldProp - update-ul se cheama de unde trebuie
    ''' </remarks>
    Public Function GetNewIdFieldProp(ByVal ParentName As String, ByVal IdStringInterogare As Integer, ByVal ColumnName As String) As String
        ' Adds the default row to dtFieldProp without saving it. The caller must later push
        ' dtFieldProp to the database.
        Dim IdFieldProp As String = ParentName & "." & IdStringInterogare & "." & ColumnName
        Dim FieldProp As DataRow = ISS.dtFieldProp.Rows.Find(IdFieldProp)

        If IsNothing(FieldProp) Then

            Dim drAux As DataRow = ISS.dtFieldProp.NewRow
            drAux("Id") = IdFieldProp
            drAux("ParentName") = ParentName
            drAux("IdInterogare") = IdStringInterogare
            drAux("colName") = ColumnName

            ' The label text for "Doc_Nume" is "Nume", the part after "_". A name containing
            ' "Denumire" takes the part before, so "Doc_Denumire" gives "Doc".
            If ColumnName.IndexOf("_") > -1 Then
                If ColumnName.IndexOf("Denumire") = -1 Then
                    drAux("asLabelText") = ColumnName.Split("_")(1)
                Else
                    drAux("asLabelText") = ColumnName.Split("_")(0)
                End If

            Else
                drAux("asLabelText") = ColumnName
            End If
            drAux("asLabelBorder") = 0
            drAux("asLabelWidth") = 50
            drAux("asFormatare") = ""
            drAux("asAliniere") = 0
            Dim ff As New System.Drawing.FontConverter
            ' The font is stored as FontConverter text, which GetFontFromString turns back into a
            ' Font after adjusting the decimal separator.
            drAux("asFont") = ff.ConvertToString(ISS.FontMic)
            drAux("asFontColor") = Color.Black.ToArgb
            drAux("asBackColor") = Color.White.ToArgb
            drAux("asVizibil") = False
            drAux("asPozitie") = "0 0" ' Pozitie pe grid(Nr.Bloc si Nr.Rand)
            drAux("asSort") = False
            drAux("cmFind") = False
            drAux("cmFiltru") = False
            drAux("cmObligatoriu") = False
            drAux("cmConstr_1") = _Constrangeri.NoConstr
            drAux("cmConstr_2") = _Constrangeri.NoConstr
            drAux("cmConstr_3") = _Constrangeri.NoConstr
            drAux("cmModImput") = _ModImput.Editable
            ' cmCodImput starts as the text " -1", with a leading space.
            drAux("cmCodImput") = " -1"
            drAux("cmStrImput") = ""
            drAux("cmValoarePredefinita") = ""
            ISS.dtFieldProp.Rows.Add(drAux)

            Return IdFieldProp
        Else
            ' Reached only when the key already exists. The empty return tells the caller nothing
            ' was added.
            MsgBox("Id-ul " + IdFieldProp + " există în baza de Date, trebuie sa fi unic.")
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Seteaza starea initiala: prima dupa Pozitie, in cazul in care exista cel putin o stare
    ''' </summary>
    ''' <param name="drAdded">DataRow-ul in care se scrie starea initiala</param>
    ''' <param name="DataTableName">Denumirea tabelei care se va cauta in concepte</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function SetStareIni(ByVal drAdded As DataRow, ByVal DataTableName As String) As String
        ' Finds the concept whose Tabel equals the table name and takes its state with the lowest
        ' _Stari_Pozitie. It copies that state's id, position, name and icon into the row, writes
        ' the row back and returns the position. An empty dtConcepte or no matching concept
        ' returns "".
        Dim drConcept() As DataRow = Nothing
        Dim drStari As DataRow()

        If ISS.dtConcepte.Rows.Count > 0 Then
            drConcept = ISS.dtConcepte.Select("Tabel='" & DataTableName & "'")
        Else
            Return ""
        End If

        ' A matching concept must have at least one state in ISS.dtStari, because drStari(0) is
        ' read without a check.
        If drConcept.Length > 0 Then
            ' daca gaseste Conceptul dupa Tabel - gaseste toate starile asociate 
            drStari = ISS.dtStari.Select("_Stari_IdConcept=" & drConcept(0)("Id"), "_Stari_Pozitie ASC")

            drAdded(DataTableName & "_IdStare") = drStari(0)("_Stari_Id")
            drAdded("_Stari_Pozitie") = drStari(0)("_Stari_Pozitie")
            drAdded("_Stari_Denumire") = drStari(0)("_Stari_Denumire")
            drAdded("_Stari_icoimage") = drStari(0)("_Stari_icoimage")
            ' UpdateDataRowInterogare resolves the base table through isInterog, so drAdded must
            ' belong to an interrogation table.
            UpdateDataRowInterogare(drAdded)

            Return drAdded("_Stari_Pozitie")
        End If

        Return ""
    End Function


    ''' <summary> Anularea ultimului numar in cazul unei editari de registratura/ document
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UndoSerie(ByVal drNew As DataRow, ByVal numetabel As String, ByVal data As Date)
        Dim testTip As String = ""
        Try
            ' Reverses one GetSerie step. A row without a "<table>_obTip" column makes the method
            ' return quietly.
            testTip = drNew(numetabel & "_obTip").ToString()

        Catch ex As Exception
            Return
        End Try


        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)

        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()

        sqlCmd.Connection = thisConnection
        thisConnection.Open()

        sqlCmd.CommandText = "SELECT Max(IdSir) FROM Serii WHERE Id= '" & testTip.ToString().Replace("'", "''") & "'"
        ' ExecuteScalar returns MAX(IdSir) for that series type, converted to Integer. A type with
        ' no series gives NULL, which cannot convert and throws.
        Dim idSerieSir As Integer = sqlCmd.ExecuteScalar

        ' Sets the sequence's Valoare to its current value minus one and its Data to the given
        ' date, in one statement.
        sqlCmd.CommandText = "UPDATE SeriiSiruri SET Valoare = " & _
                             "(SELECT Max(Valoare)-1 FROM SeriiSiruri WHERE Id = '" & idSerieSir & "')" & _
                             ", Data = '" & GetDateForSQL(data, _ReturnDateTime.Data) & _
                             "' " & _
                             " WHERE Id = '" & idSerieSir & "'"
        sqlCmd.ExecuteNonQuery()
        thisConnection.Close()

    End Sub

    ''' <summary>
    ''' Incrementarea cu 1 a valorii Sir-ului utilizat.
    ''' </summary>
    ''' <param name="drNew">In acest DataRow se va scrie simbolul liniei inserate</param>
    ''' <param name="numetabel">numele tabelei/grid-ului</param>
    ''' <param name="data">Ca parametru: data la care linia a fost inserata/modificata</param>
    ''' <remarks></remarks>
    Public Sub GetSerie(ByVal drNew As DataRow, ByVal numetabel As String, ByVal data As Date)

        ' Assigns the next number from the series named in "<table>_obTip". An empty type means
        ' the number was entered by hand, so the row's own Id becomes its symbol.
        Dim testTip As String = ""
        Try
            testTip = drNew(numetabel & "_obTip").ToString()
            If testTip = "" Then ' Atunci cand se adauga in registratura cu numar dat manual! 
                drNew(numetabel & "_obData") = data
                drNew(numetabel & "_obSimb") = drNew(numetabel & "_Id")
                drNew(numetabel & "_obIcon") = "32 Folder.png"
                Return
            End If

        Catch ex As Exception
            Return
        End Try


        Dim thisConnection As New SqlConnection(ISS.GetCnnStringCALLARO)

        ' Create a SqlCommand object and pass it the SQL string and the connection.
        Dim sqlCmd As New SqlCommand()

        sqlCmd.Connection = thisConnection
        thisConnection.Open()

        sqlCmd.CommandText = "SELECT Max(IdSir) FROM Serii WHERE Id= '" & testTip.ToString().Replace("'", "''") & "'"
        ' The sequence to bump is MAX(IdSir) of the series rows with that Id.
        Dim idSerieSir As Integer = sqlCmd.ExecuteScalar

        Dim SelectSeries As String = "SELECT * FROM Serii WHERE Id = '" & testTip.Replace("'", "''") & "'"
        Dim dtSerie As DataRow = GetDataRow(SelectSeries)

        'Luam toate datele
        Dim SelectSeriiSiruri As String = "SELECT * FROM SeriiSiruri WHERE Id = '" & dtSerie("IdSir").ToString.Trim & "'"
        Dim dtSerieSirr As DataRow = GetDataRow(SelectSeriiSiruri)
        ' Data and Gap are read before the increment below. The number used for this row is
        ' Valoare as read here, and the stored counter then holds the next one.
        Dim dtSerieSirrData As Date = dtSerieSirr("Data")
        Dim dtSerieSirrGap As Integer = dtSerieSirr("Gap")

        ' Increments Valoare by one and stamps the sequence with the given date, in one statement.
        sqlCmd.CommandText = "UPDATE SeriiSiruri SET Valoare = " & _
                             "(SELECT Max(Valoare)+1 FROM SeriiSiruri WHERE Id = '" & idSerieSir & "')" & _
                             ", Data = '" & GetDateForSQL(data, _ReturnDateTime.Data) & _
                             "' " & _
                             " WHERE Id = '" & idSerieSir & "'"
        sqlCmd.ExecuteNonQuery()
        thisConnection.Close()


        Dim lungime As Integer = dtSerie("Lungime")
        ' Zero-padding to Lungime: Lungime 5 and Valoare 42 give "00042". A longer value is kept
        ' and only reported.
        Dim nr As String = dtSerieSirr("Valoare").ToString
        If nr.Length < lungime Then
            While Not nr.Length = lungime
                nr = "0" & nr
            End While
        ElseIf nr.Length > lungime Then
            MsgBox("Lungimea simbolului depășește maximul de " & lungime.ToString & " caractere!")
        End If

        Dim Cplx As String = ""
        ' SimbolFirst decides the side: Simbol "RG" gives "RG00042" when True and "00042RG" when
        ' False.
        If CBool(dtSerie("SimbolFirst")) Then
            Cplx = dtSerie("Simbol").ToString & nr
        Else
            Cplx = nr & dtSerie("Simbol").ToString
        End If

        drNew(numetabel & "_obData") = data
        drNew(numetabel & "_obSimb") = Cplx
        drNew(numetabel & "_obIcon") = dtSerie("icon")


        If dtSerieSirrData < data Then
            Dim aux As New isDateTime(dtSerieSirrData, data)
            For t As Integer = 0 To dtSerieSirrGap - 1

                ' Clone copies the columns without rows, giving a detached row with the same
                ' "<table>_..." columns for the recursive call.
                Dim drInsertNOC As DataRow = drNew.Table.Clone.NewRow

                drInsertNOC(numetabel & "_obTip") = testTip
                GetSerie(drInsertNOC, numetabel, dtSerieSirrData)

                InsertSQL("Registratura", New String() {"Id", "obData", "obSimb", "obIcon", "obTip"}, _
                                New String() {GetNewId("docRegAuto").ToString, GetDateForSQL(data, _ReturnDateTime.Data), drInsertNOC(numetabel & "_obSimb").ToString, _
                                         drInsertNOC(numetabel & "_obIcon").ToString, testTip})

            Next
        End If
    End Sub

    ''' <summary>
    ''' Preia numele tabelei dintr-un nume de coloana.
    ''' </summary>
    ''' <param name="numeIsCol">Numele coloanei</param>
    ''' <returns>Numele Tabelei</returns>
    ''' <remarks></remarks>
    Friend Function GetNumeTabelaFromColInt(ByVal numeIsCol As String) As String
        ' "_Stari_Pozitie" gives "_Stari", "Doc_Nume" gives "Doc", and a name without "_" comes
        ' back unchanged.
        Try
            If numeIsCol.IndexOf("_") = 0 Then
                Return "_" & (numeIsCol.Substring(1, numeIsCol.Length - 1)).Split("_")(0)
            Else
                Dim v As String() = numeIsCol.Split("_")
                Return v(0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try


    End Function
    ''' <summary>
    ''' Drops the first character, then takes the part after the next "_". "_Stari_Pozitie" gives
    ''' "Pozitie", and "Doc_Nume" also gives "Nume". A name with no "_" throws on index 1, which the
    ''' Catch reports before returning "".
    ''' </summary>
    Friend Function GetNumeColFromColInt(ByVal numeIsCol As String) As String
        Try
            If numeIsCol.IndexOf("_") > -1 Then

                Return (numeIsCol.Substring(1, numeIsCol.Length - 1)).Split("_")(1)
            Else

                Return (numeIsCol.Substring(1, numeIsCol.Length - 1)).Split("_")(1)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return ""
        End Try


    End Function

    ''' <summary>
    ''' Blocheaza linia de grid in cazul in care este inactiva sau anulata
    ''' </summary>
    ''' <param name="grid">isGrid-ul</param>
    ''' <param name="block">Block True - blocheaza editarea; Block False - deblocheaza editarea</param>
    ''' <returns>True</returns>
    ''' <remarks></remarks>
    Public Function BlocareLinieGrid(ByVal grid As isGrid, ByVal block As Boolean) As Boolean
        Dim cEditabil As isColumn
        ' Every grid column must be an isColumn for the loop variable's cast. The first name
        ' ending in "_Editabil" gets block written into the current row, and the row is saved.
        ' True is returned whether or not such a column exists.
        For Each cEditabil In grid.Grid.Columns 'aflarea numelui coloanei cu Editabil
            If cEditabil.Name Like "*_Editabil" Then
                grid.CurrentDataRow(cEditabil.Name) = block
                UpdateDataRowInterogare(grid.CurrentDataRow)
                Return True
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Verifica validitatea licentei 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CkRagnar() As Boolean
        ' Passes CkINFO's result through unchanged.
        If Not CkINFO() Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' verificarea corectitudinii licentei 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CkINFO() As Boolean
        ' Runs the license checks in a fixed order and stops at the first hard failure. Capacity
        ' comes first, then the update period, which only sets a note in mesajLicenta, then the
        ' three system-date checks. An expired update license still lets the program run.
        ISS.INFO.mesajLicenta = ""
        Dim kexpired As Boolean = ISS.INFO.LicVersiune
        If Not ISS.INFO.LicCapacitate Then
            msgErrEx("Eroare INFO 1003" & vbCrLf & "Număr de utilizatori mai mare decât numărul de licențe", "Eroare INFO 1003" & vbCrLf & "Număr de utilizatori mai mare decât numărul de licențe")
            Return False
        End If
        If Not ISS.INFO.LicInTermen Then
            ISS.INFO.mesajLicenta = " Licența de actualizare expirată, puteți utiliza programul dar nu puteți actualiza"
        Else
            ' Both sides are YYMM integers. The difference counts months only within one year: 01
            ' of the next year minus 12 gives 89, not 1. Any difference below 2, negatives
            ' included, shows the "free until" message.
            Dim LicData As Integer = CType(ISS.Ragnar.Lic_Data.ToString.Substring(0, 2) & ISS.Ragnar.Lic_Data.ToString.Substring(2, 2), Integer)
            Dim Today As Integer = CType(Date.Today.Year.ToString.Substring(2, 2) & IIf(Date.Today.Month < 10, "0" & Date.Today.Month, Date.Today.Month), Integer)
            If LicData - Today < 2 Then
                ' The day 30 is fixed text. The month and year come from characters 3-4 and 1-2 of
                ' Lic_Data.
                ISS.INFO.mesajLicenta = " Puteți actualiza gratuit programul până cel mai târziu: 30." & ISS.Ragnar.Lic_Data.ToString.Substring(2, 2) & ".20" & ISS.Ragnar.Lic_Data.ToString.Substring(0, 2)
            Else
                ISS.INFO.mesajLicenta = "Licență de actualizare: 30." & ISS.Ragnar.Lic_Data.ToString.Substring(2, 2) & ".20" & ISS.Ragnar.Lic_Data.ToString.Substring(0, 2)
            End If
        End If
        If Not ISS.INFO.LicDataIniOK Then
            msgErrEx("Eroare INFO 1005" & vbCrLf & "Data sistemului eronată", "Eroare INFO 1005" & vbCrLf & "Data sistemului eronată")
            Return False
        End If
        If Not ISS.INFO.LicDataCurentaOK Then
            msgErrEx("Eroare INFO 1006" & vbCrLf & "Data sistemului eronată", "Eroare INFO 1006" & vbCrLf & "Data sistemului eronată")
            Return False
        End If
        If Not ISS.INFO.LicCorelatReg Then
            msgErrEx("Eroare INFO 1007" & vbCrLf & "Data sistemului eronată", "Eroare INFO 1007" & vbCrLf & "Data sistemului eronată")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' introducerea codului de licenta in aplicatie
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UpdateLic() As Boolean
        ' True only when frmUpdateLic closes with OK.
        Dim frmLic As New frmUpdateLic
        If frmLic.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If

    End Function


End Class

End Namespace
