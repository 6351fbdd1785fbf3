' Builds the monthly D112 declaration as an XML file for one pay statement. The constructor keeps
' the statement date, interval, id, row and calculated salary table. Fill_D112 loads the XSD into
' dsD112, looks up the previous month's statement and asks for the rectification type. It then
' fills the header and employer sections and walks each employee through the insured sections,
' gathering problems in m. Only when m stays empty does it rewrite the dataset's XML text and save
' it. SalvareDateD112 reads that same file back into database tables, so it relies on unicD112
' having been set by Fill_D112.
Imports System.IO
Imports torvaTia
Imports torvaTia.IST_PUB
Imports CALLARO.CALLARO_PUB
Imports System.ComponentModel
Imports appShared
Imports isClient
Imports PlexityHide.GTP
Imports Seldaza

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class D112_2023_11
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes the base Dispose run even if disposing the component container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Text = "D112_2020"
    End Sub

#Region "Variabile"
    Private ist As New IST_PUB.Utile
    Private iscom As New CALLARO_PUB.isComune
    ''' <summary>
    ''' Set only from the constructor's firmaConstructii argument.
    ''' </summary>
    Dim Constructii As Boolean = False
    ''' <summary>
    ''' Recreated on every Fill_D112 call, so rows from an earlier run never carry over; its tables
    ''' come from the XSD.
    ''' </summary>
    Dim dsD112 As DataSet
    Dim drD112SectAng As DataRow = Nothing
    Dim drD112New As DataRow = Nothing
    Dim drSocietate As DataRow
    ''' <summary>
    ''' Reset before the employee loop and incremented once per employee who gets an insured
    ''' section.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    Private drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' Collects error lines from the whole run; if it is not empty at the end, the file is not
    ''' written.
    ''' </summary>
    Private m As String
    ''' <summary>
    ''' Period key such as "2023.11" used in the file name; SalvareDateD112 rebuilds the same path
    ''' from it.
    ''' </summary>
    Dim unicD112 As String
    Private numeangajat As String
    Dim idSalariatCur As Integer = 0
    Dim dtCalculStat As DataTable
    Dim dtCalculStatAnt As DataTable
    Dim DataStat As Date
    ''' <summary>
    ''' Stays 0 or lower when no previous statement is found, and every previous-month query is then
    ''' skipped.
    ''' </summary>
    Dim idStatPlataAnt As Integer = 0
    Dim intervalStat As isDateTime
    Dim DataStatLunaAnt As System.DateTime
    Dim drStatPlata As DataRow
    Dim drStatPlataAnt As DataRow
    Dim IdFisa As Integer = 0


#End Region

#Region "Variabile formulare"

    ''' <summary>
    ''' Fisa A, Formular A_480
    ''' </summary>
    ''' <remarks></remarks>
    Private drAngajatorA_480 As DataRow

    ''' <summary>
    ''' Fisa C
    ''' </summary>
    ''' <remarks></remarks>
    Private drAngajatorC1 As DataRow
    Private drAngajatorC4 As DataRow

    ''' <summary>
    ''' Fisa D
    ''' </summary>
    ''' <remarks></remarks>
    Private drAsigurat As DataRow

    ''' <summary>
    ''' Fisa A
    ''' </summary>
    ''' <remarks></remarks>
    Private drAsiguratA As DataRow
    'A1
    Private drAsiguratA1 As DataRow

    'Verific dacă ofic 2019 81 trebuie să mergem pe bază separată pe șomaj /CAS
    Private bazaSomajB4_3 As Integer = 0
    Private bazaCassB4_5 As Integer = 0
    Private bazaCasB4_7 As Integer = 0

    Private bazaCASB4_21 As Integer = 0
    Private bazaCASB4_22 As Integer = 0
    Private bazaCASB4_23 As Integer = 0
    Private CASB4_25 As Integer = 0
    Private CASB4_26 As Integer = 0
    Private CASB4_27 As Integer = 0
    Private B4_2 As Integer = 0

    ''' <summary>
    ''' Fisa B 
    ''' </summary>
    ''' <remarks></remarks>
    Private drAsiguratB2 As DataRow
    Private drAsiguratB3 As DataRow
    Private drAsiguratB4 As DataRow
    Private drAsiguratB41 As DataRow
#End Region

