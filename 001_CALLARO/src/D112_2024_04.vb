' Builds the monthly D112 declaration as an XML file from one payroll statement and its
' predecessor, following the D112 XSD loaded into a DataSet. The constructor stores the statement
' date, interval, id, row and calculation table. Fill_D112 then loads the schema and reads the
' previous month's statement, asks the user for the rectification type, and fills the declaration
' and employer sections. Next it walks every employee, picking a contract and filling insured,
' co-insured and A, B or D sections. Errors pile up in the shared field m, and any error stops the
' run before the XML text is reshaped and written to disk. Section rows, counters and m are
' form-level fields shared across these calls, so Fill_D112 is the single entry point that drives
' the whole order.
Imports System.ComponentModel
Imports System.IO
Imports torvaTia
Imports torvaTia.IST_PUB

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class D112_2024_04
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Helper used for SQL access, date formatting and integer conversion throughout the form.
    ''' </summary>
    Private ReadOnly ist As New IST_PUB.Utile
    Private ReadOnly iscom As New CALLARO.CALLARO_PUB.isComune
    ''' <summary>
    ''' Payroll calculation rows for the declared month and, when one exists, for the previous
    ''' month's statement.
    ''' </summary>
    Private dtCalculStat, dtCalculStatAnt As DataTable
    Private intervalStat As isDateTime
    Private drStatPlata, drStatPlataAnt As DataRow
    Private Constructii As Boolean = False
    Private dsD112 As DataSet
    Private drD112SectAng As DataRow = Nothing
    Private drD112New As DataRow = Nothing
    Private drSocietate As DataRow
    ''' <summary>
    ''' Running number of processed employees; reset to zero just before the employee loop and
    ''' raised once per employee whose contract was found.
    ''' </summary>
    Private nrcrt As Integer = 0
    ''' <summary>
    ''' Set to zero at the start of each Fill_D112 run.
    ''' </summary>
    Private sumRecCCI As Integer = 0
    Private drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' m gathers every validation message from the run, and any text in it aborts the file write;
    ''' unicD112 is the period key used in the XML file name.
    ''' </summary>
    Private m, unicD112 As String
    ''' <summary>
    ''' Written into the C1 row's C1_11 and added to C1_T1 once the employee loop ends.
    ''' </summary>
    Private C1_11 As Integer = 0
    Private numeangajat As String
    ''' <summary>
    ''' idStatPlataAnt stays 0 when no statement exists for the previous month, and every
    ''' previous-month step is skipped in that case.
    ''' </summary>
    Private idSalariatCur As Integer = 0, idStatPlataAnt As Integer = 0, DataStatLunaAnt As DateTime, DataStat As DateTime
    Private IdFisa As Integer = 0
    Private drAngajatorA_480, drAngajatorC1, drAngajatorC4 As DataRow
    Private drAsigurat, drAsiguratA, drAsiguratA1 As DataRow
    Private bazaSomajB4_3 As Integer = 0, bazaCassB4_5 As Integer = 0, bazaCasB4_7 As Integer = 0,
            bazaCASB4_21 As Integer = 0, bazaCASB4_22 As Integer = 0, bazaCASB4_23 As Integer = 0
    Private CASB4_25 As Integer = 0, CASB4_26 As Integer = 0, CASB4_27 As Integer = 0
    Private drAsiguratB2, drAsiguratB3, drAsiguratB4, drAsiguratB41 As DataRow
    Private B4_2 As Integer = 0

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The base Dispose runs in Finally, so the form is released even if disposing the
        ' component container throws.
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Text = "D112_2020"

    End Sub

    ''' <summary>
    ''' Only stores its arguments; no data is read until Fill_D112 is called. The ByRef interval and
    ''' table are kept as field references.
    ''' </summary>
    Public Sub New(DataStatPlata As Date, ByRef intervalStatPlata As isDateTime, firmaConstructii As Boolean, IdStatPlata As Integer,
                   drSP As DataRow, ByRef dtCalculStatPlata As DataTable)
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
    ''' Builds the whole declaration in one pass and writes the XML only if no employee produced a
    ''' validation message.
    ''' </summary>
    Public Sub Fill_D112() Implements Declaratia112.Fill_D112
        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim dsD As New DataSet
        ' The schema file must sit under the application's startup folder; ReadXmlSchema defines
        ' the declaration tables that NewRow calls rely on later.
        Dim denumireF As String = System.Windows.Forms.Application.StartupPath & "\Referinte\DeclaratiiXSD\D112_2024.04.xsd"

        dsD112.Clear()
        dsD112.ReadXmlSchema(denumireF)

        m = ""

        ' AddMonths clamps the day, so day 31 of a month whose previous month has 30 days becomes
        ' day 30; the previous statement is matched on that exact date.
        DataStatLunaAnt = DataStat.AddMonths(-1)
        ' Takes the highest StatePlata Id whose dataStat equals the previous-month date, so
        ' several statements on that date resolve to the newest one.
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", Utile._SelectScalar.MAX, "Id",
                                    "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "'"))
        Dim dtSoc As DataTable = New isInterog(4194).ispDataTable
        ' Uses the first company row with Societati_IdObiectTipuri=20; indexing (0) throws if no
        ' such row exists.
        drSocietate = dtSoc.Select("Societati_IdObiectTipuri=20")(0)
        Dim dtASAng As DataTable = New isInterog(2020).ispDataTable
        Dim dtD112SectB As DataTable = New isInterog(148261, "IdStatPlata=" & IdFisa).ispDataTable 'ultima luna
        Dim dt112SectBAnt As DataTable
        ' Without a previous statement, dt112SectBAnt stays Nothing and is passed that way to the
        ' F1/F2 section.
        If idStatPlataAnt > 0 Then
            dt112SectBAnt = New isInterog(148261, "IdStatPlata=" & idStatPlataAnt).ispDataTable 'luna anterioara
        End If
        iscom.GetParamFisc(DataStat)
        ' The key on Salariat_Id lets the employee loop look up each employee's row with
        ' Rows.Find.
        dtASAng.PrimaryKey = {dtASAng.Columns("Salariat_Id")}

        ' This check comes after several lookups, and an empty calculation table ends the run with
        ' only a message.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If
        Dim dtContractM As DataTable = New isInterog(2005).ispDataTable

        Dim sq As String = appShared.ISS.dtInterogari.Select("Id=3917")(0).Item("Valoare") '- interogarea dtcalcul stat plata
        ' Built even when idStatPlataAnt is 0, but used only behind the > 0 checks below.
        Dim where As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt

        If idStatPlataAnt > 0 Then dtCalculStatAnt = ist.GetTableFromSelect(sq & where)

        Dim dtStatPlataAnt As DataTable = Nothing
        If idStatPlataAnt > 0 Then
            sq = appShared.ISS.dtInterogari.Select("Id=3869")(0).Item("Valoare") '- se ia statul
            where = " WHERE StatePlata.Id=" & idStatPlataAnt
            dtStatPlataAnt = ist.GetTableFromSelect(sq & where) 'se ia si luna anterioara
            ' An empty filter returns all rows, and the first row is treated as the previous
            ' statement.
            drStatPlataAnt = dtStatPlataAnt.Select("")(0) 'de aici trebuie sa fie numai linia placuta!
        End If
        ' Clearing removes rows but keeps the tables and columns defined by the schema.
        dsD112.Clear()
        sumRecCCI = 0

        Dim f As New frmD112TipRectificativa
        Dim tipRect As Short = 0
        ' The dialog is adjusted before showing: option Rob_1 is unchecked and hidden, and option
        ' AS_8 gets a longer label.
        f.rbtRob_1.Checked = False
        f.rbtRob_1.Visible = False
        f.rbtAS_8.Text = "Hotarari judecatoresti de reincadrare sau achitarea in activitate sau achitarea unor diferente de contributii soc. conf. art 147 alin. 3"
        f.ShowDialog()
        If f.DialogResult = DialogResult.Cancel Then
            Exit Sub
        Else
            If f.rbtDI.Checked = True Then
                tipRect = 0
            Else
                For Each rb As RadioButton In f.panTipRect.Controls
                    If rb.Checked = True Then
                        ' The type is the single character after the first underscore of the
                        ' checked button's name, e.g. rbtAS_8 gives 8 and rbtRob_1 gives 1. If no
                        ' button in the panel is checked, tipRect stays 0.
                        tipRect = CType(rb.Name.Substring(rb.Name.IndexOf("_") + 1, 1), Short)
                        Exit For
                    End If
                Next
            End If
        End If
        ' The declaration row is created first, then the employer sections in fixed order, and
        ' only then the per-employee sections.
        Secţiunea_DeclaraţieUnica(tipRect)
        Secţiunea_Angajator()

        Secţiunea_Angajator_A()
        Secţiunea_Angajator_B()
        Secţiunea_Angajator_C1()
        Secţiunea_Angajator_C2()
        Secţiunea_Angajator_C3()
        Secţiunea_Angajator_C4()
        Secţiunea_Angajator_C5()
        Secţiunea_Angajator_F1_F2(dtD112SectB, dt112SectBAnt)

        nrcrt = 0

        ' Employees are processed in name order, which fixes the order of the insured elements in
        ' the XML.
        Dim drCalculStat() As DataRow = dtCalculStat.Select("", "CalculStatPlata_Denumire")
        For Each dr As DataRow In drCalculStat
            idSalariatCur = dr("CalculStatPlata_idSalariat")
            numeangajat = dr("CalculStatPlata_Denumire")
            ' Rows with a negative total income are skipped entirely and get no sections.
            If CType(dr("CalculStatPlata_VenitTotal"), Integer) >= 0 Then


                Dim drCalculStatAnt As DataRow = Nothing

                ' With a previous-month table, the employee's row is used, or a detached blank row
                ' if the employee is absent. Without that table, drCalculStatAnt stays Nothing.
                If (dtCalculStatAnt IsNot Nothing) AndAlso (dtCalculStatAnt.Select(
                "CalculStatPlata_idSalariat=" & idSalariatCur)).Length >= 1 Then
                    drCalculStatAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)

                ElseIf (dtCalculStatAnt IsNot Nothing) AndAlso (dtCalculStatAnt.Select(
                "CalculStatPlata_idSalariat=" & idSalariatCur)).Length = 0 Then
                    drCalculStatAnt = dtCalculStatAnt.NewRow
                End If


                'Secţiunea_ASAngajat
                Dim drAsAng = dtASAng.Rows.Find(CInt(dr("CalculStatPlata_IdSalariat")))

                Dim CM As DataRow()
                ' The first tier applies only when exactly one contract covers the whole interval:
                ' it started on or before the first day and ends on or after the last day, or has
                ' no end. Two such contracts fall through to the later tiers.
                If dtContractM.Select("ContractM_idSalariat=" &
                              CInt(dr("CalculStatPlata_IdSalariat")) &
                              " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'" &
                              " And (ContractM_DataFinal>='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) &
                              "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length = 1 Then 'se ia perioada inclusa la toate cele 3
                    CM = dtContractM.Select("ContractM_idSalariat=" &
                              CInt(dr("CalculStatPlata_IdSalariat")) &
                              " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'" &
                              " And (ContractM_DataFinal>='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) &
                              "#' OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                ElseIf dtContractM.Select("ContractM_idSalariat=" & CInt(dr("CalculStatPlata_IdSalariat")) &
                                  " AND  ContractM_DataIni>='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'" &
                                  " And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) &
                                  "#' OR ContractM_DataFinal IS NULL)",
                               "ContractM_DataIni DESC").Length >= 1 Then 'se ia perioada inclusa cea mai mare din perioada
                    CM = dtContractM.Select("ContractM_idSalariat=" & CInt(dr("CalculStatPlata_IdSalariat")) &
                               " AND  ContractM_DataIni>='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'" &
                               " And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) &
                               "#' OR ContractM_DataFinal IS NULL)",
                               "ContractM_DataIni DESC")
                ElseIf dtContractM.Select("ContractM_idSalariat=" & CInt(dr("CalculStatPlata_IdSalariat")) &
                                  " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'" &
                                  " And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) &
                                  "#' OR ContractM_DataFinal IS NULL)",
                               "ContractM_DataIni DESC").Length >= 1 Then 'se ia perioada inclusa cea mai mare din perioada
                    CM = dtContractM.Select("ContractM_idSalariat=" & CInt(dr("CalculStatPlata_IdSalariat")) &
                               " AND  ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'" &
                               " And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) &
                               "#' OR ContractM_DataFinal IS NULL)",
                               "ContractM_DataIni DESC")
                ElseIf dtContractM.Select("ContractM_idSalariat=" & CInt(dr("CalculStatPlata_IdSalariat")) &
                                  " AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#' " &
                                  " AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'",
                                  "ContractM_DataIni DESC").Length >= 1 Then
                    CM = dtContractM.Select("ContractM_idSalariat=" & CInt(dr("CalculStatPlata_IdSalariat")) &
                               " AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'" &
                               " AND ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "#'",
                               "ContractM_DataIni DESC")
                Else
                    ' An employee with no matching contract adds a message, and Exit For stops the
                    ' loop, so later employees are not processed.
                    m = m + vbCrLf + dr("CalculStatPlata_Denumire").ToString + " are probleme cu CIM-ul, sau lipseste cu desavarsire!"
                    Exit For
                End If
                nrcrt += 1

                Secţiunea_Asigurat(dr, drAsAng, CM(0))

                ' Secţiunea_COAsigurat runs before the limit check, and only its True results are
                ' counted. The fourth True result adds a message and stops reading further
                ' dependants.
                Dim dtPersCoasig = iscom.GetPersoaneIntretinere(dr, intervalStat) 'persoanele  ordonate dupa nume
                Dim nrCoasig As Integer = 0
                If dtPersCoasig.Rows.Count > 0 Then
                    For Each drPersCoasig As DataRow In dtPersCoasig.Rows
                        If Secţiunea_COAsigurat(drPersCoasig) Then
                            If nrCoasig = 3 Then
                                m = m + vbCrLf + dr("CalculStatPlata_Denumire").ToString + " nu poate avea mai mult de 3 coasigurati"
                                Exit For
                            End If
                            nrCoasig += 1
                        End If
                    Next
                End If

                ' Both rows are form fields read by the check below, and clearing them keeps the
                ' previous employee's rows from being counted.
                drAsiguratA1 = Nothing
                drAsiguratB41 = Nothing
                Dim zileSTC As Integer = 0
                If drCalculStatAnt IsNot Nothing Then
                    zileSTC = ist.getIntegerValue(drCalculStatAnt("CalculStatPlata_NrZileSTC"))
                End If

                Dim zDetasare As Integer = ist.getIntegerValue(dr("CalculStatPlata_ZileDetasareD1")) + ist.getIntegerValue(dr("CalculStatPlata_ZileDetasareD2"))
                ' The A branch is used only when there are no CM days, no STC days on the
                ' previous-month row, and no LSC days. Otherwise the B sections and one D section
                ' per medical leave are filled.
                If CType(dr("CalculStatPlata_ZileCM"), Integer) = 0 AndAlso zileSTC = 0 AndAlso ist.getIntegerValue(dr("CalculStatPlata_NrZileLSC")) = 0 Then
                    Secţiunea_Asigurat_A(dr)
                    If zDetasare > 0 Then
                        Dim CUIDetasat As String = ""
                        ' The CUI is asked for each seconded employee; on Cancel an empty string
                        ' is passed to the secondment section.
                        Dim fDetasare As New torvaTia.frmImput("Introduceți CUI-iul angajatorului la care a fost detasat salariatul " & dr("CalculStatPlata_Denumire").ToString, {"CUI"}, {GetType(String)})
                        If fDetasare.ShowDialog <> DialogResult.Cancel Then
                            CUIDetasat = fDetasare.ListaValorilorIntroduse(0)
                        End If
                        Secţiunea_Asigurat_Det(dr, CUIDetasat)
                    End If
                    Secţiunea_Asigurat_A1(dr)
                Else
                    Secţiunea_Asigurat_B1(dr, drCalculStatAnt)
                    Secţiunea_Asigurat_B2(dr)
                    Secţiunea_Asigurat_B3(dr)
                    Secţiunea_Asigurat_B4(dr, drCalculStatAnt)
                    Secţiunea_Asigurat_B41(dr, drCalculStatAnt)
                    ' Only medical leaves that start and stop inside the declared interval are
                    ' selected.
                    Dim where1 As String = "ConcediiMedicale_IdSalariat ='" & dr("CalculStatPlata_IdSalariat").ToString &
                       "' AND ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) &
                       "' AND ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.ZiCurentaFormatUniversal) & "'"
                    Dim dtCM As DataTable = New isInterog(4054, where1).ispDataTable
                    For Each drCM As DataRow In dtCM.Rows
                        Dim ms As String = Secţiunea_Asigurat_D(drCM, dr("CalculStatPlata_Denumire"))
                        ' A non-empty result from a D section is added to m, which later aborts
                        ' the file write.
                        If ms <> "" Then
                            m = m + vbCrLf + ms
                        End If
                    Next
                End If
                Dim sumA14f As Integer = 0
                Dim sumb4_8f As Integer = 0
                If Not IsNothing(drAsiguratA1) Then
                    sumA14f = ist.getIntegerValue(drAsiguratA1("A_14f"))
                End If
                If Not IsNothing(drAsiguratB41) Then
                    sumb4_8f = ist.getIntegerValue(drAsiguratB41("B4_8f"))
                End If
                ' An asigScu value of 7 is removed when neither A_14f nor B4_8f holds a non-zero
                ' amount for this employee.
                If ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso sumA14f = 0 AndAlso sumb4_8f = 0 Then
                    drAsigurat("asigScu") = DBNull.Value
                End If
                Secţiunea_Asigurat_E123(dr, drCalculStatAnt)
            End If
        Next
        ' drAngajatorC1 must already be set by the employer sections, or these lines throw.
        drAngajatorC1("C1_11") = C1_11
        drAngajatorC1("C1_T1") += C1_11

        ' All messages from every employee are shown together, and no file is written.
        If m <> "" Then
            MsgBox(m)
            Exit Sub
        End If

        Dim luna_r As String
        ' Pads single-digit months, so a March statement gives the key <year>.03; a rectification
        ' adds _REC _, the type and today's date.
        If DataStat.Month < 10 Then
            luna_r = "0"
        Else : luna_r = ""
        End If
        If tipRect > 0 Then
            ' For a rectification, the type and today's date as dd.MM.yyyy are appended.
            unicD112 = DataStat.Year & "." & luna_r & DataStat.Month & "_REC _" & tipRect & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
        Else
            unicD112 = DataStat.Year & "." & luna_r & DataStat.Month
        End If

        ' The target folder is created if missing before the file name is built.
        Dim fo As String = appShared.ISS.FolderGarneTo_Date & "\XML\D112"
        ist.VerificareCreareFolderSetDrepturi(fo)
        Dim dt0 As DataTable = appShared.ISS.dtSocietati
        Dim soc As String = dt0.Select("_Tipuri_Tip='Principală'")(0).Item("Societati_Denumire")
        ' Only the first word of the main company's name goes into the file name, so "ALFA SRL"
        ' becomes ALFA.
        soc = soc.Split(" ")(0)

        Dim denumireFisXML As String = fo & "\D112_" & soc & "_" & unicD112 & ".XML"
        Dim xml As String = Me.dsD112.GetXmlSchema
        ' Normalises every line ending to CRLF, so after splitting on CR each piece except the
        ' first starts with an LF.
        xml = Me.dsD112.GetXml.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)

        Dim x, linie As String
        Dim lstAsigD As New List(Of String)

        Dim linii() As String = xml.Split(Chr(13))
        linie = ""
        For Each x In linii

            ' The dataset wrapper's opening and closing lines are dropped from the output.
            If x Like "*<NewDataSet xmlns=*" _
            Or x Like "*</NewDataSet>*" Then

            ElseIf x Like "*<declaratieUnica luna_r=*" Then
                ' Assigning rather than appending discards anything collected before, so the file
                ' starts with the declaratieUnica element carrying the declaration namespace.
                linie = x.Trim.Replace(">", " xmlns=""mfp:anaf:dgti:declaratie_unica:declaratie:v6"">")
            ElseIf x Like "*asiguratD*" Then
                ' asiguratD lines are held back with empty D_3 and D_4 attributes removed, then
                ' emitted just before the next asiguratE line.
                lstAsigD.Add(x.Replace("D_4=""""", "").Replace("D_3=""""", ""))
            Else
                If x Like "*asiguratE*" And lstAsigD.Count > 0 Then
                    'scum coasigur
                    For i As Integer = 0 To lstAsigD.Count - 1
                        linie &= lstAsigD(i)
                    Next
                    lstAsigD.Clear()
                End If
                ' Substring(1) removes the leading LF left by the split, and each line is rejoined
                ' with CRLF without its empty D_3/D_4 attributes.
                linie &= vbCrLf & x.Substring(1, x.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
            End If
        Next

        ' A write failure only shows the exception message, and the folder is offered in Explorer
        ' only after a successful write.
        Try
            Dim sw As New StreamWriter(denumireFisXML)
            sw.Write(linie)
            sw.Close()
            If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                System.Diagnostics.Process.Start("explorer.exe", fo)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    Private Sub SalvareDateD112()
        Dim ds As New DataSet
        ' Reads back the generated XML and copies each table into a table named D112 plus the
        ' table name, keyed by unicD112.
        ds.ReadXml(Application.StartupPath & " \ Xml \ D112 \ D112_" & unicD112 & ".XML")
        For Each dt As DataTable In ds.Tables
            ' Exit Sub ends the whole method, so the asigurat table and any table after it are not
            ' saved.
            If dt.TableName = "asigurat" Then
                Exit Sub
            End If
            ' Existing rows for this period are deleted first, so repeated saves replace rather
            ' than duplicate.
            ist.DeleteSQLByConditionMDB("D112" & dt.TableName, "IdD112=" & unicD112)
            For Each dr As DataRow In dt.Rows
                Dim valoriFields As New List(Of String)
                Dim NumeFields As New List(Of String)
                NumeFields.Add("Id")
                ' Every inserted row gets a new Id and the period key, followed by all its column
                ' values as strings.
                valoriFields.Add(ist.GetNewId("D112" & unicD112).ToString)
                NumeFields.Add("IdD112")
                valoriFields.Add(unicD112)
                For Each dc As DataColumn In dt.Columns
                    NumeFields.Add(dc.ColumnName)
                    valoriFields.Add(dr(dc.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & dt.TableName, NumeFields, valoriFields)
            Next
        Next
    End Sub
    Private Sub CreateTables()

    End Sub

    ''' <summary>
    ''' Creates the single declaratieUnica row: period, rectification flags and declarant data taken
    ''' from the company row chosen in Fill_D112.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(rectif As Short)
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year
        ' 0 gives a normal declaration and 1 a plain rectification. Types 2–5, 7 and 8 set d_rec
        ' to 1 and store the type, so rbtAS_8 gives tip_rec 8. Any other value leaves both fields
        ' as setDataRowNonNull left them.
        Select Case rectif
            Case 0  '0=normala
                drD112New("d_rec") = 0
                drD112New("tip_rec") = DBNull.Value
            Case 1  '1=rectificativa
                drD112New("d_rec") = 1
                drD112New("tip_rec") = DBNull.Value
            Case 2 To 5, 7, 8  'hotarari
                drD112New("d_rec") = 1
                drD112New("tip_rec") = rectif
        End Select

        drD112New("nume_declar") = drSocietate("Societati_Nume")
        drD112New("prenume_declar") = drSocietate("Societati_Prenume")
        drD112New("functie_declar") = drSocietate("Societati_Functie")

        ' The row must be added before the XML is produced, since only rows in the table are
        ' written.
        dsD112.Tables("declaratieUnica").Rows.Add(drD112New)
    End Sub
End Class
