Imports System.IO
Imports System.Windows.Forms
Imports System.Xml
Imports appShared
Imports CALLARO
Imports Xunit

' Needs the SQL Server stand-in (stubs/sqlserver/start) with db/12-d112.sql: one computed pay
' statement per D112 period (ids 12001-12010, three employees each).
Public Class DeclaratiiTests
    Private Shared ReadOnly ist As New torvaTia.IST_PUB.Utile

    ' The statement header and its computed lines, as frmFisaStatPlata hands them to a D112 class.
    Private Shared Function Stat(idStat As Integer, ByRef drStat As DataRow) As DataTable
        drStat = New torvaTia.isInterog(3869, "StatePlata_Id=" & idStat).ispDataTable.Rows(0)
        Dim sql As String = ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        Return ist.GetTableFromSelect(sql & " WHERE CalculStatPlata.idStatPlata=" & idStat)
    End Function

    Private Shared Function Citeste(fisier As String) As XmlDocument
        Dim doc As New XmlDocument
        doc.Load(fisier)
        Return doc
    End Function

    ' The CUI typed for a posted employee, and the prompt that asked for it.
    Private Const CuiDetasare As String = "99887766"
    Private Shared cerereCui As String

    ''' <summary>
    ''' The statement's window, Lichidare tab, button D112, as a user runs it (the culture frmMain
    ''' sets): the filing-type dialog is answered with tipRect ("" the initial declaration, else
    ''' the name of the rectifying type's button), a CUI prompt with CuiDetasare, every message box
    ''' with raspuns. Returns the file written and the messages shown.
    ''' </summary>
    Private Shared Function D112DinStat(idStat As Integer, tipRect As String, raspuns As DialogResult, ByRef mesaje As List(Of String)) As String
        Dim inainte = Date.Now.AddSeconds(-1)
        Dim tip As New Timer With {.Interval = 100}
        AddHandler tip.Tick,
            Sub()
                For Each f In Application.OpenForms.OfType(Of frmD112TipRectificativa).Where(Function(x) x.Modal).ToList()
                    If tipRect = "" Then
                        f.rbtDI.Checked = True
                    Else
                        f.rbtDR.Checked = True
                        CType(f.panTipRect.Controls(tipRect), RadioButton).Checked = True
                    End If
                    f.btnOK.PerformClick()
                Next
                For Each f In Application.OpenForms.OfType(Of torvaTia.frmImput).Where(Function(x) x.Modal).ToList()
                    cerereCui = f.Mesaj
                    f.Controls.OfType(Of TextBox).First().Text = CuiDetasare
                    CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
                Next
            End Sub
        tip.Start()
        cerereCui = Nothing
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("ro-RO")
        Try
            mesaje = Dialoguri.Raspunde(
                Sub()
                    Dim frmGrid As New Form With {.Width = 1200, .Height = 700}
                    Dim icg As New torvaTia.isGrid With {.Dock = DockStyle.Fill}
                    frmGrid.Controls.Add(icg)
                    frmGrid.Show()
                    icg.ispWhereInterogare = "StatePlata_Id=" & idStat
                    icg.ispIdInterogare = 3869
                    ' The statement's row is in the list (it loads in the background), as when the
                    ' user double-clicks it.
                    Asteapta(Function() icg.Grid.Rows.Count > 0)
                    Dim frm As New frmFisaStatPlata(idStat, icg)
                    Try
                        frm.Show()
                        Application.DoEvents()
                        frm.tab.SelectedTab = frm.pagLichidare
                        ' The button stands in the statement grid's bar, where the user clicks it.
                        Assert.True(frm.btnD112.Visible)
                        frm.btnD112.PerformClick()
                    Finally
                        frm.Close()
                        frmGrid.Close()
                    End Try
                End Sub, raspuns)
        Finally
            tip.Dispose()
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
        Dim folderD112 = ISS.FolderGarneTo_Date & "\XML\D112"
        If Not Directory.Exists(folderD112) Then Return Nothing
        ' The folder is every test run's on this machine: only this statement's month is looked at.
        Dim luna = CDate(New torvaTia.isInterog(3869, "StatePlata_Id=" & idStat).ispDataTable.Rows(0)("StatePlata_DataStat")).ToString("yyyy.MM")
        Return Directory.GetFiles(folderD112).Where(Function(f) Path.GetFileName(f).Contains(luna) AndAlso File.GetLastWriteTime(f) >= inainte).OrderBy(Function(f) File.GetLastWriteTime(f)).LastOrDefault()
    End Function

    ' One statement per period class (each class its own code), written from the statement's
    ' window and read back: the employer, the three employees with their CNP and their own
    ' sections, the co-insured spouse; from 2023 on the second employee's medical leave certificate
    ' (section D). No statement has one the month before, as in a first month of use.
    <Theory>
    <InlineData(12001, "2020.03", "")>
    <InlineData(12002, "2020.11", "")>
    <InlineData(12003, "2021.03", "")>
    <InlineData(12004, "2022.07", "")>
    <InlineData(12005, "2022.10", "")>
    <InlineData(12006, "2023.03", "1005")>
    <InlineData(12007, "2023.11", "1006")>
    <InlineData(12008, "2024.02", "1007")>
    <InlineData(12009, "2024.05", "1008")>
    <InlineData(12010, "2025.02", "1009")>
    Public Sub D112_DinLichidare_PentruFiecarePerioada(idStat As Integer, luna As String, certificat As String)
        Pornire.Porneste()
        Dim mesaje As List(Of String) = Nothing
        Dim fisier = D112DinStat(idStat, "", DialogResult.No, mesaje)
        Assert.True(fisier IsNot Nothing, "no file; messages: " & String.Join(" / ", mesaje))
        Assert.EndsWith(luna & ".XML", fisier)
        Assert.Contains(mesaje, Function(m) m.Contains("D112 generat cu succes"))
        Dim doc = Citeste(fisier)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("d", "mfp:anaf:dgti:declaratie_unica:declaratie:v6")
        Assert.Equal(CInt(luna.Substring(5)).ToString, doc.DocumentElement.GetAttribute("luna_r"))
        Assert.Equal("0", doc.DocumentElement.GetAttribute("d_rec"))
        Assert.Equal("RO12345678", doc.SelectSingleNode("/d:declaratieUnica/d:angajator", ns).Attributes("cIf").Value)
        Assert.Equal(3, doc.SelectNodes("/d:declaratieUnica/d:asigurat", ns).Count)
        Dim ion = doc.SelectSingleNode("/d:declaratieUnica/d:asigurat[@cnpAsig='1800101400041']", ns)
        Assert.Equal("Vasilescu", ion.Attributes("numeAsig").Value)
        Assert.Equal("2820202400074", ion.SelectSingleNode("d:coAsigurati", ns).Attributes("cnp").Value)
        ' His income tax (CalculStatPlata_IPV).
        Assert.Equal("360", ion.Attributes("Timp_E3").Value)
        ' His taxable base (CalculStatPlata_VenitBazaCalcul).
        Assert.Equal("6000", ion.SelectSingleNode("d:asiguratE3", ns).Attributes("E3_14").Value)
        Dim ana = doc.SelectSingleNode("/d:declaratieUnica/d:asigurat[@cnpAsig='2870505400052']", ns)
        Assert.Equal("264", ana.Attributes("Timp_E3").Value)
        If certificat <> "" Then Assert.Equal(certificat, ana.SelectSingleNode("d:asiguratD", ns).Attributes("D_2").Value)
    End Sub

    ' The rectifying declaration (rectifying, type 2 in frmD112TipRectificativa): the REC file named
    ' with its type and the day, its header d_rec/tip_rec; the posted employee's section with the
    ' CUI typed at the prompt.
    <Fact>
    Public Sub D112Rectificativa_FisierRECcuTipul()
        Pornire.Porneste()
        Dim mesaje As List(Of String) = Nothing
        Dim fisier = D112DinStat(12009, "rbtDB_2", DialogResult.No, mesaje)
        Assert.True(fisier IsNot Nothing, "no file; messages: " & String.Join(" / ", mesaje))
        Assert.EndsWith("D112_Exemplu_2024.05_REC _2_" & Today.ToString("dd.MM.yyyy") & ".XML", fisier)
        Dim doc = Citeste(fisier)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("d", "mfp:anaf:dgti:declaratie_unica:declaratie:v6")
        Assert.Equal("1", doc.DocumentElement.GetAttribute("d_rec"))
        Assert.Equal("2", doc.DocumentElement.GetAttribute("tip_rec"))
        Assert.Contains("Marin Dan", cerereCui)
        Dim det = doc.SelectSingleNode("/d:declaratieUnica/d:asigurat[@cnpAsig='1950909400063']/d:det1", ns)
        Assert.Equal(CuiDetasare, det.Attributes("cif_detasat").Value)
        Assert.Equal("06.05.2024", det.Attributes("dataD1").Value)
    End Sub

    ' Yes to "open the folder" after the file is written: outside Windows there is no explorer.exe;
    ' the job still ends, telling so, and the declaration stays written.
    <Fact>
    Public Sub D112_DeschideFolderul_FaraExplorer()
        Pornire.Porneste()
        Dim mesaje As List(Of String) = Nothing
        Dim fisier = D112DinStat(12010, "", DialogResult.Yes, mesaje)
        Assert.True(File.Exists(fisier))
        Assert.Contains(mesaje, Function(m) m.Contains("D112 generat cu succes"))
        If Environment.OSVersion.Platform = PlatformID.Unix Then Assert.Equal(2, mesaje.Count)
    End Sub

    ' A medical leave running for more than 90 days without the CASS expert's notice number: the
    ' declaration is not written and the message names the employee and the rule (its text only).
    <Fact>
    Public Sub D112_ConcediuPeste90ZileFaraAviz_NuSeScrie()
        Pornire.Porneste()
        ' The February 2024 certificate continues a leave that began on 1 October 2023.
        ist.ExecuteNQ("UPDATE ConcediiMedicale SET PrimaZiCM = '2023-10-01' WHERE Id = 12071")
        Try
            Dim mesaje As List(Of String) = Nothing
            Dim fisier = D112DinStat(12008, "", DialogResult.OK, mesaje)
            Assert.Null(fisier)
            Dim m = mesaje.Single(Function(x) x.Contains("90 de zile"))
            Assert.Contains("Georgescu Ana" & vbNewLine & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS", m)
            Assert.DoesNotContain(vbNewLine & "1" & vbNewLine, m & vbNewLine)
        Finally
            ist.ExecuteNQ("UPDATE ConcediiMedicale SET PrimaZiCM = '2024-02-05' WHERE Id = 12071")
        End Try
    End Sub

    ''' <summary>
    ''' The initial declaration of statement idStat, written as D112DinStat does: the section of the
    ''' insured with that CNP, with ns its namespaces.
    ''' </summary>
    Private Shared Function AsiguratDinD112(idStat As Integer, cnp As String, ByRef ns As XmlNamespaceManager) As XmlNode
        Dim mesaje As List(Of String) = Nothing
        Dim fisier = D112DinStat(idStat, "", DialogResult.No, mesaje)
        Assert.True(fisier IsNot Nothing, "no file; messages: " & String.Join(" / ", mesaje))
        Dim doc = Citeste(fisier)
        ns = New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("d", "mfp:anaf:dgti:declaratie_unica:declaratie:v6")
        Return doc.SelectSingleNode("/d:declaratieUnica/d:asigurat[@cnpAsig='" & cnp & "']", ns)
    End Function

    ' An employee on medical leave with no hours worked that month but with untaxed income: the
    ' declaration is written, her B2 section with that income as its CASS base.
    <Fact>
    Public Sub D112_VenitFaraTaxeFaraZileLucrate()
        Pornire.Porneste()
        ist.ExecuteNQ("UPDATE CalculStatPlata SET OreRealizate = 0, VenitFaraTaxe = 300 WHERE Id = 12029")
        Try
            Dim ns As XmlNamespaceManager = Nothing
            Dim ana = AsiguratDinD112(12010, "2870505400052", ns)
            Assert.Equal("300", ana.SelectSingleNode("d:asiguratB2", ns).Attributes("B2_5C").Value)
        Finally
            ist.ExecuteNQ("UPDATE CalculStatPlata SET OreRealizate = 128, VenitFaraTaxe = 0 WHERE Id = 12029")
        End Try
    End Sub

    ' Days of unpaid leave with health insurance (LSC) in February 2024: their own B1 row, with the
    ' code that applies since October 2020.
    <Fact>
    Public Sub D112_ZileLSC_RandB1CuCodul39()
        Pornire.Porneste()
        ist.ExecuteNQ("UPDATE CalculStatPlata SET NrZileLSC = 2, VenitLSC = 500 WHERE Id = 12023")
        Try
            Dim ns As XmlNamespaceManager = Nothing
            Dim ana = AsiguratDinD112(12008, "2870505400052", ns)
            Assert.Contains("39", ana.SelectNodes("d:asiguratB1", ns).Cast(Of XmlNode).Select(Function(n) n.Attributes("B1_1").Value))
        Finally
            ist.ExecuteNQ("UPDATE CalculStatPlata SET NrZileLSC = 0, VenitLSC = 0 WHERE Id = 12023")
        End Try
    End Sub

    ' In the older periods' classes, the third employee with his income but no hours that month, and
    ' two days of unpaid leave (LSC): his code 33 row, and his CAS base B4_7 his income once.
    <Theory>
    <InlineData(12001, 12003)>
    <InlineData(12002, 12006)>
    <InlineData(12003, 12009)>
    Public Sub D112_VenitFaraOre_RandB1CuCodul33(idStat As Integer, idLinie As Integer)
        Pornire.Porneste()
        ist.ExecuteNQ("UPDATE CalculStatPlata SET OreRealizate = 0, NrZileLSC = 2, VenitLSC = 0 WHERE Id = " & idLinie)
        Try
            Dim ns As XmlNamespaceManager = Nothing
            Dim dan = AsiguratDinD112(idStat, "1950909400063", ns)
            Assert.Contains("33", dan.SelectNodes("d:asiguratB1", ns).Cast(Of XmlNode).Select(Function(n) n.Attributes("B1_1").Value))
            Assert.Equal("4050", dan.SelectSingleNode("d:asiguratB4", ns).Attributes("B4_7").Value)
        Finally
            ist.ExecuteNQ("UPDATE CalculStatPlata SET OreRealizate = 84, NrZileLSC = 0, VenitLSC = NULL WHERE Id = " & idLinie)
        End Try
    End Sub

    ' A construction firm's statement (2021.03, its weight in the turnover 90%): the second employee,
    ' on medical leave and not exempt, with no LSC income recorded and CAS on earlier LSC income; her
    ' B4 totals split in B41, B4_30 following the new B4_8.
    <Fact>
    Public Sub D112_Constructii_B41FaraVenitLSC()
        Pornire.Porneste()
        ist.ExecuteNQ("UPDATE StatePlata SET PondereConstructii = 90 WHERE Id = 12003")
        ist.ExecuteNQ("UPDATE CalculStatPlata SET VenitLSC = NULL, aCASlsc = 100 WHERE Id = 12008")
        Try
            Dim ns As XmlNamespaceManager = Nothing
            Dim b4 = AsiguratDinD112(12003, "2870505400052", ns).SelectSingleNode("d:asiguratB4", ns)
            Assert.Equal("1228", b4.Attributes("B4_8").Value)
            Assert.Equal("1228", b4.Attributes("B4_30").Value)
        Finally
            ist.ExecuteNQ("UPDATE StatePlata SET PondereConstructii = 0 WHERE Id = 12003")
            ist.ExecuteNQ("UPDATE CalculStatPlata SET VenitLSC = 0, aCASlsc = 0 WHERE Id = 12008")
        End Try
    End Sub

    ' The comparison (toolbar "D112 comparativ"): two declarations picked in its file dialog and
    ' loaded, the second employee chosen on the left; her sections show one row per month.
    <Fact>
    Public Sub D112Comparativ_DouaDeclaratiiAlaturi()
        Pornire.Porneste()
        Dim mesaje As List(Of String) = Nothing
        Dim fisiere = {D112DinStat(12006, "", DialogResult.No, mesaje), D112DinStat(12009, "", DialogResult.No, mesaje)}
        Dim frm As New frmComparD112
        Try
            frm.Show()
            ImportExportTests.AlegeFisier(Sub() frm.icViewer.btnFillListaFiles.PerformClick(),
                                          String.Join(" ", fisiere.Select(Function(x) """" & Path.GetFullPath(x) & """")))
            Dim lista = frm.icViewer.DataGridView1
            Assert.Equal({"2023-03", "2024-05"}, lista.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("data").Value)).OrderBy(Function(x) x).ToArray())
            For Each r As DataGridViewRow In lista.Rows
                r.Selected = True
            Next
            frm.icViewer.btnLoad.PerformClick()
            Dim angajati = frm.icViewer.icgAsigurat.Grid
            ' The employees' grid fills in the background.
            Asteapta(Function() angajati.Rows.Count > 0)
            angajati.CurrentCell = angajati.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells("Salariat_CNP").Value) = "2870505400052").Cells("Salariat_Denumire")
            Dim grid = Function(nume As String) frm.icViewer.pan2.Controls.OfType(Of DataGridView).First(Function(g) g.Name = nume)
            Dim certificate = grid("asiguratD")
            Assert.True(certificate.Visible)
            Assert.Equal({"1005", "1008"}, certificate.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("D_2").Value)).OrderBy(Function(x) x).ToArray())
            Assert.Equal(2, grid("asigurat").Rows.Count)
            Assert.Equal("Nume", grid("asigurat").Columns("numeAsig").HeaderText)
        Finally
            frm.Close()
        End Try
    End Sub

    ' D205 from the tree's method #GenerareD205 (the main window without its start, which the
    ' test has already done): last year's Dividende rows, one beneficiary per CNP and income type,
    ' the dividends ("08") summed in section II, the tax as the total to pay, the company as payer.
    <Fact>
    Public Sub D205_DinDividendeleAnului()
        Pornire.Porneste()
        Dim main = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmMain)), frmMain)
        GC.SuppressFinalize(main)
        GetType(frmMain).GetField("ist", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(main, New torvaTia.IST_PUB.Utile)
        Dim mesaje = Dialoguri.Raspunde(Sub() ist.CallMet(main, "#GenerareD205"), DialogResult.No)
        Assert.Contains(mesaje, Function(m) m.Contains("D205 generat cu succes"))
        Dim an = Today.Year - 1
        Dim doc = Citeste(ISS.FolderGarneTo_Date & "\XML\D205\D205_" & an & "12.XML")
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("d", doc.DocumentElement.NamespaceURI)
        Dim d = doc.DocumentElement
        Assert.Equal("declaratie205", d.LocalName)
        Assert.Equal(an.ToString, d.GetAttribute("an"))
        Assert.Equal("0", d.GetAttribute("d_rec"))
        Assert.Equal("RO12345678", d.GetAttribute("cui"))
        Assert.Equal("Exemplu Salarii SRL", d.GetAttribute("den"))
        Assert.Equal("1520", d.GetAttribute("totalPlata_A"))
        Dim s2 = d.SelectSingleNode("d:sect_II", ns)
        Assert.Equal({"08", "2", "19000", "1520"}, {"tip_venit", "nrben", "Tbaza", "Timp"}.Select(Function(a) s2.Attributes(a).Value).ToArray())
        Assert.Equal(3, d.SelectNodes("d:benef", ns).Count)
        Dim ion = d.SelectSingleNode("d:benef[@cifR='1800101400041']", ns)
        Assert.Equal({"08", "15000", "1200"}, {"tip_venit1", "baza1", "imp1"}.Select(Function(a) ion.Attributes(a).Value).ToArray())
        Dim alta = d.SelectSingleNode("d:benef[@cifR='2870505400052' and @tip_venit1='01']", ns)
        Assert.Equal("100", alta.Attributes("imp1").Value)
    End Sub
End Class
