Imports System.Windows.Forms
Imports appShared
Imports torvaTia
Imports Xunit

' Pay statement jobs (frmFisaStatPlata, query 3869). Needs the SQL Server stand-in with the shipped database.
Public Class StatPlataTests

    ''' <summary>
    ''' A statement of the month, written the way the main window's Add writes one: a new line, the
    ''' advance id, the month's working days; then a grid of query 3869 showing it (the parent grid).
    ''' </summary>
    Private Shared Function StatNou(luna As Date, ByRef id As Integer) As isGrid
        Dim ist As New IST_PUB.Utile
        id = ist.InsertNewLine("StatePlata", "")
        Dim dt = New isInterog(3869, "StatePlata_Id=" & id).ispDataTable
        Dim dr = dt.Rows(0)
        dr("StatePlata_dataStat") = luna
        dr("StatePlata_IdAvans") = ist.GetNewId("IdAvansStatPlata")
        dr("StatePlata_Denumire") = luna.ToString("MMMM yyyy")
        dr("StatePlata_LunaStatPlata") = luna.ToString("MMMM")
        dr("StatePlata_ZileLuna") = New isDateTime(luna, luna.AddMonths(1).AddDays(-1)).NrZileLucratoare
        dr("StatePlata_Editabil") = True
        dr("StatePlata_PondereConstructii") = 0
        dr("StatePlata_PondereConstructiiAnAnt") = 0
        Call New isInterog().UpdateDataRowInterogare(dr)
        Dim frm As New Form With {.Width = 1200, .Height = 700}
        Dim icg As New isGrid With {.Dock = DockStyle.Fill, .Name = "icgMain"}
        frm.Controls.Add(icg)
        frm.Show()
        icg.ispWhereInterogare = "StatePlata_Id=" & id
        icg.ispIdInterogare = 3869
        ' The row the user double-clicked is the grid's current row.
        icg.Grid.CurrentCell = icg.Grid.Rows(0).Cells.Cast(Of DataGridViewCell)().First(Function(c) c.OwningColumn.Visible)
        Return icg
    End Function

    ''' <summary>
    ''' A statement of March 2025 opened in frmFisaStatPlata, its timesheet generated and filled with the
    ''' norm; then job on the form. Message boxes are answered Yes and returned; the statement with its
    ''' rows goes afterwards, so the database stays as loaded. sigrid: the company takes its employees from SIGRID.
    ''' </summary>
    Private Shared Function CuStatulLunii(job As Action(Of CALLARO.frmFisaStatPlata, Integer), Optional inainte As Action = Nothing,
                                          Optional sigrid As Boolean = False) As List(Of String)
        Pornire.Porneste()
        ' The three employees as shipped: no dependants or medical leave (the employee file's tests
        ' leave theirs behind); then what the test puts in before the timesheet is made.
        Dim ist0 As New IST_PUB.Utile
        For Each t In {"SalariatPersoaneIntretinere", "ConcediiMedicale"}
            ist0.ExecuteNQ("DELETE FROM " & t & " WHERE IdSalariat IN (1, 2, 3)")
        Next
        If inainte IsNot Nothing Then inainte()
        ' A company that does not take its employees from SIGRID, unless asked.
        Dim sigridInainte = ISS.opAppSigrid
        ISS.opAppSigrid = sigrid
        Dim id As Integer
        Try
            Return Dialoguri.Raspunde(
                Sub()
                    Dim icg = StatNou(New Date(2025, 3, 1), id)
                    Dim frm As New CALLARO.frmFisaStatPlata(id, icg)
                    Try
                        frm.Show()
                        Application.DoEvents()
                        frm.tab.SelectedTab = frm.pagPontaj
                        frm.btnGenerarePontajBlanck.PerformClick()
                        ' The three employees of the shipped database (data.sql).
                        Assert.Equal(3, frm.icgPontaj.dtGrid.Rows.Count)
                        frm.btnSetOreNormat.PerformClick()
                        job(frm, id)
                    Finally
                        frm.Close()
                        icg.FindForm().Close()
                    End Try
                End Sub)
        Finally
            ISS.opAppSigrid = sigridInainte
            Dim ist As New IST_PUB.Utile
            Dim idAvans = ist.GetDataRow("StatePlata", id)("IdAvans")
            For Each t In {"CalculStatPlata", "MatrixPontaj", "IPV"}
                ist.ExecuteNQ("DELETE FROM " & t & " WHERE IdStatPlata = " & id)
            Next
            ist.ExecuteNQ("DELETE FROM CalculStatPlata WHERE IdStatPlata = " & CInt(idAvans))
            ist.ExecuteNQ("DELETE FROM StatePlata WHERE Id = " & id)
        End Try
    End Function

    Private Shared Function Linie(idStat As Integer, idSalariat As Integer) As DataRow
        Return New isInterog(3917, "CalculStatPlata_IdStatPlata=" & idStat & " AND CalculStatPlata_IdSalariat=" & idSalariat).ispDataTable.Rows(0)
    End Function

    ''' <summary>
    ''' Ionescu Maria's medical certificate of 10-14 March 2025 (type 01, 75%), computed in her file
    ''' as its "Calcul" does, from six months of 5400 lei over 18 days each (300 a day).
    ''' </summary>
    Private Shared Sub CertificatMedical()
        Dim ist As New IST_PUB.Utile
        ist.ExecuteNQ("DELETE FROM SalVenituriIstoric WHERE IdSalariat = 1")
        For i = 1 To 6
            ist.InsertSQL("SalVenituriIstoric", {"Id", "IdSalariat", "Denumire", "Data", "NrZile", "SalTarifar", "MedTarifar", "VenitTotal", "MediVenit", "VenitExtern"},
                          {(9100 + i).ToString, "1", "Luna " & i, ist.GetDateForSQL(New Date(2025, 3, 1).AddMonths(-i), IST_PUB.Utile._ReturnDateTime.DataHandPunct), "18", "5400", "300", "5400", "300", "0"})
        Next
        ist.InsertSQL("ConcediiMedicale", {"Id", "IdSalariat", "Serie", "Numar", "DataEmitere", "DataStart", "DataStop", "NumarZile", "IdTipConcediuMedical", "IdBoala", "IdCertificatInitial", "Initial", "CasaAsigurari", "Valid"},
                      {"9101", "1", "CCMAM", "100", "2025.03.10", "2025.03.10", "2025.03.14", "5", "1", "1", "0", "True", "CASMB", "0"})
        Dim icgMain As New isGrid With {.Name = "icgMain"}
        Dim gazda As New Form
        gazda.Controls.Add(icgMain)
        gazda.Show()
        icgMain.ispIdInterogare = 2020
        icgMain.Grid.CurrentCell = icgMain.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("Salariat_Id").Value = 1).Cells("Salariat_Denumire")
        Using fisa As New CALLARO.frmFisaSalariat(1, icgMain)
            fisa.Show()
            Application.DoEvents()
            fisa.tab.SelectedTab = fisa.pagCMedicale
            Dim rand = fisa.IcgCMedicale.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("ConcediiMedicale_Id").Value = 9101)
            Assert.True(fisa.VerificareCMedicale(rand))
            fisa.CalculCM(rand, New Date(2025, 3, 10))
            fisa.UpdateGridConcedii(rand)
            fisa.Close()
        End Using
        gazda.Dispose()
    End Sub

    <Fact>
    Public Sub StatulLunii_PontajNormatSiLichidare()
        Dim id As Integer
        Dim mesaje As List(Of String)
        Try
            mesaje = CuStatulLunii(
                Sub(frm, idStat)
                    id = idStat
                    frm.tab.SelectedTab = frm.pagLichidare
                    frm.btnGenerareStatLich.PerformClick()
                    ' Popa Andrei, 4500 lei for a full month, no dependants, no vouchers, by hand from the
                    ' 2025 rates: CAS 25% = 1125, CASS 10% = 450; personal deduction (Cod fiscal art. 77,
                    ' gross 4451-4500 is 9 tranches of 50 lei above the minimum wage 4050): 20% - 9 x 0.5% =
                    ' 15.5% of 4050 = 627.75, 628; tax 10% x (4500 - 1125 - 450 - 628) = 229.7, 230;
                    ' net 4500 - 1125 - 450 - 230 = 2695; CAM 2.25% x 4500 = 101.25.
                    Dim popa = Linie(id, 2)
                    Assert.Equal(1125D, CDec(popa("CalculStatPlata_aCAS")))
                    Assert.Equal(450D, CDec(popa("CalculStatPlata_aCASS")))
                    Assert.Equal(628D, CDec(popa("CalculStatPlata_Deduceri")))
                    Assert.Equal(230D, CDec(popa("CalculStatPlata_IPV")))
                    Assert.Equal(2695D, CDec(popa("CalculStatPlata_SalariuNet")))
                    Assert.Equal(101.25D, CDec(popa("CalculStatPlata_sCAM")))
                    ' The insured type as D112 reads it: its code is the second word (AB 1).
                    Assert.Equal("1", CStr(popa("CalculStatPlata_codTipAsigurat")).Split(" ")(1))
                    ' Dumitru Elena's contract is exempt from income tax (PlatesteIPV).
                    Assert.Equal(0D, CDec(Linie(id, 3)("CalculStatPlata_IPV")))
                    ' Ionescu's certificate: 5 days, 300 x 75% x 5 = 1125 paid by the employer (the first
                    ' 5 days), nothing by the health fund; on the timesheet 5 days at her 8-hour norm.
                    Dim ionescu = Linie(id, 1)
                    Assert.Equal(5, CInt(ionescu("CalculStatPlata_ZileCM")))
                    Assert.Equal(1125D, CDec(ionescu("CalculStatPlata_IndS")))
                    Assert.Equal(0D, CDec(ionescu("CalculStatPlata_IndF")))
                    Assert.Equal(40, CInt(RandPontaj(frm, 1).Cells("MatrixPontaj_OreCM").Value))
                    Dim stat = New IST_PUB.Utile().GetDataRow("StatePlata", id)
                    Assert.Equal(1125D, CDec(stat("IndS")))
                    Assert.Equal(0D, CDec(stat("IndF")))
                End Sub, AddressOf CertificatMedical)
        Finally
            Dim ist As New IST_PUB.Utile
            ist.ExecuteNQ("DELETE FROM ConcediiMedicale WHERE Id = 9101")
            ist.ExecuteNQ("DELETE FROM SalVenituriIstoric WHERE Id BETWEEN 9101 AND 9106")
        End Try
        Assert.Contains(mesaje, Function(m) m.Contains("Generat cu succes"))
        Assert.Contains(mesaje, Function(m) m.Contains("Statul de plată generat cu succes"))
    End Sub

    <Fact>
    Public Sub AvansulChenzinal_ScazutLaLichidare()
        CuStatulLunii(
            Sub(frm, id)
                frm.tab.SelectedTab = frm.pagAvans
                frm.btnGenStatAvans.PerformClick()
                ' The advance is the contract's percent of the tariff salary, in whole hundreds:
                ' Popa 40% x 4500 = 1800, Ionescu 50% x 6500 = 3250, paid 3300; Dumitru has none.
                Dim idAvans As Integer = New IST_PUB.Utile().GetDataRow("StatePlata", id)("IdAvans")
                Assert.Equal(1800D, CDec(Linie(idAvans, 2)("CalculStatPlata_RestPlata")))
                Assert.Equal(3300D, CDec(Linie(idAvans, 1)("CalculStatPlata_RestPlata")))
                Assert.Equal(0D, CDec(Linie(idAvans, 3)("CalculStatPlata_RestPlata")))
                ' The final pay takes the advance off the net: 2695 - 1800.
                frm.tab.SelectedTab = frm.pagLichidare
                frm.btnGenerareStatLich.PerformClick()
                Dim popa = Linie(id, 2)
                Assert.Equal(1800D, CDec(popa("CalculStatPlata_Avans")))
                Assert.Equal(895D, CDec(popa("CalculStatPlata_RestPlata")))
            End Sub)
    End Sub

    ''' <summary>Runs job; each modal window of type T that opens meanwhile gets raspuns, once.</summary>
    Private Shared Sub CuFereastra(Of T As Form)(raspuns As Action(Of T), job As Action)
        Dim vazute As New List(Of T)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f In Application.OpenForms.OfType(Of T)().ToList()
                    If f.Modal AndAlso Not vazute.Contains(f) Then
                        vazute.Add(f)
                        raspuns(f)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            job()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Private Shared Function RandPontaj(frm As CALLARO.frmFisaStatPlata, idSalariat As Integer) As DataGridViewRow
        Return frm.icgPontaj.Grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("MatrixPontaj_IdSalariat").Value) = idSalariat)
    End Function

    <Fact>
    Public Sub ConcediuIntrodusInPontaj()
        Dim ist As New IST_PUB.Utile
        Try
            CuStatulLunii(
                Sub(frm, id)
                    ' "Ediare Concedii", days 3 to 5 of Dumitru Elena's row, "Add Concedii" > CO.
                    frm.btnEditCo.PerformClick()
                    Dim rand = RandPontaj(frm, 3)
                    frm.icgPontaj.Grid.ClearSelection()
                    For Each zi In {"z03", "z04", "z05"}
                        rand.Cells("MatrixPontaj_" & zi).Selected = True
                    Next
                    GetType(ToolStripItem).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                        Invoke(frm.btnAddCo, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                    frm.btnAddCo.DropDownItems("1").PerformClick()
                    frm.btnEditCo.PerformClick()
                    Dim co = ist.GetFilledTable("SalCO", "IdSalariat = 3 AND DataIni = '2025-03-03'")
                    Assert.Equal(1, co.Rows.Count)
                    Assert.Equal(New Date(2025, 3, 5), CDate(co.Rows(0)("DataFinal")))
                    Assert.Equal(3, CInt(co.Rows(0)("nrZileLucr")))
                    Assert.Equal(1, CInt(co.Rows(0)("idObiectTipuri")))
                    ' The totals put the leave on the timesheet: 3 days at Dumitru's 4-hour norm.
                    rand = RandPontaj(frm, 3)
                    Assert.Equal("CO", rand.Cells("MatrixPontaj_z04").Value.ToString)
                    Assert.Equal(12, CInt(rand.Cells("MatrixPontaj_OreCO").Value))
                End Sub)
        Finally
            ist.ExecuteNQ("DELETE FROM SalCO WHERE IdSalariat = 3 AND DataIni = '2025-03-03'")
        End Try
    End Sub

    <Fact>
    Public Sub TicheteManualSiAutomat()
        Dim ist As New IST_PUB.Utile
        Try
            CuStatulLunii(
                Sub(frm, id)
                    Dim grila = frm.icgPontaj.Grid
                    ' Manual, for Ionescu Maria: 10 vouchers of 40 lei, not in proportion to days
                    ' present, the dialog's defaults left as they were.
                    grila.ClearSelection()
                    RandPontaj(frm, 1).Selected = True
                    CuFereastra(Of CALLARO.frmAddTichete)(
                        Sub(f)
                            f.ckbPredefinit.Checked = False
                            f.ckbProportional.Checked = False
                            f.txtNrTichete.Text = "10"
                            f.txtValTichet.Text = "40"
                            f.btnOK.PerformClick()
                        End Sub,
                        Sub() CuFereastra(Of msgException)(Sub(f) f.DialogResult = DialogResult.OK,
                                                           Sub() frm.btnAddTichete.PerformClick()))
                    ' Automatic, for Popa Andrei: his contract's 20 vouchers of 40 lei, in proportion
                    ' to the 21 days present of 21 working days.
                    grila.ClearSelection()
                    RandPontaj(frm, 2).Selected = True
                    CuFereastra(Of msgException)(Sub(f) f.DialogResult = DialogResult.OK,
                                                 Sub() frm.btnAddTichAuto.PerformClick())
                    Dim tichete = ist.GetFilledTable("SalTichete", "Luna = '2025-03-01' AND IdTip = 115")
                    Assert.Equal(400D, CDec(tichete.Select("IdSalariat = 1")(0)("Valoare")))
                    Assert.Equal(800D, CDec(tichete.Select("IdSalariat = 2")(0)("Valoare")))
                    ' The timesheet shows them.
                    Assert.Equal(800D, CDec(RandPontaj(frm, 2).Cells("MatrixPontaj_Tichete").Value))
                End Sub)
        Finally
            ist.ExecuteNQ("DELETE FROM SalTichete WHERE Luna = '2025-03-01'")
        End Try
    End Sub

    ''' <summary>The transfer list in the window of the Excel stand-in: name and amount of each of its rows.</summary>
    Private Shared Function ListaExcel() As Dictionary(Of String, String)
        Dim f = Application.OpenForms.Cast(Of Form)().Last(Function(x) x.Text.EndsWith(" - Excel"))
        Dim grila = f.Controls.OfType(Of DataGridView)().First()
        Dim lista As New Dictionary(Of String, String)
        ' Row 2 holds the payer's account, row 3 the headers, the transfers follow.
        lista("Cont platitor") = grila.Rows(1).Cells(1).Value
        For r = 3 To grila.Rows.Count - 1
            lista(grila.Rows(r).Cells(0).Value) = grila.Rows(r).Cells(2).Value
        Next
        f.Close()
        Return lista
    End Function

    Private Shared Sub IntroduValoare(f As frmImput, valoare As String)
        f.Controls.OfType(Of TextBox)().First().Text = valoare
        f.btnOK.PerformClick()
    End Sub

    <Fact>
    Public Sub OrdinDePlataLaBanca()
        Const Iban = "RO49AAAA1B31007593849999"
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "callaro-op-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Dim mesaje = CuStatulLunii(
            Sub(frm, id)
                ' The advance, then its list ("CSV Bancă" on the advance tab), with the payer's IBAN.
                frm.tab.SelectedTab = frm.pagAvans
                frm.btnGenStatAvans.PerformClick()
                CuFereastra(Of frmImput)(Sub(f) IntroduValoare(f, Iban), Sub() frm.btnCSVAvans.PerformClick())
                Dim avans = ListaExcel()
                Assert.Equal(Iban, avans("Cont platitor"))
                Assert.Equal("1800", avans("Popa Andrei"))
                Assert.Equal("3300", avans("Ionescu Maria"))
                ' Dumitru Elena is paid in cash.
                Assert.False(avans.ContainsKey("Dumitru Elena"))
                ' The final pay and its list: Popa's net less his advance.
                frm.tab.SelectedTab = frm.pagLichidare
                frm.btnGenerareStatLich.PerformClick()
                CuFereastra(Of frmImput)(Sub(f) IntroduValoare(f, Iban), Sub() frm.btnExportCSVLich.PerformClick())
                Assert.Equal("895", ListaExcel()("Popa Andrei"))
                ' cyvaLin's bank file, from the same rows: execution date, IBAN, the folder.
                Dim valori As New Queue(Of String)({"2025-03-31", Iban})
                CuFereastra(Of frmImput)(Sub(f) IntroduValoare(f, valori.Dequeue()),
                    Sub() CuFereastra(Of Form)(
                        Sub(f)
                            If TypeOf f Is frmImput Then Return
                            ' The folder dialog (Mono's): the folder picked, then OK.
                            Dim dialog = CType(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), FolderBrowserDialog)
                            dialog.SelectedPath = folder
                            f.Controls.OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                        End Sub,
                        Sub() Call New isClient.Salarii(5716737).GetOPViramentSalarii(True, frm.icgLichidare.dtGrid, New isDateTime(New Date(2025, 3, 1), New Date(2025, 3, 31)))))
            End Sub)
        ' The file is named in the message; one line per transfer, then the count and the total.
        Dim fisier = IO.Directory.GetFiles(folder, "*.csv").Single()
        Assert.Contains(mesaje, Function(m) m.Contains(IO.Path.GetFileName(fisier)))
        Dim linii = IO.File.ReadAllLines(fisier)
        IO.Directory.Delete(folder, True)
        Assert.StartsWith("ContPlatitor;ContBeneficiar;", linii(0))
        Assert.Contains(linii, Function(l) l.StartsWith(Iban & ";RO49AAAA1B31007593840001;Popa Andrei;895") AndAlso l.Contains(";RON;20250331;") AndAlso l.Contains(";salarii - lichidare ") AndAlso l.Contains("1900725400024"))
        Assert.StartsWith("Nr. Linii  =;2;SumaTotala=;", linii.Last())
    End Sub

    <Fact>
    Public Sub PreluarePontajeSigridDeDouaOri()
        Pornire.Porneste()
        Dim ist As New IST_PUB.Utile
        Dim hmores = "[" & ISS.ServerNameSIGRID & "].[" & ISS.DataBaseNameSIGRID & "].dbo.hmores"
        Try
            ' Ionescu Maria's 7.5 hours of 3 March in SIGRID, pulled twice on the computed timesheet.
            ist.ExecuteNQ("INSERT INTO " & hmores & " (ide, reside, horide, hmoide, fec, can) VALUES (99, 101, 1, 701, '20250303', 7.5)")
            CuStatulLunii(
                Sub(frm, id)
                    frm.btnPreluarePontajeSIG.PerformClick()
                    frm.btnPreluarePontajeSIG.PerformClick()
                    Assert.Equal("7.50", RandPontaj(frm, 1).Cells("MatrixPontaj_z03").Value.ToString)
                End Sub, sigrid:=True)
        Finally
            ist.ExecuteNQ("DELETE FROM " & hmores & " WHERE ide = 99")
            ' The pull also empties the rows' IdStatPlata, so they go by month.
            ist.ExecuteNQ("DELETE FROM MatrixPontaj WHERE Data = '2025-03-01'")
            ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN ('1880410400041', '2950505400010')")
        End Try
    End Sub

    ''' <summary>The rows the report stand-in shows on a tab of frmFastReport (its first grid: the data band's).</summary>
    Private Shared Function DateRaport(tab As TabPage) As DataTable
        Dim grile As New Queue(Of Control)({tab})
        Do While grile.Count > 0
            Dim c = grile.Dequeue()
            If TypeOf c Is DataGridView Then Return CType(CType(c, DataGridView).DataSource, DataTable)
            For Each copil As Control In c.Controls
                grile.Enqueue(copil)
            Next
        Loop
        Return Nothing
    End Function

    <Fact>
    Public Sub RapoarteleStatului()
        CuStatulLunii(
            Sub(frm, id)
                frm.tab.SelectedTab = frm.pagAvans
                frm.btnGenStatAvans.PerformClick()
                frm.tab.SelectedTab = frm.pagLichidare
                frm.btnGenerareStatLich.PerformClick()
                ' "Rapoarte" on the final pay tab opens the reports of the statement row.
                frm.btnPrintLich.PerformClick()
                Dim rap = Application.OpenForms.OfType(Of CALLARO.frmFastReport)().Single()
                Try
                    Dim arata = Function(nod As String) As List(Of DataTable)
                                    Dim inainte = rap.tabMain.TabPages.Count
                                    rap.trvMain.SelectedNode = rap.trvMain.Nodes.Find(nod, True)(0)
                                    Return rap.tabMain.TabPages.Cast(Of TabPage)().Skip(inainte).Select(Function(t) DateRaport(t)).ToList()
                                End Function
                    ' Pay slips, one tab per department group: TESA (Ionescu), Direct (Popa, Dumitru).
                    Dim fluturi = arata("rspFluturi2")
                    Assert.Equal(2, fluturi.Count)
                    Dim popa = fluturi.SelectMany(Function(t) t.Rows.Cast(Of DataRow)()).Single(Function(r) r("Nume").ToString = "Popa Andrei")
                    Assert.StartsWith("2695", popa("Salariu net").ToString)
                    Assert.StartsWith("230", popa("Impozit").ToString)
                    Assert.StartsWith("895", popa("Rest de plata").ToString)
                    Assert.Equal(2, arata("rspFluturi_CP").Count)
                    ' Cash payments of the final pay: only Dumitru Elena is paid in cash.
                    Dim casa = arata("rspPlatiCasaLich")
                    Assert.Equal({"Dumitru Elena"}, casa.Single().Rows.Cast(Of DataRow)().Select(Function(r) r("Nume").ToString).ToArray())
                    ' Bank payments of the advance.
                    Dim banca = arata("rspPlatiBancaAv").Single()
                    Assert.Equal(2, banca.Rows.Count)
                    Assert.StartsWith("1800", banca.Select("Nume = 'Popa Andrei'")(0)("Suma").ToString)
                Finally
                    rap.Close()
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub ComparareCuOCopieABazei()
        Dim ist As New IST_PUB.Utile
        Dim bak = IO.Path.Combine(IO.Path.GetTempPath(), "callaro-i10-" & Guid.NewGuid().ToString("N") & ".bak")
        Try
            CuStatulLunii(
                Sub(frm, id)
                    frm.tab.SelectedTab = frm.pagLichidare
                    frm.btnGenerareStatLich.PerformClick()
                    ' The copy: a backup of the database restored under another name.
                    Using cnn As New SqlClient.SqlConnection(ISS.GetCnnStringMaster(ISS.ServerName))
                        Assert.True(ist.ExecuteNQ("BACKUP DATABASE [CALLARO] TO DISK = N'" & bak & "' WITH INIT", cnn))
                    End Using
                    Assert.Equal("ok", ist.RestoreBkUpDB("CALLARO_I10", bak, ISS.ServerName))
                    ' Here Popa Andrei's salary goes to 5000 and the statement is computed again.
                    ist.ExecuteNQ("UPDATE ContractM SET SalTarifar = 5000 WHERE Id = 2")
                    frm.btnGenerareStatLich.PerformClick()
                    ' "Stat Comparare": the copy's name, the statement, the net column, only the rows
                    ' that differ.
                    Using cmp As New CALLARO.frmSTatComparativ
                        cmp.Show()
                        cmp.txtDBază.Text = "CALLARO_I10"
                        cmp.cmbState.Text = ist.GetDataRow("StatePlata", id)("Denumire")
                        For Each nume In {"SalariuIncadrare", "RestPlata"}
                            cmp.panColoane.Controls.OfType(Of CheckBox)().Single(Function(c) c.Text = nume).Checked = True
                        Next
                        cmp.ckbWhere.PerformClick()
                        ' By hand (2025): 5000 gross, CAS 1250, CASS 500, deduction 20% - 19 x 0.5% = 10.5% of
                        ' 4050 = 425.25, 426; tax 10% x (5000 - 1750 - 426) = 282.4, 282; net 2968; 2968 - 2695 = 273.
                        Dim dt = CType(cmp.dgvCompara.DataSource, DataTable)
                        Dim popa = dt.Rows.Cast(Of DataRow)().Single()
                        Assert.Equal("Popa Andrei", popa("Nume"))
                        Assert.Equal(500D, CDec(popa("SalariuIncadrare")))
                        Assert.Equal(273D, CDec(popa("RestPlata")))
                    End Using
                End Sub)
        Finally
            ist.ExecuteNQ("UPDATE ContractM SET SalTarifar = 4500 WHERE Id = 2")
            IO.File.Delete(bak)
        End Try
    End Sub

    <Fact>
    Public Sub NumeleBazeiDeComparatAreLocInBaraFerestrei()
        Pornire.Porneste()
        ' "Stat Comparare": the box of the copy's name, where the user clicks to type it.
        Using cmp As New CALLARO.frmSTatComparativ
            cmp.Show()
            Application.DoEvents()
            Assert.InRange(cmp.txtDBază.TextBox.Width, 100, 300)
            Assert.True(cmp.ckbWhere.Bounds.Left >= cmp.txtDBază.Bounds.Right)
        End Using
    End Sub

    ''' <summary>The login as a user types it: admin, the shipped password (on a first login, typed twice).</summary>
    Private Shared Sub IntraCaAdmin(f As frmLogin)
        EcranTests.Camp(Of ComboBox)(f, "cmbUser").SelectedValue = CInt(ISS.dtUsers.Select("username='admin'")(0)("Id"))
        EcranTests.Camp(Of TextBox)(f, "txtPass").Text = "default"
        EcranTests.Camp(Of TextBox)(f, "txtPass2").Text = "default"
        EcranTests.Camp(Of Button)(f, "OK").PerformClick()
    End Sub

    <Fact>
    Public Sub StatNouDinFereastraPrincipala()
        Pornire.Porneste()
        Dim ist As New IST_PUB.Utile
        Dim inainte = ist.GetFilledTable("StatePlata", "")
        Dim editabile = inainte.Rows.Cast(Of DataRow)().Where(Function(r) CBool(r("Editabil"))).Select(Function(r) CInt(r("Id"))).ToList()
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Dim culturaUI = Threading.Thread.CurrentThread.CurrentUICulture
        Dim folderLicenta = seldaza.valloch.Folder
        Dim fereastra As CALLARO.frmMain = Nothing
        Dim noi As New List(Of Integer)
        Try
            ' The program's start: splash (the licence file of the test run), login, main window.
            seldaza.valloch.Folder = Pornire.FolderLicentaTeste
            Dim mesaje = Dialoguri.Raspunde(
                Sub()
                    CuFereastra(Of frmLogin)(AddressOf IntraCaAdmin, Sub() fereastra = New CALLARO.frmMain())
                    fereastra.Show()
                    Application.DoEvents()
                    ' The statements' node (query 3869), then twice Add and Save: the press on Add asks
                    ' whether to close the older editable statements (Yes), the click adds the next month's.
                    fereastra.trvCALLARO.SelectedNode = fereastra.trvCALLARO.Nodes.Find("6", True)(0)
                    For i = 1 To 2
                        GetType(ToolStripItem).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                            Invoke(fereastra.btnAddGrid, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
                        fereastra.btnAddGrid.PerformClick()
                        noi.Add(fereastra.icgMain.drAdded("StatePlata_Id"))
                        fereastra.icgMain.btnUpdate.PerformClick()
                    Next
                End Sub)
            Assert.Contains(mesaje, Function(m) m.Contains("închideți state de plată anterioare"))
            ' The months after the last statement, with their working days and advance ids; the
            ' first closed when the second was added.
            Dim luna = inainte.Rows.Cast(Of DataRow)().Max(Function(r) CDate(r("DataStat")))
            For Each idNou In noi
                luna = luna.AddMonths(1)
                Dim nou = ist.GetDataRow("StatePlata", idNou)
                Assert.Equal(luna, CDate(nou("DataStat")))
                Assert.Equal(New isDateTime(luna, luna.AddMonths(1).AddDays(-1)).NrZileLucratoare, CInt(nou("ZileLuna")))
                Assert.False(IsDBNull(nou("IdAvans")))
                Assert.NotEqual("", nou("Denumire").ToString)
                Assert.Equal(idNou = noi.Last, CBool(nou("Editabil")))
            Next
            For Each idVechi In editabile
                Assert.False(CBool(ist.GetDataRow("StatePlata", idVechi)("Editabil")))
            Next
        Finally
            seldaza.valloch.Folder = folderLicenta
            Threading.Thread.CurrentThread.CurrentCulture = cultura
            Threading.Thread.CurrentThread.CurrentUICulture = culturaUI
            If fereastra IsNot Nothing Then
                fereastra.Hide()
                fereastra.Dispose()
            End If
            For Each idNou In noi
                ist.ExecuteNQ("DELETE FROM StatePlata WHERE Id = " & idNou)
            Next
            For Each idVechi In editabile
                ist.UpdateSQLTable("StatePlata", New String() {"Id", "Editabil"}, New Object() {idVechi, True})
            Next
        End Try
    End Sub
End Class
