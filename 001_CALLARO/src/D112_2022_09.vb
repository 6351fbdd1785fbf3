' Builds the monthly D112 declaration as an XML file from a payroll statement, its calculation
' rows and the statement of the month before. Fill_D112 loads a table schema into a DataSet and
' asks the user whether the file is an original or a correction. It then fills the employer
' sections once and, for each payroll row, an insured person with co-insured persons, A or B
' sections, D certificates and E sections. The section methods share class fields: the DataSet,
' the current asigurat row, the running number nrcrt that links child rows, and per-employee
' accumulators that B1 fills and that B4 and B41 read, so their calls must keep their order.
' Problems are gathered in one message string; if it is not empty at the end it is shown and no
' file is written, otherwise the DataSet XML is reshaped line by line and saved.
Imports torvaTia.IST_PUB
Imports System.Xml
Imports System.IO
Imports appShared.ISS
Imports CALLARO.CALLARO_PUB
Imports CALLARO.CALLARO_PUB.ApplicationShared
Imports torvaTia

''' <summary>
''' Implements Declaratia112 through Fill_D112; the constructor only stores its inputs, and every
''' database read happens when Fill_D112 runs.
''' </summary>
Public Class D112_2022_09
    Implements Declaratia112
    ''' <summary>
    ''' Utile helper used throughout for SQL calls, null-tolerant conversions (getIntegerValue,
    ''' getStringValue) and RotRON rounding.
    ''' </summary>
    Private ist As New Utile
    ''' <summary>
    ''' GetParamFisc is called on it with the statement date before any section reads pSalMin,
    ''' paCAS, paCASS or paCAScons; it also supplies contract and dependant lookups.
    ''' </summary>
    Private iscom As New isComune

    ''' <summary>
    ''' Calculation rows of the current statement, one per employee, handed in by the caller;
    ''' sections A and B1 write 0 back into their null NrZileS and NrZileF columns.
    ''' </summary>
    Dim dtCalculStat As DataTable
    ''' <summary>
    ''' Calculation rows of the previous month's statement, searched by employee id for the STC
    ''' amounts carried over from that month.
    ''' </summary>
    Dim dtCalculStatAnt As DataTable
    ''' <summary>
    ''' Month interval whose PrimaZi, UltimaZi and NrZileLucratoare bound the contract, certificate
    ''' and dependant lookups and scale the minimum-base thresholds.
    ''' </summary>
    Dim intervalStat As isDateTime
    ''' <summary>
    ''' Header row of the current statement; the employer sections read its totals and its
    ''' space-separated count lists.
    ''' </summary>
    Dim drStatPlata As DataRow
    Dim drStatPlataAnt As DataRow
    ''' <summary>
    ''' When True the employer gets the extra obligation rows 483 and 484, and insured persons get
    ''' the split A1 and B41 rows instead of the minimum-base threshold checks.
    ''' </summary>
    Dim Constructii As Boolean = False
    ''' <summary>
    ''' Declaration DataSet whose tables and columns come only from the XSD; every section appends
    ''' rows to it and it is serialized at the end.
    ''' </summary>
    Dim dsD112 As DataSet
    ''' <summary>
    ''' The asigurat row of the employee in progress; Secţiunea_Asigurat_A may rewrite its dataAng.
    ''' </summary>
    Dim drD112SectAng As DataRow = Nothing
    ''' <summary>
    ''' Scratch row reused by most section methods: each points it at a fresh row, fills it and adds
    ''' it, so no method may rely on the value another call left in it.
    ''' </summary>
    Dim drD112New As DataRow = Nothing

    ''' <summary>
    ''' Row of the declaring company, picked from the company list by IdObiectTipuri 20; it supplies
    ''' the declarant and employer identification.
    ''' </summary>
    Dim drSocietate As DataRow
    ''' <summary>
    ''' Ordinal of the insured person in progress; increased before Secţiunea_Asigurat and written
    ''' to idAsig and to asigurat_Id of every child row of that person.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    Dim drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' Accumulated problem text; any content at the end of Fill_D112 shows a message box instead of
    ''' writing the file.
    ''' </summary>
    Dim m As String
    ''' <summary>
    ''' Suffix of the output file name, built just before saving from the statement month and the
    ''' correction type.
    ''' </summary>
    Dim unicD112 As String
    Dim numeangajat As String

    ''' <summary>
    ''' Id of the employee being processed, used to find the matching previous-month calculation
    ''' row.
    ''' </summary>
    Dim idSalariatCur As Integer = 0
    ''' <summary>
    ''' Id of the statement one month back, or 0 when none matched; decides whether drStatPlataAnt
    ''' is read from the database.
    ''' </summary>
    Dim idStatPlataAnt As Integer = 0
    ''' <summary>
    ''' DataStat moved back one month; used for the previous statement lookup and for the MM-yyyy
    ''' period of the STC rows in E3.
    ''' </summary>
    Dim DataStatLunaAnt As Date
    Dim DataStat As Date
    ''' <summary>
    ''' Id of the current payroll statement, used to load its per-company IPV rows.
    ''' </summary>
    Dim IdFisa As Integer = 0
    Dim drAngajatorA_480 As DataRow
    Dim drAngajatorC4 As DataRow
    Dim drAsigurat As DataRow
    ''' <summary>
    ''' A row of the current employee; A1 overwrites its threshold columns with sums of its own
    ''' parts.
    ''' </summary>
    Dim drAsiguratA As DataRow
    ''' <summary>
    ''' A1 row of the current employee, or Nothing when none was written; cleared before each
    ''' employee so the asigScu check never reads a previous employee's row.
    ''' </summary>
    Dim drAsiguratA1 As DataRow
    ''' <summary>
    ''' Per-employee accumulators: B1 zeroes them and adds its bases, B2 adds to bazaCassB4_5, B4
    ''' copies them into its row and B41 reuses bazaCASB4_23 and CASB4_27, so B1 must run first for
    ''' each employee.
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
    ''' <summary>
    ''' B4 row of the current employee; B41 overwrites its totals with the sums of its split parts.
    ''' </summary>
    Dim drAsiguratB4 As DataRow
    ''' <summary>
    ''' B41 row of the current employee, or Nothing; reset per employee like drAsiguratA1.
    ''' </summary>
    Dim drAsiguratB41 As DataRow

    ''' <summary>
    ''' Stores the statement date, its month interval, the construction flag, the statement id, its
    ''' header row and its calculation rows for Fill_D112; nothing is read from the database here.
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
    ''' <summary>
    ''' Runs the whole generation: loads the schema and previous-month data, asks for the
    ''' declaration type, fills the employer sections, loops over the employees, and then either
    ''' shows the collected problems or writes the XML file. Cancelling the type dialog ends the
    ''' method with no output.
    ''' </summary>
    Public Sub Fill_D112() Implements Declaratia112.Fill_D112


        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim dsTemp As New DataSet
        ' The DataSet gets its tables and columns only from this XSD in the startup folder;
        ' without the file ReadXmlSchema throws before any dialog is shown.
        Dim filename As String = Application.StartupPath & "\Referinte\DeclaratiiXSD\D112_2022.09.xsd"
        dsD112.Clear()
        dsD112.ReadXmlSchema(filename)

        m = ""

        ' The previous statement is found by exact dataStat equality with this date, taking the
        ' highest Id when several match; when nothing matches, the id is treated as missing by the
        ' test that checks for a value above 0.
        DataStatLunaAnt = DataStat.AddMonths(-1)
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", Utile._SelectScalar.MaxValue, "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, Utile._ReturnDateTime.DateOnly) & "'"))

        Dim dtSocietati = (New isInterog(4194)).ispDataTable
        ' Index (0) throws when no company row has IdObiectTipuri 20, so such a row must exist.
        drSocietate = dtSocietati.Select("Societati_IdObiectTipuri=20")(0)

        Dim dtSalariati As DataTable = (New isInterog(2020)).ispDataTable
        ' IPV rows per company for this statement and for the previous one;
        ' Secţiunea_Angajator_F1_F2 pairs them by IPV_IdSocietate.
        Dim dtStatPlata As DataTable = (New isInterog(148261, "IdStatPlata=" & IdFisa)).ispDataTable
        Dim dtStatPlataant As DataTable = (New isInterog(148261, "IdStatPlata=" & idStatPlataAnt)).ispDataTable
        ' Loads the tax parameters for the statement date before any section reads them.
        iscom.GetParamFisc(DataStat)

        ' The primary key lets the employee loop fetch each person with Rows.Find by Salariat_Id.
        dtSalariati.PrimaryKey = {dtSalariati.Columns("Salariat_Id")}

        ' This guard runs after the lookups above, so an empty payroll still runs those queries
        ' but produces no dialog and no file.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Return
        End If

        Dim dtCnt As DataTable = (New isInterog(2005)).ispDataTable
        ' The query text is read from dtInterogari and a WHERE clause is appended; with
        ' idStatPlataAnt 0 the filter asks for idStatPlata=0.
        Dim sql_id As String = dtInterogari.Select("Id=3917")(0)("Valoare")
        Dim NewOrderBy As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt
        dtCalculStatAnt = ist.GetTableFromSelect(sql_id & NewOrderBy)

        Dim dtStatiiPlataAnt As DataTable = Nothing
        ' drStatPlataAnt is read by sections A and B.
        If idStatPlataAnt > 0 Then
            sql_id = dtInterogari.Select("Id=3869")(0)("Valoare")
            NewOrderBy = " WHERE StatePlata.Id=" & idStatPlataAnt
            dtStatiiPlataAnt = ist.GetTableFromSelect(sql_id & NewOrderBy)
            ' Select("")(0) takes the first returned row and throws when the query returned none.
            drStatPlataAnt = dtStatiiPlataAnt.Select("")(0)
        Else
            ' No previous statement: an empty row of the same columns, whose amounts count as 0.
            drStatPlataAnt = drStatPlata.Table.NewRow
        End If

        ' Clears rows only; the tables read from the schema stay.
        dsD112.Clear()

        sumRecCCI = 0

        Dim frmRectif = New frmD112TipRectificativa
        Dim TipRectificativaD As Short = 0

        ' The dialog is adjusted before showing: the Rob_1 option is unchecked and hidden, and the
        ' AS_8 option gets a longer caption.
        frmRectif.rbtRob_1.Checked = False
        frmRectif.rbtRob_1.Visible = False
        frmRectif.rbtAS_8.Text = "Hotarari judecatoresti de reincadrare sau achitarea in activitate " &
                                 "sau achitarea unor diferente de contributii soc. conf. art 147 alin. 3"
        frmRectif.ShowDialog()

        ' Every section runs only when the dialog was not cancelled.
        If Not frmRectif.DialogResult = Windows.Forms.DialogResult.Cancel Then
            If frmRectif.rbtDI.Checked Then
                TipRectificativaD = 0
            Else
                ' For a correction the type is the single character after the first underscore of
                ' the checked radio button's name, so rbtAS_8 gives 8; only controls inside
                ' panTipRect are examined, and with none checked the type stays 0.
                For Each rButon As RadioButton In frmRectif.panTipRect.Controls
                    If rButon.Checked Then
                        TipRectificativaD = CShort(rButon.Name.Substring(rButon.Name.IndexOf("_") + 1, 1))
                        Exit For
                    End If
                Next
            End If

            ' Employer sections run in this order because Secţiunea_Angajator_A writes
            ' totalPlata_A into the angajator row created by Secţiunea_Angajator.
            Secţiunea_DeclaraţieUnica(TipRectificativaD)
            Secţiunea_Angajator()
            Secţiunea_Angajator_A()
            Secţiunea_Angajator_B()
            Secţiunea_Angajator_C1()
            Secţiunea_Angajator_C2()
            Secţiunea_Angajator_C3()
            Secţiunea_Angajator_C4()
            Secţiunea_Angajator_C5()
            ' F1 and F2 take the per-company IPV rows loaded above rather than the header row.
            Secţiunea_Angajator_F1_F2(dtStatPlata, dtStatPlataant)

            ' Numbering restarts at 0 so the first written employee gets idAsig 1.
            nrcrt = 0
            ' Employees are processed in name order, which fixes their idAsig numbers.
            For Each drCSP As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire")

                idSalariatCur = drCSP("CalculStatPlata_idSalariat")

                numeangajat = drCSP("CalculStatPlata_Denumire")

                ' Rows with negative VenitTotal are skipped before nrcrt increases, so they leave
                ' no gap in the numbering.
                If CInt(drCSP("CalculStatPlata_VenitTotal")) < 0 Then Continue For

                ' Without a previous-month row a new detached row of the same table is used, whose
                ' STC columns are null and are read through getIntegerValue.
                Dim drCalculStatAnt As DataRow = Nothing
                If dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                    drCalculStatAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                Else
                    drCalculStatAnt = dtCalculStatAnt.NewRow
                End If

                ' Rows.Find returns Nothing when the employee is not in the list;
                ' Secţiunea_Asigurat then fails reading its columns.
                Dim drSalariat = dtSalariati.Rows.Find(CInt(drCSP("CalculStatPlata_IdSalariat")))

                ' First choice: contracts started on or before the first day of the interval that
                ' end on or after its last day or have no end; taken only when exactly one
                ' matches.
                Dim drCIM() = dtCnt.Select("ContractM_idSalariat=" & CInt(drCSP("CalculStatPlata_IdSalariat")) & " AND  " &
                                           "ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DateOnly) & "#' " &
                                           "And (ContractM_DataFinal>='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DateOnly) & "#' " &
                                           "OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")

                If drCIM.Length = 1 Then
                Else
                    ' Second choice: contracts starting in the interval and ending in it or having
                    ' no end; any number of matches is accepted and the latest start comes first.
                    drCIM = dtCnt.Select("ContractM_idSalariat=" & CInt(drCSP("CalculStatPlata_IdSalariat")) & " AND  " &
                                      "ContractM_DataIni>='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DateOnly) & "#' " &
                                      "And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DateOnly) & "#' " &
                                      "OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                    If drCIM.Length >= 1 Then
                    Else
                        ' Third choice: contracts started on or before the first day that end
                        ' within the interval or have no end.
                        drCIM = dtCnt.Select("ContractM_idSalariat=" & CInt(drCSP("CalculStatPlata_IdSalariat")) & " AND  " &
                                          "ContractM_DataIni<='#" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DateOnly) & "#' " &
                                          "And (ContractM_DataFinal<='#" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DateOnly) & "#' " &
                                          "OR ContractM_DataFinal IS NULL)", "ContractM_DataIni DESC")
                        If drCIM.Length >= 1 Then
                        Else
                            ' With no contract found the problem is recorded and Exit For stops
                            ' the whole employee loop, so later employees are not processed and,
                            ' with m no longer empty, no file is written.
                            m = m & vbCrLf & drCSP("CalculStatPlata_Denumire").ToString & " are probleme cu CIM-ul, sau lipseste cu desavarsire!"
                            Exit For
                        End If
                    End If
                End If

                ' nrcrt must increase before Secţiunea_Asigurat because that row and every child
                ' row of this person take the new number.
                nrcrt += 1
                ' drCIM(0) is the latest-starting contract because every query above sorts by
                ' ContractM_DataIni descending.
                Secţiunea_Asigurat(drCSP, drSalariat, drCIM(0))

                'Coasigurat
                Dim dtPI = iscom.GetPersoaneIntretinere(drCSP, intervalStat)
                ' Counts co-insured persons actually added; dependants rejected by
                ' Secţiunea_COAsigurat are not counted.
                Dim nrCoAssigurati = 0
                Dim areCautat As Boolean
                If dtPI.Rows.Count > 0 Then
                    For Each drPI As DataRow In dtPI.Rows
                        areCautat = Secţiunea_COAsigurat(drPI)
                        If areCautat Then
                            ' The check runs after Secţiunea_COAsigurat has added the row, so a
                            ' fourth accepted person is placed in the table and also puts a
                            ' message in m, which stops the file from being written.
                            If nrCoAssigurati = 3 Then
                                m = m & vbCrLf & drCSP("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                Exit For
                            End If
                            nrCoAssigurati += 1
                        End If
                    Next
                End If

                ' Cleared so the asigScu check below reads only rows written for this employee.
                drAsiguratA1 = Nothing
                drAsiguratB41 = Nothing
                ' Section A applies only with no sick days this month, no STC days in the previous
                ' month's row and no LSC days; any other case goes through B1 to B41 and the D
                ' certificates.
                If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
                    ist.getIntegerValue(drCalculStatAnt("CalculStatPlata_NrZileSTC")) = 0 AndAlso
                    ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
                    Secţiunea_Asigurat_A(drCSP)
                    Secţiunea_Asigurat_A1(drCSP)
                Else
                    ' B1 must run before B4 and B41 because it resets and fills the shared
                    ' accumulators they read; B41 then overwrites B4 totals for construction
                    ' companies.
                    Secţiunea_Asigurat_B1(drCSP, drCalculStatAnt)
                    Secţiunea_Asigurat_B2(drCSP)
                    Secţiunea_Asigurat_B3(drCSP)
                    Secţiunea_Asigurat_B4(drCSP, drCalculStatAnt)
                    Secţiunea_Asigurat_B41(drCSP, drCalculStatAnt)

                    ' Only certificates that start on or after the first day and stop on or before
                    ' the last day of the interval are selected; the dates are compared as quoted
                    ' strings in the filter.
                    Dim lgCSpSrchStr = "ConcediiMedicale_IdSalariat ='" & drCSP("CalculStatPlata_IdSalariat").ToString & "' AND " &
                                       "ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.DateOnly) & "' AND " &
                                       "ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, Utile._ReturnDateTime.DateOnly) & "'"

                    Dim dtCMed As DataTable = (New isInterog(4054, lgCSpSrchStr)).ispDataTable
                    Dim mSxD112 As String
                    For Each drCM As DataRow In dtCMed.Rows
                        ' Each certificate adds one asiguratD row; any returned text goes into m
                        ' and blocks the file.
                        mSxD112 = Secţiunea_Asigurat_D(drCM, drCSP("CalculStatPlata_Denumire"))
                        If mSxD112 <> "" Then
                            m = m & vbCrLf & mSxD112
                        End If
                    Next

                End If

                ' Construction CAS amounts from A1 or B41; both stay 0 when those rows were not
                ' written for this employee.
                Dim a_14f = 0
                Dim B4_8f = 0
                If Not IsNothing(drAsiguratA1) Then
                    a_14f = ist.getIntegerValue(drAsiguratA1.Item("A_14f"))
                End If
                If Not IsNothing(drAsiguratB41) Then
                    B4_8f = ist.getIntegerValue(drAsiguratB41.Item("B4_8f"))
                End If

                ' An asigScu of 7 is removed when neither A1 nor B41 declared construction CAS for
                ' this employee.
                If ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso a_14f = 0 AndAlso B4_8f = 0 Then
                    drAsigurat("asigScu") = DBNull.Value
                End If

                ' E sections are written for every processed employee after A or B, and read the
                ' same previous-month row.
                Secţiunea_Asigurat_E123(drCSP, drCalculStatAnt)

            Next

            ' Any collected problem means the user sees the list and nothing is saved.
            If m <> "" Then
                MsgBox(m)
            Else
                Dim mn As String
                ' mn pads a single-digit month with a zero, so month 3 becomes 03.
                If DataStat.Month < 10 Then
                    mn = "0"
                Else
                    mn = ""
                End If
                ' For a September payroll, an original is named "2022.09". A type 2 correction
                ' becomes "2022.09_REC _2_" followed by today's date as dd.MM.yyyy.
                If TipRectificativaD > 0 Then
                    unicD112 = DataStat.Year & "." & mn & DataStat.Month & "_REC _" &
                          TipRectificativaD & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
                Else
                    unicD112 = DataStat.Year & "." & mn & DataStat.Month
                End If

                ' Output goes to the XML\D112 subfolder of FolderGarneTo_Date, which
                ' VerificareCreareFolderSetDrepturi checks or creates before writing.
                Dim FolderGarneTo As String = FolderGarneTo_Date & "\XML\D112"
                ist.VerificareCreareFolderSetDrepturi(FolderGarneTo)

                ' StreamWriter with only a path overwrites an existing file of the same name.
                Dim locatie_fisier = FolderGarneTo & "\D112_" & unicD112 & ".XML"

                dsD112.GetXmlSchema() 'necesar pt inchidere taguri

                ' Line endings are normalized to CRLF so the split below sees the same separator
                ' at every line end.
                Dim pXmlStr As String = dsD112.GetXml().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
                Dim l As String
                Dim lstAsiguratD As New List(Of String)
                Dim pD112String As String
                Dim linii = pXmlStr.Split(vbCrLf)
                pD112String = ""
                For Each l In linii
                    ' The lines of the DataSet wrapper element are dropped.
                    If l Like "*<NewDataSet xmlns=*" Or l Like "*</NewDataSet>*" Then Continue For

                    ' The declaration root start tag gets the namespace attribute by replacing its
                    ' '>', and the assignment makes it the start of the output, discarding
                    ' anything gathered before.
                    If l Like "*<declaratieUnica luna_r=*" Then
                        pD112String = l.Trim.Replace(">", " xmlns=""mfp:anaf:dgti:declaratie_unica:declaratie:v6"">")
                        Continue For
                    End If

                    ' Lines containing asiguratD are held back instead of being written in place.
                    If l Like "*asiguratD*" Then
                        lstAsiguratD.Add(l)
                        Continue For
                    End If
                    ' Held D lines are written just before the next line mentioning asiguratE, so
                    ' the certificate elements end up right ahead of the E elements; D lines with
                    ' no later E line are not written.
                    If l Like "*asiguratE*" And lstAsiguratD.Count > 0 Then
                        For i As Integer = 0 To lstAsiguratD.Count - 1
                            pD112String = pD112String & lstAsiguratD(i)
                        Next
                        lstAsiguratD.Clear()


                    End If
                    ' Each remaining line is appended after a CRLF without its first character,
                    ' and empty D_4 and D_3 attributes are removed from it.
                    pD112String = pD112String & vbCrLf & l.Substring(1, l.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                Next

                ' Write errors are reported in a message box only; the folder prompt is not shown
                ' then.
                Try
                    Dim objWriter As New System.IO.StreamWriter(locatie_fisier)
                    objWriter.Write(pD112String)
                    objWriter.Close()
                    ' Explorer opens the output folder only when the user answers Yes.
                    If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Process.Start("explorer.exe", FolderGarneTo)
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If
    End Sub

    Private Sub SalvareDateD112()
        Dim dsD112 As New DataSet
        dsD112.ReadXml(Application.StartupPath & " \ Xml \ D112 \ D112_" & unicD112 & ".XML")
        For Each dtD112 As DataTable In dsD112.Tables

            If dtD112.TableName = "asigurat" Then
                Exit Sub
            End If
            ist.DeleteSQLByConditionMDB("D112" & dtD112.TableName, "IdD112=" & unicD112)
            For Each drD112 As DataRow In dtD112.Rows
                Dim valori As New List(Of String)
                Dim coloane As New List(Of String)
                coloane.Add("Id")
                valori.Add(ist.GetNewId("D112" & unicD112).ToString)
                coloane.Add("IdD112")
                valori.Add(unicD112)
                For Each dc As DataColumn In dtD112.Columns
                    coloane.Add(dc.ColumnName)
                    valori.Add(drD112.Item(dc.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & dtD112.TableName, coloane, valori)
            Next

        Next
    End Sub

    Private Sub CreateTables()

    End Sub

    ''' <summary>
    ''' Fills the single declaratieUnica row with the statement month and year, the correction flags
    ''' and the declarant's name and role from the company row.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(rectif As Short)
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year
        ' Type 0 is an original with d_rec 0; type 1 is a correction without tip_rec; types 2, 3,
        ' 4, 5, 7 and 8 are corrections that also carry tip_rec. Any other value leaves both
        ' columns as setDataRowNonNull set them.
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

    ''' <summary>
    ''' Fills the angajator row from the company row and the statement totals and keeps it in
    ''' drSecţiunea_Angajator, which Secţiunea_Angajator_A later updates with totalPlata_A.
    ''' </summary>
    Private Sub Secţiunea_Angajator()
        drSecţiunea_Angajator = dsD112.Tables("angajator").NewRow
        ist.setDataRowNonNull(drSecţiunea_Angajator)
        drSecţiunea_Angajator("cIf") = drSocietate("Societati_CIF")
        drSecţiunea_Angajator("cIfS") = DBNull.Value
        drSecţiunea_Angajator("rgCom") = drSocietate("Societati_RgCom")
        drSecţiunea_Angajator("caen") = drSocietate("xCAEN_Simbol")
        drSecţiunea_Angajator("den") = drSocietate("Societati_Denumire")
        drSecţiunea_Angajator("adrSoc") = drSocietate("Societati_AdresaSediuSocial")
        drSecţiunea_Angajator("telSoc") = drSocietate("Societati_TelSS")
        drSecţiunea_Angajator("faxSoc") = drSocietate("Societati_FaxSS")
        drSecţiunea_Angajator("mailSoc") = drSocietate("Societati_EmailSS")

        drSecţiunea_Angajator("adrFisc") = drSocietate("Societati_AdresaDomiciliuFiscal")
        drSecţiunea_Angajator("telFisc") = drSocietate("Societati_TelDF")
        drSecţiunea_Angajator("faxFisc") = drSocietate("Societati_FaxDF")
        drSecţiunea_Angajator("mailFisc") = drSocietate("Societati_EmailDF")
        drSecţiunea_Angajator("casaAng") = drSocietate("xCasaAS_Simbol")
        ' datCAM is always 1 here, so the two tests below depend only on the weights pond1 and
        ' pond1_a.
        drSecţiunea_Angajator("datCAM") = 1

        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")

        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")

        ' If either pond1 or pond1_a is 80 or more, bifa_CAM and bifa_AgCon are both 1; e.g. 85
        ' and 60 set them, while 70 and 79 give bifa_CAM 0 and a null bifa_AgCon.
        If drSecţiunea_Angajator("datCAM") = 1 And
                (drSecţiunea_Angajator("pond1_a") >= 80 Or
                    drSecţiunea_Angajator("pond1") >= 80) Then
            drSecţiunea_Angajator("bifa_CAM") = 1
            drSecţiunea_Angajator("bifa_AgCon") = 1
        Else
            drSecţiunea_Angajator("bifa_CAM") = 0
            drSecţiunea_Angajator("bifa_AgCon") = DBNull.Value
        End If

        ' The same test decides whether caenC repeats the company CAEN symbol or stays null.
        If drSecţiunea_Angajator("datCAM") = 1 And
                (drSecţiunea_Angajator("pond1_a") >= 80 Or
                    drSecţiunea_Angajator("pond1") >= 80) Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If

        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)
    End Sub

    ''' <summary>
    ''' Adds one angajatorA row per obligation code, each with A_plata equal to A_datorat minus
    ''' A_deductibil (and minus A_scutit where it is set), and writes the sum of all A_plata into
    ''' totalPlata_A of the angajator row. Construction companies get two extra rows.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        Dim totalPlataA As Integer = 0

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "602"

        ' The budget code depends on which side of two fixed cutoff dates DataStat falls; a date
        ' strictly between them matches neither branch.
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "20470101XX"
        End If

        ' STC tax comes from the previous statement and LSC tax from the current one; e.g. IPV
        ' 1000, previous IPVstc 50 and IPVlsc 20 give A_datorat 1070, and with IPVscutit 70
        ' A_plata is 1000.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) +
                                ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc")) +
                                ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        '----- 
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "412"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        ' CAS due adds current CAS, the previous statement's STC CAS and current LSC CAS; no
        ' exempt amount is subtracted for this code.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) +
                                ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc")) +
                                ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        '----- Plata CASS from drStatePlata with cod 432
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "432"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        ' CASS follows the same three-part sum and subtracts the exempt CASS.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) +
                                ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc")) +
                                ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        '----- Plata somaj from drStatePlata with cod 481
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "481"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        ' Codes 481 and 482 are declared with zero amounts but still add to the total.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        '----- Plata angajator accidente de munca 2502
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "482"
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        '----- Plata CAS in constructii
        If Constructii Then
            ' Only construction companies declare 483, taken from the construction CAS total, and
            ' 484 with zero amounts.
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "483"
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            totalPlataA += CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
            '----- Plata CAS si in constructii acciden muncă
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "484"
            drD112New("A_codBugetar") = "20A470600X"
            drD112New("A_datorat") = 0
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = 0
            totalPlataA += CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If
        '----- Plata CAM
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAngajatorA_480 = drD112New
        drD112New("A_codOblig") = "480"
        drD112New("A_codBugetar") = "20470300XX"
        ' CAM due sums the regular and the construction CAM of the statement; the row is also kept
        ' in drAngajatorA_480.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        '----- Plata Fond boli profesionale
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Codes 458 and 459 are zero-filled rows that still count in totalPlata_A.
        drD112New("A_codOblig") = "458"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        '----- Plata Fond risc
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "459"
        drD112New("A_codBugetar") = "5503XXXXXX"
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = 0
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        '---
        drSecţiunea_Angajator("totalPlata_A") = totalPlataA
    End Sub

    ''' <summary>
    ''' Fills angajatorB with head counts and the gross salary base of the statement.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()
        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)

        ' B_cnp is employees minus pensioners, e.g. 10 and 2 give 8, while B_sanatate and B_sal
        ' use the full count.
        drD112New("B_cnp") = (CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari")))
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati"))

        Dim nrCasSom As Integer = 0
        ' B_pensie counts calculation rows with positive CAS, positive construction CAS or any
        ' non-zero LSC CAS; every row is examined, including those the employee loop later skips.
        For Each drCSP As DataRow In dtCalculStat.Rows
            If CInt(drCSP("CalculStatPlata_aCAS")) > 0 OrElse
               CInt(drCSP("CalculStatPlata_aCAScons")) > 0 OrElse
               ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) <> 0 Then
                nrCasSom += 1
            End If
        Next

        drD112New("B_pensie") = nrCasSom

        ' Gross salaries add realized income, IndS, the previous statement's STC income and the
        ' current LSC income.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) +
                                     CInt(drStatPlata("StatePlata_IndS")) +
                                    ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC")) +
                                    ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))
        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))

        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Fills angajatorC1 from a whitespace-separated list of three income figures and the rounded
    ''' CM CAS base; the other C1 columns are fixed at 0.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)
        ' The list needs at least three integer tokens; e.g. "5000 300 0" gives C1_11 5000, C1_21
        ' 300, C1_31 0 and C1_T1 5300. Fewer tokens make the index throw, and an empty token makes
        ' CInt throw.
        Dim venituri As String() = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split

        drD112New("C1_11") = CInt(venituri(0))
        ' C1_12 and C1_T2 both hold the rounded CM CAS base; C1_T3 takes the statement's sCAS.
        drD112New("C1_12") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_13") = 0

        drD112New("C1_21") = CInt(venituri(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(venituri(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        drD112New("C1_T1") = CInt(venituri(0)) + CInt(venituri(1)) + CInt(venituri(2))
        drD112New("C1_T2") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Fills angajatorC2 from five whitespace-separated lists in the statement row: case counts, S
    ''' days, F days, S indemnities and F indemnities. Position k of every list belongs to the same
    ''' certificate category.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()
        'prima coloana
        Dim nrCazuri As String() = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split
        ' Each list must hold at least eight integer tokens or the index or CInt throws.
        Dim nrCaz0 As Integer = CInt(nrCazuri(0))
        Dim nrCaz1 As Integer = CInt(nrCazuri(1))
        Dim nrCaz2 As Integer = CInt(nrCazuri(2))
        Dim nrCaz3 As Integer = CInt(nrCazuri(3))
        Dim nrCaz4 As Integer = CInt(nrCazuri(4))
        Dim nrCaz5 As Integer = CInt(nrCazuri(5))
        Dim nrCaz6 As Integer = CInt(nrCazuri(6))
        Dim nrCaz7 As Integer = CInt(nrCazuri(7))

        'a doua coloana
        Dim zileS As String() = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        Dim nrZileS0, nrZileS1, nrZileS2, nrZileS3, nrZileS4, nrZileS5, nrZileS6, nrZileS7 As Integer
        nrZileS0 = CInt(zileS(0))
        nrZileS1 = CInt(zileS(1))
        nrZileS2 = CInt(zileS(2))
        nrZileS3 = CInt(zileS(3))
        nrZileS4 = CInt(zileS(4))
        nrZileS5 = CInt(zileS(5))
        nrZileS6 = CInt(zileS(6))
        nrZileS7 = CInt(zileS(7))

        'a treia coloana
        Dim zileF As String() = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        Dim nrZileF0, nrZileF1, nrZileF2, nrZileF3, nrZileF4, nrZileF5, nrZileF6, nrZileF7 As Integer
        nrZileF0 = CInt(zileF(0))
        nrZileF1 = CInt(zileF(1))
        nrZileF2 = CInt(zileF(2))
        nrZileF3 = CInt(zileF(3))
        nrZileF4 = CInt(zileF(4))
        nrZileF5 = CInt(zileF(5))
        nrZileF6 = CInt(zileF(6))
        nrZileF7 = CInt(zileF(7))

        'a patra coloana
        Dim indS As String() = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        Dim indemnizatieS0, indemnizatieS1, indemnizatieS2, indemnizatieS3, indemnizatieS4, indemnizatieS5, indemnizatieS6, indemnizatieS7 As Integer
        indemnizatieS0 = CInt(indS(0))
        indemnizatieS1 = CInt(indS(1))
        indemnizatieS2 = CInt(indS(2))
        indemnizatieS3 = CInt(indS(3))
        indemnizatieS4 = CInt(indS(4))
        indemnizatieS5 = CInt(indS(5))
        indemnizatieS6 = CInt(indS(6))
        indemnizatieS7 = CInt(indS(7))

        'a cincea coloana
        Dim indF As String() = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        Dim indemnizatieF0, indemnizatieF1, indemnizatieF2, indemnizatieF3, indemnizatieF4, indemnizatieF5, indemnizatieF6, indemnizatieF7 As Integer
        indemnizatieF0 = CInt(indF(0))
        indemnizatieF1 = CInt(indF(1))
        indemnizatieF2 = CInt(indF(2))
        indemnizatieF3 = CInt(indF(3))
        indemnizatieF4 = CInt(indF(4))
        indemnizatieF5 = CInt(indF(5))
        indemnizatieF6 = CInt(indF(6))
        indemnizatieF7 = CInt(indF(7))

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Each category block takes its count, S plus F days, S days, F days and both indemnities;
        ' e.g. 2 cases, 5 S days and 10 F days give C2_11 2, C2_12 15, C2_13 5 and C2_14 10.
        drD112New("C2_11") = nrCaz0
        drD112New("C2_12") = nrZileS0 + nrZileF0
        drD112New("C2_13") = nrZileS0
        drD112New("C2_14") = nrZileF0
        drD112New("C2_15") = indemnizatieS0
        drD112New("C2_16") = indemnizatieF0

        ' Position 5 feeds the C2_11x block and position 6 the C2_21x block, out of list order.
        drD112New("C2_111") = nrCaz5
        drD112New("C2_112") = nrZileS5 + nrZileF5
        drD112New("C2_113") = nrZileS5
        drD112New("C2_114") = nrZileF5
        drD112New("C2_115") = indemnizatieS5
        drD112New("C2_116") = indemnizatieF5

        drD112New("C2_21") = nrCaz1
        drD112New("C2_22") = nrZileS1 + nrZileF1
        drD112New("C2_23") = nrZileS1
        drD112New("C2_24") = nrZileF1
        drD112New("C2_25") = indemnizatieS1
        drD112New("C2_26") = indemnizatieF1

        drD112New("C2_211") = nrCaz6
        drD112New("C2_212") = nrZileS6 + nrZileF6
        drD112New("C2_213") = nrZileS6
        drD112New("C2_214") = nrZileF6
        drD112New("C2_215") = indemnizatieS6
        drD112New("C2_216") = indemnizatieF6

        ' For positions 2, 3, 4 and 7 only the F days and F indemnity are written beside the day
        ' totals; their S parts appear only inside those totals.
        drD112New("C2_31") = nrCaz2
        drD112New("C2_32") = nrZileS2 + nrZileF2
        '-----------------------------------
        drD112New("C2_34") = nrZileF2
        drD112New("C2_36") = indemnizatieF2

        drD112New("C2_41") = nrCaz3
        drD112New("C2_42") = nrZileS3 + nrZileF3
        ' Position 7 fills the "a" variant of block 4.
        drD112New("C2_41a") = nrCaz7
        drD112New("C2_42a") = nrZileS7 + nrZileF7
        '----------------------------------------------------------------------------------
        drD112New("C2_44") = nrZileF3
        drD112New("C2_44a") = nrZileF7
        drD112New("C2_46") = indemnizatieF3
        drD112New("C2_46a") = indemnizatieF7


        drD112New("C2_51") = nrCaz4
        drD112New("C2_52") = nrZileS4 + nrZileF4
        drD112New("C2_54") = nrZileF4

        drD112New("C2_56") = indemnizatieF4
        ' C2_T6 totals the F indemnities of positions 0 to 4 and 7; positions 5 and 6 are not
        ' included.
        drD112New("C2_T6") = indemnizatieF0 + indemnizatieF1 + indemnizatieF2 + indemnizatieF3 + indemnizatieF4 + indemnizatieF7

        ' C2_10 and C2_140 carry the statement's IndF total, not a sum of the lists.
        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        drD112New("C2_140") = drD112New("C2_10")
        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds one angajatorC3 row with every amount set to 0.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C3()

        drD112New = dsD112.Tables("angajatorC3").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("C3_11") = 0
        drD112New("C3_12") = 0
        drD112New("C3_13") = 0
        drD112New("C3_14") = 0

        drD112New("C3_21") = 0
        drD112New("C3_22") = 0
        drD112New("C3_23") = 0
        drD112New("C3_24") = 0

        drD112New("C3_31") = 0
        drD112New("C3_32") = 0
        drD112New("C3_33") = 0
        drD112New("C3_34") = 0

        drD112New("C3_41") = 0
        drD112New("C3_42") = 0
        drD112New("C3_43") = 0
        drD112New("C3_44") = 0
        drD112New("C3_total") = 0
        drD112New("C3_suma") = 0
        dsD112.Tables("angajatorC3").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Fills angajatorC4 with the CAM base and CAM due, each the sum of the regular and the
    ''' construction part, and keeps the row in drAngajatorC4.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C4()
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAngajatorC4 = drD112New

        drD112New("C4_baza") = CInt(drStatPlata("StatePlata_BazaCAM")) + CInt(drStatPlata("StatePlata_BazaCAMconstr"))
        drD112New("C4_ct") = CInt(drStatPlata("StatePlata_sCAM")) + CInt(drStatPlata("StatePlata_sCAMconstr"))
        dsD112.Tables("angajatorC4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds an angajatorC5 row holding only the values setDataRowNonNull gives it.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)
        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Writes one F1 row for each IPV row of company type 20 and one F2 row for each of type 21;
    ''' other types are ignored. The previous statement's row with the same company id supplies the
    ''' STC part.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)

        For Each drIPVS As DataRow In dtIPVSocietati.Rows
            Dim drIPVantS As DataRow = Nothing
            ' Without a matching previous row a new detached row is used, whose IPV_IPVstc is null
            ' and is read through getIntegerValue.
            If dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPVS("IPV_IdSocietate")).Length > 0 Then
                drIPVantS = dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPVS("IPV_IdSocietate"))(0)
            Else
                drIPVantS = dtIPVantSocietati.NewRow
            End If


            If drIPVS("Societati_IdObiectTipuri") = 20 Then
                'F1
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                ' F1_suma includes the exempt tax, which is then subtracted, so F1_deplata equals
                ' IPV plus STC plus LSC; e.g. IPV 800, exempt 100, STC 30 and LSC 0 give 930 and
                ' 830. F2 follows the same rule.
                drD112New("F1_suma") = drIPVS("IPV_IPV") + drIPVS("IPV_IPVscutit") +
                                        ist.getIntegerValue(drIPVantS("IPV_IPVstc")) +
                                        ist.getIntegerValue(drIPVS("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = drIPVS("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf drIPVS("Societati_IdObiectTipuri") = 21 Then
                'F2
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F2_cif") = drIPVS("Societati_CIF")
                ' F2_id is the constant "1" on every F2 row.
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = drIPVS("IPV_IPV") + drIPVS("IPV_IPVscutit") +
                                        ist.getIntegerValue(drIPVantS("IPV_IPVstc")) +
                                        ist.getIntegerValue(drIPVS("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = drIPVS("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If

        Next
    End Sub

#Region "Sectiunea Asigurat"
    ''' <summary>
    ''' Creates the asigurat row for the current employee from the personnel row and the chosen
    ''' contract, sets dataAng and dataSf through SetAsiguratCASS, and keeps the row in drAsigurat
    ''' and drD112SectAng for later sections. nrcrt must already be increased; Timp_E3 starts at 0
    ''' and is set or increased by Secţiunea_Asigurat_E123.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow, ByVal drCIM As DataRow)
        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)
        drAsigurat = drD112SectAng
        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")
        drD112SectAng("idAsig") = nrcrt
        drD112SectAng("cisAsig") = DBNull.Value
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")
        drD112SectAng("cnpAnt") = DBNull.Value
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value
        ' Fills dataAng and dataSf on this row from the timesheet history of the employee.
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)

        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")

        drD112SectAng("asigCI") = "1"
        '1-Nu sunt banii facuți pensionar
        '2-Ei sunt facuți pensuionar
        If drCSP("CalculStatPlata_Pensionar") Then
            ' asigSO is 2 for pensioners and 1 otherwise.
            drD112SectAng("asigSO") = 2
        Else
            drD112SectAng("asigSO") = 1
        End If

        'Daca are IPV atunci 05
        'Nu are IPV atunci 07
        If CInt(drCSP!CalculStatPlata_PlataIPV) = 0 Then
            ' With no IPV payment code, construction-exempt employees get 7 and others null; the
            ' main loop may remove the 7 again when no construction CAS is declared. Otherwise the
            ' payment code itself is written.
            If drCSP!CalculStatPlata_AsigScutConstr Then drD112SectAng("asigScu") = 7 Else drD112SectAng("asigScu") = DBNull.Value
        Else
            drD112SectAng("asigScu") = drCSP!CalculStatPlata_PlataIPV
        End If

        '-------asigExc=1 daca elementul CalculStatPlata!CalculStatPlata_ScutireOUG0417 este True
        Select Case DataStat
            ' Three periods: before the first cutoff the OUG flag decides asigExc, in the middle
            ' period asigExc is null, and from the last cutoff the contract's exemption code
            ' decides both asigExc and motivExc.
            Case Is < #01/01/2020#
                If drCSP!CalculStatPlata_ScutireOUG0417 Then
                    drD112SectAng("asigExc") = 1
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case #01/01/2020# To #07/31/2022#
                drD112SectAng("asigExc") = DBNull.Value
            Case Is >= #08/01/2022#
                ' A non-empty xTipSalExcPlataCS_Cod on the chosen contract sets asigExc 1 and
                ' motivExc to that code as an integer.
                If ist.getStringValue(drCIM("xTipSalExcPlataCS_Cod")) <> "" Then
                    drD112SectAng("asigExc") = 1
                    drD112SectAng("motivExc") = ist.getIntegerValue(drCIM("xTipSalExcPlataCS_Cod"))
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                    drD112SectAng("motivExc") = DBNull.Value
                End If
        End Select


        '-------
        drD112SectAng("Timp_E3") = 0

        ' Payment flags and the nerezident and pilon2 flags are null on every asigurat row.
        drD112SectAng("plata_CAS") = DBNull.Value
        drD112SectAng("plata_CASS") = DBNull.Value
        drD112SectAng("plata_CAM") = DBNull.Value
        drD112SectAng("bifa_plataNerezident") = DBNull.Value
        drD112SectAng("bifa_pilon2") = DBNull.Value
        ' asigurat_Id repeats idAsig; child rows carry the same value to point at this row.
        drD112SectAng("asigurat_Id") = nrcrt

        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub

    ''' <summary>
    ''' Derives dataAng and dataSf from the monthly MatrixPontaj rows between the base contract's
    ''' start and dataStat. A month whose OreCCC plus OreCFS equals OreNorm counts as fully on
    ''' leave, and the first such month of a run sets dataSf to its Data. The next month not fully
    ''' on leave sets dataAng to its first day whose z code is not CC, CFS or empty, and clears
    ''' dataSf.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, ByVal dataStat As Date)
        ' The base contract row supplies the starting dataAng; its DataIni must convert to a date.
        Dim CMBAZAACT = iscom.GetCMBazaActual(dataStat, IdSalariat)
        Dim dataAng, dataSf As Date
        dataAng = CDate(CMBAZAACT("DataIni"))
        ' Rows are ordered by data so runs of full-leave months are seen in sequence.
        Dim sql As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & ist.GetDateForSQL(dataStat) & "'  AND data >= '" & ist.GetDateForSQL(dataAng) & "'" & " ORDER BY data"
        Dim dtPontaj = ist.GetTableFromSelect(sql)
        ' regula is True while the employee counts as active and False inside a run of full-leave
        ' months.
        Dim regula As Boolean = True 'True cu angajare
        For Each dr As DataRow In dtPontaj.Rows
            If ist.getIntegerValue(dr("OreCCC")) + ist.getIntegerValue(dr("OreCFS")) = ist.getIntegerValue(dr("OreNorm")) Then
                ' Only the first full-leave month of a run sets dataSf; later ones in the same run
                ' keep it.
                If regula Then
                    regula = False
                    dataSf = dr("Data")
                End If
            Else
                If Not regula Then
                    regula = True
                    Dim ZiCCC As String = ""
                    ' Days 1 to 31 map to columns z01 to z31; e.g. if z01 to z04 hold CC and z05
                    ' holds another code, dataAng becomes day 5 of that month.
                    For i = 1 To 31
                        If i < 10 Then ZiCCC = "0" & i.ToString Else ZiCCC = i.ToString
                        If ist.getStringValue(dr("z" & ZiCCC)) <> "CC" AndAlso ist.getStringValue(dr("z" & ZiCCC)) <> "CFS" AndAlso ist.getStringValue(dr("z" & ZiCCC)) <> "" Then
                            dataAng = New Date(CDate(dr("Data")).Year, CDate(dr("Data")).Month, i)
                            Exit For
                        End If
                    Next
                    ' Date.MinValue has year 1, which the test below turns into a null dataSf.
                    dataSf = Date.MinValue
                End If
            End If
        Next

        ' Both dates are written as short date strings in the current culture; a dataSf never set
        ' keeps the default Date, also of year 1, so it ends up null too.
        drD112New("dataAng") = dataAng.ToShortDateString
        If dataSf.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
        Else
            drD112New("dataSf") = dataSf.ToShortDateString
        End If
    End Sub
    ''' <summary>
    ''' Adds a coAsigurati row for a dependant flagged as co-insured whose DataStop is empty or not
    ''' before the interval start, and returns True only when the row was added. Relationship 7
    ''' becomes S and 8 becomes P; any other relationship adds a message to m and returns False.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean
        Dim esteCauta As Boolean
        If CBool(drPI("coasigurat")) And (IsDBNull(drPI("DataStop")) OrElse CDate(drPI("DataStop")) >= intervalStat.PrimaZi) Then
            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)
            Select Case CInt(drPI("IdSalTipPersIntr"))
                Case 7
                    drD112New("tip") = "S"
                Case 8
                    drD112New("tip") = "P"
                Case Else
                    m = m & vbCrLf & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                    esteCauta = False
                    Return esteCauta
            End Select
            ' Triple and double spaces are collapsed before the split. The first word becomes the
            ' surname and the second the first name. A one-word Denumire leaves prenume empty, and
            ' words after the second are dropped.
            Dim numePrenume As String() = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" ")
            drD112New("cnp") = drPI("CNP")
            drD112New("nume") = numePrenume(0)
            drD112New("prenume") = If(numePrenume.Length > 1, numePrenume(1), "")
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("coAsigurati").Rows.Add(drD112New)
            esteCauta = True
        Else
            esteCauta = False
        End If
        Return esteCauta
    End Function

    ''' <summary>
    ''' Creates the asiguratA row for an employee without sick days, STC or LSC and keeps it in
    ''' drAsiguratA. It converts days to hours with the employee's norm and, for non-construction
    ''' companies, computes the minimum-base values A_11P to A_14P and the differences A_12D and
    ''' A_14D.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        Dim dataSchConstr2018 As Date
        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratA = drD112New

        ' Construction-exempt employees get insured type 25, and an earlier dataAng on their
        ' asigurat row is moved forward to the fixed date built on the next line.
        If drCSP("CalculStatPlata_AsigScutConstr") Then   '19.12
            drD112New("A_1") = 25
            dataSchConstr2018 = New Date(2019, 1, 1)
            If CDate(drD112SectAng("dataAng")) < dataSchConstr2018 Then drD112SectAng("dataAng") = dataSchConstr2018.ToShortDateString
        Else
            ' Otherwise the type is the second space-separated token of codTipAsigurat, trimmed; a
            ' value with no space makes the index throw.
            drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If
        drD112New("A_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")
        If drCSP("CalculStatPlata_Pensionar") Then drD112New("A_2") = 1 Else drD112New("A_2") = 0
        ' A norm of 8 is written as N and any other as P plus the hours, e.g. P4; A_4 is always 8.
        Dim normaOre As Integer = drCSP("CalculStatPlata_NormaOre")
        If normaOre = 8 Then
            drD112New("A_3") = "N"
        Else
            drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End If
        drD112New("A_4") = 8
        ' A_5 adds realized income, exempt income and the CM CAM base.
        drD112New("A_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))

        ' Null day counts are written back as 0 into the payroll row itself, so later sections
        ' reading the same row also see 0.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim NZLOREP8 As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        'daca este intrerupere continuatata normata d_NrOreI
        Dim d_NrOreI As Integer
        Dim d_NrOreI_S As Integer
        Dim d_NrOreI_F As Integer
        Dim OreCFS As Integer
        Dim OreCCC As Integer
        Dim OreCMV As Integer
        ' A_6 is worked hours without overtime, plus ZileCO times the norm, plus NrZileS times the
        ' norm; e.g. 168 hours, 8 overtime hours, 2 ZileCO, 0 NrZileS and norm 8 give 176.
        d_NrOreI = drCSP("CalculStatPlata_OreRealizate")
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        d_NrOreI = d_NrOreI - OreSupZN - OreSupZL
        d_NrOreI_S = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        d_NrOreI_F = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreCFS = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreCCC = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreCMV = CInt(drCSP("CalculStatPlata_NrZileCCC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreCTR As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        drD112New("A_6") = d_NrOreI + d_NrOreI_F + d_NrOreI_S
        ' A_7 sums NrZileF, NrZileCFS, NrZileCCC and NrZileSTC, each times the norm.
        drD112New("A_7") = OreCFS + OreCCC + OreCMV + oreCTR
        Dim sumZL As String = CStr(drCSP("CalculStatPlata_Denumire"))
        ' A_8 turns A_6 back into days with CInt rounding, e.g. 176 / 8 gives 22; a norm of 0
        ' makes this conversion fail.
        drD112New("A_8") = CInt(CInt(drD112New("A_6")) / CInt(drCSP("CalculStatPlata_NormaOre")))
        ' Pensioners get A_9 0; others get realized plus exempt income plus IndS.
        If CBool(drCSP("CalculStatPlata_Pensionar")) Then
            drD112New("A_9") = 0
        Else
            drD112New("A_9") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
        End If
        ' A_11 and A_13 both hold realized plus exempt income; A_12 is CASS plus exempt CASS and
        ' A_14 is CAS plus construction CAS.
        drD112New("A_11") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
        drD112New("A_12") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit"))
        drD112New("A_13") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
        drD112New("A_14") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))

        If Not Constructii Then
            ' The threshold is iscom.pSalMin scaled by A_8 over the working days of the month;
            ' e.g. 2000 with A_8 11 and 22 working days gives 1000.
            Dim aCas12_11 = ist.RotRON(iscom.pSalMin * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare)
            ' When A_13 is below the threshold A_13P holds it; e.g. A_13 800 gives A_13P 1000,
            ' A_14P 250 at a paCAS of 25, and with A_14 200 the difference A_14D is 50. At or
            ' above it, A_13P, A_14P and A_14D are 0.
            If drD112New("A_13") < aCas12_11 Then
                drD112New("A_13P") = aCas12_11
            Else
                drD112New("A_13P") = 0
            End If
            drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)
            ' The CASS side applies the same rule with A_11, A_12 and paCASS.
            If drD112New("A_11") < aCas12_11 Then
                drD112New("A_11P") = aCas12_11
            Else
                drD112New("A_11P") = 0
            End If
            drD112New("A_12P") = ist.RotRON(drD112New("A_11P") * iscom.paCASS / 100)
            If drD112New("A_14P") > 0 Then
                drD112New("A_14D") = drD112New("A_14P") - drD112New("A_14")
            Else
                drD112New("A_14D") = 0
            End If
            If drD112New("A_12P") > 0 Then
                drD112New("A_12D") = drD112New("A_12P") - drD112New("A_12")
            Else
                drD112New("A_12D") = 0
            End If
        End If
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratA").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' For construction companies only, writes asiguratA1 with i columns from realized income,
    ''' aCASS and aCAS and f columns from exempt income, exempt CASS and construction CAS, and keeps
    ''' it in drAsiguratA1. It must follow Secţiunea_Asigurat_A because it overwrites threshold
    ''' columns of drAsiguratA.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(ByVal drCSP As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratA1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratA1 = drD112New
            drD112New("A_5i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            drD112New("A_5f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            drD112New("A_11i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            drD112New("A_11f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            drD112New("A_12i") = CInt(drCSP("CalculStatPlata_aCASS"))
            drD112New("A_12f") = CInt(drCSP("CalculStatPlata_aCASSscutit"))
            drD112New("A_13i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            drD112New("A_13f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            drD112New("A_14i") = CInt(drCSP("CalculStatPlata_aCAS"))
            ' A_14f is the construction CAS that the main loop reads to decide whether asigScu 7
            ' is kept.
            drD112New("A_14f") = CInt(drCSP("CalculStatPlata_aCAScons"))

            drD112New("SalBrut_A") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))

            ' Every P base here is 0, and the P contributions are derived from those bases with
            ' paCASS, paCAS and paCAScons.
            If Constructii Then
                drD112New("A_13iP") = 0
            Else
                drD112New("A_13iP") = 0
            End If
            drD112New("A_11iP") = 0
            If Constructii Then
                drD112New("A_12iP") = ist.RotRON(drD112New("A_11iP") * iscom.paCASS / 100)
            Else
                drD112New("A_12iP") = 0
            End If
            drD112New("A_14iP") = ist.RotRON(drD112New("A_13iP") * iscom.paCAS / 100)

            ' Each i and f pair of P columns is summed into the matching A_13P, A_11P, A_12P or
            ' A_14P of the A row, replacing what Secţiunea_Asigurat_A left there.
            If Constructii Then
                drD112New("A_13fP") = 0
                drAsiguratA("A_13P") = drD112New("A_13iP") + drD112New("A_13fP")
            Else
                drD112New("A_13fP") = 0
            End If
            If Constructii Then
                drD112New("A_11fP") = 0
                drAsiguratA("A_11P") = drD112New("A_11iP") + drD112New("A_11fP")
            Else
                drD112New("A_11fP") = 0
            End If
            If Constructii Then
                drD112New("A_12fP") = ist.RotRON(drD112New("A_11fP") * iscom.paCASS / 100)
                drAsiguratA("A_12P") = drD112New("A_12iP") + drD112New("A_12fP")
            Else
                drD112New("A_12fP") = 0
            End If
            If Constructii Then
                drD112New("A_14fP") = ist.RotRON(drD112New("A_13fP") * iscom.paCAScons / 100)
                drAsiguratA("A_14P") = drD112New("A_14iP") + drD112New("A_14fP")
            Else
                drD112New("A_14fP") = 0
            End If
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratA1").Rows.Add(drD112New)

        End If

    End Sub

    ''' <summary>
    ''' Writes up to three asiguratB1 rows: a regular row, a row for the previous month's STC days
    ''' (type 32) and a row for LSC days (type 31 or 39). It first zeroes the per-employee
    ''' accumulators and then adds to them, which is why it must precede B4 and B41.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim tip_pensionar As Boolean = False
        ' As in section A, null S and F day counts are stored back as 0 in the payroll row.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim NZLOREP8 As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        'daca este intrerupere continuatata normata
        Dim d_NrOreI As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        d_NrOreI = d_NrOreI - OreSupZN - OreSupZL

        Dim d_NrOreI_S As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim d_NrOreI_F As Integer
        Dim OreCFS As Integer
        Dim OreCCC As Integer

        d_NrOreI_F = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreCFS = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreCCC = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreLSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreTOTALI As Integer = d_NrOreI + d_NrOreI_F + d_NrOreI_S
        ' Zeroing here keeps the previous employee's amounts out of this employee's B4 row.
        bazaSomajB4_3 = 0
        bazaCassB4_5 = 0
        bazaCasB4_7 = 0
        bazaCASB4_21 = 0
        bazaCASB4_22 = 0
        bazaCASB4_23 = 0
        CASB4_25 = 0
        CASB4_26 = 0
        CASB4_27 = 0
        B4_2 = 0
        ' The regular row is written when there are sick days, or with none when hours and income
        ' are both positive or both zero; hours without income, or income without hours, give no
        ' regular row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTOTALI > 0 AndAlso
                                                            CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0) OrElse (
                                                                CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTOTALI = 0 AndAlso
                                                            CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drAsiguratB1 = drD112New
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then   'asigScuConst3=1
                drD112New("B1_1") = 25
            Else
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            drD112New("B1_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")
            ' tip_pensionar is True for non-pensioners; only they get B1_10 filled and added to
            ' bazaSomajB4_3.
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                tip_pensionar = False
            Else
                drD112New("B1_2") = 0
                tip_pensionar = True
            End If
            Dim normaOre As Integer = drCSP("CalculStatPlata_NormaOre")
            If normaOre = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If
            drD112New("B1_4") = 8
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
            drD112New("B1_6") = oreTOTALI
            ' B1_7 sums NrZileF, NrZileCFS and NrZileSTC of the current row, each times the norm.
            drD112New("B1_7") = OreCFS + OreCCC + oreSTC
            drD112New("B1_8") = 0  '-Drept indemnizatie
            drD112New("B1_9") = 0  '-Drept indemnizatie 

            If tip_pensionar Then
                drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            ' B1_15 is worked days: hours without overtime over the norm, rounded by CInt.
            drD112New("B1_15") = CInt(d_NrOreI / CInt(drCSP("CalculStatPlata_NormaOre")))
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
        tip_pensionar = False
        ' The STC row reads the previous month's calculation row: its VenitSTC goes into B1_17 and
        ' bazaCassB4_5, and for non-pensioners into B1_10 and bazaSomajB4_3.
        If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            tip_pensionar = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drAsiguratB1 = drD112New
            drD112New("B1_1") = 32
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                tip_pensionar = False
            Else
                drD112New("B1_2") = 0
                tip_pensionar = True
            End If

            Dim normaOre As Integer = drCSP("CalculStatPlata_NormaOre")
            If normaOre = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If

            drD112New("B1_4") = 8
            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0
            drD112New("B1_8") = 0  '-Drept indemnizatie
            drD112New("B1_9") = 0  '-Drept indemnizatie 
            If tip_pensionar Then
                drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = 0
            drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            bazaCassB4_5 += drD112New("B1_17") ' ongoing_sickleave 
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
        tip_pensionar = False
        ' The LSC row's type depends on the statement date: 31 before the cutoff, 39 from it.
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            tip_pensionar = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drAsiguratB1 = drD112New
            If DataStat < #10/01/2020# Then
                drD112New("B1_1") = 31
            ElseIf DataStat >= #10/01/2020# Then
                drD112New("B1_1") = 39
            End If

            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                tip_pensionar = False
            Else
                drD112New("B1_2") = 0
                tip_pensionar = True
            End If

            Dim normaOre As Integer = drCSP("CalculStatPlata_NormaOre")
            If normaOre = 8 Then
                drD112New("B1_3") = "N"
            Else
                drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End If

            drD112New("B1_4") = 8
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B1_6") = 0
            drD112New("B1_7") = oreLSC
            drD112New("B1_8") = oreLSC  '-Drept indemnizatie
            ' B1_7 and B1_8 are LSC days times the norm and B1_9 the days, which add to B4_2; e.g.
            ' 3 days at norm 8 give 24, 24 and 3.
            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC")) '-Drept indemnizatie
            B4_2 += drD112New("B1_9")
            If tip_pensionar Then
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            ' Only type 39 adds the LSC base to bazaCASB4_23 and the LSC CAS to CASB4_27, which B4
            ' subtracts in B4_29 and B4_30.
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            End If
            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            bazaCassB4_5 += drD112New("B1_17") ' ongoing_sickleave 
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' Writes asiguratB2 with days worked plus ZileCO and, when that count is not 0, the income
    ''' base, which is also added to bazaCassB4_5 for B4.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("B2_1") = DBNull.Value
        Dim d_NrOreI As Integer = drCSP("CalculStatPlata_OreRealizate")

        '------------------------------------------
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        d_NrOreI = d_NrOreI - OreSupZN - OreSupZL
        '---------------------------------------------------

        drD112New("B2_2") = CInt(d_NrOreI / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")
        drD112New("B2_3") = DBNull.Value
        drD112New("B2_4") = DBNull.Value
        ' B2_2 above is hours without overtime over the norm, rounded by CInt, plus ZileCO, e.g.
        ' 160 / 8 + 2 gives 22; only when it is 0 does B2_5 stay null and nothing add to
        ' bazaCassB4_5.
        If drD112New("B2_2") = 0 Then
            drD112New("B2_5") = DBNull.Value
        Else
            drD112New("B2_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            bazaCassB4_5 += drD112New("B2_5")
        End If
        drD112New("B2_6") = DBNull.Value
        drD112New("B2_7") = DBNull.Value
        drD112New("B2_6i") = DBNull.Value
        drD112New("B2_6f") = DBNull.Value
        drD112New("B2_7i") = DBNull.Value
        drD112New("B2_7f") = DBNull.Value

        drD112New("B2_5P") = 0
        drD112New("B2_6P") = DBNull.Value
        drD112New("B2_7P") = DBNull.Value

        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Writes asiguratB3 with the month's sick-leave days, the CM CAS base and the indemnities IndS
    ''' and IndF; the remaining columns are 0.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("B3_1") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_2") = 0  '-Drept indemnizatie 
        drD112New("B3_3") = 0   '-Drept indemnizatie
        drD112New("B3_4") = 0   '-Drept indemnizatie
        drD112New("B3_5") = 0
        drD112New("B3_6") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_7") = CInt(drCSP("CalculStatPlata_BazaCAScm"))
        drD112New("B3_8") = 0
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0
        drD112New("B3_12") = CInt(drCSP("CalculStatPlata_IndS")) ' - Drept indemnizatie
        drD112New("B3_13") = CInt(drCSP("CalculStatPlata_IndF"))
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB3").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Writes asiguratB4, the insured person's contribution bases and amounts for a month with sick
    ''' days, STC or LSC, and keeps it in drAsiguratB4 for B41. It reads the accumulators filled by
    ''' B1 and B2 for this employee, so those must run first.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim denSalM As String = CStr(drCSP("CalculStatPlata_Denumire"))
        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New
        Dim d_NrOreI As Integer = drCSP("CalculStatPlata_OreRealizate")
        '----
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        d_NrOreI = d_NrOreI - OreSupZN - OreSupZL
        '----

        drD112New("B4_1") = d_NrOreI / drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")
        ' B4_2, B4_3 and B4_5 take the LSC days and the bases gathered by B1 and B2.
        drD112New("B4_2") = B4_2
        drD112New("B4_3") = bazaSomajB4_3
        drD112New("B4_5") = bazaCassB4_5
        ' B4_6 adds CASS, exempt CASS, LSC CASS and the previous month's STC CASS.
        drD112New("B4_6") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) +
                            ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
        ' B4_7 adds realized and exempt income, the CM CAS base and bazaCasB4_7.
        drD112New("B4_7") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
            CInt(drCSP("CalculStatPlata_BazaCAScm")) + bazaCasB4_7
        drD112New("B4_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))

        ' B4_18 carries LSC income only for statements before the cutoff, and B4_20 below takes
        ' LSC CAS only when B4_18 is positive.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < #10/01/2020# Then
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

        Else
            drD112New("B4_18") = 0
        End If
        ' B4_29 removes from B4_7 the bases declared separately, e.g. B4_7 3000 with bazaCASB4_23
        ' 500 and bazaCASB4_21 0 gives 2500; B4_30 does the same for CAS with CASB4_25 and
        ' CASB4_27.
        drD112New("B4_29") = drD112New("B4_7") - bazaCASB4_21 - bazaCASB4_23
        drD112New("B4_21") = bazaCASB4_21
        drD112New("B4_8") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))
        drD112New("B4_19") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        Else
            drD112New("B4_20") = 0
        End If
        drD112New("B4_30") = drD112New("B4_8") - CASB4_25 - CASB4_27
        drD112New("B4_25") = CASB4_25
        ' Non-construction companies apply the same minimum threshold as section A, based on the
        ' days in B4_1; when B4_7 or B4_5 is below it, B4_7P or B4_5P holds it, and the P
        ' contributions follow with paCAS and paCASS.
        If Not Constructii Then
            Dim cas = ist.RotRON(iscom.pSalMin * CInt(drD112New("B4_1")) / intervalStat.NrZileLucratoare)
            If drD112New("B4_7") < cas Then
                drD112New("B4_7P") = cas
            Else
                drD112New("B4_7P") = 0
            End If
            drD112New("B4_8P") = ist.RotRON(drD112New("B4_7P") * iscom.paCAS / 100)
            If drD112New("B4_5") < cas Then
                drD112New("B4_5P") = cas
            Else
                drD112New("B4_5P") = 0
            End If
            drD112New("B4_6P") = ist.RotRON(drD112New("B4_5P") * iscom.paCASS / 100)
        End If
        ' B4_8D is threshold CAS minus CAS paid plus CAS on the CM base, rounded; e.g. B4_8P 250,
        ' B4_8 200 and a CM base of 100 at paCAS 25 give 75.
        If drD112New("B4_8P") > 0 Then
            drD112New("B4_8D") = ist.RotRON(drD112New("B4_8P") - drD112New("B4_8") + (CInt(drCSP("CalculStatPlata_BazaCAScm")) * iscom.paCAS / 100))
        Else
            drD112New("B4_8D") = 0
        End If
        ' B4_6D is the plain difference between threshold CASS and CASS paid.
        If drD112New("B4_6P") > 0 Then
            drD112New("B4_6D") = drD112New("B4_6P") - drD112New("B4_6")
        Else
            drD112New("B4_6D") = 0
        End If

        ' B4_14 adds realized and exempt income, the CM CAM base and LSC income.
        drD112New("B4_14") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
            CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' For construction companies only, writes asiguratB41 with i and f parts and overwrites B4_5,
    ''' B4_6, B4_7, B4_8, B4_14, B4_29, B4_30 and the P totals of drAsiguratB4 with values built
    ''' from those parts, so it must follow Secţiunea_Asigurat_B4.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratB41").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratB41 = drD112New
            ' The i side adds the previous month's STC and current LSC amounts to the realized
            ' ones; the f side holds only exempt amounts.
            drD112New("B4_5i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B4_5f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            drAsiguratB4("B4_5") = drD112New("B4_5i") + drD112New("B4_5f")

            drD112New("B4_6i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASS")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            drD112New("B4_6f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASSscutit"))
            drAsiguratB4("B4_6") = drD112New("B4_6i") + drD112New("B4_6f")

            ' The CM CAS base goes to the i side when realized income is positive and to the f
            ' side otherwise, since the nested IIf adds it only in the branches where
            ' VenitTotalRealizat is 0 or less; e.g. realized 0, exempt 3000 and a CM base of 500
            ' give B4_7i equal to STC plus LSC, and B4_7f 3500.
            drD112New("B4_7i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) + IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP("CalculStatPlata_BazaCAScm")), 0)
            drD112New("B4_7f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0,
                             IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) <= 0, CInt(drCSP("CalculStatPlata_BazaCAScm")),
                             IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0,
                             IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) <= 0, CInt(drCSP("CalculStatPlata_BazaCAScm")), 0))))
            drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")

            ' B4_29 and B4_30 are recomputed from the new totals, with B4_21 and B4_25 read back
            ' from the B4 row.
            drAsiguratB4("B4_29") = drAsiguratB4("B4_7") - drAsiguratB4("B4_21") - bazaCASB4_23


            drD112New("B4_8i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAS")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            ' B4_8f is the construction CAS that the main loop checks for asigScu 7.
            drD112New("B4_8f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAScons"))
            drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")

            drAsiguratB4("B4_30") = drAsiguratB4("B4_8") - drAsiguratB4("B4_25") - CASB4_27


            ' For construction-exempt employees the CM CAM base and LSC income go to the f side of
            ' B4_14; otherwise to the i side.
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then   '19.12
                drD112New("B4_14i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                drD112New("B4_14f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            Else
                drD112New("B4_14i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_14f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            End If
            drAsiguratB4("B4_14") = drD112New("B4_14i") + drD112New("B4_14f")

            drD112New("SalBrut_B") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))

            ' Every P base here is 0; the P contributions are derived from those bases and summed
            ' into the B4 row's P totals.
            If Constructii Then
                drD112New("B4_5iP") = 0
            Else
                drD112New("B4_5iP") = 0
            End If
            If Constructii Then
                drD112New("B4_6iP") = ist.RotRON(drD112New("B4_5iP") * iscom.paCASS / 100)
            Else
                drD112New("B4_6iP") = 0
            End If

            If Constructii Then
                drD112New("B4_7iP") = 0
            Else
                drD112New("B4_7iP") = 0
            End If
            If Constructii Then
                drD112New("B4_8iP") = 0
            Else
                drD112New("B4_8iP") = ist.RotRON(drD112New("B4_7iP") * iscom.paCAS / 100)
            End If

            drD112New("B4_5fP") = 0
            If Constructii Then drAsiguratB4("B4_5P") = drD112New("B4_5iP") + drD112New("B4_5fP")

            If Constructii Then
                drD112New("B4_6fP") = ist.RotRON(drD112New("B4_5fP") * iscom.paCASS / 100)
                drAsiguratB4("B4_6P") = drD112New("B4_6iP") + drD112New("B4_6fP")
            Else
                drD112New("B4_6fP") = 0
            End If

            If Constructii Then
                drD112New("B4_7fP") = 0
                drAsiguratB4("B4_7P") = drD112New("B4_7iP") + drD112New("B4_7fP")
            Else
                drD112New("B4_7fP") = 0
            End If
            If Constructii Then
                drD112New("B4_8fP") = ist.RotRON(drD112New("B4_7fP") * iscom.paCAScons / 100)
                drAsiguratB4("B4_8P") = drD112New("B4_8iP") + drD112New("B4_8fP")
            Else
                drD112New("B4_8fP") = 0
            End If

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB41").Rows.Add(drD112New)
        End If

    End Sub

    Private Sub Secţiunea_Asigurat_C(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratC").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("C_1") = ""
        drD112New("C_2") = ""
        drD112New("C_3") = ""
        drD112New("C_4") = ""
        drD112New("C_5") = ""
        drD112New("C_8") = ""
        drD112New("C_9") = ""
        drD112New("C_10") = ""
        drD112New("C_11") = ""
        drD112New("C_17") = ""
        drD112New("C_18") = ""
        drD112New("C_19") = ""

        dsD112.Tables("asiguratC").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Adds an asiguratD row for one medical certificate and returns problem text for m, empty when
    ''' there is none. Two combinations of code and issue date only raise a warning box, and
    ''' generation continues.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(ByVal drCM As DataRow, ByVal NumePrenume As String) As String
        Dim idtipCM As Integer = drCM("ConcediiMedicale_IdTipConcediuMedical")
        Dim DoiCM As Integer = drCM("ConcediiMedicale_CodDoi")
        ' The issue date keeps the first ten characters of its culture-formatted string and is
        ' parsed back, dropping the time part.
        Dim dataEmitere As Date = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        If idtipCM = 51 AndAlso dataEmitere < #10/30/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf &
                            "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " & vbCrLf & vbCrLf &
                            "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf &
                            "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")
        ElseIf idtipCM = 5 AndAlso DoiCM = 35 AndAlso dataEmitere > #11/02/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf &
                            "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " & vbCrLf & vbCrLf &
                            "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf &
                            "Ar fi trebuit folosit Codul de indemnizatie boala 51.")
        End If


        '-----------
        Dim msjCasa As String = ""
        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString)
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString
        ' An initial certificate leaves the reference to an initial one empty; a continuation
        ' copies the initial series, number and start date, and a blank series or number adds a
        ' message.
        If CBool(drCM("ConcediiMedicale_Initial")) Then
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString)
            drD112New("D_4") = drCM("CMInitial_Numar").ToString

            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)
            If Trim(drD112New("D_3").ToString) = "" OrElse Trim(drD112New("D_4").ToString) = "" Then
                msjCasa = msjCasa & vbCrLf & NumePrenume & vbCrLf & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If

        End If
        ' D_5 to D_7 take the first ten characters of the culture-formatted dates.
        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        ' Codes 22, 23 and 24 become 2, 3 and 4 through Mod 20 before every later code test.
        If 22 <= idtipCM AndAlso idtipCM <= 24 Then idtipCM = idtipCM Mod 20
        If idtipCM <> 9 Then
            drD112New("D_8") = DBNull.Value
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil")
        End If

        If idtipCM = 17 Then
            drD112New("D_8a") = drCM("Salariat_CNP")
        Else
            drD112New("D_8a") = DBNull.Value
        End If

        ' D_9 is a two-digit code: 4 becomes 04 and 51 stays 51.
        If idtipCM < 10 Then
            drD112New("D_9") = "0" & idtipCM.ToString
        Else
            drD112New("D_9") = idtipCM.ToString
        End If
        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")
        ' D_11 holds CodDoi only for code 6, and D_12 only for codes 5 and 51.
        If idtipCM <> 6 Then
            drD112New("D_11") = DBNull.Value
        Else
            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi"))
        End If
        If idtipCM = 5 OrElse idtipCM = 51 Then
            drD112New("D_12") = CInt(drCM("ConcediiMedicale_CodDoi"))
        Else
            drD112New("D_12") = DBNull.Value
        End If


        ' Without a medical notice number, a certificate spanning 90 days or more from PrimaZiCM
        ' to DataStop adds a message; code 12 with maladie 014 up to 183 days only shows a warning
        ' and jumps to sariPest.
        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = DBNull.Value
            Dim dataStop As Date = drCM("ConcediiMedicale_DataStop")
            Dim dataCcc As Date = drCM("ConcediiMedicale_PrimaZiCM")
            If dataStop.Subtract(dataCcc).Days >= 90 Then
                ' This test reads the certificate type straight from the row, not the mapped
                ' idtipCM.
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" Then

                    If dataStop.Subtract(dataCcc).Days >= 90 Then
                        If dataStop.Subtract(dataCcc).Days <= 183 Then
                            MsgBox("Atentie la " & NumePrenume & vbCrLf &
                               "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbCrLf &
                               "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator).Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                            GoTo sariPest
                        End If
                    End If
                End If
                msjCasa = msjCasa & vbCrLf & NumePrenume & vbCrLf &
                        "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
            End If

        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")
        End If
' Both branches above and the jump resume here to fill the day and amount columns.
sariPest:
        drD112New("D_14") = CInt(drCM("ConcediiMedicale_NrZileS"))
        drD112New("D_15") = CInt(drCM("ConcediiMedicale_NrZileF"))
        ' D_16 is S days plus F days, e.g. 5 and 10 give 15.
        drD112New("D_16") = CInt(drCM("ConcediiMedicale_NrZileS")) + CInt(drCM("ConcediiMedicale_NrZileF"))
        drD112New("D_17") = CInt(drCM("ConcediiMedicale_VenitBaza")) 'Din Grid RGCM se iau zi cu zi. 
        drD112New("D_18") = CInt(drCM("ConcediiMedicale_ZileBaza")) 'Din Grid se iau zi cu zi ptr sum vine cumulat 2 zile.
        drD112New("D_19") = CDbl(drCM("ConcediiMedicale_VenitMediu"))
        drD112New("D_20") = CInt(drCM("ConcediiMedicale_IndS"))
        drD112New("D_21") = CInt(drCM("ConcediiMedicale_IndF"))

        ' Code 15 gets RM as disease code; every other code copies xCMedMaladii_cod.
        If idtipCM = 15 Then
            drD112New("D_23") = "RM"
        Else
            drD112New("D_23") = drCM("xCMedMaladii_cod")
        End If

        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        Return msjCasa
    End Function

    ''' <summary>
    ''' Writes one E1 row for a base function or one E2 row otherwise, then E3 rows whose amounts
    ''' are added into that E1 or E2 row. With no sick days, STC or LSC a single type A E3 row is
    ''' written and the method returns; otherwise a regular type B row may follow under the same
    ''' test as B1, then one for LSC days and one for the previous month's STC days. Timp_E3 on the
    ''' asigurat row is set by the A row or summed over the B rows.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim drAsiguratE1 As DataRow = Nothing
        Dim drAsiguratE2 As DataRow = Nothing
        ' Only one of drAsiguratE1 and drAsiguratE2 is created, and every E3 row takes E3_3 from
        ' the same flag, so each += below updates the row that exists.
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratE1 = drD112New
            drD112New("E1_1") = 0
            drD112New("E1_2") = 0
            drD112New("E1_3") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
            drD112New("E1_4") = 0
            drD112New("E1_5") = 0
            drD112New("E1_6") = 0
            drD112New("E1_7") = 0
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE1").Rows.Add(drD112New)
        Else
            drD112New = dsD112.Tables("asiguratE2").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratE2 = drD112New
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE2").Rows.Add(drD112New)
        End If

        Dim d_NrOreI As Integer = drCSP("CalculStatPlata_OreRealizate")
        '------
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        d_NrOreI = d_NrOreI - OreSupZN - OreSupZL
        '------

        Dim d_NrOreI_S As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        ' These hours match the regular-row test of Secţiunea_Asigurat_B1, so both sections agree
        ' on whether a regular row exists.
        Dim d_NrOreI_F As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCFS As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim oreTOTAL As Integer = d_NrOreI + d_NrOreI_F +
                                    d_NrOreI_S
        ' Same test as the main loop's choice of section A.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "A"

            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("E3_2") = 25
            Else
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_12") = CInt(drCSP("CalculStatPlata_Deduceri"))
                ' Deductions add to E1_4, and E3_8, E3_9, E3_14 and E3_15 add to E1_1, E1_2, E1_6
                ' and E1_7, or to E2_1 to E2_4 for a non-base function.
                drAsiguratE1!E1_4 += drD112New("E3_12")
                drD112New("E3_13") = 0
            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If
            drD112New("E3_4") = "P"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = DBNull.Value
            drD112New("E3_38") = DBNull.Value
            drD112New("E3_39") = DBNull.Value
            drD112New("E3_40") = DBNull.Value
            drD112New("E3_41") = DBNull.Value
            drD112New("E3_42") = DBNull.Value
            drD112New("E3_7") = DBNull.Value '6 pass
            ' E3_8 adds realized and exempt income and both indemnities; E3_9 below adds CAS,
            ' construction CAS, CASS, exempt CASS and aSOMAJ.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_1 += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_1 += drD112New("E3_8")
            End If
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) +
            CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) +
            CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_2 += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_2 += drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_6 += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_3 += drD112New("E3_14")
            End If
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))
            ' In the A case Timp_E3 is assigned this tax, replacing its initial 0.
            drAsigurat("Timp_E3") = drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_7 += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_4 += drD112New("E3_15")
            End If

            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = DBNull.Value
            drD112New("E3_32") = DBNull.Value
            drD112New("E3_23") = DBNull.Value

            drD112New("E3_24") = DBNull.Value
            drD112New("E3_25") = DBNull.Value
            drD112New("E3_26") = DBNull.Value
            drD112New("E3_27") = DBNull.Value
            drD112New("E3_28") = DBNull.Value
            drD112New("E3_29") = DBNull.Value
            drD112New("E3_30") = DBNull.Value

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE3").Rows.Add(drD112New)

            ' Returning here keeps the B rows below from being written for an employee in the A
            ' case.
            Exit Sub
        End If

        ' Same three-way condition as the regular B1 row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTOTAL > 0 AndAlso
                                                            CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0) OrElse (
                                                                CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso oreTOTAL = 0 AndAlso
                                                            CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"

            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112New("E3_2") = 25
            Else
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_12") = CInt(drCSP("CalculStatPlata_Deduceri"))
                drAsiguratE1!E1_4 += drD112New("E3_12")
                drD112New("E3_13") = 0
            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If

            drD112New("E3_4") = "P"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = DBNull.Value
            drD112New("E3_38") = DBNull.Value
            drD112New("E3_39") = DBNull.Value
            drD112New("E3_40") = DBNull.Value
            drD112New("E3_41") = DBNull.Value
            drD112New("E3_42") = DBNull.Value
            drD112New("E3_7") = DBNull.Value '6 pass
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_1 += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_1 += drD112New("E3_8")
            End If
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) +
            CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) +
            CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_2 += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_2 += drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_6 += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_3 += drD112New("E3_14")
            End If
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))
            ' B rows add their tax to Timp_E3, so several rows accumulate into it.
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_7 += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_4 += drD112New("E3_15")
            End If

            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = DBNull.Value
            drD112New("E3_32") = DBNull.Value

            drD112New("E3_23") = DBNull.Value
            drD112New("E3_24") = DBNull.Value
            drD112New("E3_25") = DBNull.Value
            drD112New("E3_26") = DBNull.Value
            drD112New("E3_27") = DBNull.Value
            drD112New("E3_28") = DBNull.Value
            drD112New("E3_29") = DBNull.Value
            drD112New("E3_30") = DBNull.Value

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If


        ' LSC row: type 31 before the cutoff and 39 from it, as in B1.
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"

            If DataStat < #10/01/2020# Then
                drD112New("E3_2") = 31
            Else
                drD112New("E3_2") = 39
            End If

            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = 0
                drD112New("E3_12") = 0
                drD112New("E3_13") = 0
            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If

            drD112New("E3_4") = "P"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = DBNull.Value
            drD112New("E3_38") = DBNull.Value
            drD112New("E3_39") = DBNull.Value
            drD112New("E3_40") = DBNull.Value
            drD112New("E3_41") = DBNull.Value
            drD112New("E3_42") = DBNull.Value
            drD112New("E3_7") = DBNull.Value '6 pass
            drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_1 += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_1 += drD112New("E3_8")
            End If
            drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) +
            ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_2 += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_2 += drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            ' E3_14 is LSC income minus its CAS and CASS, and E3_16 also subtracts LSC tax; e.g.
            ' 1000, 250, 100 and 65 give 650 and 585.
            drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_6 += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_3 += drD112New("E3_14")
            End If
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_7 += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_4 += drD112New("E3_15")
            End If
            drD112New("E3_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
            drD112New("E3_18") = 0
            drD112New("E3_21") = 0

            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = 0
            drD112New("E3_32") = 0
            drD112New("E3_23") = 0
            drD112New("E3_24") = 0
            drD112New("E3_25") = 0
            drD112New("E3_26") = 0
            drD112New("E3_27") = 0
            drD112New("E3_28") = 0
            drD112New("E3_29") = 0
            drD112New("E3_30") = 0

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If

        ' STC row built from the previous month's calculation row: type 32, E3_4 set to A, the
        ' previous month as MM-yyyy and E3_7 70.
        If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"

            drD112New("E3_2") = 32
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = 0
                drD112New("E3_12") = 0
                drD112New("E3_13") = 0
            Else
                drD112New("E3_3") = 2
                drD112New("E3_11") = DBNull.Value
                drD112New("E3_12") = DBNull.Value
                drD112New("E3_13") = DBNull.Value
            End If
            drD112New("E3_4") = "A"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = Format(DataStatLunaAnt, "MM-yyyy")
            drD112New("E3_38") = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
            drD112New("E3_39") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_40") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
            drD112New("E3_41") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_42") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            drD112New("E3_7") = 70
            drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_1 += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_1 += drD112New("E3_8")
            End If
            drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_2 += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_2 += drD112New("E3_9")
            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_6 += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_3 += drD112New("E3_14")
            End If
            drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsiguratE1!E1_7 += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2!E2_4 += drD112New("E3_15")
            End If

            ' Net is the STC base minus its tax, e.g. 700 and 70 give 630.
            drD112New("E3_16") = drD112New("E3_14") - drD112New("E3_15")
            drD112New("E3_18") = 0
            drD112New("E3_21") = 0

            drD112New("E3_19") = 0
            drD112New("E3_31") = DBNull.Value
            drD112New("E3_20") = DBNull.Value
            drD112New("E3_22") = 0
            drD112New("E3_32") = 0

            drD112New("E3_23") = 0
            drD112New("E3_24") = 0
            drD112New("E3_25") = 0
            drD112New("E3_26") = 0
            drD112New("E3_27") = 0
            drD112New("E3_28") = 0
            drD112New("E3_29") = 0
            drD112New("E3_30") = 0

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE3").Rows.Add(drD112New)
        End If
    End Sub
#End Region
End Class
