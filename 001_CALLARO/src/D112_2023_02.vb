' Builds the monthly D112 declaration XML from payroll data and writes it to disk. The constructor
' stores the pay statement's date, interval, id, row and computed table, and it must run before
' Fill_D112. Fill_D112 loads the XSD into a DataSet and reads company, employee, contract and
' previous-month data. It asks the user for the rectification type, fills the declaration and
' employer sections, then fills the insured-person sections for each employee. Those section
' methods share state through class fields, such as the current employee id and the drAsigurat
' rows. Error text collects in m and blocks the file write; otherwise the XML text is rewritten
' line by line and saved.
Imports CALLARO.CALLARO_PUB
Imports torvaTia


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class D112_2023_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112


    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Helper instances for SQL access, value conversion and fiscal parameters, shared by every
    ''' section method.
    ''' </summary>
    Dim ist As New IST_PUB.Utile
    Dim iscom As New CALLARO_PUB.isComune
    ''' <summary>
    ''' dtCalculStat is the current month's computed payroll, supplied by the constructor;
    ''' dtCalculStatAnt holds the previous month's and stays Nothing when no earlier statement
    ''' exists.
    ''' </summary>
    Dim dtCalculStat, dtCalculStatAnt As DataTable
    Dim intervalStat As isDateTime
    Dim drStatPlata As DataRow
    Dim drStatPlataAnt As DataRow
    Dim Constructii As Boolean = False
    Dim dsD112 As DataSet
    Dim drD112SectAng As DataRow = Nothing
    Dim drD112New As DataRow = Nothing
    Dim drSocietate As DataRow
    ''' <summary>
    ''' Running count of employees written, reset at the start of the employee loop and incremented
    ''' once per accepted employee.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    Dim drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' m accumulates validation messages across the whole run; unicD112 is the month/rectification
    ''' tag used in the file name.
    ''' </summary>
    Dim m, unicD112, numeangajat As String
    ''' <summary>
    ''' Id of the employee being processed, set at the top of each loop pass so section methods can
    ''' read it.
    ''' </summary>
    Dim idSalariatCur As Integer = 0
    Dim idStatPlataAnt As Integer = 0
    Dim DataStatLunaAnt As Date
    Dim DataStat As Date
    Dim IdFisa As Integer = 0


    ''' <summary>
    ''' Row-level state kept between section calls; drAsiguratA1 and drAsiguratB41 are cleared for
    ''' each employee and read after the A or B sections run.
    ''' </summary>
    Dim drAngajatorA_480, drAngajatorC1, drAngajatorC4 As DataRow
    Dim drAsigurat, drAsiguratA, drAsiguratA1 As DataRow
    ''' <summary>
    ''' Integer accumulators named after declaration fields, kept at class level so they survive
    ''' between section calls.
    ''' </summary>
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
    Dim drAsiguratB2, drAsiguratB3, drAsiguratB4, drAsiguratB41 As DataRow


    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Designer pattern: managed components are released only when called from Dispose(),
            ' not from the finalizer, and the base form is disposed even if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Text = "D112_2020"
    End Sub


    ''' <summary>
    ''' The ByRef parameters are only read here, so the caller's variables are never reassigned.
    ''' </summary>
    Public Sub New(ByVal DataStatPlata As DateTime, ByRef intervalStatPlata As isDateTime, ByVal firmaConstructii As Boolean, ByVal IdStatPlata As Integer, ByVal drSP As DataRow, ByRef dtCalculStatPlata As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DataStat = DataStatPlata
        Constructii = firmaConstructii

        ' IdFisa is the current statement id; it filters the detail rows loaded in Fill_D112.
        IdFisa = IdStatPlata
        drStatPlata = drSP

        dtCalculStat = dtCalculStatPlata
        intervalStat = intervalStatPlata

    End Sub

    Public Sub Fill_D112() Implements Declaratia112.Fill_D112
        ' A fresh DataSet on each call, so a repeated Fill_D112 never carries rows over from a
        ' previous run.
        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim dsDSend As New DataSet
        Dim strD112Xsd As String
        Dim dtD112dbf As DataTable
        strD112Xsd = System.Windows.Forms.Application.StartupPath + "\Referinte\DeclaratiiXSD\D112_2023.02B.xsd"


        dsD112.Clear()
        ' The XSD defines every table and column, so section methods can call NewRow on tables
        ' such as declaratieUnica without creating them.
        dsD112.ReadXmlSchema(strD112Xsd)
        m = ""
        DataStatLunaAnt = DataStat.AddMonths(-1)
        ' Looks up the statement dated exactly one month earlier; the later checks for a value
        ' above 0 guard every use of the previous month's data.
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", IST_PUB.Utile._SelectScalar.DOAR_CONTINUT, "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, IST_PUB.Utile._ReturnDateTime.DATA) & "'"))

        Dim dtSoc As DataTable

        dtSoc = New isInterog(4194).ispDataTable

        ' Takes the first matching company row; at least one row must match, or indexing (0)
        ' throws.
        drSocietate = dtSoc.Select("Societati_IdObiectTipuri=20")(0)


        Dim dtSalariati, dtContracteCM, dtDetFisa, dtDetFisaAnt As DataTable

        dtSalariati = New isInterog(2020).ispDataTable


        dtDetFisa = New isInterog(148261, "IdStatPlata=" & IdFisa).ispDataTable
        If idStatPlataAnt > 0 Then
            dtDetFisaAnt = New isInterog(148261, "IdStatPlata=" & idStatPlataAnt).ispDataTable
        End If
        iscom.GetParamFisc(DataStat)

        ' The primary key lets Rows.Find look up each employee by Salariat_Id inside the loop.
        dtSalariati.PrimaryKey = New DataColumn() {dtSalariati.Columns("Salariat_Id")}

        ' With no computed payroll rows there is nothing to declare, so the method stops before
        ' any dialog is shown.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If
        dtContracteCM = New isInterog(2005).ispDataTable
        Dim strSelect, strWhere As String


        Dim strCurentProcName As String

        ' The query text is fetched by id from the stored query table and filtered to the previous
        ' month's statement.
        strSelect = appShared.ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        strWhere = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt

        If idStatPlataAnt > 0 Then
            dtCalculStatAnt = ist.GetTableFromSelect(strSelect & strWhere)
        End If
        Dim dtStatPl As DataTable = Nothing


        If idStatPlataAnt > 0 Then
            strSelect = appShared.ISS.dtInterogari.Select("Id=3869")(0)("Valoare")
            strWhere = " WHERE StatePlata.Id=" & idStatPlataAnt
            dtStatPl = ist.GetTableFromSelect(strSelect & strWhere)
            ' Select("") returns all rows; the first is taken as the previous statement's row.
            drStatPlataAnt = dtStatPl.Select("")(0)
        End If

        dsD112.Clear()
        ' Reset so totals from an earlier call do not leak into this one.
        sumRecCCI = 0

        Dim frmTipRectif As New frmD112TipRectificativa
        Dim rectif As Short = 0

        ' The first rectification option is hidden and unchecked, so the user cannot pick it here.
        frmTipRectif.rbtRob_1.Checked = False
        frmTipRectif.rbtRob_1.Visible = False
        frmTipRectif.rbtAS_8.Text = "Hotarari judecatoresti de reincadrare sau achitarea in activitate sau achitarea unor diferente de contributii soc. conf. art 147 alin. 3"

        frmTipRectif.ShowDialog()

        ' Cancel skips everything, including the file write.
        If frmTipRectif.DialogResult <> Windows.Forms.DialogResult.Cancel Then
            If frmTipRectif.rbtDI.Checked Then
                rectif = 0
            Else
                ' Every control in panTipRect is cast to RadioButton, so the panel must hold only
                ' radio buttons.
                For Each rbtCurent As RadioButton In frmTipRectif.panTipRect.Controls
                    If rbtCurent.Checked Then
                        ' The single character after the underscore becomes the rectification
                        ' code, e.g. "rbtAS_8" gives 8; if no button is checked, rectif stays 0.
                        rectif = rbtCurent.Name.Substring(rbtCurent.Name.IndexOf("_") + 1, 1)
                        Exit For
                    End If
                Next
            End If

            ' Declaration and employer sections are filled before the employee loop.
            Secţiunea_DeclaraţieUnica(rectif)
            Secţiunea_Angajator()

            Secţiunea_Angajator_A()
            Secţiunea_Angajator_B()
            Secţiunea_Angajator_C1()

            Secţiunea_Angajator_C2()
            Secţiunea_Angajator_C3()
            Secţiunea_Angajator_C4()
            Secţiunea_Angajator_C5()

            Secţiunea_Angajator_F1_F2(dtDetFisa, dtDetFisaAnt)

            nrcrt = 0
            Dim drCS As DataRow
            Dim drCSAnt As DataRow
            Dim drCsC1 As DataRow
            ' Employees are processed in name order; rows with negative total income are skipped.
            For Each drCS In dtCalculStat.Select("", "CalculStatPlata_Denumire")
                idSalariatCur = drCS("CalculStatPlata_idSalariat")
                numeangajat = drCS("CalculStatPlata_Denumire")

                If CInt(drCS("CalculStatPlata_VenitTotal")) >= 0 Then

                    drCSAnt = Nothing
                    ' drCSAnt becomes the employee's previous-month row, a blank unattached row if
                    ' the employee was absent that month, or Nothing if there was no previous
                    ' statement.
                    If Not dtCalculStatAnt Is Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                        drCSAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                    ElseIf Not dtCalculStatAnt Is Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length = 0 Then
                        drCSAnt = dtCalculStatAnt.NewRow
                    End If

                    drCsC1 = dtSalariati.Rows.Find(CInt(drCS("CalculStatPlata_IdSalariat")))
                    Dim drCIM() As DataRow = Nothing
                    ' Contract choice, tried in order: exactly one contract covering the whole
                    ' interval; else any starting and ending inside it; else any starting before
                    ' it and ending inside it. Open-ended contracts match every pattern. Sorting
                    ' by start date descending makes drCIM(0) the latest-starting match.
                    If dtContracteCM.Select("ContractM_idSalariat=" & CInt(drCS("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' And (ContractM_DataFinal>='#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length = 1 Then
                        drCIM = dtContracteCM.Select("ContractM_idSalariat=" & CInt(drCS("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' And (ContractM_DataFinal>='#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    ElseIf dtContracteCM.Select("ContractM_idSalariat=" & CInt(drCS("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni>='#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                        drCIM = dtContracteCM.Select("ContractM_idSalariat=" & CInt(drCS("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni>='#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    ElseIf dtContracteCM.Select("ContractM_idSalariat=" & CInt(drCS("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                        drCIM = dtContracteCM.Select("ContractM_idSalariat=" & CInt(drCS("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    Else
                        ' With no matching contract the message is recorded and the loop stops, so
                        ' later employees are not processed.
                        m = m & vbNewLine & drCS("CalculStatPlata_Denumire").ToString & " are probleme cu CIM-ul, sau lipseste cu desavarsire!"
                        Exit For
                    End If

                    nrcrt += 1

                    Secţiunea_Asigurat(drCS, drCsC1, drCIM(0))

                    Dim dtPersIntretinere As DataTable = iscom.GetPersoaneIntretinere(drCS, intervalStat)

                    Dim nrmaxCoasig As Integer = 0

                    If dtPersIntretinere.Rows.Count > 0 Then
                        For Each rowPers As DataRow In dtPersIntretinere.Rows
                            ' A fourth accepted dependant triggers the message and stops the loop;
                            ' by then that dependant's section has already been filled.
                            If Secţiunea_COAsigurat(rowPers) Then
                                If nrmaxCoasig = 3 Then
                                    m = m & vbNewLine & drCS("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                    Exit For
                                Else
                                    nrmaxCoasig += 1
                                End If
                            End If
                        Next
                    End If


                    ' Cleared per employee, so the check below never sees rows left from the
                    ' previous employee.
                    drAsiguratA1 = Nothing
                    drAsiguratB41 = Nothing

                    Dim nrZSTCAnt As Integer = 0

                    If Not drCSAnt Is Nothing Then
                        nrZSTCAnt = ist.getIntegerValue(drCSAnt("CalculStatPlata_NrZileSTC"))
                    End If


                    ' With no medical-leave days this month, no STC days last month and no LSC
                    ' days, sections A and A1 are used; otherwise sections B1 to B41 are used,
                    ' plus one D section per leave record.
                    If CInt(drCS("CalculStatPlata_ZileCM")) = 0 AndAlso nrZSTCAnt = 0 AndAlso ist.getIntegerValue(drCS("CalculStatPlata_NrZileLSC")) = 0 Then
                        Secţiunea_Asigurat_A(drCS)
                        Secţiunea_Asigurat_A1(drCS)
                    Else


                        Secţiunea_Asigurat_B1(drCS, drCSAnt)

                        Secţiunea_Asigurat_B2(drCS)
                        Secţiunea_Asigurat_B3(drCS)
                        Secţiunea_Asigurat_B4(drCS, drCSAnt)
                        Secţiunea_Asigurat_B41(drCS, drCSAnt)


                        ' The filter keeps leave records that lie wholly inside the statement
                        ' interval.
                        Dim stringcriteriu As String = "ConcediiMedicale_IdSalariat ='" & drCS("CalculStatPlata_IdSalariat").ToString & "' AND " & "ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "' AND " & "ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DATA) & "'"
                        Dim dtCM As DataTable = New isInterog(4054, stringcriteriu).ispDataTable

                        For Each drCSC As DataRow In dtCM.Rows
                            Dim validare As String = Secţiunea_Asigurat_D(drCSC, drCS("CalculStatPlata_Denumire"))
                            If validare <> "" Then
                                m = m & vbNewLine & validare
                            End If
                        Next
                    End If


                    Dim zileSTS, zileCCPR As Integer

                    zileSTS = 0
                    zileCCPR = 0

                    If Not IsNothing(drAsiguratA1) Then
                        zileSTS = ist.getIntegerValue(drAsiguratA1("A_14f"))


                    End If

                    If Not IsNothing(drAsiguratB41) Then
                        zileCCPR = ist.getIntegerValue(drAsiguratB41("B4_8f"))
                    End If

                    ' An asigScu of 7 is kept only when A1 reports STS days or B41 reports CCPR
                    ' days. For example, 7 with both counts 0 is cleared to DBNull.
                    If ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso zileSTS = 0 AndAlso zileCCPR = 0 Then
                        drAsigurat("asigScu") = System.DBNull.Value
                    End If

                    Secţiunea_Asigurat_E123(drCS, drCSAnt)

                End If
            Next

            ' Any collected message aborts the run before a file is written.
            If m <> "" Then
                MsgBox(m)
                Exit Sub
            End If
            Dim strLuna As String
            ' Pads the month to two digits: month 3 gives "03", month 11 gives "11".
            If DataStat.Month < 10 Then
                strLuna = "0"
            Else
                strLuna = ""
            End If

            ' Rectifications add "_REC", the code and today's date in dd.MM.yyyy form to the tag,
            ' so each rectification gets its own file name.
            If rectif > 0 Then
                'Înregistrarea contine si câmpul: tip_rec.
                unicD112 = DataStat.Year & "." & strLuna & DataStat.Month & "_REC " & "_" & rectif & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
            Else
                unicD112 = DataStat.Year & "." & strLuna & DataStat.Month
            End If


            'sa stie ce folder sa foloseasca
            Dim dir1 As String = appShared.ISS.FolderGarneTo_Date & "\XML\D112"
            ' The output folder is created if it does not exist before the file is written there.
            ist.VerificareCreareFolderSetDrepturi(dir1)

            'sa stie ce numar de fisier sa ofere
            Dim numeFirma As String = appShared.ISS.dtSocietati.Select("_Tipuri_Tip='Principală'")(0)("Societati_Denumire")
            ' Only the first word of the main company's name goes into the file name, e.g. "Alfa
            ' Serv" gives "Alfa".
            numeFirma = numeFirma.Split(" ")(0)

            Dim numeFisier As String = dir1 & "\D112_" & numeFirma & "_" & unicD112 & ".XML"

            'sa stie ce format sa imbrace (din xsd-ul pt. formatare)
            dsD112.GetXmlSchema()

            ' The double Replace turns every line ending into CrLf, so the line split below sees a
            ' uniform separator.
            Dim sirXML As String = dsD112.GetXml().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            'interventii pe xml
            Dim sectiuneLunaRectif As String = ""
            Dim pos As Int32
            Dim sirAsiguratD As New List(Of String)


            For Each linie As String In sirXML.Split(vbNewLine)
                ' The DataSet's wrapping element is dropped, so declaratieUnica becomes the root.
                If Not (linie Like "*<NewDataSet xmlns=*" Or linie Like "*</NewDataSet>*") Then
                    If linie Like "*<declaratieUnica luna_r=*" Then
                        ' Every ">" on the declaratieUnica line gets the namespace attribute
                        ' inserted before it.
                        sectiuneLunaRectif = linie.Trim.Replace(">", " xmlns=" & Chr(34) & "mfp:anaf:dgti:declaratie_unica:declaratie:v6" & Chr(34) & ">")
                    ElseIf linie Like "*asiguratD*" Then
                        ' asiguratD lines are held back and flushed, without added line breaks,
                        ' just before the next asiguratE line.
                        sirAsiguratD.Add(linie)
                    ElseIf linie Like "*asiguratE*" And sirAsiguratD.Count > 0 Then
                        For i As Integer = 0 To sirAsiguratD.Count - 1
                            sectiuneLunaRectif = sectiuneLunaRectif & sirAsiguratD.Item(i)
                        Next
                        sirAsiguratD.Clear()

                        ' The first character of each line is dropped and empty D_4 and D_3
                        ' attributes are removed.
                        sectiuneLunaRectif = sectiuneLunaRectif & vbNewLine & linie.Substring(1, linie.Length - 1).Replace("D_4=" & Chr(34) & Chr(34), "").Replace("D_3=" & Chr(34) & Chr(34), "")
                    Else
                        sectiuneLunaRectif = sectiuneLunaRectif & vbNewLine & linie.Substring(1, linie.Length - 1).Replace("D_4=" & Chr(34) & Chr(34), "").Replace("D_3=" & Chr(34) & Chr(34), "")
                    End If
                End If
            Next linie

            Try
                ' Write and open errors are shown to the user instead of propagating.
                Dim SW As New IO.StreamWriter(numeFisier)
                SW.Write(sectiuneLunaRectif)
                SW.Close()
                Dim raspuns As MsgBoxResult
                raspuns = MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo)
                If raspuns = MsgBoxResult.Yes Then
                    ' Opens the output folder in Explorer only if the user answers Yes.
                    Process.Start("explorer.exe", dir1)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

    End Sub


    ''' <summary>
    ''' Reads back the XML for the current unicD112 and copies each table into a "D112"-prefixed
    ''' database table, replacing earlier rows with the same IdD112. It needs unicD112 to have been
    ''' set by Fill_D112.
    ''' </summary>
    Private Sub SalvareDateD112()

        Dim ds As New DataSet
        ds.ReadXml(System.Windows.Forms.Application.StartupPath + " \ Xml \ D112 \ D112_" + unicD112 + ".XML")
        For Each dt As DataTable In ds.Tables
            ' Reaching the asigurat table ends the whole method, so tables that come after it in
            ' ds.Tables are not saved.
            If dt.TableName = "asigurat" Then
                Exit Sub
            End If

            ' Deleting first makes a repeated save for the same tag replace rows instead of
            ' duplicating them.
            ist.DeleteSQLByConditionMDB("D112" & dt.TableName, "IdD112=" & unicD112)

            For Each dr As DataRow In dt.Rows

                Dim vPColNames As New List(Of String)
                Dim vPColVal As New List(Of String)

                vPColNames.Add("Id")
                ' Each inserted row gets a new Id and the IdD112 tag, followed by every column's
                ' value converted to text.
                vPColVal.Add(ist.GetNewId("D112" & unicD112).ToString)

                vPColNames.Add("IdD112")
                vPColVal.Add(unicD112)

                For Each col As DataColumn In dt.Columns

                    vPColNames.Add(col.ColumnName)
                    vPColVal.Add(dr(col.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & dt.TableName, vPColNames, vPColVal)
            Next
        Next
    End Sub

    Private Sub CreateTables()

    End Sub


#Region "Sectiuni"
    ''' <summary>
    ''' Adds the single declaratieUnica row holding the reporting month and year, the rectification
    ''' flags and the declarant's details from the company row.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(ByVal rectif As Int16)

        ' sectiunea declaratieUnica si atasate
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ' Sets defaults on the new row before the individual fields are assigned.
        ist.setDataRowNonNull(drD112New)

        drD112New("luna_r") = Me.DataStat.Month
        drD112New("an_r") = Me.DataStat.Year

        ' Code 0 means an original declaration; 1 means a rectification with no type; 2 to 5, 7
        ' and 8 also store the type. Code 6 or any other value matches no case, so d_rec and
        ' tip_rec keep their defaults.
        Select Case rectif
            Case Is = 0
                drD112New("d_rec") = 0
                drD112New("tip_rec") = System.DBNull.Value
            Case Is = 1
                drD112New("d_rec") = 1
                drD112New("tip_rec") = DBNull.Value
            Case 2, 3, 4, 5, 7, 8
                drD112New("d_rec") = 1
                drD112New("tip_rec") = rectif
        End Select

        drD112New("nume_declar") = drSocietate("Societati_Nume")
        drD112New("prenume_declar") = drSocietate("Societati_Prenume")
        drD112New("functie_declar") = drSocietate("Societati_Functie")

        ' The row is added only after every field is set.
        dsD112.Tables("declaratieUnica").Rows.Add(drD112New)

    End Sub


#End Region


End Class
