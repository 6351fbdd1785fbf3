Imports System.IO
Imports appShared
Imports CALLARO
Imports torvaTia.IST_PUB
Imports Xunit
Imports System.Windows.Forms

''' <summary>
''' The import wizard (toolbar "Import" → frmImportExport) run through its pages on the files of
''' tests/date: the employees of RegistruSalariati.xls and Revisal.xml, then new tariff salaries and
''' bonuses for two of them. Each test removes the rows it made, so the database stays as loaded.
''' </summary>
Public Class ImportExportTests
    Private ReadOnly ist As New Utile
    ' The two employees of RegistruSalariati.xls, whom SalariiTarifare.xlsx and PrimeSIGRID.xls name.
    Private Const CnpA As String = "2950505123456"
    Private Const CnpB As String = "1880808123457"

    Public Shared Function Fisier(nume As String) As String
        ' Goes one folder up from the test binaries' base directory into tests/date. GetFullPath
        ' collapses the "..".
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "tests", "date", nume))
    End Function

    ''' <summary>
    ''' Runs job and answers the file dialog it opens as a user does: types cale in the dialog's
    ''' file name box and presses Open.
    ''' </summary>
    Public Shared Sub AlegeFisier(job As Action, cale As String)
        ' This is a WinForms timer, so its ticks run on the UI thread. The modal dialog that job
        ' opens pumps messages, which lets the ticks fire while job is still blocked inside it.
        ' Each tick, 200 ms apart, looks for the dialog.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub() RaspundeDialog(t, cale)
        t.Start()
        Try
            job()
        Finally
            ' Disposed once job returns or throws, so a leftover timer cannot answer a dialog
            ' opened later.
            t.Dispose()
        End Try
    End Sub

    Private Shared Sub RaspundeDialog(t As Timer, cale As String)
        ' Finds an open modal form whose type name contains "CommonDialog". While none is open
        ' yet, the tick returns and the timer keeps polling.
        Dim dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.GetType().FullName.Contains("CommonDialog"))
        If dialog Is Nothing Then Return
        ' Stopped before answering, so a later tick cannot type into the same dialog a second
        ' time.
        t.Stop()
        ' The file name box is taken to be the first editable drop-down combo. The Open button is
        ' found by its caption, so this lookup depends on English dialog captions.
        Dim nume = Descendenti(dialog).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        nume.Text = cale
        Descendenti(dialog).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
    End Sub

    Private Shared Iterator Function Descendenti(c As Control) As IEnumerable(Of Control)
        ' Depth-first walk that yields each control before its children, recursing through every
        ' nested container.
        For Each k As Control In c.Controls
            Yield k
            For Each d In Descendenti(k)
                Yield d
            Next
        Next
    End Function

    ''' <summary>Runs the wizard as a user does: type, file, Next, then "Start import" on the option page.</summary>
    Private Function Importa(alege As Func(Of frmImportExport, RadioButton), fisierImport As String,
                             Optional optiuni As Action(Of frmImportExport) = Nothing) As List(Of String)
        ' Page order: choose the import type, then Next must land on the file path page. The path
        ' is written straight into the label instead of browsing, the next Next opens the options
        ' page, optiuni may set options there, and the last Next starts the import.
        Using frm As New frmImportExport
            frm.Show()
            alege(frm).Checked = True
            frm.btnNext.PerformClick()
            Assert.Same(frm.pagCaleFisier, frm.tabImportExport.SelectedTab)
            frm.lblLocatieFisier.Text = fisierImport
            frm.btnNext.PerformClick()
            optiuni?.Invoke(frm)
            ' Returns the messages of the dialogs answered during the import. The tests expect a
            ' single summary message.
            Return Dialoguri.Raspunde(Sub() frm.btnNext.PerformClick())
        End Using
    End Function

    Private Sub StergeSalariati(ParamArray cnp() As String)
        ' Builds a quoted SQL list; for example ("A", "B") becomes 'A','B'.
        Dim lista = "'" & String.Join("','", cnp) & "'"
        ' Rows that point at Salariat through IdSalariat (other income, then contracts) are
        ' deleted before the employees themselves.
        ist.ExecuteNQ("DELETE FROM SalAlteVenituri WHERE IdSalariat IN (SELECT Id FROM Salariat WHERE CNP IN (" & lista & "))")
        ist.ExecuteNQ("DELETE FROM ContractM WHERE IdSalariat IN (SELECT Id FROM Salariat WHERE CNP IN (" & lista & "))")
        ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN (" & lista & ")")
    End Sub

    ' The two employees as the register import leaves them, each with a base contract from 2023.
    Private Sub AdaugaSalariati()
        ' Clears leftovers of an earlier run first. The fixed Ids 13101 and 13102 let the tests
        ' query contracts and income by IdSalariat.
        StergeSalariati(CnpA, CnpB)
        ist.ExecuteNQ("INSERT INTO Salariat (Id, IdSocietate, Nume, Prenume, Denumire, CNP, idStare) VALUES (13101, 1, 'Vasilescu', 'Ana Maria', 'Vasilescu Ana Maria', '" & CnpA & "', 11000), (13102, 1, 'Marin', 'Dan', 'Marin Dan', '" & CnpB & "', 11000)")
        ' Each employee gets one open base contract with clause type 61. The salary file's tests
        ' close this contract and add a second one.
        ist.ExecuteNQ("INSERT INTO ContractM (Id, IdSalariat, Denumire, DataIni, SalTarifar, IdTipClauzaCM, IdFormaCM, idConditiiMunca, IdTipAsigurat, NormaOre, FunctiaDeBaza) VALUES (13101, 13101, '15/01.01.2023', '2023-01-01', 6000, 61, 1, 1, 1, 8, true), (13102, 13102, '16/01.01.2023', '2023-01-01', 4500, 61, 1, 1, 1, 8, true)")
    End Sub

    <Fact>
    Public Sub RegistruSalariatiXls_AdaugaSalariatiiActivi()
        Pornire.Porneste()
        ' The third CNP belongs to the file's terminated row. It is cleared too, so the check that
        ' it was not imported holds even after an interrupted run.
        StergeSalariati(CnpA, CnpB, "1770707123458")
        Try
            Dim mesaje = Importa(Function(f) f.rbImportSalariatiEXCEL, Fisier("RegistruSalariati.xls"))
            ' Assert.Single requires exactly one dialog message, and that message reports two new
            ' employees.
            Assert.Contains("2 salariati noi", Assert.Single(mesaje))
            ' The LEFT JOIN on xCOR still returns the contract when it has no IdFunctie; in that
            ' case Simbol comes back as DBNull.
            Dim sal = ist.GetTableFromSelect("SELECT s.Nume, s.Prenume, s.IdLocalitate, s.idCasaAS, c.SalTarifar, c.IdTipClauzaCM, c.DataIni, x.Simbol FROM Salariat s JOIN ContractM c ON c.IdSalariat = s.Id LEFT JOIN xCOR x ON x.Id = c.IdFunctie WHERE s.CNP = '" & CnpA & "'")
            Assert.Equal(1, sal.Rows.Count)
            Assert.Equal("Vasilescu", sal.Rows(0)("Nume"))
            Assert.Equal("Ana Maria", sal.Rows(0)("Prenume"))
            Assert.Equal(13001, CInt(sal.Rows(0)("IdLocalitate")))
            Assert.Equal(13001, CInt(sal.Rows(0)("idCasaAS")))
            Assert.Equal(6000D, CDec(sal.Rows(0)("SalTarifar")))
            Assert.Equal(61, CInt(sal.Rows(0)("IdTipClauzaCM")))
            Assert.Equal(New Date(2024, 1, 1), CDate(sal.Rows(0)("DataIni")))
            Assert.Equal("251201", sal.Rows(0)("Simbol"))
            ' The terminated contract of the third row is not imported.
            Assert.Equal(0, ist.GetTableFromSelect("SELECT Id FROM Salariat WHERE CNP = '1770707123458'").Rows.Count)
        Finally
            StergeSalariati(CnpA, CnpB, "1770707123458")
        End Try
    End Sub

    <Fact>
    Public Sub RevisalXml_AdaugaCompaniaSalariatiiSiContractele()
        Pornire.Porneste()
        Const CnpR1 = "2960615123451", CnpR2 = "1870310123452"
        StergeSalariati(CnpR1, CnpR2)
        ' The company is removed by its CIF, so the import has to create it again.
        ist.ExecuteNQ("DELETE FROM Societati WHERE CIF = 'RO87654321'")
        Try
            Dim mesaje = Importa(Function(f) f.rbImportSalariatiREVISAL, Fisier("Revisal.xml"),
                                 Sub(f)
                                     ' All three options are checked, so the import takes in the
                                     ' company, the employees and their contracts in one run.
                                     f.ckbPreluareCompanie.Checked = True
                                     f.ckbPreluareSalariati.Checked = True
                                     f.ckbPreluareCIM.Checked = True
                                 End Sub)
            Assert.Contains("2 salariati si 2 CIM", Assert.Single(mesaje))
            Dim soc = ist.GetTableFromSelect("SELECT Id, Denumire, IdCAEN, Nume, Prenume FROM Societati WHERE CIF = 'RO87654321'")
            Assert.Equal("Constructii Nord SRL", soc.Rows(0)("Denumire"))
            Assert.Equal(2, CInt(soc.Rows(0)("IdCAEN")))
            Assert.Equal("Stan", soc.Rows(0)("Nume"))
            Dim sal = ist.GetTableFromSelect("SELECT s.CNP, s.IdSocietate, s.idStare, c.Denumire, c.SalTarifar, c.DataFinal FROM Salariat s JOIN ContractM c ON c.IdSalariat = s.Id WHERE s.CNP IN ('" & CnpR1 & "','" & CnpR2 & "') ORDER BY s.CNP")
            Assert.Equal(2, sal.Rows.Count)
            ' Every imported employee must point at the company the same import created.
            Assert.All(sal.Rows.Cast(Of DataRow), Sub(r) Assert.Equal(soc.Rows(0)("Id"), r("IdSocietate")))
            ' Oprea's contract ended on 31.03.2024 and names itself by its number.
            Assert.Equal("22", sal.Rows(0)("Denumire"))
            Assert.Equal(New Date(2024, 3, 31), CDate(sal.Rows(0)("DataFinal")))
            Assert.Equal("CIM 21/2024", sal.Rows(1)("Denumire"))
            Assert.Equal(5200D, CDec(sal.Rows(1)("SalTarifar")))
        Finally
            StergeSalariati(CnpR1, CnpR2)
            ist.ExecuteNQ("DELETE FROM Societati WHERE CIF = 'RO87654321'")
        End Try
    End Sub

    <Fact>
    Public Sub SalariiTarifare_InchideContractulSiAdaugaActAditional()
        Pornire.Porneste()
        AdaugaSalariati()
        Try
            Dim mesaje = Importa(Function(f) f.rbImportSalariiTarifare, Fisier("SalariiTarifare.xlsx"),
                                 Sub(f) f.dtpDataActeAditionale.Value = New Date(2025, 2, 1, 15, 30, 0))
            Assert.Contains("Act Aditional ADAUGAT", Assert.Single(mesaje))
            Dim cm = ist.GetTableFromSelect("SELECT Id, Denumire, DataIni, DataFinal, SalTarifar, IdTipClauzaCM FROM ContractM WHERE IdSalariat = 13101 ORDER BY DataIni")
            Assert.Equal(2, cm.Rows.Count)
            ' The old contract is closed on the day before the act starts. The new contract stays
            ' open, with clause type 62 instead of 61.
            Assert.Equal(New Date(2025, 1, 31), CDate(cm.Rows(0)("DataFinal")))
            Assert.Equal(New Date(2025, 2, 1), CDate(cm.Rows(1)("DataIni")))
            ' The contract name joins the act number taken from the file with the date chosen on
            ' the options page.
            Assert.Equal("AA NR. 11/01.02.2025 MODIFICARE SALARIU", cm.Rows(1)("Denumire"))
            Assert.Equal(7000D, CDec(cm.Rows(1)("SalTarifar")))
            Assert.Equal(62, CInt(cm.Rows(1)("IdTipClauzaCM")))
            Assert.True(IsDBNull(cm.Rows(1)("DataFinal")))
            ' Its Id comes from the program's Id counter, as every new row's does.
            Assert.Single(ist.GetTableFromSelect("SELECT Id FROM _IndexRows WHERE Tabel = 'ContractM' AND Id = " & CInt(cm.Rows(1)("Id"))).Rows)
        Finally
            StergeSalariati(CnpA, CnpB)
        End Try
    End Sub

    <Fact>
    Public Sub SalariiTarifare_FaraColoanaNrAA_NuScrieNimic()
        Pornire.Porneste()
        AdaugaSalariati()
        Try
            Dim mesaje = Importa(Function(f) f.rbImportSalariiTarifare, Fisier("SalariiTarifareFaraNrAA.xlsx"))
            ' Without the NrAA column, the single message names the missing column and only the
            ' base contract remains.
            Assert.Contains("<NrAA>", Assert.Single(mesaje))
            Assert.Equal(1, ist.GetTableFromSelect("SELECT Id FROM ContractM WHERE IdSalariat = 13101").Rows.Count)
        Finally
            StergeSalariati(CnpA, CnpB)
        End Try
    End Sub

    <Fact>
    Public Sub PrimeSigrid_AdaugaApoiSuprascrieVenitul()
        Pornire.Porneste()
        AdaugaSalariati()
        Try
            ' A mid-month day is chosen; the saved Luna is the first day of that month.
            Dim luna As New Date(2025, 3, 17)
            Importa(Function(f) f.rbImportBonusuriLucrari, Fisier("PrimeSIGRID.xls"), Sub(f) f.dtpDataVenituriSuplimentare.Value = luna)
            ' The same file is imported twice. The second run reports SUPRASCRIS and replaces the
            ' values, so each employee still has one income row.
            Dim mesaje = Importa(Function(f) f.rbImportBonusuriLucrari, Fisier("PrimeSIGRID.xls"), Sub(f) f.dtpDataVenituriSuplimentare.Value = luna)
            Assert.Contains("SUPRASCRIS", Assert.Single(mesaje))
            Dim v = ist.GetTableFromSelect("SELECT IdSalariat, Luna, Valoare, Explicatii, IdTipVenit FROM SalAlteVenituri WHERE IdSalariat IN (13101, 13102) ORDER BY IdSalariat")
            Assert.Equal(2, v.Rows.Count)
            Assert.Equal(New Date(2025, 3, 1), CDate(v.Rows(0)("Luna")))
            Assert.Equal(500D, CDec(v.Rows(0)("Valoare")))
            Assert.Equal("Prima de pe lucrarea L101", v.Rows(0)("Explicatii"))
            Assert.Equal(750D, CDec(v.Rows(1)("Valoare")))
        Finally
            StergeSalariati(CnpA, CnpB)
        End Try
    End Sub

    ' The column-mapping import (#ImportSalariatiXLS → frmMappingColumns): a project on
    ' SalariatiMapare.xlsx mapped onto Salariat, saved, opened again in a new window, transferred.
    <Fact>
    Public Sub MapareColoane_ProiectSalvatRedeschisSiTransferat()
        Pornire.Porneste()
        ' A random six-character suffix gives each run its own project name and folder.
        Dim nume = "TestMapare" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim folder = ISS.FolderGarneTo_Date & "\CALLARO\Import\" & nume
        Const Cnp = "'1900101123450', '2910202123451'"
        ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN (" & Cnp & ")")
        Try
            ' The form asks to import its missing Excel picture: No keeps the placeholder.
            Dim frm As torvaTia.frmMappingColumns = Nothing
            ' The form is created inside Raspunde, because creating and showing it raises a
            ' question. DialogResult.No answers it, and frm is assigned inside the lambda.
            Dialoguri.Raspunde(Sub()
                                   frm = New torvaTia.frmMappingColumns
                                   frm.Show()
                               End Sub, DialogResult.No)
            frm.btnAddNewPrj.PerformClick()
            AlegeFisier(Sub() frm.btnBrowse.PerformClick(), Fisier("SalariatiMapare.xlsx"))
            ' A project without a name is refused.
            Assert.Contains("denumiți proiectul", Assert.Single(Dialoguri.Raspunde(Sub() frm.btnSavePrj.PerformClick())))
            frm.txtNumeProiect.Text = nume
            Assert.Contains("Import finalizat", Assert.Single(Dialoguri.Raspunde(Sub() frm.btnSavePrj.PerformClick())))

            ' While the first tab is selected, this button adds a table mapping row. Row 0 then
            ' pairs the Salariat table with the sheet Table1.
            frm.btnAddTabelMapping.PerformClick()
            Dim tabele = CType(frm.dgvTabeleMapping.DataSource, DataTable)
            tabele.Rows(0)("db") = "Salariat"
            tabele.Rows(0)("src") = "Table1"
            frm.tabMain.SelectedTab = frm.pagColMapp
            frm.cmbColumnsMapping.SelectedIndex = 0
            ' Each entry reads "dbCol relatie srcCol". For example, "Prenume Split(1) NP" fills
            ' Prenume from the NP column; for a three-word name the expected rows show the last
            ' two words as Prenume.
            For Each m In {"Id GetId NP", "Nume Split(0) NP", "Prenume Split(1) NP", "Denumire = NP", "CNP = CNP", "IdSocietate = IdSocietate", "idStare = Stare"}
                ' With pagColMapp selected, the same button adds a column mapping row instead.
                ' That row is the view's last one, which the next lines fill in.
                frm.btnAddTabelMapping.PerformClick()
                Dim v = CType(frm.dgvColumnsMapping.DataSource, DataView)
                Dim r = v(v.Count - 1)
                r("dbCol") = m.Split(" "c)(0)
                r("relatie") = m.Split(" "c)(1)
                r("srcCol") = m.Split(" "c)(2)
            Next
            ' The transfer waits for the mapping to be saved.
            Assert.Equal("Salvează!", Assert.Single(Dialoguri.Raspunde(Sub() frm.btnTransfer.PerformClick())))
            Assert.Contains("Import finalizat", Assert.Single(Dialoguri.Raspunde(Sub() frm.btnSavePrj.PerformClick())))
            frm.Close()

            Dim frm2 As torvaTia.frmMappingColumns = Nothing
            Dialoguri.Raspunde(Sub()
                                   frm2 = New torvaTia.frmMappingColumns
                                   frm2.Show()
                               End Sub, DialogResult.No)
            ' The path typed into the dialog lies inside the saved project's folder. Opening it
            ' restores the project name and the source file name in a fresh window.
            AlegeFisier(Sub() frm2.btnOpenPrj.PerformClick(), folder & "\OpenFldrPath")
            Assert.Equal(nume, frm2.txtNumeProiect.Text)
            Assert.Equal("SalariatiMapare.xlsx", frm2.lblNumeFisiere.Text)
            Assert.Equal("ok", Assert.Single(Dialoguri.Raspunde(Sub() frm2.btnTransfer.PerformClick())))
            frm2.Close()

            Dim sal = ist.GetTableFromSelect("SELECT Id, Nume, Prenume, Denumire, IdSocietate, idStare FROM Salariat WHERE CNP IN (" & Cnp & ") ORDER BY CNP")
            Assert.Equal({"POPESCU/ION VASILE/POPESCU ION VASILE/1/11000", "DUMITRESCU/ELENA/DUMITRESCU ELENA/1/11000"},
                         sal.Rows.Cast(Of DataRow).Select(Function(r) String.Join("/", r("Nume"), r("Prenume"), r("Denumire"), r("IdSocietate"), r("idStare"))).ToArray())
            ' The GetId relation gives each transferred employee its own Id.
            Assert.NotEqual(sal.Rows(0)("Id"), sal.Rows(1)("Id"))
        Finally
            ist.ExecuteNQ("DELETE FROM Salariat WHERE CNP IN (" & Cnp & ")")
            ' The saved project folder is deleted with all its contents.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        End Try
    End Sub

    ' An image imported into _Icons from frmOpApp's add-images button, then found by its name.
    <Fact>
    Public Sub ImagineImportataInIcons()
        Pornire.Porneste()
        Dim cale = Fisier("SiglaFirma.png")
        ist.ExecuteNQ("DELETE FROM _Icons WHERE ico = 'SiglaFirma.png'")
        Try
            Using f As New CALLARO.frmOpApp(Nothing)
                f.Show()
                ' The add-images button is not exposed, so it is read from a non-public field by
                ' reflection.
                Dim buton = CType(f.GetType().GetField("_btnAddImages", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripButton)
                AlegeFisier(Sub() buton.PerformClick(), cale)
                ' After the import, the grid's table holds exactly one row named after the file.
                Assert.Single(f.icgImagini.Tabel.Select("_Icons_ico = 'SiglaFirma.png'"))
                f.Close()
            End Using
            Dim img = ist.GetImageSql("SiglaFirma.png")
            ' The image loaded from the database must have the same size as the source file.
            Assert.Equal(Drawing.Image.FromFile(cale).Size, img.Size)
        Finally
            ist.ExecuteNQ("DELETE FROM _Icons WHERE ico = 'SiglaFirma.png'")
            ' Reloads the cached ISS.dtIcons after the delete, so later tests do not see the
            ' removed image.
            ist.FillTableInterogare(ISS.dtIcons)
        End Try
    End Sub
End Class
