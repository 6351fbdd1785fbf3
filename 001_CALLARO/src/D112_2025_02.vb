' Builds the monthly D112 declaration XML for one payroll statement. The constructor stores the
' statement's date, interval, row and computed rows, and Fill_D112 asks for the rectification
' type, then calls ScrieD112. ScrieD112 builds a DataSet from the XSD schema and loads the
' previous month's statement. It then fills the sections in a fixed order: the declaration header,
' the employer and its subsections, then the insured blocks for each employee. The section methods
' share state through class fields such as dsD112, drSocietate, m, nrcrt and C1_11. Problems
' gathered in m stop the write; otherwise the DataSet XML is reshaped line by line and saved under
' the XML\D112 folder.
Imports System.Data
Imports torvaTia
Imports appShared

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class D112_2025_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' Container that Dispose releases when the form is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'Folosite pentru a incarca datele
    Dim ist As IST_PUB.Utile = New IST_PUB.Utile
    Dim iscom As CALLARO_PUB.isComune = New CALLARO_PUB.isComune
    ''' <summary>
    ''' Computed payroll rows of the current statement, one per employee, given to the constructor;
    ''' Fill_D112 stops at once when this is Nothing or has no rows.
    ''' </summary>
    Dim dtCalculStat As DataTable
    ''' <summary>
    ''' Computed rows of the previous month's statement, loaded by ScrieD112 only when that
    ''' statement is found; otherwise it keeps its earlier value, Nothing on a new form.
    ''' </summary>
    Dim dtCalculStatAnt As DataTable
    ''' <summary>
    ''' Month interval; PrimaZi and UltimaZi bound the contract and medical leave filters.
    ''' </summary>
    Dim intervalStat As isDateTime
    Dim drStatPlata As DataRow
    Dim drStatPlataAnt As DataRow
    Dim Constructii As Boolean = False

    ''' <summary>
    ''' Rebuilt from the schema on every ScrieD112 call; the section methods add their rows to its
    ''' tables, and its XML is the file content.
    ''' </summary>
    Dim dsD112 As DataSet
    Dim drD112SectAng As DataRow = Nothing
    Dim drD112New As DataRow = Nothing
    Dim drSocietate As DataRow
    ''' <summary>
    ''' Reset to 0 before the employee loop and raised once for each employee that gets an insured
    ''' block.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0 'suma contributiei individuale de recuperat
    Dim drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' Collected problems, each on a new CR LF line; when not empty after the loop, ScrieD112
    ''' returns it and no file is written.
    ''' </summary>
    Dim m As String
    ''' <summary>
    ''' File name suffix: year and two-digit month, plus a rectification suffix for rectifying
    ''' declarations.
    ''' </summary>
    Dim unicD112 As String

    ''' <summary>
    ''' After the employee loop, written to C1_11 of the C1 employer row and also added to C1_T1.
    ''' </summary>
    Dim C1_11 As Integer = 0
    Dim numeangajat As String
    Dim idSalariatCur As Integer = 0
    ''' <summary>
    ''' Id of the statement whose date is exactly one month before DataStat; only values above 0 are
    ''' treated as found.
    ''' </summary>
    Dim idStatPlataAnt As Integer = 0
    Dim DataStatLunaAnt As DateTime
    Dim DataStat As DateTime
    Dim IdFisa As Integer = 0

    Dim drAngajatorA_480 As DataRow
    Dim drAngajatorC1 As DataRow
    Dim drAngajatorC4 As DataRow

    Dim drAsigurat As DataRow
    Dim drAsiguratA As DataRow
    Dim bazaSomajB4_3 As Integer = 0
    Dim bazaCassB4_5 As Integer = 0
    Dim bazaCasB4_7 As Integer = 0
    Dim bazaCASB4_21 As Integer = 0
    Dim bazaCASB4_22 As Integer = 0
    Dim bazaCASB4_23 As Integer = 0
    Dim CASB4_25 As Integer = 0
    Dim CASB4_26 As Integer = 0
    Dim CASB4_27 As Integer = 0
    Dim B4_2 As Integer = 0

    Dim drAsiguratB2 As DataRow
    Dim drAsiguratB3 As DataRow
    Dim drAsiguratB4 As DataRow

    ''' <summary>
    ''' The base Dispose is in Finally, so it runs even if disposing the components throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Text = "D112_2020"
    End Sub

    ''' <summary>
    ''' The ByRef parameters are only copied into fields here; nothing is built until Fill_D112 is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal DataStatPlata As Date, ByRef intervalStatPlata As isDateTime, ByVal firmaConstructii As Boolean, ByVal IdStatPlata As Integer, ByVal drSP As DataRow, ByRef dtCalculStatPlata As DataTable)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        DataStat = DataStatPlata
        Constructii = firmaConstructii
        IdFisa = IdStatPlata
        drStatPlata = drSP
        dtCalculStat = dtCalculStatPlata
        intervalStat = intervalStatPlata
    End Sub

    Public Sub Fill_D112() Implements Declaratia112.Fill_D112
        ' Without computed rows there is nothing to declare, so the user is told and nothing is
        ' built.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If
        Dim frmTipRectif As New frmD112TipRectificativa
        Dim rectif As Short = 0
        ' The Rob_1 option is unchecked and hidden, so it cannot be the selected type.
        frmTipRectif.rbtRob_1.Checked = False
        frmTipRectif.rbtRob_1.Visible = False
        frmTipRectif.rbtAS_8.Text = "Hotarari judecatoresti de reincadrare sau achitarea in activitate sau achitarea unor diferente de contributii soc. conf. art 147 alin. 3"
        frmTipRectif.ShowDialog()
        ' Cancel leaves before any data is read or written.
        If frmTipRectif.DialogResult = DialogResult.Cancel Then Exit Sub
            ' DI means the initial declaration, encoded as 0; any other choice is read from the
            ' checked button's name.
            If frmTipRectif.rbtDI.Checked Then
                rectif = 0
            Else
                Dim rb As RadioButton
                ' The first checked button in panTipRect decides; the rest are not looked at.
                For Each rb In frmTipRectif.panTipRect.Controls
                    If rb.Checked Then
                        ' The type is the single character after the first underscore in the
                        ' button name, converted to Short; for example rbtAS_8 gives "8", so
                        ' rectif is 8.
                        rectif = rb.Name.Substring(rb.Name.IndexOf("_") + 1, 1)
                        Exit For
                    End If
                Next
            End If
        Dim fileXML As String = ""
        ' An empty return means the file was written and fileXML holds its full path.
        Dim mesaj As String = ScrieD112(rectif, fileXML)
        If mesaj <> "" Then
            MsgBox(mesaj, , Nothing)
        ElseIf MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' As where the file is written: a folder that can't be opened (no explorer.exe outside
            ' Windows) is told, the declaration stays written.
            Try
                ' Opens the folder of the written file in the file explorer.
                Process.Start("explorer.exe", IO.Path.GetDirectoryName(fileXML))
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Builds the declaration (rectif 0 = initial, otherwise the rectifying type) from the statement
    ''' and writes it to the XML\D112 folder. Returns the problems found (nothing is written then),
    ''' or an empty text with fileXML set to the written file.
    ''' </summary>
    Friend Function ScrieD112(ByVal rectif As Short, ByRef fileXML As String) As String
        ' A fresh DataSet each call, whose tables and columns come only from the schema file; the
        ' section methods rely on table names such as declaratieUnica and angajator existing in
        ' it.
        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim dsD112_net As New DataSet 'Folosit pentru citirea sursei XSD si definirea tabelelor
        Dim spath As String = Application.StartupPath + "\Referinte\DeclaratiiXSD\" & "D112_2024.10.10.xsd"
        dsD112.Clear()
        ' Reading the schema is outside the Try below, so a missing or unreadable file throws out
        ' of this method.
        dsD112.ReadXmlSchema(spath)

        m = ""

        ' AddMonths keeps the day, or clamps it to the last day of the shorter month; the query
        ' then looks for a statement whose stored dataStat equals this date and time exactly.
        DataStatLunaAnt = DataStat.AddMonths(-1)
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", IST_PUB.Utile._SelectScalar.ColoanaValoare, "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, torvaTia.IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "'"))

        Dim dtSocietati As DataTable = (New torvaTia.isInterog(4194)).ispDataTable
        ' First company row of object type 20; with no such row the (0) index throws.
        drSocietate = dtSocietati.Select("Societati_IdObiectTipuri=20")(0) 'trebuie sa exista cel putin un ctitor principal

        Dim dtSalariati As DataTable = (New torvaTia.isInterog(2020)).ispDataTable

        'dt1 - C.1.1 si C.1.2
        Dim dt1 As DataTable = (New torvaTia.isInterog(148261, "IdStatPlata=" & IdFisa)).ispDataTable
        ' Stays Nothing when there is no previous statement and is passed that way to
        ' Secţiunea_Angajator_F1_F2.
        Dim dt1AnT As DataTable
        If idStatPlataAnt > 0 Then
            dt1AnT = (New torvaTia.isInterog(148261, "IdStatPlata=" & idStatPlataAnt)).ispDataTable
        End If
        ' Called with the statement date before any section is built.
        iscom.GetParamFisc(DataStat)

        ' The key on Salariat_Id lets Rows.Find locate each employee by id inside the loop.
        dtSalariati.PrimaryKey = New DataColumn() {dtSalariati.Columns("Salariat_Id")}

        Dim dtContracteM As DataTable = (New torvaTia.isInterog(2005)).ispDataTable
        ' The query text comes from the stored query with Id 3917 and gets a WHERE clause on the
        ' previous statement id; it runs only when that id is above 0.
        Dim sinterog As String = appShared.ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        Dim wherecond As String = " WHERE CalculStatPlata.idStatPlata=" & CStr(idStatPlataAnt)
        If idStatPlataAnt > 0 Then
            dtCalculStatAnt = ist.GetTableFromSelect(sinterog & wherecond)
        End If
        Dim dtStatPlataAnt As DataTable = Nothing
        If idStatPlataAnt > 0 Then
            sinterog = appShared.ISS.dtInterogari.Select("Id=3869")(0)("Valoare")
            wherecond = " WHERE StatePlata.Id=" & CStr(idStatPlataAnt)
            dtStatPlataAnt = ist.GetTableFromSelect(sinterog & wherecond)
            ' Select("") returns every row; the first one is taken, so an empty result throws.
            drStatPlataAnt = dtStatPlataAnt.Select("")(0)
        End If

        ' Clears any rows while keeping the schema, so each section starts from empty tables.
        dsD112.Clear()
        sumRecCCI = 0

            ' The header and employer rows come before the employer subsections and the employee
            ' blocks, in the order the sections are added.
            Secţiunea_DeclaraţieUnica(rectif)
            Secţiunea_Angajator()
            Secţiunea_Angajator_A()
            Secţiunea_Angajator_B()
            Secţiunea_Angajator_C1()
            Secţiunea_Angajator_C2()
            Secţiunea_Angajator_C3()

            Secţiunea_Angajator_C4()
            Secţiunea_Angajator_C5()

            Secţiunea_Angajator_F1_F2(dt1, dt1AnT)

            nrcrt = 0
            ' Employees are processed in name order, so insured blocks follow alphabetical order.
            For Each drCalculStatPlata As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire") ' parcurg toti salariatii 
                idSalariatCur = drCalculStatPlata("CalculStatPlata_idSalariat")
                numeangajat = drCalculStatPlata("CalculStatPlata_Denumire")

                ' A negative total income skips the employee completely: no insured block and no
                ' nrcrt increment.
                If CInt(drCalculStatPlata("CalculStatPlata_VenitTotal")) >= 0 Then

                    Dim drCalculStatPlataAnt As DataRow = Nothing

                    ' Found previous row: use it. Previous table exists but has no row for this
                    ' employee: a detached empty row, so later reads get DBNull instead of failing
                    ' on Nothing. No previous table: stays Nothing.
                    If dtCalculStatAnt IsNot Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                        drCalculStatPlataAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                    ElseIf dtCalculStatAnt IsNot Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length = 0 Then
                        drCalculStatPlataAnt = dtCalculStatAnt.NewRow
                    End If

                    Dim drSalariat As DataRow = dtSalariati.Rows.Find(CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")))
                    'Corect acestea sunt ale salariatului in luna Curenta, care au data inceput si	data sfârşit în interiorul lunii asa cum se vede in filtrul de mai jos
                    Dim drContractM() As DataRow = Nothing
                    ' Contract choice falls through four filters, each sorted newest start first.
                    ' First, exactly one contract covering the whole month (start on or before the
                    ' first day, end on or after the last day, or open). Next, contracts inside
                    ' the month. Then contracts started by the first day and ended by the last
                    ' day. Last, any contract started by the last day. Two contracts covering the
                    ' whole month give a count of 2, so the first filter fails and a later one
                    ' decides.
                    If dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#" & " And (ContractM_DataFinal>=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length = 1 Then
                        drContractM = dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#" & " And (ContractM_DataFinal>=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    ElseIf dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni>=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#" & " And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                        drContractM = dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni>=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#" & " And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    ElseIf dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#" & " And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                        drContractM = dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#" & " And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    ElseIf dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "# " & " AND ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#", "ContractM_DataIni DESC").Length >= 1 Then
                        drContractM = dtContracteM.Select("ContractM_idSalariat=" & CInt(drCalculStatPlata("CalculStatPlata_IdSalariat")) & " AND ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#" & " AND ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "#", "ContractM_DataIni DESC")
                    Else
                        ' With no matching contract the problem is recorded and the loop stops, so
                        ' later employees are not processed and no file is written.
                        m = m & vbCr & vbLf & drCalculStatPlata("CalculStatPlata_Denumire").ToString & " are probleme cu CIM-ul, sau lipseste cu desavarsire!"
                        Exit For
                    End If

                    'Contracte individuale de munca ale persoanelor ale caror venituri au fost platite lunar catre angajator in cursul perioadei luate 
                    'in calcul, in conditiile legii
                    '---------------------------------------------------------------------------------------------------------------
                    nrcrt += 1
                    ' Only the contract with the latest start among the matches is passed.
                    Secţiunea_Asigurat(drCalculStatPlata, drSalariat, drContractM(0))
                    '---------------------------------------------------------------------------------------------------------------

                    Dim dtPersIntretinere As DataTable = iscom.GetPersoaneIntretinere(drCalculStatPlata, intervalStat)
                    ' Counts the dependants that Secţiunea_COAsigurat accepts; the check runs
                    ' after that call, so the message appears when a fourth dependant is accepted
                    ' and the loop then stops.
                    Dim intretd As Integer = 0
                    If dtPersIntretinere.Rows.Count > 0 Then
                        For Each drPersIntretinere As DataRow In dtPersIntretinere.Rows

                            If Secţiunea_COAsigurat(drPersIntretinere) Then
                                If intretd = 3 Then
                                    m = m & vbCr & vbLf & drCalculStatPlata("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                    Exit For
                                End If
                                intretd += 1
                            End If
                        Next
                    End If

                    Dim nrZileSTC As Integer = 0 'Nr.zilelor lucratoare prevazute in programul normal de lucru cu perioada scutita de plata contributiei de asigurari sociale de 
                    'sanatate, potrivit dispozitiilor art.285 alin.(21) din Legea nr.227/2015 - privind Codul fiscal, cu modificarile si completarile ulterioare
                    If Not (drCalculStatPlataAnt Is Nothing) Then
                        ' The STC days come from the previous month's row, not from the current
                        ' one.
                        nrZileSTC = ist.getIntegerValue(drCalculStatPlataAnt("CalculStatPlata_NrZileSTC"))
                    End If

                    ' Total secondment days, the D1 and D2 counts added together.
                    Dim nrZileD1_2 As Integer = ist.getIntegerValue(drCalculStatPlata("CalculStatPlata_ZileDetasareD1")) + ist.getIntegerValue(drCalculStatPlata("CalculStatPlata_ZileDetasareD2"))

                    ' With no medical leave, STC or LSC days the employee takes the A path (plus
                    ' secondment data when there are secondment days); otherwise the B sections
                    ' and medical leave rows are built.
                    If CInt(drCalculStatPlata("CalculStatPlata_ZileCM")) = 0 AndAlso nrZileSTC = 0 AndAlso ist.getIntegerValue(drCalculStatPlata("CalculStatPlata_NrZileLSC")) = 0 Then
                        'nu PRIMESTE nici o indemnizaţie conform art. 96 alin. (1^2)-(1^4)
                        '- elemente privind angajatul, exceptând bazele de calcul şi contribuţiile individuale obligatorii
                        '- verific daca are perioade de prestari in alte unitati

                        Secţiunea_Asigurat_A(drCalculStatPlata)
                        If nrZileD1_2 > 0 Then
                            Dim cui As String = ""
                            ' Asks for the host employer's CUI; Cancel leaves it empty, but the
                            ' secondment section is still built.
                            Dim frDetasare As New torvaTia.frmImput("Introduceți CUI-iul angajatorului la care a fost detasat salariatul " & drCalculStatPlata("CalculStatPlata_Denumire").ToString, {"CUI"}, {GetType(String)})
                            If frDetasare.ShowDialog() <> DialogResult.Cancel Then
                                cui = frDetasare.ListaValorilorIntroduse(0)
                            End If

                            Secţiunea_Asigurat_Det(drCalculStatPlata, cui)
                        End If

                    Else
                        'PRIMESTE si indemnizaţie conform art. 96 alin. (1^2)-(1^4)
                        '- elemente privind angajatul, exceptând bazele de calcul şi contribuţiile individuale obligatorii
                        Secţiunea_Asigurat_B1(drCalculStatPlata, drCalculStatPlataAnt)

                        '- elemente privind angajatul, exceptând bazele de calcul şi contribuţiile individuale obligatorii
                        Secţiunea_Asigurat_B2(drCalculStatPlata)

                        '- elemente pentru determinarea coeficientului de multiplicare cu timpul efectiv lucrat
                        Secţiunea_Asigurat_B3(drCalculStatPlata)

                        '- elemente privind cheltuielile profesionale ale asiguratului în cursul lunii de raportare, percepute potrivit 
                        '   art.269 alin.(1) lit.a) din Legea nr.227/2015 
                        '- elemente privind bazele de calcul şi contribuţiile individuale obligatorii din veniturile salariale si sume/ avantaje acordate in baza unor conventii civile
                        '--------------------------------------------------------------------------------------------------------------------------------------------
                        Secţiunea_Asigurat_B4(drCalculStatPlata, drCalculStatPlataAnt)

                        ' Picks only the leaves that start and end inside the month, so a leave
                        ' crossing either month boundary is not matched by this filter.
                        Dim filtruD As String = "ConcediiMedicale_IdSalariat ='" & drCalculStatPlata("CalculStatPlata_IdSalariat").ToString & "' AND ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "' AND ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataSiOraSQL) & "'"
                        Dim dtD As DataTable = (New isInterog(4054, filtruD)).ispDataTable

                        For Each drD As DataRow In dtD.Rows
                            ' Each leave row is added by Secţiunea_Asigurat_D; any error text it
                            ' returns is appended to m under the employee's name.
                            Dim errD As String = Secţiunea_Asigurat_D(drD, drCalculStatPlata("CalculStatPlata_Denumire"))
                            If errD <> "" Then
                                m += vbCrLf + errD
                            End If
                        Next
                    End If

                    ' Both are 0 here, so the test reduces to asigScu being 7 on the drAsigurat
                    ' row left by the insured sections; in that case the value is cleared.
                    Dim maxPP As Integer = 0
                    Dim maxT As Integer = 0
                    If ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso maxPP = 0 AndAlso maxT = 0 Then drAsigurat("asigScu") = DBNull.Value

                    Secţiunea_Asigurat_E123(drCalculStatPlata, drCalculStatPlataAnt)
                End If
            Next

            ' Runs once after all employees, so C1_T1 includes the C1_11 total exactly once.
            drAngajatorC1("C1_11") = C1_11
            drAngajatorC1.Item("C1_T1") += C1_11
            ' Any collected problem returns before the file name is built or anything is written.
            If m <> "" Then Return m

            'Salvare XML 
            ' mai intii save XML
            Dim luna As String = ""

            ' Pads one-digit months: month 3 gives "0" & 3, so "03"; months 10 to 12 get no
            ' padding.
            If DataStat.Month < 10 Then
                luna = "0"
            Else
                luna = ""
            End If

            ' For rectif 8 the suffix is year.month, then "_REC _8_", then today's date as
            ' dd.MM.yyyy, so files of different types or days get different names.
            If rectif > 0 Then
                ' The date part is today's date as dd.MM.yyyy.
                unicD112 = DataStat.Year & "." & luna & DataStat.Month & "_REC " & "_" & rectif & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
            Else
                unicD112 = DataStat.Year & "." & luna & DataStat.Month
            End If

            ' The folder is checked or created before the file path is built on it.
            Dim pth As String = ISS.FolderGarneTo_Date + "\XML\D112"
            ist.VerificareCreareFolderSetDrepturi(pth)

            'Denumire societate pentru denumire XML D112
            Dim denSocietate As String = appShared.ISS.dtSocietati.Select("_Tipuri_Tip='Principală'")(0)("Societati_Denumire")
            ' Only the first space-separated word of the principal company's name goes into the
            ' file name.
            denSocietate = denSocietate.Split(" ")(0)

            ' File name: D112_, the company word, an underscore and unicD112, then .XML; a file
            ' with the same name is overwritten.
            fileXML = pth & "\D112_" & denSocietate & "_" & unicD112 & ".XML"
            Dim xmlsch As String = dsD112.GetXmlSchema
            ' Turning CRLF into LF and then every LF into CRLF makes all line endings CRLF, so
            ' splitting on CR leaves every piece after the first starting with one LF.
            Dim xml As String = dsD112.GetXml.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Dim linie As String
            Dim linieSalv As String

            Dim asigD As New List(Of String)

            Dim splits() As String = xml.Split(vbCr)
            linieSalv = ""
            For Each linie In splits
                ' The generated wrapper element is dropped, so declaratieUnica becomes the root of
                ' the written file.
                If linie Like "*<NewDataSet xmlns=*" Or linie Like "*</NewDataSet>*" Then
                    'linia cu xmlns foloseste GUID si e numita <NewDataSet xmlns="bd2d7fb7-e940-4602-80f0-4c1308d11b98">
                    'o tratez manual
                ElseIf linie Like "*<declaratieUnica luna_r=*" Then
                    'schimb specificatiile de anaf de schema xmlns="${project.groupId}:declaratie_unica:${project.artifactId}:v${project.version}
                    linieSalv = linie.Trim.Replace(">", " xmlns=""mfp:anaf:dgti:declaratie_unica:declaratie:v6"">")
                ElseIf linie Like "*asiguratD*" Then
                    ' asiguratD lines are held back, with empty D_4 and D_3 attributes removed,
                    ' and written just before the next asiguratE line.
                    asigD.Add(linie.Replace("D_4=""""", "").Replace("D_3=""""", ""))
                ElseIf linie Like "*asiguratE*" And asigD.Count > 0 Then
                    For i As Integer = 0 To asigD.Count - 1
                        linieSalv += asigD(i)
                    Next
                    asigD.Clear()
                    ' Substring(1) removes the leading LF left by the split; empty D_4 and D_3
                    ' attributes are removed here too.
                    linieSalv += vbCrLf & linie.Substring(1, linie.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                Else
                    linieSalv += vbCrLf & linie.Substring(1, linie.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                End If
            Next

            'PENTRU FISIERUL FINAL
            Try
                ' A failure to create or write the file returns its message instead of the empty
                ' success text.
                Dim stream As IO.StreamWriter = New IO.StreamWriter(fileXML)
                stream.Write(linieSalv)
                stream.Close()

            Catch ex As Exception
                Return ex.Message
            End Try

        Return ""
    End Function




    ''' <summary>
    ''' Reads a saved D112 XML back and copies each table into the database table "D112" plus the
    ''' table name. It first deletes rows with the same IdD112, then inserts each row with a new Id,
    ''' the IdD112 and every column as text. It stops at the first table named asigurat, so that
    ''' table and the ones after it are not copied.
    ''' </summary>
    Private Sub SalvareDateD112()
        Dim dsD112 As New DataSet
        dsD112.ReadXml(Application.StartupPath & " \ Xml \ D112 \ D112_" + unicD112 + ".XML")

        For Each dtD112 As DataTable In dsD112.Tables
            If dtD112.TableName = "asigurat" Then
                Exit Sub
            End If
            ist.DeleteSQLByConditionMDB("D112" & dtD112.TableName, "IdD112=" & unicD112)
            For Each drD112 As DataRow In dtD112.Rows
                Dim lv As List(Of String) = New List(Of String)
                Dim lc As List(Of String) = New List(Of String)
                lc.Add("Id")
                lv.Add(ist.GetNewId("D112" & unicD112).ToString)
                lc.Add("IdD112")
                lv.Add(unicD112)
                For Each col As DataColumn In dtD112.Columns  'col - coloana curenta
                    lc.Add(col.ColumnName)
                    lv.Add(drD112(col.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & dtD112.TableName, lc, lv)
            Next
        Next
    End Sub

    Private Sub CreateTables()
    End Sub

#Region "S1 - DATE DE IDENTIFICARE A DECLARATIEI  (date privind identificarea declaratiei rectificative)"
    ''' <summary>
    ''' Builds the single declaratieUnica row: reporting month and year, rectification code and the
    ''' declarant's name and job from the company row.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(ByVal rectif As Short)

        'declaratieUnica - S1
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ' The row is prepared by setDataRowNonNull before any field is set, so fields not set
        ' below keep what that call put there.
        ist.setDataRowNonNull(drD112New)
        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year
        'Codul declaratiei rectificative
        Select Case rectif
            Case 0 'adica nu e rectificativa
                drD112New("d_rec") = 0
                drD112New("tip_rec") = DBNull.Value
            Case 1
                drD112New("d_rec") = 1
                drD112New("tip_rec") = DBNull.Value
            Case 2, 3, 4, 5, 7, 8
                drD112New("d_rec") = 1
                drD112New("tip_rec") = rectif
        End Select
        drD112New("nume_declar") = drSocietate("Societati_Nume") 'numele persoanei care comunica datele privind persoanele asigurate - Date obligatorii
        drD112New("prenume_declar") = drSocietate("Societati_Prenume") 'prenumele persoanei care comunica datele privind persoanele asigurate - Date obligatorii
        drD112New("functie_declar") = drSocietate("Societati_Functie") 'functia persoanei care comunica datele privind persoanele asigurate - Date obligatorii

        ' The row is added only after all fields are set.
        dsD112.Tables("declaratieUnica").Rows.Add(drD112New)

    End Sub
#End Region

#Region "S2 - DATE DE IDENTIFICARE A ANGAJATORULUI"
    ''' <summary>
    ''' Builds the single angajator row from the company row, stored in the drSecţiunea_Angajator
    ''' field and added to dsD112 at the end.
    ''' </summary>
    Private Sub Secţiunea_Angajator()
        drSecţiunea_Angajator = dsD112.Tables("angajator").NewRow
        ist.setDataRowNonNull(drSecţiunea_Angajator)
        'Codul de identificare fiscală al angajatorului
        drSecţiunea_Angajator("cIf") = drSocietate("Societati_CIF")
        'Cifră de control
        drSecţiunea_Angajator("cIfS") = DBNull.Value
        'Registrul comerţului
        drSecţiunea_Angajator("rgCom") = drSocietate("Societati_RgCom") 'Se completeaza dacă angajatorul are atribuit cod de înregistrare la Registrul Comertului
        'Codul CAEN al angajatorului 
        drSecţiunea_Angajator("caen") = drSocietate("xCAEN_Simbol")
        'Denumirea angajatorului
        drSecţiunea_Angajator("den") = drSocietate("Societati_Denumire")
        'Adresa sediului social al angajatorului
        drSecţiunea_Angajator("adrSoc") = drSocietate("Societati_AdresaSediuSocial")
        'Telefon 
        drSecţiunea_Angajator("telSoc") = drSocietate("Societati_TelSS")
        'Fax 
        drSecţiunea_Angajator("faxSoc") = drSocietate("Societati_FaxSS")
        'E-mail
        drSecţiunea_Angajator("mailSoc") = drSocietate("Societati_EmailSS")
        'Adresa domiciliului fiscal
        drSecţiunea_Angajator("adrFisc") = drSocietate("Societati_AdresaDomiciliuFiscal")
        'Telefon  
        drSecţiunea_Angajator("telFisc") = drSocietate("Societati_TelDF")
        'Fax  
        drSecţiunea_Angajator("faxFisc") = drSocietate("Societati_FaxDF")
        'E-mail  
        drSecţiunea_Angajator("mailFisc") = drSocietate("Societati_EmailDF")
        'Casa de asigurări de sănătate a angajatorului
        drSecţiunea_Angajator("casaAng") = drSocietate("xCasaAS_Simbol") 'Numele casei de asigurări de sănătate a angajatorului principal - Date obligatorii

        ' datCAM is always 1 for every declaration built here.
        drSecţiunea_Angajator("datCAM") = 1
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)
    End Sub
#End Region

End Class
