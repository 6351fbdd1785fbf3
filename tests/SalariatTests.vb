Imports appShared
Imports torvaTia.IST_PUB
Imports Xunit

' The employee file (frmFisaSalariat) as the main window opens it for a row of the employees'
' grid; needs the SQL Server stand-in running with the shipped database.
Public Class SalariatTests
    ''' <summary>
    ''' Shared by every test for direct SQL against the program's database. It seeds and clears rows
    ''' outside the forms and reads back what the forms saved.
    ''' </summary>
    Private Shared ReadOnly ist As New Utile

    ' The employees' grid of the main window and the file of one of its employees, shown.
    Private Shared Function DeschideFisa(idSalariat As Integer) As CALLARO.frmFisaSalariat
        ' Porneste must run before the grid exists, because the grid's query and the file form
        ' read the server, database and user from ISS.
        Pornire.Porneste()
        Dim icgMain As New torvaTia.isGrid With {.Name = "icgMain"}
        Dim gazda As New Form
        gazda.Controls.Add(icgMain)
        gazda.Show()
        ' Setting ispIdInterogare loads the rows of query 2020. The next line needs them loaded,
        ' and First throws if idSalariat is not among them.
        icgMain.ispIdInterogare = 2020
        ' The current cell marks the employee row the file is opened from. The grid itself is then
        ' handed to the form, which keeps it as icgParinte.
        icgMain.Grid.CurrentCell = icgMain.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("Salariat_Id").Value = idSalariat).Cells("Salariat_Denumire")
        Dim frm As New CALLARO.frmFisaSalariat(idSalariat, icgMain)
        frm.Show()
        ' DoEvents lets the messages queued by Show run before the test starts driving the form.
        Application.DoEvents()
        Return frm
    End Function

    Private Shared Sub Inchide(frm As CALLARO.frmFisaSalariat)
        ' The host form is reached through the grid the file was opened with, and it is taken
        ' before the file is closed and disposed.
        Dim gazda = frm.icgParinte.FindForm()
        frm.Close()
        frm.Dispose()
        gazda.Dispose()
    End Sub

    ' Each test clears rows before it opens a file: the program's state (the test stand-in's server) comes first.
    Private Shared Sub Sterge(tabel As String, idSalariat As Integer)
        Pornire.Porneste()
        ' The DELETE is built by concatenation, and callers pass only fixed table names and ids.
        ist.executeScalar("DELETE FROM " & tabel & " WHERE IdSalariat=" & idSalariat)
    End Sub

    <Fact>
    Public Sub FisaSalvezaPersoanaInIntretinerePrinGrila()
        ' Clearing first leaves the row this test saves as the only one, so Rows(0) below is that
        ' row.
        Sterge("SalariatPersoaneIntretinere", 2)
        Dim frm = DeschideFisa(2)
        frm.tab.SelectedTab = frm.pagPersoaneIntretinere
        Dim icg = frm.IcgPersoaneIntretinere
        ' InsertGrid adds a new row and records its key in arrModifRows. Find fetches that row
        ' from dtGrid so its columns can be filled as a user would fill them.
        icg.InsertGrid()
        Dim rand = icg.dtGrid.Rows.Find(icg.arrModifRows(0))
        rand("SalariatPersoaneIntretinere_Nume") = "Popa Ana"
        rand("SalariatPersoaneIntretinere_CNP") = "6150101400011"
        rand("SalariatPersoaneIntretinere_DataStart") = New Date(2025, 1, 1)
        ' UpdateGrid(True) writes the row to the database. The SELECT then shows that the grid
        ' column SalariatPersoaneIntretinere_Nume was saved into Nume.
        icg.UpdateGrid(True)
        Dim dt = ist.GetTableFromSelect("SELECT Nume, IdSalariat FROM SalariatPersoaneIntretinere WHERE IdSalariat=2")
        Assert.Equal("Popa Ana", dt.Rows(0)("Nume"))
        Inchide(frm)
    End Sub

    <Fact>
    Public Sub CalculCMedicalScrieIndemnizatiileDinIstoriculVeniturilor()
        Sterge("ConcediiMedicale", 1)
        ' With both tables cleared, the income history holds only the six months inserted below,
        ' and certificate 9101 does not exist yet.
        Sterge("SalVenituriIstoric", 1)
        ' Six months of income before March 2025, 5400 a month over 18 days each (January 2025 has 18 working days): 300 a day.
        For i = 1 To 6
            ' i runs from 1 to 6, so the dates go from 1 February 2025 (March minus one month)
            ' back to 1 September 2024.
            Dim luna = New Date(2025, 3, 1).AddMonths(-i)
            ' The Ids are 9101 to 9106. Every month is 5400 over 18 days, so any average taken
            ' over them comes to 300 a day.
            ist.InsertSQL("SalVenituriIstoric", {"Id", "IdSalariat", "Denumire", "Data", "NrZile", "SalTarifar", "MedTarifar", "VenitTotal", "MediVenit", "VenitExtern"},
                          {(9100 + i).ToString, "1", "Luna " & i, ist.GetDateForSQL(luna, Utile._ReturnDateTime.DataHandPunct), "18", "5400", "300", "5400", "300", "0"})
        Next
        ' 10-14 March 2025, type 01 (75%): 5 working days, all within the employer's first 5 days.
        ist.InsertSQL("ConcediiMedicale", {"Id", "IdSalariat", "Serie", "Numar", "DataEmitere", "DataStart", "DataStop", "NumarZile", "IdTipConcediuMedical", "IdBoala", "IdCertificatInitial", "Initial", "CasaAsigurari", "Valid"},
                      {"9101", "1", "CCMAM", "100", "2025.03.10", "2025.03.10", "2025.03.14", "5", "1", "1", "0", "True", "CASMB", "0"})
        ' Certificate 9101 was inserted with Valid 0, Initial True and no initial certificate. The
        ' check below has to accept it before the calculation runs.
        Dim frm = DeschideFisa(1)
        frm.tab.SelectedTab = frm.pagCMedicale
        ' The row is looked up by Id in the grid of the medical leave page. First throws if the
        ' page has not bound its rows.
        Dim rand = frm.IcgCMedicale.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ConcediiMedicale_Id").Value = 9101)
        Assert.True(frm.VerificareCMedicale(rand))
        ' CalculCM computes the indemnity into the grid row from the leave's start date.
        ' UpdateGridConcedii saves it, so the SELECT reads the values that were stored.
        frm.CalculCM(rand, New Date(2025, 3, 10))
        frm.UpdateGridConcedii(rand)
        Dim cm = ist.GetTableFromSelect("SELECT IndS, IndF, NrZileS, VenitMediu, Valid FROM ConcediiMedicale WHERE Id=9101").Rows(0)
        Assert.Equal(300D, CDec(cm("VenitMediu")))
        Assert.Equal(5, CInt(cm("NrZileS")))
        ' All 5 days fall within the employer's first five, so every day counts as S and F stays
        ' 0.
        Assert.Equal(1125D, CDec(cm("IndS")))   ' 300 x 75% x 5 days
        Assert.Equal(0D, CDec(cm("IndF")))
        Inchide(frm)
    End Sub

    <Fact>
    Public Sub CertificatInContinuareFaraInitialEsteInvalid()
        ' Certificate 9301 is inserted below with Valid 1, so a 0 read back afterwards can only
        ' come from the check.
        Sterge("ConcediiMedicale", 3)
        ' Not initial, and no initial certificate named: the user's slip the check reports.
        ist.InsertSQL("ConcediiMedicale", {"Id", "IdSalariat", "Serie", "Numar", "DataEmitere", "DataStart", "DataStop", "NumarZile", "IdTipConcediuMedical", "IdBoala", "IdCertificatInitial", "Initial", "CasaAsigurari", "Valid"},
                      {"9301", "3", "CCMAM", "301", "2025.04.07", "2025.04.07", "2025.04.09", "3", "1", "1", "0", "False", "CASMB", "1"})
        Dim frm = DeschideFisa(3)
        frm.tab.SelectedTab = frm.pagCMedicale
        Dim rand = frm.IcgCMedicale.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ConcediiMedicale_Id").Value = 9301)
        ' The check both returns False and stores Valid 0 in the database, as the next assertion
        ' shows.
        Assert.False(frm.VerificareCMedicale(rand))
        Assert.Equal(0, CInt(ist.executeScalar("SELECT Valid FROM ConcediiMedicale WHERE Id=9301")))
        Inchide(frm)
    End Sub

    ''' <summary>A certificate as the user types it in the row the grid's Add gives.</summary>
    Private Shared Sub Certificat(icg As torvaTia.isGrid, numar As String, start As Date, stop_ As Date, idInitial As Integer)
        ' btnAdd makes a new row, exposed as drAdded. Each call of Certificat replaces drAdded, so
        ' a caller that needs a row's values must read them straight after the call.
        icg.btnAdd.PerformClick()
        Dim r = icg.drAdded
        r("ConcediiMedicale_Serie") = "CCMAM"
        r("ConcediiMedicale_Numar") = numar
        r("ConcediiMedicale_DataEmitere") = start
        r("ConcediiMedicale_DataStart") = start
        r("ConcediiMedicale_DataStop") = stop_
        ' The day count includes both ends: 2 to 4 March gives (4 − 2) + 1 = 3.
        r("ConcediiMedicale_NumarZile") = (stop_ - start).Days + 1
        r("ConcediiMedicale_IdTipConcediuMedical") = 1
        ' Type 1 is entered together with its percentage of 75, the rate behind the 75% figures in
        ' these tests.
        r("xCMedTipuri_Valoare") = 75
        r("ConcediiMedicale_IdBoala") = 1
        ' Initial is True exactly when no initial Id is given. For an initial certificate the
        ' stored IdCertificatInitial is 0.
        r("ConcediiMedicale_Initial") = idInitial = 0
        r("ConcediiMedicale_IdCertificatInitial") = idInitial
        r("ConcediiMedicale_CasaAsigurari") = "CASMB"
    End Sub

    <Fact>
    Public Sub CertificatInContinuareSalvatOdataCuInitialul()
        Pornire.Porneste()
        Sterge("ConcediiMedicale", 3)
        Dim frm = DeschideFisa(3)
        Try
            frm.tab.SelectedTab = frm.pagCMedicale
            Dim icg = frm.IcgCMedicale
            ' CCMAM 501 of 2-4 March 2026 and CCMAM 502 of 5-13 March continuing it, added and saved in one go.
            Dialoguri.Raspunde(Sub()
                                   ' The adds and the save run inside Dialoguri.Raspunde, whose
                                   ' return value the tests read as the list of messages raised.
                                   Certificat(icg, "501", New Date(2026, 3, 2), New Date(2026, 3, 4), 0)
                                   ' The argument is evaluated before Certificat clicks Add again,
                                   ' so drAdded is still 501's row and 502 names 501's Id as its
                                   ' initial.
                                   Certificat(icg, "502", New Date(2026, 3, 5), New Date(2026, 3, 13), CInt(icg.drAdded("ConcediiMedicale_Id")))
                                   ' A single save stores both rows, so 502's initial is not yet
                                   ' in the database when the save starts.
                                   icg.btnUpdate.PerformClick()
                               End Sub)
            ' The leave's first day is 501's: 502 gets S days 5-6 March (of the first 5) and F 9-13.
            Dim cm = ist.GetTableFromSelect("SELECT Valid, PrimaZiCM, NrZileS, NrZileF FROM ConcediiMedicale WHERE IdSalariat=3 AND Numar='502'").Rows(0)
            Assert.True(CBool(cm("Valid")))
            Assert.Equal(New Date(2026, 3, 2), CDate(cm("PrimaZiCM")))
            ' The leave starts on Monday 2 March 2026, and 2 to 4 March take three of the first
            ' five days. That leaves 5 and 6 March as S (2 days); 7 and 8 March are a weekend, and
            ' 9 to 13 March are F (5 days).
            Assert.Equal("2/5", cm("NrZileS") & "/" & cm("NrZileF"))
        Finally
            ' Finally closes the form even when an assertion fails, then removes employee 3's
            ' income history rows along with the certificates.
            Inchide(frm)
            Sterge("SalVenituriIstoric", 3)
        End Try
    End Sub

    <Fact>
    Public Sub CertificatInvalidNuPastreazaCifreleCeluiDinainte()
        Pornire.Porneste()
        Sterge("ConcediiMedicale", 3)
        Dim frm = DeschideFisa(3)
        Try
            frm.tab.SelectedTab = frm.pagCMedicale
            Dim icg = frm.IcgCMedicale
            ' CCMAM 501 of 2-10 March 2026, then CCMAM 503 of 16-18 March, a continuation with no
            ' initial named, and CCMAM 504 of 23-24 March, one whose initial is no certificate,
            ' both reported invalid; saved together.
            Dim mesaje = Dialoguri.Raspunde(Sub()
                                                Certificat(icg, "501", New Date(2026, 3, 2), New Date(2026, 3, 10), 0)
                                                ' 503 is added as an initial (idInitial 0), and the
                                                ' next line switches Initial to False. The result is
                                                ' a continuation that names no initial certificate.
                                                Certificat(icg, "503", New Date(2026, 3, 16), New Date(2026, 3, 18), 0)
                                                icg.drAdded("ConcediiMedicale_Initial") = False
                                                ' 504 names Id 99999, which no certificate of this
                                                ' employee has.
                                                Certificat(icg, "504", New Date(2026, 3, 23), New Date(2026, 3, 24), 99999)
                                                icg.btnUpdate.PerformClick()
                                            End Sub)
            ' Each invalid certificate raises its own message, and both must be among those
            ' collected.
            Assert.Contains(mesaje, Function(m) m.Contains("Serie/Număr inițiale TREBUIE completate"))
            Assert.Contains(mesaje, Function(m) m.Contains("aparține unui alt angajat"))
            ' Their own days, no S/F days and no initial series or first day of 501's.
            Dim cm = ist.GetTableFromSelect("SELECT Valid, NumarZile, NrZileS, NrZileF, PrimaZiCM, coalesce(SerieCMIni, '') FROM ConcediiMedicale WHERE IdSalariat=3 AND Numar='503'").Rows(0)
            ' The expected values are Valid 0, its own 3 days, no S or F days, PrimaZiCM equal to
            ' its own start and an empty SerieCMIni. The date is compared through ToString on both
            ' sides, so the current culture cancels out.
            Assert.Equal("0/3/0/0/" & New Date(2026, 3, 16).ToString & "/", String.Join("/", cm.ItemArray))
            cm = ist.GetTableFromSelect("SELECT Valid, NumarZile, NrZileS, NrZileF, PrimaZiCM, coalesce(SerieCMIni, '') FROM ConcediiMedicale WHERE IdSalariat=3 AND Numar='504'").Rows(0)
            Assert.Equal("0/2/0/0/" & New Date(2026, 3, 23).ToString & "/", String.Join("/", cm.ItemArray))
        Finally
            Inchide(frm)
            Sterge("SalVenituriIstoric", 3)
        End Try
    End Sub

    <Fact>
    Public Sub SalvareaConcediuluiRecalculeazaDrepturileCO()
        Sterge("SalCO", 2)
        ' Both tables are cleared so that the entitlement row polled for below can only come from
        ' this save.
        Sterge("SalCoDrepturi", 2)
        Dim frm = DeschideFisa(2)
        frm.tab.SelectedTab = frm.pagCO
        Dim icg = frm.icgCO
        icg.InsertGrid()
        Dim rand = icg.dtGrid.Rows.Find(icg.arrModifRows(0))
        rand("SalCO_idObiectTipuri") = 1
        ' The current year is used because the entitlement row is looked up by Anul = Today.Year.
        ' The leave runs from 3 to 7 February and is entered as 5 calendar and 5 working days.
        rand("SalCO_DataIni") = New Date(Today.Year, 2, 3)
        rand("SalCO_DataFinal") = New Date(Today.Year, 2, 7)
        rand("SalCO_nrZileCalen") = 5
        rand("SalCO_nrZileLucr") = 5
        ' The grid's save, then the file's handler that recomputes the entitlement on a thread.
        icg.btnUpdate.PerformClick()
        Dim dr As DataTable = Nothing
        ' The entitlement is written on another thread, so the test polls up to 100 times, 100 ms
        ' apart (about 10 seconds). If no row appears, dr.Rows(0) throws.
        For i = 1 To 100
            dr = ist.GetTableFromSelect("SELECT DrepturiNormate, Efectuat, RestNormat FROM SalCoDrepturi WHERE IdSalariat=2 AND Anul=" & Today.Year)
            If dr.Rows.Count > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal(21, CInt(dr.Rows(0)("DrepturiNormate")))
        Assert.Equal(5, CInt(dr.Rows(0)("Efectuat")))
        ' The remaining days are the normed days minus those taken: 21 − 5 = 16.
        Assert.Equal(16, CInt(dr.Rows(0)("RestNormat")))
        Inchide(frm)
    End Sub

    <Fact>
    Public Sub GenerareAvansCOScrieAvansurileLunilorConcediului()
        Sterge("SalCO", 2)
        Sterge("SalAvansOcazional", 2)
        Sterge("SalVenituriIstoric", 2)
        ' 30 June - 4 July 2025: 1 working day in June (20 working days), 4 in July (23); a CFS row beside it.
        ist.InsertSQL("SalCO", {"Id", "IdSalariat", "idObiectTipuri", "DataIni", "DataFinal", "nrZileCalen", "nrZileLucr"},
                      {"9201", "2", "1", "2025.06.30", "2025.07.04", "5", "5"})
        ' Row 9202 is of type 2 and falls in August. Only two advances are expected, both from
        ' 9201's June–July leave, so this row yields none.
        ist.InsertSQL("SalCO", {"Id", "IdSalariat", "idObiectTipuri", "DataIni", "DataFinal", "nrZileCalen", "nrZileLucr"},
                      {"9202", "2", "2", "2025.08.04", "2025.08.08", "5", "5"})
        Dim frm = DeschideFisa(2)
        frm.tab.SelectedTab = frm.pagCO
        Dim mesaje = Dialoguri.Raspunde(Sub() frm.btnGenerareAvansCO.PerformClick())
        ' The messages are joined into one string, and the June part of the leave must be named by
        ' its one day starting on the 30th.
        Assert.Contains(" - 1 zile incepand cu 30", String.Join(" ", mesaje))
        Dim dt = ist.GetTableFromSelect("SELECT IdTip, Data, Valoare, Detalii FROM SalAvansOcazional WHERE IdSalariat=2 ORDER BY Data")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal(110, CInt(dt.Rows(0)("IdTip")))         ' the _Tipuri row of the CO advance
        ' The figures imply a monthly base of 4500. June: 4500 / 20 × 1 = 225. July: 4500 / 23 × 4
        ' = 782.61, which rounds to 783.
        Assert.Equal(225D, CDec(dt.Rows(0)("Valoare")))      ' 4500 / 20 x 1
        Assert.Equal(783D, CDec(dt.Rows(1)("Valoare")))      ' 4500 / 23 x 4
        ' July's advance is dated the first of the month.
        Assert.Equal(New Date(2025, 7, 1), CDate(dt.Rows(1)("Data")))
        Assert.Equal("Avans CO - 4 din 5 zile", dt.Rows(1)("Detalii"))
        Inchide(frm)
    End Sub

    <Fact>
    Public Sub FisaContractuluiSalvezaUnActAditional()
        Pornire.Porneste()
        ' Clearing contract 3's additional acts first lets the Numar='AA-7' lookup find only the
        ' row saved here.
        ist.executeScalar("DELETE FROM oCMaa WHERE idContractM=3")
        ' The contracts' grid of the main window (query 2005) and the form of its contract 3.
        Dim icgMain As New torvaTia.isGrid With {.Name = "icgMain"}
        Dim gazda As New Form
        gazda.Controls.Add(icgMain)
        gazda.Show()
        icgMain.ispIdInterogare = 2005
        icgMain.Grid.CurrentCell = icgMain.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ContractM_Id").Value = 3).Cells("ContractM_Denumire")
        ' IdLinie passes the Id of the grid's current row, which is contract 3 after the line
        ' above.
        Dim frm As New CALLARO.frmFisaContractM(icgMain.IdLinie, icgMain)
        frm.Show()
        frm.tab.SelectedTab = frm.pagGenerale
        ' Passing through pagGenerale makes the selection of pagActeAditionale a change even if
        ' that page was the one already shown.
        frm.tab.SelectedTab = frm.pagActeAditionale
        ' The page is bound on the form's timer tick after the selection.
        For i = 1 To 100
            Application.DoEvents()
            If frm.icgCMaa.ispIdInterogare = 2006 Then Exit For
            Threading.Thread.Sleep(20)
        Next
        Dim icg = frm.icgCMaa
        icg.InsertGrid()
        Dim rand = icg.dtGrid.Rows.Find(icg.arrModifRows(0))
        rand("oCMaa_Numar") = "AA-7"
        rand("oCMaa_DataIni") = New Date(2026, 1, 1)
        rand("oCMaa_SalTarifar") = 4300
        icg.UpdateGrid(True)
        Dim dt = ist.GetTableFromSelect("SELECT idContractM, SalTarifar FROM oCMaa WHERE Numar='AA-7'")
        ' The new act's idContractM is 3 although the test never set it, so the grid took it from
        ' the contract form.
        Assert.Equal(3, CInt(dt.Rows(0)("idContractM")))
        Assert.Equal(4300D, CDec(dt.Rows(0)("SalTarifar")))
        frm.Close()
        frm.Dispose()
        gazda.Dispose()
    End Sub

    <Fact>
    Public Sub RaportulSalariatuluiArataDateleAngajatului()
        Dim frm = DeschideFisa(3)
        ' The file's report button, on the contracts page's toolbar.
        frm.tab.SelectedTab = frm.pagCMunca
        frm.btnRaport.PerformClick()
        ' Single also asserts that exactly one report window is open.
        Dim rap = Application.OpenForms.OfType(Of CALLARO.frmFastReport)().Single()
        ' The report window opened from the employee file has no nod_rsp node.
        Assert.Null(rap.trvMain.Nodes("nod_rsp"))
        ' Selecting the node adds a tab page for that report, and the newest page is taken as the
        ' last one.
        rap.trvMain.SelectedNode = rap.trvMain.Nodes("nod_rsal").Nodes("rsalFisaAngajat")
        Dim pagina = rap.tabMain.TabPages.Cast(Of TabPage).Last()
        Assert.Equal("Fișa Angajatului", pagina.Text)
        Dim grile = New List(Of Control)
        ist.FindControlRecursive(grile, pagina, GetType(DataGridView))
        ' Among the page's grids, the table with a CNP column is the one holding the employee's
        ' data.
        Dim tabel = grile.Select(Function(g) CType(CType(g, DataGridView).DataSource, DataTable)).First(Function(t) t.Columns.Contains("CNP"))
        Assert.Equal("2920101400033", tabel.Rows(0)("CNP"))
        rap.Close()
        Inchide(frm)
    End Sub
End Class