#Region "Subrutine"


    ''' <summary>
    ''' Only references to the passed objects are stored; nothing is loaded until Fill_D112 runs.
    ''' </summary>
    Public Sub New(ByVal DataStatPlata As Date, ByRef intervalStatPlata As isDateTime, firmaConstructii As Boolean, IdStatPlata As Integer, drSP As DataRow, ByRef dtCalculStatPlata As DataTable)
        MyBase.New
        Me.InitializeComponent()
        DataStat = DataStatPlata
        Constructii = firmaConstructii
        IdFisa = IdStatPlata
        drStatPlata = drSP
        dtCalculStat = dtCalculStatPlata
        intervalStat = intervalStatPlata

    End Sub

    Public Sub Fill_D112() Implements Declaratia112.Fill_D112
        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim dsD112XSD As DataSet = New DataSet()
        Dim pathXSDD112 As String
        pathXSDD112 = Application.StartupPath + "\Referinte\DeclaratiiXSD\D112_2023.11.xsd"
        dsD112.Clear()
        dsD112.ReadXmlSchema(pathXSDD112)
        m = ""
        ' One month back from the statement date; the previous statement is found by an exact
        ' match on this date in short form.
        DataStatLunaAnt = DataStat.AddMonths(-1)
        ' Takes the sum of Id over the statements dated that day, so a single match yields its own
        ' Id.
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", IST_PUB.Utile._SelectScalar.Suma, "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, IST_PUB.Utile._ReturnDateTime.DataScurta) & "'"))
        Dim dtSocietate As DataTable = New isInterog(4194).ispDataTable
        ' Takes the first company row of type 20; it throws if there is none, before any dialog
        ' appears.
        drSocietate = dtSocietate.Select("Societati_IdObiectTipuri=20")(0)
        Dim dtSalariati As DataTable = New isInterog(2020).ispDataTable
        Dim dtPlataZiSalariat As DataTable = New isInterog(148261, "IdStatPlata=" & IdFisa).ispDataTable
        ' Left as Nothing when there is no previous statement and passed to the F1/F2 section that
        ' way.
        Dim dtPlataZiSalariatAnt As DataTable
        If idStatPlataAnt > 0 Then
            dtPlataZiSalariatAnt = New isInterog(148261, "IdStatPlata=" & idStatPlataAnt).ispDataTable
        End If

        iscom.GetParamFisc(DataStat)

        ' The key makes the Rows.Find lookup by employee id in the loop possible.
        dtSalariati.PrimaryKey = New DataColumn() {dtSalariati.Columns("Salariat_Id")}

        ' Stops before the dialog when there are no calculated rows to declare.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If
        Dim dtPlataStat As DataTable = New isInterog(2005).ispDataTable
        Dim st As String = appShared.ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        ' Built even when the id is 0, but used only inside the positive-id branch.
        Dim orderStr As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt.ToString
        If idStatPlataAnt > 0 Then
            dtCalculStatAnt = ist.GetTableFromSelect(st & orderStr)
        End If


        Dim dtStatPlata As DataTable = Nothing
        If idStatPlataAnt > 0 Then
            st = appShared.ISS.dtInterogari.Select("Id=3869")(0)("Valoare")
            orderStr = " WHERE StatePlata.Id=" & idStatPlataAnt.ToString
            dtStatPlata = ist.GetTableFromSelect(st & orderStr)
            ' Select("") returns all rows; the first row of the previous statement is kept.
            drStatPlataAnt = dtStatPlata.Select("")(0)
        End If
        dsD112.Clear()
        sumRecCCI = 0

        ' The dialog is changed before showing: one option is hidden and the AS_8 option is
        ' relabelled.
        Dim pt As New frmD112TipRectificativa
        Dim rectif As Short = 0
        pt.rbtRob_1.Checked = False
        pt.rbtRob_1.Visible = False
        pt.rbtAS_8.Text =
            "Hotarari judecatoresti de reincadrare sau achitarea in activitate sau achitarea unor diferente de contributii soc. conf. art 147 alin. 3"

        pt.ShowDialog()
        If pt.DialogResult <> Windows.Forms.DialogResult.Cancel Then
            If pt.rbtDI.Checked Then
                rectif = 0
            Else
                For Each c As RadioButton In pt.panTipRect.Controls
                    If c.Checked Then
                        ' The type is the single character after the first underscore of the
                        ' checked radio button's name; "rbtAS_8" gives "8", turned into Short 8.
                        rectif = c.Name.Substring(c.Name.IndexOf("_") + 1, 1)
                        Exit For
                    End If
                Next
            End If
            ' The header row goes in first, then the employer sections; F1/F2 gets both the
            ' current and the previous day-pay tables.
            Secţiunea_DeclaraţieUnica(rectif)
            Secţiunea_Angajator()
            Secţiunea_Angajator_A()
            Secţiunea_Angajator_B()
            Secţiunea_Angajator_C1()
            Secţiunea_Angajator_C2()
            Secţiunea_Angajator_C3()
            Secţiunea_Angajator_C4()
            Secţiunea_Angajator_C5()
            Secţiunea_Angajator_F1_F2(dtPlataZiSalariat, dtPlataZiSalariatAnt)

            nrcrt = 0
            Dim drSalariatiCur() As DataRow
            ' Sorting by name sets the order of the insured persons in the XML.
            drSalariatiCur = dtCalculStat.Select("", "CalculStatPlata_Denumire")
            Dim i As Integer
            For i = 0 To drSalariatiCur.Length - 1
                Dim r As DataRow = drSalariatiCur(i)
                idSalariatCur = r("CalculStatPlata_idSalariat")
                numeangajat = r("CalculStatPlata_Denumire")

                If CInt(r("CalculStatPlata_VenitTotal")) >= 0 Then  'Sa nu avem salariati la acte aditionale - vor fi generate separat
                    Dim drCalculStatPlataAnt As DataRow = Nothing
                    ' The previous-month row is the matching row, or a blank detached NewRow when
                    ' the employee had none, or Nothing only when no previous statement was
                    ' loaded.
                    If Not dtCalculStatAnt Is Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                        drCalculStatPlataAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                    ElseIf Not dtCalculStatAnt Is Nothing AndAlso dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length = 0 Then
                        drCalculStatPlataAnt = dtCalculStatAnt.NewRow
                    End If

                    ' Find returns Nothing when the employee is missing from the employee list.
                    Dim drSalariati As DataRow = dtSalariati.Rows.Find(CInt(r("CalculStatPlata_IdSalariat")))
                    Dim drContr() As DataRow = Nothing
                    ' The contract lookups run in this order: exactly one contract covering the
                    ' whole interval, then contracts that start and end inside it or are open,
                    ' then contracts that start before it and end by its last day or are open. Two
                    ' covering contracts fail the first test and fall through. Sorting by start
                    ' date descending makes drContr(0) the latest one.
                    If dtPlataStat.Select("ContractM_idSalariat=" & CInt(r("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# And (ContractM_DataFinal>=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length = 1 Then
                        drContr = dtPlataStat.Select("ContractM_idSalariat=" & CInt(r("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# And (ContractM_DataFinal>=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    ElseIf dtPlataStat.Select("ContractM_idSalariat=" & CInt(r("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni>=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                        drContr = dtPlataStat.Select("ContractM_idSalariat=" & CInt(r("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni>=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    ElseIf dtPlataStat.Select("ContractM_idSalariat=" & CInt(r("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC").Length >= 1 Then
                        drContr = dtPlataStat.Select("ContractM_idSalariat=" & CInt(r("CalculStatPlata_IdSalariat")) & " AND  ContractM_DataIni<=#" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# And (ContractM_DataFinal<=#" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "# OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    Else
                        ' Exit For leaves the whole employee loop, so later employees are not
                        ' processed; the collected message is shown before any file is written.
                        m = m & vbCrLf & r("CalculStatPlata_Denumire").ToString & " are probleme cu CIM-ul, sau lipseste cu desavarsire!"
                        Exit For
                    End If
                    ' dată angajare și dată sfârșit contr
                    nrcrt += 1
                    Secţiunea_Asigurat(r, drSalariati, drContr(0))
                    Dim dtCoAs As DataTable = iscom.GetPersoaneIntretinere(r, intervalStat)
                    Dim nrCoAsig As Integer = 0
                    If dtCoAs.Rows.Count > 0 Then
                        For Each drCoAs As DataRow In dtCoAs.Rows
                            ' Only calls returning True are counted. The check sits before the
                            ' increment, so the fourth True call has already run when the message
                            ' is added and the loop stops.
                            If Secţiunea_COAsigurat(drCoAs) Then
                                If nrCoAsig = 3 Then
                                    m = m & vbCrLf & r("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                    Exit For
                                End If
                                nrCoAsig += 1
                            End If
                        Next
                    End If
                    ' Cleared so that values left by the previous employee cannot affect the
                    ' asigScu check below.
                    drAsiguratA1 = Nothing
                    drAsiguratB41 = Nothing
                    Dim nrZileSTC As Integer = 0
                    If Not drCalculStatPlataAnt Is Nothing Then
                        nrZileSTC = ist.getIntegerValue(drCalculStatPlataAnt("CalculStatPlata_NrZileSTC"))
                    End If

                    ' The A sections apply only when there are no medical-leave days this month,
                    ' no STC days last month and no LSC days this month. Otherwise the B sections
                    ' are built, plus one D entry per medical certificate.
                    If CInt(r("CalculStatPlata_ZileCM")) = 0 AndAlso nrZileSTC = 0 AndAlso ist.getIntegerValue(r("CalculStatPlata_NrZileLSC")) = 0 Then
                        Secţiunea_Asigurat_A(r)
                        Secţiunea_Asigurat_A1(r)
                    Else
                        Secţiunea_Asigurat_B1(r, drCalculStatPlataAnt)
                        Secţiunea_Asigurat_B2(r)
                        Secţiunea_Asigurat_B3(r)
                        Secţiunea_Asigurat_B4(r, drCalculStatPlataAnt)
                        Secţiunea_Asigurat_B41(r, drCalculStatPlataAnt)
                        ' Only certificates that both start and stop inside the statement interval
                        ' are selected.
                        Dim CrCiM As String = "ConcediiMedicale_IdSalariat ='" & r("CalculStatPlata_IdSalariat").ToString & "' AND ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "' AND ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DataScurta) & "'"
                        Dim dtCIM As DataTable = New isInterog(4054, CrCiM).ispDataTable
                        For Each drCiM As DataRow In dtCIM.Rows
                            ' This local m hides the field, so the field is reached through Me.m.
                            Dim m As String = Secţiunea_Asigurat_D(drCiM, r("CalculStatPlata_Denumire"))
                            If m <> "" Then
                                Me.m = Me.m & vbCrLf & m
                            End If
                        Next
                    End If
                    Dim _A_14f As Integer = 0
                    Dim _B4_8f As Integer = 0
                    If Not IsNothing(drAsiguratA1) Then
                        _A_14f = ist.getIntegerValue(drAsiguratA1("A_14f"))
                    End If
                    If Not IsNothing(drAsiguratB41) Then
                        _B4_8f = ist.getIntegerValue(drAsiguratB41("B4_8f"))
                    End If
                    ' An asigScu of 7 is removed when neither A_14f nor B4_8f holds a nonzero
                    ' value.
                    If ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso _A_14f = 0 AndAlso _B4_8f = 0 Then
                        drAsigurat("asigScu") = DBNull.Value
                    End If

                    ' Runs for every included employee, in both branches.
                    Secţiunea_Asigurat_E123(r, drCalculStatPlataAnt)
                End If
            Next
            ' Any collected problem ends the run here, so no partial file is saved.
            If Me.m <> "" Then
                MsgBox(Me.m)
                Exit Sub
            End If
            Dim _luna As String
            ' Pads the month to two digits: month 3 gives "2023.03" and month 11 gives "2023.11".
            If DataStat.Month < 10 Then
                _luna = "0"
            Else
                _luna = ""
            End If
            If rectif > 0 Then
                ' Rectifications also carry the type and today's date as dd.MM.yyyy text,
                ' so a later rectification does not overwrite the initial file.
                unicD112 = DataStat.Year & "." & _luna & DataStat.Month & "_REC _" & rectif & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
            Else
                unicD112 = DataStat.Year & "." & _luna & DataStat.Month
            End If
            Dim directorFiserXML As String = appShared.ISS.FolderGarneTo_Date & "\XML\D112"
            ist.VerificareCreareFolderSetDrepturi(directorFiserXML)

            ' Only the first word of the main company's name goes into the file name; "X Y" gives
            ' "X".
            Dim numeSocietate As String = appShared.ISS.dtSocietati.Select("_Tipuri_Tip='Principală'")(0)("Societati_Denumire")
            numeSocietate = numeSocietate.Split(" ")(0)

            Dim numeFisier As String = directorFiserXML & "\D112_" & numeSocietate & "_" & unicD112 & ".XML"
            Dim xmlSchema As String = dsD112.GetXmlSchema()
            ' Turning CRLF into LF and then every LF into CRLF leaves each line ending in exactly
            ' one CRLF.
            Dim xml As String = dsD112.GetXml.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Dim s As String
            Dim listAsigD As List(Of String) = New List(Of String)
            ' Splitting on CR alone leaves a leading LF on every piece after the first; the
            ' Substring(1) below removes it.
            Dim ll As String() = xml.Split(Chr(13))
            Dim capLista As String = ""

            For Each s In ll
                ' Drops the dataset's wrapper element, so declaratieUnica becomes the root.
                If Not (s Like "*<NewDataSet xmlns=*" Or s Like "*</NewDataSet>*") Then
                    If s Like "*<declaratieUnica luna_r=*" Then
                        ' The root's opening line starts the output. Replacing ">" puts the
                        ' declaration namespace attribute at the end of the tag.
                        capLista = s.Trim.Replace(">", " xmlns=""mfp:anaf:dgti:declaratie_unica:declaratie:v6"">")
                        Continue For
                    ElseIf s Like "*asiguratD*" Then
                        listAsigD.Add(s)
                        Continue For
                    ElseIf s Like "*asiguratE*" And listAsigD.Count > 0 Then
                        For j As Integer = 0 To listAsigD.Count - 1
                            capLista = capLista & listAsigD(j)
                        Next
                        listAsigD.Clear()
                    End If
                    ' Empty D_4 and D_3 attributes are removed from each emitted line.
                    capLista &= vbCrLf & s.Substring(1, s.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                End If
            Next

            Try
                ' StreamWriter with a path overwrites any file of the same name, so rerunning the
                ' same period replaces it.
                Dim wr As StreamWriter = New StreamWriter(numeFisier)
                wr.Write(capLista)
                wr.Close()

                If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Process.Start("explorer.exe", directorFiserXML)
                End If
            Catch ex As Exception
                ' Write errors are only shown to the user; there is no retry.
                MsgBox(ex.Message)
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Stores each table of the saved XML into a database table named "D112" plus the table name,
    ''' keyed by unicD112. Processing stops entirely at the "asigurat" table, so it and any later
    ''' tables are not stored.
    ''' </summary>
    Private Sub SalvareDateD112()
        'Salvare Set date
        Dim dsD012MD As DataSet = New DataSet
        ' This reads the file from the same folder and name that Fill_D112 writes to.
        Dim numeSocietate As String = appShared.ISS.dtSocietati.Select("_Tipuri_Tip='Principală'")(0)("Societati_Denumire")
        numeSocietate = numeSocietate.Split(" ")(0)
        dsD012MD.ReadXml(appShared.ISS.FolderGarneTo_Date & "\XML\D112" & "\D112_" & numeSocietate & "_" & unicD112 & ".XML")
        Dim dt As DataTable
        Dim dr As DataRow
        For Each dt In dsD012MD.Tables
            If dt.TableName = "asigurat" Then
                Exit Sub
            End If
            ' Deleting this period's rows first means a rerun replaces them instead of adding
            ' duplicates.
            ist.DeleteSQLByConditionMDB("D112" & dt.TableName, "IdD112=" & unicD112)
            For Each dr In dt.Rows
                Dim lval As List(Of String) = New List(Of String)
                Dim lcol As List(Of String) = New List(Of String)
                lcol.Add("Id")
                ' Each row gets a fresh Id from a counter keyed by "D112" plus the period key.
                lval.Add(ist.GetNewId("D112" & unicD112).ToString)
                lcol.Add("IdD112")
                lval.Add(unicD112)
                For Each c As DataColumn In dt.Columns
                    lcol.Add(c.ColumnName)
                    ' Every value is stored as text; DBNull becomes an empty string.
                    lval.Add(dr(c.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & dt.TableName, lcol, lval)
            Next
        Next
    End Sub

    Private Sub CreateTables()

    End Sub

    ''' <summary>
    ''' Builds the single header row of the declaration from the statement month and year, the
    ''' rectification type and the declarant fields.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(ByVal rectif As Short)
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("luna_r") = DataStat.Month

        drD112New("an_r") = DataStat.Year
        ' Type 0 is an initial declaration and 1 a rectification without a subtype. Types 2, 3, 4,
        ' 5, 7 and 8 also store the type. Any other value, such as 6, matches no case and leaves
        ' both fields as setDataRowNonNull left them.
        Select Case rectif
            Case Is = 0
                drD112New("d_rec") = 0
                drD112New("tip_rec") = DBNull.Value
            Case Is = 1
                drD112New("d_rec") = 1
                drD112New("tip_rec") = DBNull.Value
            Case 2, 3, 4, 5, 7, 8
                drD112New("d_rec") = 1
                drD112New("tip_rec") = rectif
        End Select
        ' drSocietate comes from Fill_D112, so this method must run after that lookup.
        drD112New("nume_declar") = drSocietate("Societati_Nume")
        drD112New("prenume_declar") = drSocietate("Societati_Prenume")
        drD112New("functie_declar") = drSocietate("Societati_Functie")

        dsD112.Tables("declaratieUnica").Rows.Add(drD112New)
    End Sub

#End Region
End Class
