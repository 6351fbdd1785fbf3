' Builds the monthly unified payroll declaration as an XML file from the current payroll statement
' (pay run) and, when one exists, the previous month's. Fill_D112 loads the declaration tables
' from an XSD into dsD112, asks which correction type applies, then fills the header and employer
' sections once. It then fills the insured-person sections for each employee, sorted by name.
' Problems found along the way collect in m; the file is written only if m stays empty. Form
' fields carry state between Fill_D112 and the section methods: the current and previous-month
' rows, the period, and the last rows created for an employee.
Option Explicit On
Imports System.Data
Imports System.IO
Imports CALLARO.CALLARO_PUB
Imports torvaTia
Imports torvaTia.IST_PUB

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class D112_2024_01
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    Dim ist As New IST_PUB.Utile
    Dim iscom As New CALLARO_PUB.isComune
    ''' <summary>
    ''' Set only when a previous-month statement exists; otherwise it stays Nothing, and the
    ''' per-employee code then passes Nothing as the previous-month row.
    ''' </summary>
    Dim dtCalculStat As DataTable
    Dim dtCalculStatAnt As DataTable
    Dim intervalStat As isDateTime
    Dim drStatPlata As DataRow
    Dim drStatPlataAnt As DataRow
    Dim Constructii As Boolean = False
    Dim dsD112 As DataSet
    Dim drD112SectAng As DataRow = Nothing
    Dim drD112New As DataRow = Nothing
    Dim drSocietate As DataRow
    ''' <summary>
    ''' Numbers the employees passed to Secţiunea_Asigurat; reset to 0 before the employee loop, so
    ''' the first one handled gets 1.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    Dim drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' Collects error messages, one per line; any non-empty value stops the XML file from being
    ''' written.
    ''' </summary>
    Dim m As String
    ''' <summary>
    ''' File-name suffix built from the statement year and month, with a correction marker when a
    ''' correction type is chosen.
    ''' </summary>
    Dim unicD112 As String
    Dim numeangajat As String
    Dim idSalariatCur As Integer = 0
    Dim idStatPlataAnt As Integer = 0
    Dim DataStatLunaAnt As Date
    Dim DataStat As Date
    Dim IdFisa As Integer = 0
    Dim drAngajatorA_480 As DataRow
    Dim drAngajatorC1 As DataRow
    Dim drAngajatorC4 As DataRow
    Dim drAsigurat As DataRow
    Dim drAsiguratA As DataRow
    Dim drAsiguratA1 As DataRow
    Dim bazaSomajB4_3, bazaCassB4_5, bazaCasB4_7, bazaCASB4_21, bazaCASB4_22, bazaCASB4_23, CASB4_25, CASB4_26, CASB4_27, B4_2 As Integer
    Dim drAsiguratB2 As DataRow
    Dim drAsiguratB3 As DataRow
    Dim drAsiguratB4 As DataRow
    Dim drAsiguratB41 As DataRow


    ''' <summary>
    ''' Only stores its arguments; no data is read until Fill_D112 runs. The ByRef arguments are
    ''' copied into fields, so the form keeps references to the caller's period object and
    ''' calculation table.
    ''' </summary>
    Sub New(ByVal DataStatPlata As Date, ByRef intervalStatPlata As isDateTime, ByVal firmaConstructii As Boolean, IdStatPlata As Integer, drSP As DataRow, ByRef dtCalculStatPlata As DataTable)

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

    ''' <summary>
    ''' Does the whole job in one pass: load the schema, find the previous month, ask for the
    ''' correction type, and fill the header and employer sections. It then fills each employee's
    ''' sections and writes and post-processes the XML text; cancelling the dialog leaves without
    ''' output.
    ''' </summary>
    Public Sub Fill_D112() Implements Declaratia112.Fill_D112
        ' A new DataSet is made on each call, so nothing from an earlier run survives; its tables
        ' come only from the XSD read below.
        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim dsD112DS As New DataSet
        Dim schema As String = Application.StartupPath + "\Referinte\DeclaratiiXSD\D112_2023.11B.xsd"
        dsD112.Clear()

        dsD112.ReadXmlSchema(schema)

        m = ""

        ' The previous statement is looked up by an exact dataStat match one month back. For
        ' example, a statement dated the 31st whose earlier month is shorter is looked up on that
        ' month's last day.
        DataStatLunaAnt = DataStat.AddMonths(-1)
        ' An id of 0 or less means there is no previous statement; every previous-month query
        ' below is guarded by idStatPlataAnt > 0.
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", Utile._SelectScalar.First, "Id", "dataStat='" + ist.GetDateForSQL(DataStatLunaAnt, Utile._ReturnDateTime.DataOnly) + "'"))

        Dim dtSocietati As DataTable = (New isInterog(4194)).ispDataTable
        ' Takes the first company row matching this type filter; its name and function fields
        ' later fill the declarant fields of the header.
        drSocietate = dtSocietati.Select("Societati_IdObiectTipuri=20")(0)
        Dim dtSalariati As DataTable = (New isInterog(2020)).ispDataTable
        Dim dtReferinteStat As DataTable = (New isInterog(148261, "IdStatPlata=" & IdFisa)).ispDataTable


        Dim dtReferinteStatAnt As DataTable = Nothing
        ' Only loaded when a previous statement exists; Secţiunea_Angajator_F1_F2 receives Nothing
        ' otherwise.
        If idStatPlataAnt > 0 Then dtReferinteStatAnt = (New isInterog(148261, "IdStatPlata=" & idStatPlataAnt)).ispDataTable


        ' Runs before any section is built and gets the statement date, so every section sees the
        ' parameters for that date.
        iscom.GetParamFisc(DataStat)

        Dim PK(0) As DataColumn
        PK(0) = dtSalariati.Columns("Salariat_Id")


        ' The primary key is needed for dtSalariati.Rows.Find in the employee loop to work.
        dtSalariati.PrimaryKey = PK

        ' Stops before the dialog is shown when the calculation table is missing or empty, so no
        ' declaration is started.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If

        Dim dtIstCIM As DataTable = (New isInterog(2005)).ispDataTable

        ' The stored query text has a WHERE clause appended directly, so it must be a SELECT that
        ' can take one.
        Dim SelectD112 As String = appShared.ISS.dtInterogari.Select("Id=3917")(0)("Valoare")


        Dim WhereD112 As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt
        If idStatPlataAnt > 0 Then dtCalculStatAnt = ist.GetTableFromSelect(SelectD112 & WhereD112)

        Dim dtStatPlataAnt As DataTable = Nothing
        If idStatPlataAnt > 0 Then
            SelectD112 = appShared.ISS.dtInterogari.Select("Id=3869")(0)("Valoare")
            WhereD112 = " WHERE StatePlata.Id=" & idStatPlataAnt
            dtStatPlataAnt = ist.GetTableFromSelect(SelectD112 & WhereD112)
            ' Select("") returns every row; the first one is kept as the previous statement's row.
            drStatPlataAnt = dtStatPlataAnt.Select("")(0)
        End If

        ' Clear removes any rows but keeps the tables and relations from the schema.
        dsD112.Clear()

        sumRecCCI = 0
        Dim FormTip As New frmD112TipRectificativa
        Dim Rectificativa As Short = 0

        ' The Rob_1 option is unchecked and hidden, so it cannot be picked in this declaration.
        FormTip.rbtRob_1.Checked = False
        FormTip.rbtRob_1.Visible = False
        FormTip.rbtAS_8.Text = "Hotarari judecatoresti de reincadrare sau achitarea in activitate sau achitarea unor diferente de contributii soc. conf. art 147 alin. 3"

        FormTip.ShowDialog()

        If FormTip.DialogResult = DialogResult.Cancel Then Exit Sub

        Dim ctrl As RadioButton     'Completez Tip Rectificativa
        ' DI means an initial declaration, which is correction type 0.
        If FormTip.rbtDI.Checked Then
            Rectificativa = 0
        Else
            For Each ctrl In FormTip.panTipRect.Controls


                If ctrl.Checked Then
                    ' The type is the single character after the first underscore in the checked
                    ' button's name. For example, rbtAS_8 gives "8", which converts to 8, so only
                    ' one-digit types can be returned.
                    Rectificativa = ctrl.Name.Substring(ctrl.Name.IndexOf("_") + 1, 1)

                    Exit For

                End If

            Next
        End If

        ' The header row must exist before the employer and employee sections are added.
        Secţiunea_DeclaraţieUnica(Rectificativa)

        Secţiunea_Angajator()

        Secţiunea_Angajator_A()        'Date Generale
        Secţiunea_Angajator_B()         'Date asigurare accident de munca si boli profesionale
        Secţiunea_Angajator_C1()        'Obligaţii de plată la FNUASS, Fond pentru şomaj, Contribuţia de asigurări pentru accidente de muncă şi boli profesionale, Contribuţie pentru concedii şi indemnizaţii, Impozitul reţinut/plătit pentru veniturile realizate de nerezidenţi
        Secţiunea_Angajator_C2()        'Obligaţii de plată la bugetul asigurărilor sociale de sănătate
        Secţiunea_Angajator_C3()
        Secţiunea_Angajator_C4()
        Secţiunea_Angajator_C5()        'Fonduri speciale
        Secţiunea_Angajator_F1_F2(dtReferinteStat, dtReferinteStatAnt)

        nrcrt = 0
        Dim drCalculStatAnt As DataRow
        ' Sorting by name fixes the order in which employees appear in the file.
        For Each DR As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire")

            idSalariatCur = DR("CalculStatPlata_idSalariat")
            numeangajat = DR("CalculStatPlata_Denumire")

            ' Employees with a negative total income are skipped entirely and do not advance
            ' nrcrt.
            If (CInt(DR("CalculStatPlata_VenitTotal")) < 0) Then
                Continue For
            Else
                drCalculStatAnt = Nothing
                ' Three outcomes: the employee's previous-month row; a blank, unattached row when
                ' the employee was absent last month; or Nothing when there is no previous
                ' statement at all.
                If dtCalculStatAnt IsNot Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                    drCalculStatAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                ElseIf dtCalculStatAnt IsNot Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length = 0 Then
                    drCalculStatAnt = dtCalculStatAnt.NewRow
                End If

                Dim drSalariat As DataRow = dtSalariati.Rows.Find(CInt(DR("CalculStatPlata_IdSalariat")))

                Dim drPres As DataRow() = Nothing
                ' Picks the employment contract in four fallback tiers, each sorted by start date
                ' descending so that drPres(0) is the latest. First, exactly one contract covering
                ' the whole period. Then one starting by the first day and ending by the last day
                ' or still open. Then one starting inside the period. Finally any contract
                ' starting by the last day.
                If dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND " & _
                                   " ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DataOnly) & "#' And " & _
                                   "(ContractM_DataFinal>='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length = 1 Then
                    drPres = dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND " & _
                                                                      " ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DataOnly) & "#' And " & _
                                                                      "(ContractM_DataFinal>='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                ElseIf dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND " & _
                                   " ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DataOnly) & "#' And " & _
                                   "(ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                    drPres = dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND " & _
                                                                      " ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DataOnly) & "#' And " & _
                                                                      "(ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                ElseIf dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND " & _
                                   " ContractM_DataIni>='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DataOnly) & "#' And " & _
                                   "(ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                    drPres = dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND " & _
                                          " ContractM_DataIni>='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DataOnly) & "#' And " & _
                                          "(ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                ElseIf dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' " & " AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#'", "ContractM_DataIni DESC").Length >= 1 Then
                    drPres = dtIstCIM.Select("ContractM_idSalariat=" & CInt(DR("CalculStatPlata_IdSalariat")) & " AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#' AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) & "#'", "ContractM_DataIni DESC")
                Else
                    ' No contract matched: the message is recorded and the loop ends, so no
                    ' further employee is processed and no file is written.
                    m = m + vbCrLf + DR("CalculStatPlata_Denumire").ToString() + " are probleme cu CIM-ul, sau lipseste cu desavarsire!"
                    Exit For
                End If

                nrcrt += 1
                ' drPres is non-null here because every path that reaches this line assigned it.
                Secţiunea_Asigurat(DR, drSalariat, drPres(0))

                Dim dtCoasigurati As DataTable = iscom.GetPersoaneIntretinere(DR, intervalStat)

                Dim nrCoasigurati As Integer = 0
                If dtCoasigurati.Rows.Count > 0 Then
                    For Each dr1 As DataRow In dtCoasigurati.Rows

                        'Daca returneaza true trebuie sa sara peste inserarea in XML
                        If Secţiunea_COAsigurat(dr1) Then
                            If nrCoasigurati = 3 Then
                                m = m + vbCrLf + DR("CalculStatPlata_Denumire").ToString() + " nu poate avea mai mult de 3 coasigurati"
                                Exit For
                            End If
                            nrCoasigurati += 1
                        End If
                    Next
                End If

                ' Cleared for each employee so that rows from the previous employee cannot feed
                ' the asigScu check below.
                drAsiguratA1 = Nothing
                drAsiguratB41 = Nothing
                Dim zileSTCAnt As Integer = 0
                If drCalculStatAnt IsNot Nothing Then zileSTCAnt = ist.getIntegerValue(drCalculStatAnt("CalculStatPlata_NrZileSTC"))
                ' The A branch applies only when there are no medical-leave days this month, no
                ' STC days last month and no LSC days. Any non-zero count sends the employee
                ' through the B sections and the medical-leave records instead.
                If CInt(DR("CalculStatPlata_ZileCM")) = 0 AndAlso zileSTCAnt = 0 AndAlso ist.getIntegerValue(DR("CalculStatPlata_NrZileLSC")) = 0 Then
                    Secţiunea_Asigurat_A(DR)
                    Secţiunea_Asigurat_A1(DR)
                Else
                    Secţiunea_Asigurat_B1(DR, drCalculStatAnt)
                    Secţiunea_Asigurat_B2(DR)
                    Secţiunea_Asigurat_B3(DR)
                    Secţiunea_Asigurat_B4(DR, drCalculStatAnt)
                    Secţiunea_Asigurat_B41(DR, drCalculStatAnt)
                    ' Only leaves lying wholly inside the period are read: they start on or after
                    ' its first day and end on or before its last.
                    Dim whereCM As String = "ConcediiMedicale_IdSalariat ='" + DR("CalculStatPlata_IdSalariat").ToString() + "' AND ConcediiMedicale_DataStart >= '" + ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DataOnly) + "' AND ConcediiMedicale_DataStop <= '" + ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DataOnly) + "'"
                    Dim dtConcediiMedicale As DataTable = (New isInterog(4054, whereCM)).ispDataTable

                    For Each drCM As DataRow In dtConcediiMedicale.Rows
                        ' A non-empty return is an error message for this leave record and is
                        ' added to m.
                        Dim mesajCOD As String = Secţiunea_Asigurat_D(drCM, DR("CalculStatPlata_Denumire"))
                        If mesajCOD <> "" Then m = m + vbCrLf + mesajCOD
                    Next
                End If

                'Modificari pentru DL261/17.04.2023 -> se completeaza campurile calamitatii naturale din tag A_14h/A_14f doar in cazul PCO
                'si DL252/17.04.2023 -> se completeaza campurile calamitatii naturale in cazul PCO sau SMA
                Dim ValoareCAMp_14h As Integer = 0
                Dim ValoareCAMp_14f As Integer = 0
                ' Despite their names, ValoareCAMp_14h holds A_14f and ValoareCAMp_14f holds
                ' B4_8f; each stays 0 when its row was not created for this employee.
                If Not IsNothing(drAsiguratA1) Then ValoareCAMp_14h = ist.getIntegerValue(drAsiguratA1("A_14f"))
                If Not IsNothing(drAsiguratB41) Then ValoareCAMp_14f = ist.getIntegerValue(drAsiguratB41("B4_8f"))

                ' An asigScu of 7 is kept only when one of the two values is non-zero; otherwise
                ' the field is cleared on the current drAsigurat row.
                If ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso ValoareCAMp_14h = 0 AndAlso ValoareCAMp_14f = 0 Then
                    drAsigurat("asigScu") = DBNull.Value
                End If

                ' Runs for every included employee, whichever branch was taken above.
                Secţiunea_Asigurat_E123(DR, drCalculStatAnt)

            End If

        Next

        ' Any collected problem is shown instead of writing the file, so the messages must be
        ' fixed and the run repeated.
        If m <> "" Then
            MsgBox(m)
        Else
            Dim luna As String
            ' Pads one-digit months. For example, month 3 gives "0" & 3 = "03", so unicD112 is the
            ' year followed by ".03".
            If DataStat.Month < 10 Then
                luna = "0"
            Else
                luna = String.Empty
            End If

            If Rectificativa > 0 Then
                ' A correction adds "_REC _", the type and today's date as dd.MM.yyyy. For
                ' example, type 2 on 5 March gives the year and month, then "_REC
                ' _2_05.03.<year>".
                unicD112 = DataStat.Year & "." & luna & DataStat.Month & "_REC _" & Rectificativa & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
            Else
                unicD112 = DataStat.Year & "." & luna & DataStat.Month
            End If

            Dim fd112 As String = appShared.ISS.FolderGarneTo_Date & "\XML\D112"

            ist.VerificareCreareFolderSetDrepturi(fd112)
            Dim numeFirma As String = appShared.ISS.dtSocietati.Select("_Tipuri_Tip='Principală'")(0)("Societati_Denumire")
            ' Only the text before the first space of the main company's name goes into the file
            ' name.
            numeFirma = numeFirma.Split(" ")(0)

            Dim numeFD112 As String = fd112 & "\D112_" & numeFirma & "_" & unicD112 & ".XML"

            dsD112.GetXmlSchema()
            ' Line endings are first reduced to LF and then made CRLF throughout. Splitting on CR
            ' therefore leaves every piece after the first starting with an LF, which Substring(1)
            ' removes before the piece is appended.
            Dim xmlConstituent As String = dsD112.GetXml().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Dim linie, linieXml As String
            Dim arrDR As New List(Of String)
            linieXml = ""
            For Each linie In xmlConstituent.Split(Chr(13))
                ' The DataSet's own wrapper element is dropped, so the root element written is
                ' declaratieUnica.
                If (linie Like "*<NewDataSet xmlns=*" Or linie Like "*</NewDataSet>*") Then
                ElseIf linie Like "*<declaratieUnica luna_r=*" Then
                    ' The opening root line starts the output text afresh and gets the declaration
                    ' namespace attribute inserted before its ">".
                    linieXml = linie.Trim().Replace(">", " " + "xmlns=" + Chr(34) + "mfp:anaf:dgti:declaratie_unica:declaratie:v6" + Chr(34) + ">")
                ElseIf linie Like "*asiguratD*" Then
                    ' Lines mentioning asiguratD are held back, with empty D_4 and D_3 attributes
                    ' removed. They keep their leading LF and are emitted just before the next
                    ' asiguratE line, so D lines with no later E line never reach the file.
                    arrDR.Add(linie.Replace("D_4=" + Chr(34) + Chr(34), "").Replace("D_3=" + Chr(34) + Chr(34), ""))
                ElseIf linie Like "*asiguratE*" And arrDR.Count > 0 Then
                    For i As Integer = 0 To arrDR.Count - 1
                        linieXml = linieXml + arrDR(i)
                    Next
                    arrDR.Clear()
                    linieXml = linieXml + Chr(13) + Chr(10) + linie.Substring(1, linie.Length - 1).Replace("D_4=" + Chr(34) + Chr(34), "").Replace("D_3=" + Chr(34) + Chr(34), "")
                Else
                    ' Every other line is appended on a new CRLF line, with empty D_4 and D_3
                    ' attributes removed.
                    linieXml = linieXml + Chr(13) + Chr(10) + linie.Substring(1, linie.Length - 1).Replace("D_4=" + Chr(34) + Chr(34), "").Replace("D_3=" + Chr(34) + Chr(34), "")

                End If
            Next

            Try
                ' An existing file with the same name is overwritten.
                Dim FileWriter As StreamWriter = New StreamWriter(numeFD112)
                FileWriter.Write(linieXml)
                FileWriter.Close()

                If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Process.Start("explorer.exe", fd112)
                End If

            Catch ex As Exception

                ' A write failure is only reported; the method ends without retrying.
                MsgBox(ex.Message)

            End Try

        End If

    End Sub


    Private Sub SalvareDateD112()
        Dim ds As DataSet = New DataSet()

        ds.ReadXml(Application.StartupPath & " \ Xml \ D112 \ D112_" & unicD112 & ".XML")

        For Each DT As DataTable In ds.Tables
            If DT.TableName = "asigurat" Then Exit Sub
            ist.DeleteSQLByConditionMDB("D112" & DT.TableName, "IdD112=" & unicD112)

            For Each DR As DataRow In DT.Rows
                Dim lst_Col_D112 As New List(Of String)
                Dim lst_Val_D112 As New List(Of String)

                lst_Col_D112.Add("Id")
                lst_Val_D112.Add(ist.GetNewId("D112" & unicD112).ToString)
                lst_Col_D112.Add("IdD112") : lst_Val_D112.Add(unicD112)

                For Each DC As DataColumn In DT.Columns
                    lst_Col_D112.Add(DC.ColumnName)
                    lst_Val_D112.Add(DR(DC.ColumnName).ToString)
                Next

                ist.InsertSQL("D112" & DT.TableName, lst_Col_D112, lst_Val_D112)
            Next
        Next
    End Sub


    Private Sub CreateTables()
    End Sub

    ''' <summary>
    ''' Fills the header row: month, year, correction fields and the declarant taken from
    ''' drSocietate. It is added to declaratieUnica once per run.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(ByVal rectif As Short)

        drD112New = dsD112.Tables("declaratieUnica").NewRow()

        ' Runs before any field is set, so fields not assigned below keep whatever
        ' setDataRowNonNull gave them.
        ist.setDataRowNonNull(drD112New)

        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year

        ' Type 0 marks an initial declaration and type 1 a correction with no subtype. Types 2–5,
        ' 7 and 8 also store the type; any other value, such as 6, leaves d_rec and tip_rec as set
        ' above.
        Select Case rectif

            Case 0
                drD112New("d_rec") = 0
                drD112New("tip_rec") = DBNull.Value
            Case 1
                drD112New("d_rec") = 1
                drD112New("tip_rec") = DBNull.Value
            Case 2, 3, 4, 5, 7, 8
                drD112New("d_rec") = 1
                drD112New("tip_rec") = rectif

        End Select
        drD112New("nume_declar") = drSocietate("Societati_Nume")
        drD112New("prenume_declar") = drSocietate("Societati_Prenume")
        drD112New("functie_declar") = drSocietate("Societati_Functie")

        dsD112.Tables("declaratieUnica").Rows.Add(drD112New)
    End Sub

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose is in Finally, so it still runs if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Text = "D112_2020"
    End Sub

    ''' <summary>
    ''' Holds components created by the designer; Dispose releases them when the form is disposed.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

#End Region

End Class
