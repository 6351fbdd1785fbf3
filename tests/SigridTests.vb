Imports System.Windows.Forms
Imports appShared
Imports Xunit

' The SIGRID jobs against the stand-in's SIGRID schema (stubs/sqlserver/sigrid.sql): two companies
' (CIF 12345678 and 87654321); the generic variant reads every company, cyvaLin (CIF 5716737) only
' the one whose dirfis_cif is the main company's.
Public Class SigridTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit creates a new instance for each test and calls Dispose after it, so these fields hold
    ''' one test's saved settings.
    ''' </summary>
    Private ist As New torvaTia.IST_PUB.Utile
    ' The employees that only SIGRID holds (the others are data.sql's).
    Private Const CnpSigrid As String = "'1880410400041', '2950505400010'"
    Private serverSigrid, bazaSigrid As String
    ''' <summary>
    ''' conectat records that ConecteazaSigrid ran, so Dispose knows there are saved settings to
    ''' restore.
    ''' </summary>
    Private opAppSigrid, conectat As Boolean

    ' frmOpApp's SIGRID connection: another name for the stand-in, so the link is registered; the
    ' option row 1 (SIGRID used) as the shipped database has it.
    Private Sub ConecteazaSigrid()
        Pornire.Porneste()
        serverSigrid = ISS.ServerNameSIGRID
        bazaSigrid = ISS.DataBaseNameSIGRID
        opAppSigrid = ISS.opAppSigrid
        conectat = True
        ISS.ServerNameSIGRID = ISS.ServerName.Replace("127.0.0.1", "localhost")
        ISS.DataBaseNameSIGRID = "SIGRID"
        ISS.opAppSigrid = True
    End Sub

    ' Each test leaves the settings and the database as it found them: the rows the syncs wrote go.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test that never connected has written no rows and changed no settings.
        If Not conectat Then Return
        ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN (" & CnpSigrid & ")")
        For Each t In {"SigOP", "SigLucrari", "SigPartener", "SigFacturaVanzare"}
            ist.ExecuteNQ("DELETE FROM " & t)
        Next
        ist.ExecuteNQ("DELETE FROM MatrixPontaj WHERE Id IN (11001, 11002)")
        ist.ExecuteNQ("DELETE FROM Users WHERE username IN ('ionescu', 'popa')")
        ISS.dtUsers.Clear()
        ' After the users are deleted, the cached users table is reloaded so ISS.dtUsers matches
        ' the database again.
        ist.FillTable(ISS.dtUsers, "", True)
        ISS.DataBaseNameSIGRID = bazaSigrid
        ISS.ServerNameSIGRID = serverSigrid
        ISS.opAppSigrid = opAppSigrid
    End Sub

    Private Function Valori(sql As String) As List(Of String)
        ' Each row's values are joined with "/", and a DBNull gives an empty part, so expectations
        ' read like "Nume/Prenume/idStare".
        Return ist.GetTableFromSelect(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", r.ItemArray)).ToList()
    End Function

    <Fact>
    Public Sub LegaturaSigridSeInregistreazaOSinguraData()
        ConecteazaSigrid()
        ' Assigning the same name again must not register a second link, so the count stays at 1.
        ISS.ServerNameSIGRID = ISS.ServerNameSIGRID
        Assert.Equal(1, CInt(ist.executeScalar("SELECT Count(name) FROM sys.servers WHERE data_source='" & ISS.ServerNameSIGRID & "'")))
        ' The same server as the program's own: nothing to link.
        Dim altul = ISS.ServerNameSIGRID
        ' Assigning the program's own server leaves no linked server with that data source.
        ISS.ServerNameSIGRID = ISS.ServerName
        Assert.Equal(0, CInt(ist.executeScalar("SELECT Count(name) FROM sys.servers WHERE data_source='" & ISS.ServerName & "'")))
        ISS.ServerNameSIGRID = altul
    End Sub

    <Fact>
    Public Sub SalariatiiSiOPGeneric()
        ConecteazaSigrid()
        ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN (" & CnpSigrid & ")")
        ist.ExecuteNQ("DELETE FROM SigOP")
        Dim cl As New isClient.Salarii(12345678)
        Dim nou As Integer
        ' The first sync imports both SIGRID employees and raises two messages: one naming CNP
        ' 1234567890123 and one summary.
        Dim mesaje = Dialoguri.Raspunde(Sub() nou = cl.SyncSalariti("RO12345678"))
        Assert.Equal(2, nou)
        Assert.Equal(2, mesaje.Count)
        Assert.Contains("1234567890123", mesaje(0))
        Assert.Contains("importate înregistrările a 2", mesaje(1))
        Assert.Equal({"Georgescu/Dan/11000", "Vasilescu/Ana Maria/11000"},
                     Valori("SELECT Nume, Prenume, idStare FROM Salariat WHERE CNP IN (" & CnpSigrid & ") ORDER BY Nume"))
        ' Running the sync again imports none of the employees already present.
        Dialoguri.Raspunde(Sub() nou = cl.SyncSalariti("RO12345678"))
        Assert.Equal(0, nou)

        Dim op As Integer
        mesaje = Dialoguri.Raspunde(Sub() op = cl.SyncOP("RO12345678"))
        Assert.Equal(2, op)
        Assert.Equal({"OP-12/7450.00/OP 12", "OP-13/2900.00/OP 13"},
                     Valori("SELECT seriePlata, valoare, OP FROM SigOP ORDER BY seriePlata"))
        Dialoguri.Raspunde(Sub() op = cl.SyncOP("RO12345678"))
        ' A second OP sync leaves exactly the two rows of the first.
        Assert.Equal(2, CInt(ist.executeScalar("SELECT Count(*) FROM SigOP")))
    End Sub

    <Fact>
    Public Sub SalariatiiSiOPCyvaLinDoarSocietateaPrincipala()
        ConecteazaSigrid()
        ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN (" & CnpSigrid & ")")
        ist.ExecuteNQ("DELETE FROM SigOP")
        ' With 5716737, only the company whose dirfis_cif is the main company's is read, so each
        ' sync takes a single record.
        Dim cl As New isClient.Salarii(5716737)
        Dim nou, op As Integer
        Dim mesaje = Dialoguri.Raspunde(Sub()
                                            nou = cl.SyncSalariti("RO12345678")
                                            op = cl.SyncOP("RO12345678")
                                        End Sub)
        Assert.Equal(1, nou)
        Assert.Equal(1, op)
        Assert.Equal(2, mesaje.Count)
        Assert.Equal({"Georgescu/1880410400041"}, Valori("SELECT Nume, CNP FROM Salariat WHERE CNP IN (" & CnpSigrid & ")"))
        Assert.Equal({"OP-12/RO49AAAA1B31007593840000"}, Valori("SELECT seriePlata, contBancar FROM SigOP"))
    End Sub

    ' January 2025 timesheets of Ionescu (not verified, with an old day) and Popa (verified).
    Private Sub PontajeIanuarie()
        ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN (" & CnpSigrid & ")")
        ist.ExecuteNQ("DELETE FROM MatrixPontaj WHERE Data = '2025-01-01'")
        ' The timesheet rows use Ids 11001 and 11002, which Dispose removes. Ionescu has hours on
        ' day 2 (z02), and Popa, who is verified, has 7 hours on day 6.
        ist.ExecuteNQ("INSERT INTO MatrixPontaj (Id, IdSalariat, Data, Nume, NormaOre, Verificat, z02) VALUES (11001, 1, '2025-01-01', 'Ionescu Maria', 8, 0, '8')")
        ist.ExecuteNQ("INSERT INTO MatrixPontaj (Id, IdSalariat, Data, Nume, NormaOre, Verificat, z06) VALUES (11002, 2, '2025-01-01', 'Popa Andrei', 8, 1, '7')")
    End Sub

    Private Function Ianuarie() As torvaTia.isDateTime
        Return New torvaTia.isDateTime(New Date(2025, 1, 1), New Date(2025, 1, 31))
    End Function

    <Fact>
    Public Sub PontajeleGenericDinSigrid()
        ConecteazaSigrid()
        PontajeIanuarie()
        ' In this test Popa is unverified too, so both rows are open to the sync.
        ist.ExecuteNQ("UPDATE MatrixPontaj SET Verificat = 0 WHERE Id = 11002")
        ' A second day of the employee missing from Salariat.
        Dim hmores = "[" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.hmores"
        ' Five hours on 10 January for an employee whose CNP is not in Salariat. Finally deletes
        ' the row even if the test fails.
        ist.ExecuteNQ("INSERT INTO " & hmores & " (ide, reside, horide, hmoide, fec, can) VALUES (98, 104, 1, 702, '20250110', 5)")
        Try
            Dim msg As String = Nothing
            ' SincroPontaj returns its message text, and the ToolStripProgressBar is one made only
            ' for the call.
            Dim mesaje = Dialoguri.Raspunde(Sub() msg = New isClient.Salarii(12345678).SincroPontaj(Ianuarie(), New ToolStripProgressBar, "RO12345678"))
            Assert.Single(mesaje)
            Assert.Contains("CNP inexistent <<2950505400010>>", msg)
            ' Ionescu's day 2 is emptied and days 6, 8 and 9 come from SIGRID. Popa's 7 becomes
            ' 8.00, with 6.00 on day 8. Neither row shows the 5 hours of 10 January, which are
            ' reported instead.
            Assert.Equal({"/8.00//8.00/6.50/", "/8.00//6.00//"}, Valori("SELECT coalesce(z02,''), z06, coalesce(z07,''), z08, coalesce(z09,''), coalesce(z10,'') FROM MatrixPontaj WHERE Data = '2025-01-01' ORDER BY Id"))
        Finally
            ist.ExecuteNQ("DELETE FROM " & hmores & " WHERE ide = 98")
        End Try
    End Sub

    <Fact>
    Public Sub PontajeleCyvaLinLasaPontajulVerificat()
        ConecteazaSigrid()
        PontajeIanuarie()
        Dim msg As String = Nothing
        Dialoguri.Raspunde(Sub() msg = New isClient.Salarii(5716737).SincroPontaj(Ianuarie(), New ToolStripProgressBar, "RO12345678"))
        Assert.Equal("", msg)
        ' cyvaLin fills Ionescu's days but leaves Popa's verified row as it was: 7 on day 6 and
        ' nothing on days 8 and 9.
        Assert.Equal({"8.00/8.00/6.50", "7//"}, Valori("SELECT z06, z08, coalesce(z09,'') FROM MatrixPontaj WHERE Data = '2025-01-01' ORDER BY Id"))
    End Sub

    <Fact>
    Public Sub ListeleRegistraturii()
        ConecteazaSigrid()
        For Each t In {"SigLucrari", "SigPartener", "SigFacturaVanzare"}
            ist.ExecuteNQ("DELETE FROM " & t)
        Next
        ' Call lets a method of a New expression run as a statement.
        Dim mesaje = Dialoguri.Raspunde(Sub() Call New isClient.Registratura(5716737).FillSig())
        Assert.Empty(mesaje)
        Assert.Equal({"L-2025-01", "L-2025-02"}, Valori("SELECT cod FROM SigLucrari ORDER BY cod"))
        Assert.Equal({"Client Alfa SRL/4", "Furnizor Beta SA/5", "Furnizor D Or SRL/5"}, Valori("SELECT res, tip FROM SigPartener ORDER BY res"))
        ' The generic variant adds the other company's rows, once.
        mesaje = Dialoguri.Raspunde(Sub() Call New isClient.Registratura(12345678).FillSig())
        ' The second generic run must add nothing, so SigLucrari holds 3 rows after both runs.
        Dialoguri.Raspunde(Sub() Call New isClient.Registratura(12345678).FillSig())
        Assert.Empty(mesaje)
        Assert.Equal(3, CInt(ist.executeScalar("SELECT Count(*) FROM SigLucrari")))
        ' Dates are formatted as yyyy-MM-dd so the comparison does not depend on the culture.
        Assert.Equal({"FV-1001/2025-01-15/Client Alfa SRL/1190.00/CMD-7", "FV-1002/2025-01-20/Client Alfa SRL/595.50/CMD-8", "FV-2001/2025-01-25/Client Gama SRL/300.00/CMD-9"},
                     ist.GetTableFromSelect("SELECT cod, data, client, valoare, entref FROM SigFacturaVanzare ORDER BY cod").Rows.Cast(Of DataRow).
                         Select(Function(r) String.Join("/", r("cod"), CDate(r("data")).ToString("yyyy-MM-dd"), r("client"), r("valoare"), r("entref"))))
    End Sub

    <Fact>
    Public Sub UtilizatoriiDinSigrid()
        ConecteazaSigrid()
        ist.ExecuteNQ("DELETE FROM Users WHERE username IN ('ionescu', 'popa')")
        ISS.dtUsers.Clear()
        ' The users are removed and the cache reloaded, so the refresh sees ionescu and popa as
        ' new.
        ist.FillTable(ISS.dtUsers, "", True)
        Dim frm As New torvaTia.frmLogin
        ' btnRefresh_Click is private, so reflection invokes it with a Nothing sender.
        Dim mesaje = Dialoguri.Raspunde(Sub() frm.GetType().GetMethod("btnRefresh_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty}))
        Assert.Contains("Utilizatori noi: 2", mesaje.Single())
        Dim dt = ist.GetTableFromSelect("SELECT Id, username, NumePrenume, IdRol, pass FROM Users WHERE username IN ('ionescu', 'popa') ORDER BY username")
        Assert.Equal({"ionescu/Ionescu Maria/0", "popa/Popa Andrei/0"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r("username") & "/" & r("NumePrenume") & "/" & r("IdRol")).ToArray())
        ' The new user's password decrypts to "default" with an isCriptare built from that user's
        ' Id.
        Assert.Equal("default", New torvaTia.isCriptare(dt.Rows(0)("Id")).GetData(dt.Rows(0)("pass")))
        ' A second refresh finds both users already present and reports 0 new.
        mesaje = Dialoguri.Raspunde(Sub() frm.GetType().GetMethod("btnRefresh_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {Nothing, EventArgs.Empty}))
        Assert.Contains("Utilizatori noi: 0", mesaje.Single())
    End Sub
End Class
