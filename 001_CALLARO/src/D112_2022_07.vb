''' <summary>
''' Builds the monthly declaration file for one pay statement and implements Declaratia112.Fill_D112
''' as its entry point. It draws on the statement row, the per-employee calculation rows and the
''' previous month's statement. Fill_D112 loads the table layout from an XSD into dsD112 and asks
''' the user for the correction type. It then calls the employer section builders, and for every
''' included employee the insured-person builders, each of which adds rows to one dsD112 table. The
''' builders share class fields: drD112New as a scratch row, nrcrt as the asigurat_Id tying child
''' rows to the current employee, drAsigurat, and the B4 accumulators that B1 and B2 fill and B4
''' reads. Call order therefore matters, and any message collected in m stops the file from being
''' written; otherwise the dataset XML is reshaped line by line and saved.
''' </summary>
Public Class D112_2022_07
    Implements Declaratia112

    ''' <summary>
    ''' Helper used throughout for SQL reads and writes, date formatting for SQL, getIntegerValue on
    ''' fields that may be DBNull, and setDataRowNonNull, which every builder calls on a new row
    ''' before filling it.
    ''' </summary>
    Dim ist As New torvaTia.IST_PUB.Utile
    ''' <summary>
    ''' Supplies the fiscal parameters loaded for the statement date, the dependants list for each
    ''' employee and the base contract whose DataIni starts the scan in SetAsiguratCASS.
    ''' </summary>
    Dim iscom As New CALLARO_PUB.isComune


    ''' <summary>
    ''' Only stores the arguments in fields; nothing is read until Fill_D112 runs. intervalStat must
    ''' give PrimaZi, UltimaZi and NrZileLucratoare for the statement month. drSP must carry the
    ''' StatePlata_* totals used by the employer sections, and dtCalculStatPlata must hold one row
    ''' per employee with the CalculStatPlata_* columns.
    ''' </summary>
    Public Sub New(ByVal DataStatPlata As Date, ByRef intervalStatPlata As torvaTia.isDateTime, ByVal firmaConstructii As Boolean, ByVal IdStatPlata As Integer, ByVal drSP As DataRow, ByRef dtCalculStatPlata As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DataStat = DataStatPlata
        ' Constructii gates the construction-only output: the 483 and 484 rows in angajatorA and
        ' the asiguratA1 and asiguratB41 split rows.
        Constructii = firmaConstructii
        IdFisa = IdStatPlata
        drStatPlata = drSP
        dtCalculStat = dtCalculStatPlata
        intervalStat = intervalStatPlata

    End Sub
    ''' <summary>
    ''' dtCalculStatAnt is loaded in Fill_D112 from the previous month's statement; only its STC
    ''' suspension columns (days, income, CAS, CASS and tax) are read for each employee.
    ''' </summary>
    Dim dtCalculStat, dtCalculStatAnt As DataTable
    Dim intervalStat As torvaTia.isDateTime

    ''' <summary>
    ''' drStatPlataAnt is the previous month's statement row, or a blank row with the current row's
    ''' columns when there is none; only its *stc columns are read.
    ''' </summary>
    Dim drStatPlata, drStatPlataAnt As DataRow
    Dim Constructii As Boolean = False
    ''' <summary>
    ''' Created in Fill_D112 with tables and columns read from the XSD. Every builder reaches its
    ''' table by name, so a name the schema lacks gives Nothing and the following NewRow call
    ''' throws.
    ''' </summary>
    Dim dsD112 As DataSet
    ''' <summary>
    ''' Holds the asigurat row of the current employee; Secţiunea_Asigurat_A may rewrite its dataAng
    ''' after the row has already been added.
    ''' </summary>
    Dim drD112SectAng As DataRow = Nothing
    ''' <summary>
    ''' Scratch row shared by all builders: each one points it at a fresh NewRow before filling it,
    ''' so no value carries from one builder to the next. SetAsiguratCASS has a parameter of the
    ''' same name that hides this field.
    ''' </summary>
    Dim drD112New As DataRow = Nothing

    Dim drSocietate As DataRow

    'counter pentru coloana asigurat_id (nrcrt)
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    ''' <summary>
    ''' Kept after the angajator row is added so that Secţiunea_Angajator_A can still write
    ''' totalPlata_A into it.
    ''' </summary>
    Dim drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' Collects blocking messages, each on a new line; Fill_D112 shows them all at the end instead
    ''' of writing the file whenever m is not empty.
    ''' </summary>
    Dim m As String
    ''' <summary>
    ''' File name suffix set in Fill_D112, for example "2022.07" for an initial July 2022
    ''' declaration; SalvareDateD112 reads it back to find the file and to tag database rows.
    ''' </summary>
    Dim unicD112 As String
    Dim numeangajat As String

    Dim idSalariatCur As Integer = 0
    ''' <summary>
    ''' Id of the previous month's statement, used to load both dtCalculStatAnt and dtStatPlataAnt;
    ''' a value that is not above 0 is treated as no previous statement.
    ''' </summary>
    Dim idStatPlataAnt As Integer = 0
    ''' <summary>
    ''' DataStat minus one month; AddMonths clamps the day, so 31 March gives the last day of
    ''' February. Also formatted as "MM-yyyy" for the STC rows in E3.
    ''' </summary>
    Dim DataStatLunaAnt As Date
    Dim DataStat As Date

    ''' <summary>
    ''' Id of the current statement, used to load its per-office income tax rows.
    ''' </summary>
    Dim IdFisa As Integer = 0

    ''' <summary>
    ''' Points at the current employee's asigurat row; later steps for the same employee change
    ''' asigScu, asigExc and Timp_E3 through it after the row is in the table.
    ''' </summary>
    Dim drAsigurat As DataRow
    Dim drAsiguratA As DataRow
    ''' <summary>
    ''' Nothing unless Secţiunea_Asigurat_A1 made a row for the current employee; Fill_D112 resets
    ''' it per employee and reads A_14f through it.
    ''' </summary>
    Dim drAsiguratA1 As DataRow

    'sume cumulate pe asigurat pentru sectiunea B4
    Dim bazaSomajB4_3 As Integer = 0
    ''' <summary>
    ''' The B4 accumulators are reset by Secţiunea_Asigurat_B1, summed by B1 and B2 as their rows
    ''' are written, and copied into the asiguratB4 row, so for each employee B1 and B2 must run
    ''' before B4.
    ''' </summary>
    Dim bazaCassB4_5 As Integer = 0
    Dim bazaCasB4_7 As Integer = 0
    Dim bazaCASB4_21 As Integer = 0
    Dim bazaCASB4_22 As Integer = 0
    Dim bazaCASB4_23 As Integer = 0
    Dim CASB4_25 As Integer = 0
    Dim CASB4_26 As Integer = 0
    Dim CASB4_27 As Integer = 0
    ''' <summary>
    ''' Sums the LSC day count written in B1_9 and becomes B4_2.
    ''' </summary>
    Dim B4_2 As Integer = 0

    ''' <summary>
    ''' The asiguratB4 row just added; Secţiunea_Asigurat_B41 overwrites its totals with the sums of
    ''' its i/f split.
    ''' </summary>
    Dim drAsiguratB4 As DataRow
    ''' <summary>
    ''' Nothing unless Secţiunea_Asigurat_B41 made a row for the current employee; Fill_D112 reads
    ''' B4_8f through it.
    ''' </summary>
    Dim drAsiguratB41 As DataRow

    ''' <summary>
    ''' Runs a fixed sequence: schema load, previous-month lookup, correction-type dialog, employer
    ''' sections, one pass over employees in name order, then either the message box or the XML
    ''' write. It returns without output when there are no calculation rows or the dialog is
    ''' cancelled.
    ''' </summary>
    Public Sub Fill_D112() Implements Declaratia112.Fill_D112
        'Functia apelata de Stat Plata si Opt Ang pt generare fisier D112

        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim dsXMLD112 As New DataSet
        ' The XSD is read from a folder under the application's startup path; if it is absent
        ' ReadXmlSchema throws before any data is read.
        Dim xmlSchema As String = Application.StartupPath & "\Referinte\DeclaratiiXSD\D112_2022.07.xsd"
        dsD112.Clear()
        dsD112.ReadXmlSchema(xmlSchema)
        m = "" 'Mesaj erori

        DataStatLunaAnt = DataStat.AddMonths(-1)
        ' Takes the highest StatePlata Id whose dataStat equals the date one month earlier. The
        ' match is on that exact date, so a previous statement stored under another day of the
        ' month is not found.
        idStatPlataAnt = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", torvaTia.IST_PUB.Utile._SelectScalar.Max, "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, torvaTia.IST_PUB.Utile._ReturnDateTime.Date) & "'"))

        Dim dtSocietati As DataTable = New torvaTia.isInterog(4194).ispDataTable 'toate societatiile (inclusiv sediul secundar)
        ' Takes the first company row of type 20, the type that Secţiunea_Angajator_F1_F2 reports
        ' as principal office; with no such row the index throws. Its fields fill declaratieUnica
        ' and angajator.
        drSocietate = dtSocietati.Select("Societati_IdObiectTipuri=20")(0)
        Dim dtSalariati As DataTable = New torvaTia.isInterog(2020).ispDataTable
        Dim dtIPV As DataTable = New torvaTia.isInterog(148261, "IdStatPlata=" & IdFisa).ispDataTable  'IPVSocietati-stat curenta
        ' With no previous statement this loads rows for IdStatPlata 0; Secţiunea_Angajator_F1_F2
        ' falls back to a blank row for any office missing here.
        Dim dtIPVant As DataTable = New torvaTia.isInterog(148261, "IdStatPlata=" & idStatPlataAnt).ispDataTable  'IPVSocietati-luna anterioara
        iscom.GetParamFisc(DataStat)

        'Set PrimaryKey la tabelul Salariati.Salariat_Id  -   pt drSal (regasire info Nume, CNP, etc)
        dtSalariati.PrimaryKey = New DataColumn() {dtSalariati.Columns("Salariat_Id")}

        ' With no calculation rows the method stops here, before the dialog and before any table
        ' is filled, so no file is produced.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Return
        End If

        ' tabel date state anterioara = dtCalculStatAnt
        Dim sqlCalculStatAnt As String = appShared.ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        ' When idStatPlataAnt is 0 the filter asks for idStatPlata=0; if nothing matches, each
        ' employee below falls back to a blank previous-month row.
        Dim wCalcStParam As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt
        dtCalculStatAnt = ist.GetTableFromSelect(sqlCalculStatAnt & wCalcStParam)
        ' drStatPlataAnt
        Dim dtStatPlataAnt As DataTable = Nothing
        ' drStatPlataAnt, read by Secţiunea_Angajator_A and B.
        If idStatPlataAnt > 0 Then
            ' The SQL text is fetched from the shared query table by Id and completed with the
            ' WHERE clause; Select(...)(0) throws if that Id is absent.
            Dim sqlStatPlataAnt As String = appShared.ISS.dtInterogari.Select("Id=3869")(0)("Valoare")
            Dim wStatPlataAnt As String = " WHERE StatePlata.Id=" & idStatPlataAnt
            dtStatPlataAnt = ist.GetTableFromSelect(sqlStatPlataAnt & wStatPlataAnt)
            ' Takes the first row returned; an Id that matches no row makes the index throw.
            drStatPlataAnt = dtStatPlataAnt.Select("")(0)
        Else
            ' No previous statement: an empty row of the same columns, whose amounts count as 0.
            drStatPlataAnt = drStatPlata.Table.NewRow
        End If

        ' Clear drops rows but keeps the tables and columns read from the schema, so every builder
        ' starts from empty tables.
        dsD112.Clear()
        sumRecCCI = 0


        ' The choice made here sets d_rec and tip_rec in Secţiunea_DeclaraţieUnica and the file
        ' name suffix below.
        Dim frmTipRectif As New frmD112TipRectificativa
        Dim tipRect As Short = 0

        frmTipRectif.ShowDialog()

        If frmTipRectif.DialogResult = Windows.Forms.DialogResult.Cancel Then
            Return
        End If

        ' Checked RadioButton
        If frmTipRectif.rbtDI.Checked Then
            tipRect = 0
        Else
            ' Every control in panTipRect is cast to RadioButton, so the panel must hold only
            ' radio buttons. If none is checked tipRect stays 0, the same as an initial
            ' declaration.
            For Each rbTR As RadioButton In frmTipRectif.panTipRect.Controls
                If rbTR.Checked Then
                    ' The single character after the first underscore in the button's Name becomes
                    ' tipRect through implicit string-to-Short conversion; a button named "rb_3"
                    ' would give 3. Only types 0 to 9 can be expressed this way.
                    tipRect = rbTR.Name.Substring(rbTR.Name.IndexOf("_") + 1, 1)
                    Exit For
                End If
            Next
        End If

        ' Secţiunea_Angajator must run before Secţiunea_Angajator_A, which writes totalPlata_A
        ' into the angajator row; the other employer sections only add rows of their own.
        Secţiunea_DeclaraţieUnica(tipRect)
        Secţiunea_Angajator()
        Secţiunea_Angajator_A()
        Secţiunea_Angajator_B()
        Secţiunea_Angajator_C1()
        Secţiunea_Angajator_C2()
        Secţiunea_Angajator_C3()
        Secţiunea_Angajator_C4()
        Secţiunea_Angajator_C5()
        Secţiunea_Angajator_F1_F2(dtIPV, dtIPVant)

        'TOTI_ANGAJATII - pt fiecare angajat
        nrcrt = 0
        ' Employees are processed in name order, so nrcrt, and with it idAsig, follows that order;
        ' the counter was reset just above so numbering starts at 1.
        For Each drCSP As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire")

            'pt fiecare angajat
            idSalariatCur = drCSP("CalculStatPlata_idSalariat")
            numeangajat = drCSP("CalculStatPlata_Denumire")

            ' Rows with negative VenitTotal are skipped entirely: they get no nrcrt and no insured
            ' rows, although Secţiunea_Angajator_B may already have counted them in B_pensie.
            If CInt(drCSP("CalculStatPlata_VenitTotal")) >= 0 Then
                'calculstatanterioara pt salariatul curent
                Dim drCSPant As DataRow = Nothing
                ' Uses the first previous-month row for this employee; otherwise a blank row,
                ' whose STC fields are DBNull and are read only through getIntegerValue.
                If dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                    drCSPant = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                Else
                    drCSPant = dtCalculStatAnt.NewRow
                End If

                ' Looks up by the Salariat_Id primary key set above; an employee missing from
                ' Salariati gives Nothing, and Secţiunea_Asigurat then fails reading CNP and name.
                Dim drSal As DataRow = dtSalariati.Rows.Find(CInt(drCSP("CalculStatPlata_IdSalariat")))

                ' Raised before any employee section runs, so the asigurat row and all its
                ' coAsigurati, A, B, D and E rows carry the same asigurat_Id.
                nrcrt += 1
                Secţiunea_Asigurat(drCSP, drSal)

                'Ciclu PERSOANE_INTRETINERE
                Dim dtPersIntr As DataTable = iscom.GetPersoaneIntretinere(drCSP, intervalStat)
                Dim nrcoasigurati As Integer = 0
                If dtPersIntr.Rows.Count > 0 Then
                    For Each drCoAsig As DataRow In dtPersIntr.Rows
                        ' Secţiunea_COAsigurat returns True only after adding a coAsigurati row,
                        ' so only accepted dependants are counted. When a fourth is accepted its
                        ' row is already in the table as this check fires; the message placed in m
                        ' keeps the file from being written.
                        If Secţiunea_COAsigurat(drCoAsig) = True Then
                            If nrcoasigurati = 3 Then
                                m &= vbCrLf & drCSP("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                Exit For
                            Else
                                nrcoasigurati += 1
                            End If
                        End If
                    Next
                End If

                ' Cleared for each employee so the exemption check below sees only split rows made
                ' for this employee.
                drAsiguratA1 = Nothing
                drAsiguratB41 = Nothing

                ' No medical leave days this month, no STC days last month and no LSC days this
                ' month lead to section A; any of them sends the employee through the B sections.
                ' Secţiunea_Asigurat_E123 repeats this test to choose E3_1 "A".
                If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
                    Secţiunea_Asigurat_A(drCSP)
                    Secţiunea_Asigurat_A1(drCSP)
                Else
                    'CAZ CM
                    Secţiunea_Asigurat_B1(drCSP, drCSPant)
                    ' B1 resets the B4 accumulators, and B1 and B2 add to them; B4 copies them and
                    ' B41 then rewrites the B4 row, so this call order must stay as it is.
                    Secţiunea_Asigurat_B2(drCSP)
                    Secţiunea_Asigurat_B3(drCSP)
                    Secţiunea_Asigurat_B4(drCSP, drCSPant)
                    Secţiunea_Asigurat_B41(drCSP, drCSPant)

                    ' Keeps only certificates lying wholly inside the statement month, starting on
                    ' or after PrimaZi and ending on or before UltimaZi; a certificate crossing a
                    ' month boundary gives no asiguratD row here.
                    Dim filtruCM As String = "ConcediiMedicale_IdSalariat ='" & drCSP("CalculStatPlata_IdSalariat").ToString & "' AND ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, torvaTia.IST_PUB.Utile._ReturnDateTime.Date) & "' AND ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, torvaTia.IST_PUB.Utile._ReturnDateTime.Date) & "'"
                    Dim dtCMedSal As DataTable = New torvaTia.isInterog(4054, filtruCM).ispDataTable
                    For Each drCM As DataRow In dtCMedSal.Rows
                        ' Each certificate adds one asiguratD row; the returned text holds only
                        ' the blocking problems, which are added to m.
                        Dim mesXMLD As String = Secţiunea_Asigurat_D(drCM, drCSP("CalculStatPlata_Denumire"))
                        If mesXMLD <> "" Then
                            m &= vbCrLf & mesXMLD
                        End If
                    Next

                End If

                'Stergere adnotare scutire impozit, doar daca nu avem sume scutite
                Dim AsigurE1A11finterval As Integer = 0
                Dim AsigurE1B41interval As Integer = 0

                If Not IsNothing(drAsiguratA1) Then
                    AsigurE1A11finterval = ist.getIntegerValue(drAsiguratA1("A_14f"))
                End If

                If Not IsNothing(drAsiguratB41) Then
                    AsigurE1B41interval = ist.getIntegerValue(drAsiguratB41("B4_8f"))
                End If

                ' A_14f and B4_8f hold the construction CAS amount (aCAScons). The mark 7 set by
                ' Secţiunea_Asigurat is removed only when both are zero, which includes the case
                ' where Constructii is False and neither split row exists. Example: asigScu 7,
                ' A_14f 0 and no B41 row clears asigScu to DBNull.
                If (ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso AsigurE1A11finterval = 0 AndAlso AsigurE1B41interval = 0) Then
                    drAsigurat("asigScu") = DBNull.Value
                End If

                ' E rows are built for every employee that passed the income test, in both the A
                ' and the B path.
                Secţiunea_Asigurat_E123(drCSP, drCSPant)
            End If
        Next
        ' Any collected message blocks the file; all of them are shown in one box.
        If m <> "" Then
            MsgBox(m)
        Else
            'Salvare bloc XML in folderul Xml \ D112 din baza de date client

            Dim ZiCurentaLuna As String = ""
            ' A leading zero is added below month 10, so July gives "07" while November gives
            ' "11".
            If DataStat.Month < 10 Then ZiCurentaLuna = "0"
            If tipRect > 0 Then
                ' A corrective declaration adds "_REC _", the type digit and today's date as
                ' dd.MM.yyyy. An initial declaration for month 7 ends in "<year>.07".
                unicD112 = DataStat.Year & "." & ZiCurentaLuna & DataStat.Month & "_REC " & "_" & tipRect & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
            Else
                unicD112 = DataStat.Year & "." & ZiCurentaLuna & DataStat.Month
            End If

            ' Output goes to an XML\D112 folder under the client data folder, which is passed to
            ' VerificareCreareFolderSetDrepturi before writing.
            Dim fol As String = appShared.ISS.FolderGarneTo_Date & "\XML\D112"
            ist.VerificareCreareFolderSetDrepturi(fol)

            ' The writer below replaces an existing file of the same name, so regenerating the
            ' same month's initial declaration overwrites the earlier file.
            Dim NumeXMLSalvat As String = fol & "\D112_" & unicD112 & ".XML"
            Dim tmpx As String = dsD112.GetXmlSchema
            ' Turning every CRLF into LF and then every LF into CRLF makes all line breaks the
            ' same, whatever mix GetXml produced, before the split below.
            Dim tmpc As String = dsD112.GetXml.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)

            Dim aRows As New List(Of String)
            Dim aLines As String() = tmpc.Split(vbCrLf)
            Dim n As String = ""
            For Each l In aLines
                ' The dataset wrapper's opening and closing lines are left out of the output.
                If Not (l Like "*<NewDataSet xmlns=*" Or l Like "*</NewDataSet>*") Then
                    If l Like "*<declaratieUnica luna_r=*" Then
                        ' n is reassigned here, not appended, so anything gathered before the
                        ' declaratieUnica line is discarded. Replace acts on every ">" in the
                        ' line, so the line must hold only that opening tag for the xmlns
                        ' attribute to be inserted once.
                        n = l.Trim.Replace(">", " xmlns=""mfp:anaf:dgti:declaratie_unica:declaratie:v6"">")
                    ElseIf l Like "*asiguratD*" Then
                        ' Like matches "asiguratD" anywhere in the line, so both opening and
                        ' closing asiguratD lines are held back instead of written in place.
                        aRows.Add(l)
                    Else
                        ' At the next line mentioning asiguratE the held asiguratD lines are
                        ' written first, joined with no line break, so certificate rows land just
                        ' before the E section. These held lines keep their first character and
                        ' skip the D_3 and D_4 removal.
                        If l Like "*asiguratE*" And aRows.Count > 0 Then
                            For i = 0 To aRows.Count - 1
                                n &= aRows(i)
                            Next
                            aRows.Clear()
                        End If
                        ' Every other kept line starts on a new line with its first character
                        ' removed and any empty D_3 or D_4 attribute stripped.
                        n = n & vbCrLf & l.Substring(1, l.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                    End If
                End If

            Next
            Try
                ' A StreamWriter opened on a path writes UTF-8 without a byte order mark and
                ' replaces any existing file.
                Dim schr As New IO.StreamWriter(NumeXMLSalvat)
                schr.Write(n)
                schr.Close()
                If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", vbYesNo) = vbYes Then
                    ' Opens the output folder in Windows Explorer only when the user answers Yes.
                    System.Diagnostics.Process.Start("explorer.exe", fol)
                End If
            Catch ex As Exception
                ' A write failure is only shown; no file name or message is added to m.
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the saved file back into database tables named "D112" plus each dataset table name,
    ''' and reads unicD112, so Fill_D112 must have set it first. For each table it deletes rows
    ''' tagged with this IdD112, then inserts each XML row with a new Id, the IdD112 tag and every
    ''' column as text.
    ''' </summary>
    Private Sub SalvareDateD112()
        'salveaza tabele D112 in tabelele baza de date client
        'Se intra in folderul Xml \ D112 din baza de date client 
        'se va prelua blocul XML si se vor suprascrie tabelele bazei de date client

        Dim ds112Read As New DataSet
        ds112Read.ReadXml(Application.StartupPath & " \ Xml \ D112 \ D112_" & unicD112 & ".XML")

        'apoi se merge pe fiecare Datatable in parte (se sterge continutul tabelului)
        For Each dt As DataTable In ds112Read.Tables
            ' Exit Sub ends the whole method, not just the loop, so the asigurat table and any
            ' table after it in the dataset are not copied.
            If dt.TableName = "asigurat" Then Exit Sub
            ist.DeleteSQLByConditionMDB("D112" & dt.TableName, "IdD112=" & unicD112)
            For Each dr As DataRow In dt.Rows
                Dim colValues, colNames As New List(Of String)
                ' A new Id is requested for every row, keyed on "D112" plus the suffix.
                colNames.Add("Id") : colValues.Add(ist.GetNewId("D112" & unicD112).ToString)
                colNames.Add("IdD112") : colValues.Add(unicD112)
                For Each dc As DataColumn In dt.Columns
                    colNames.Add(dc.ColumnName)
                    ' ToString turns a DBNull value into an empty string, so absent values are
                    ' inserted as empty text.
                    colValues.Add(dr(dc.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & dt.TableName, colNames, colValues)
            Next
        Next

    End Sub

    Private Sub CreateTables()

    End Sub

    ''' <summary>
    ''' Writes the single declaratieUnica row with the statement month and year and the declarant
    ''' taken from the company row. A rectif of 6, 9 or any value above 9 matches no case and leaves
    ''' d_rec and tip_rec as setDataRowNonNull set them.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(ByVal rectif As Short)

        'Tabela declaratieUnica
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ist.setDataRowNonNull(drD112New)

        ' setare valori campuri
        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year

        Select Case rectif
            Case 0                          'Declaratia initiala
                drD112New("d_rec") = 0
                drD112New("tip_rec") = DBNull.Value
            Case 1                          'Declaratie rectificativa
                drD112New("d_rec") = 1
                drD112New("tip_rec") = DBNull.Value
            Case 2, 3, 4, 5, 7, 8           'Declaratie rectificativa cu tip
                drD112New("d_rec") = 1
                drD112New("tip_rec") = rectif
        End Select

        drD112New("nume_declar") = drSocietate("Societati_Nume")
        drD112New("prenume_declar") = drSocietate("Societati_Prenume")
        drD112New("functie_declar") = drSocietate("Societati_Functie")

        'Adaugare rand  
        dsD112.Tables("declaratieUnica").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Writes the single angajator row: identity and addresses from the company row, turnover
    ''' figures and construction weights from the statement row.
    ''' </summary>
    Private Sub Secţiunea_Angajator()

        'Secţiunea 2: angajator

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
        ' datCAM is set to 1 here, so both tests below depend only on the two construction
        ' weights.
        drSecţiunea_Angajator("datCAM") = 1
        'CifraAfTotal, CifraAfConstructii, PondereConstructii

        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")


        ' bifa_CAM se bifează dacă angajatorul are activități de construcții și are cifra de afaceri 
        ' din aceste activități mai mare sau egală cu 80% din cifra de afaceri totală
        If drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80) Then
            ' When either weight reaches 80, for example pond1 85, bifa_CAM and bifa_AgCon are set
            ' and the previous-year turnover and weight are zeroed; otherwise bifa_CAM is 0 and
            ' bifa_AgCon is left empty.
            drSecţiunea_Angajator("bifa_CAM") = 1
            drSecţiunea_Angajator("bifa_AgCon") = 1
            drSecţiunea_Angajator("cifAf1_a") = 0
            drSecţiunea_Angajator("cifAf2_a") = 0
            drSecţiunea_Angajator("pond1_a") = 0
        Else
            drSecţiunea_Angajator("bifa_CAM") = 0
            drSecţiunea_Angajator("bifa_AgCon") = DBNull.Value
        End If

        ' Because the block above may have zeroed pond1_a, this test sees only the current weight
        ' when the previous year alone qualified: pond1_a 90 with pond1 50 sets bifa_CAM to 1 but
        ' leaves caenC empty.
        If drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80) Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If

        'Adaugare rand  
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)

    End Sub

    ''' <summary>
    ''' Adds one angajatorA row per obligation code: 602, 412, 432, 481, 482, 483 and 484 only for
    ''' construction, then 480. Each row's A_plata is added to totalA, which ends up in the
    ''' angajator row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        'Secţiunea 2A:  angajatorA

        'datorat: se va completa cu sumele datorate bugetului general consolidat sau capitolelor bugetare distincte
        'deductibil: se va trece suma pe care o deduce angajatorul din obligaţia de plată datorată
        'plata: se va trece diferenţa dintre suma datorată şi suma dedusă.

        Dim totalA As Integer = 0

        'A0 - impozit
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Obligation and budget codes are written as text, exactly as given.
        drD112New("A_codOblig") = "602"

        'pana pe 30.06.2018 inclusiv, se trece 20470101XX
        'dupa, se trece 5503XXXXXX
        Select Case True
            ' Select Case True takes the first true case. A statement on or after the July 2018
            ' cutoff gets the newer code and one on or before the June date gets the older code; a
            ' date strictly between the two matches neither and leaves A_codBugetar as
            ' setDataRowNonNull set it.
            Case Date.Compare(DataStat, ist.GetData(1, 7, 2018)) >= 0
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Date.Compare(DataStat, ist.GetData(1, 6, 2018)) <= 0
                drD112New("A_codBugetar") = "20470101XX"
        End Select

        ' Tax owed adds this month's tax, last month's STC tax and this month's LSC tax. Example:
        ' 1000 + 200 + 0 = 1200; with A_scutit 150 the payable A_plata is 1050.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc")) + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")

        totalA += CInt(drD112New("A_plata"))

        'Adaugare rand  
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'A1 - CAS
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "412"

        'pana pe 30.06.2018 inclusiv, se trece 5502XXXXXX
        'dupa, se trece 5503XXXXXX
        Select Case True
            Case Date.Compare(DataStat, ist.GetData(1, 7, 2018)) >= 0
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Date.Compare(DataStat, ist.GetData(1, 6, 2018)) <= 0
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select

        ' CAS has no exempt part here, so A_plata equals A_datorat less the zero deduction.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))

        totalA += CInt(drD112New("A_plata"))

        'Adaugare rand  
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'A2 - CASS
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "432"

        'pana pe 30.06.2018 inclusiv, se trece 5502XXXXXX
        'dupa, se trece 5503XXXXXX
        Select Case True
            Case Date.Compare(DataStat, ist.GetData(1, 7, 2018)) >= 0
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Date.Compare(DataStat, ist.GetData(1, 6, 2018)) <= 0
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select

        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        ' A_deductibil is not assigned in this CASS row, so the subtraction uses whatever
        ' setDataRowNonNull left in it.
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")

        totalA += CInt(drD112New("A_plata"))

        'Adaugare rand  
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'A3 - SOMAJ
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "481"

        Select Case True
            Case Date.Compare(DataStat, ist.GetData(1, 7, 2018)) >= 0
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Date.Compare(DataStat, ist.GetData(1, 6, 2018)) <= 0
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select

        ' The unemployment and guarantee-fund rows are written with zero amounts, so they add
        ' nothing to totalA.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))

        totalA += CInt(drD112New("A_plata"))

        'Adaugare rand  
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'A4 - FGAR
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "482"

        Select Case True
            Case Date.Compare(DataStat, ist.GetData(1, 7, 2018)) >= 0
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case Date.Compare(DataStat, ist.GetData(1, 6, 2018)) <= 0
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select

        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))

        totalA += CInt(drD112New("A_plata"))

        'Adaugare rand  
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        'A8 - CAS CONSTR
        If Constructii Then
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)

            drD112New("A_codOblig") = "483"
            ' The construction rows use fixed budget codes with no date switch.
            drD112New("A_codBugetar") = "5503XXXXXX"

            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))

            totalA += CInt(drD112New("A_plata"))

            'Adaugare rand  
            dsD112.Tables("angajatorA").Rows.Add(drD112New)

            'A9 - FOND LA CONSTR
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)

            drD112New("A_codOblig") = "484"
            drD112New("A_codBugetar") = "20A470600X"

            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAMconstr"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))

            totalA += CInt(drD112New("A_plata"))

            'Adaugare rand  
            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If

        'A12 - CAM
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("A_codOblig") = "480"

        Select Case True
            Case Date.Compare(DataStat, ist.GetData(1, 7, 2018)) >= 0
                ' Both date branches give the same code; a date between the two cutoffs still
                ' matches neither.
                drD112New("A_codBugetar") = "20470300XX"
            Case Date.Compare(DataStat, ist.GetData(1, 6, 2018)) <= 0
                drD112New("A_codBugetar") = "20470300XX"
        End Select

        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))

        totalA += CInt(drD112New("A_plata"))

        'Adaugare rand  
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' totalPlata_A is the sum of the A_plata of the rows above; it needs drSecţiunea_Angajator
        ' from Secţiunea_Angajator. Example: plata 1050, 2500, 1000, 0, 0 and 150 give 4700.
        drSecţiunea_Angajator("totalPlata_A") = totalA

    End Sub

    Private Sub Secţiunea_Angajator_B()
        'Secţiunea 3: angajatorB

        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Employees without pensioners: 12 salaried with 2 pensioners gives 10.
        drD112New("B_cnp") = CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))

        Dim nrsal As Integer = drStatPlata("StatePlata_NrSalariati")

        drD112New("B_sanatate") = nrsal

        'la B13 se trece numărul persoanelor înregistrate, cu contract de muncă inclusiv cel suspendat
        Dim B13 As Integer = 0
        ' B_pensie counts calculation rows with positive CAS, positive construction CAS or
        ' non-zero LSC CAS, over all rows of dtCalculStat, including those Fill_D112 later skips.
        For Each sal As DataRow In dtCalculStat.Rows
            If CInt(sal("CalculStatPlata_aCAS")) > 0 OrElse CInt(sal("CalculStatPlata_aCAScons")) > 0 OrElse ist.getIntegerValue(sal("CalculStatPlata_aCASlsc")) <> 0 Then B13 += 1
        Next
        drD112New("B_pensie") = B13

        ' Gross pay adds realized income, employer-paid sick pay, last month's STC income and this
        ' month's LSC income.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) + CInt(drStatPlata("StatePlata_IndS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC")) + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))

        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati")) 'B16 - Nr de asigurati

        'Adaugare rand  
        dsD112.Tables("angajatorB").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Writes one angajatorC1 row; the three values of TotalVenitConditiiMunca fill C1_11, C1_21
    ''' and C1_31 and their sum fills C1_T1.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        'Contribuţiile sociale obligatorii datorate de angajator

        'Secţiunea 4: angajatorC1   
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Split() with no argument splits on white space, and at least three values are needed:
        ' "1000 200 0" gives C1_11 1000, C1_21 200, C1_31 0 and C1_T1 1200.
        Dim splitat() As String = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split 'TOTAL VENIT CONDITII MUNCA
        drD112New("C1_11") = CInt(splitat(0))
        drD112New("C1_12") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_13") = 0

        drD112New("C1_21") = CInt(splitat(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0

        drD112New("C1_31") = CInt(splitat(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0

        'C1_11+C1_21+C1_31
        drD112New("C1_T1") = CInt(splitat(0)) + CInt(splitat(1)) + CInt(splitat(2))
        drD112New("C1_T2") = ist.RotRON(CDbl(drStatPlata("StatePlata_BazaCAScm")))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))

        drD112New("C1_5") = 0
        drD112New("C1_7") = 0

        'Adaugare rand  
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Reads five space-separated fields of the statement row, each with at least eight numbers,
    ''' one per medical leave type in positions 1 to 8: case count, employer days, fund days,
    ''' employer and fund indemnities.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()
        'Secţiunea 4: angajatorC2

        Dim arr() As String
        arr = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split

        'zile si indemnizatii pe tip CM: s = suportat de angajator, f = din fond
        Dim zileS1, zileF1, zileS2, zileF2, zileS3, zileF3, zileS4, zileF4, zileS5, zileF5, zileS6, zileF6, zileS7, zileF7, zileS8, zileF8, indS1, indF1, indS2, indF2, indS3, indF3, indS4, indF4, indS5, indF5, indS6, indF6, indS7, indF7, indS8, indF8 As Integer

        'numar cazuri pe tip CM
        Dim C21chenar1 As Integer = CInt(arr(0))
        Dim C21chenar2 As Integer = CInt(arr(1))
        Dim C21chenar3 As Integer = CInt(arr(2))
        Dim C21chenar4 As Integer = CInt(arr(3))
        Dim C21chenar5 As Integer = CInt(arr(4))
        Dim C21chenar6 As Integer = CInt(arr(5))
        Dim C21chenar7 As Integer = CInt(arr(6))
        Dim C21chenar8 As Integer = CInt(arr(7))

        Dim arr1() As String
        arr1 = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        zileS1 = CInt(arr1(0))
        zileS2 = CInt(arr1(1))
        zileS3 = CInt(arr1(2))
        zileS4 = CInt(arr1(3))
        zileS5 = CInt(arr1(4))
        zileS6 = CInt(arr1(5))
        zileS7 = CInt(arr1(6))
        zileS8 = CInt(arr1(7))

        Dim arr2() As String
        arr2 = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        zileF1 = CInt(arr2(0))
        zileF2 = CInt(arr2(1))
        zileF3 = CInt(arr2(2))
        zileF4 = CInt(arr2(3))
        zileF5 = CInt(arr2(4))
        zileF6 = CInt(arr2(5))
        zileF7 = CInt(arr2(6))
        zileF8 = CInt(arr2(7))

        Dim arr3() As String
        arr3 = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        indS1 = CInt(arr3(0))
        indS2 = CInt(arr3(1))
        indS3 = CInt(arr3(2))
        indS4 = CInt(arr3(3))
        indS5 = CInt(arr3(4))
        indS6 = CInt(arr3(5))
        indS7 = CInt(arr3(6))
        indS8 = CInt(arr3(7))

        Dim arr4() As String
        arr4 = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        indF1 = CInt(arr4(0))
        indF2 = CInt(arr4(1))
        indF3 = CInt(arr4(2))
        indF4 = CInt(arr4(3))
        indF5 = CInt(arr4(4))
        indF6 = CInt(arr4(5))
        indF7 = CInt(arr4(6))
        indF8 = CInt(arr4(7))

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)

        ' Positions go to the C2 groups in this order: 1 to C2_1x, 6 to C2_11x, 2 to C2_2x, 7 to
        ' C2_21x, 3 to C2_3x, 4 to C2_4x, 8 to C2_4xa and 5 to C2_5x.
        drD112New("C2_11") = C21chenar1
        drD112New("C2_12") = zileS1 + zileF1
        drD112New("C2_13") = zileS1
        drD112New("C2_14") = zileF1
        drD112New("C2_15") = indS1
        drD112New("C2_16") = indF1

        drD112New("C2_111") = C21chenar6
        drD112New("C2_112") = zileS6 + zileF6
        drD112New("C2_113") = zileS6
        drD112New("C2_114") = zileF6
        drD112New("C2_115") = indS6
        drD112New("C2_116") = indF6

        drD112New("C2_21") = C21chenar2
        drD112New("C2_22") = zileS2 + zileF2
        drD112New("C2_23") = zileS2
        drD112New("C2_24") = zileF2
        drD112New("C2_25") = indS2
        drD112New("C2_26") = indF2

        drD112New("C2_211") = C21chenar7
        drD112New("C2_212") = zileS7 + zileF7
        drD112New("C2_213") = zileS7
        drD112New("C2_214") = zileF7
        drD112New("C2_215") = indS7
        drD112New("C2_216") = indF7

        ' For positions 3, 4, 5 and 8 only the total days and the fund-side days and indemnities
        ' are written, not the employer side.
        drD112New("C2_31") = C21chenar3
        drD112New("C2_32") = zileS3 + zileF3
        drD112New("C2_34") = zileF3
        drD112New("C2_36") = indF3

        drD112New("C2_41") = C21chenar4
        drD112New("C2_42") = zileS4 + zileF4
        drD112New("C2_41a") = C21chenar8
        drD112New("C2_42a") = zileS8 + zileF8

        drD112New("C2_44") = zileF4
        drD112New("C2_44a") = zileF8
        drD112New("C2_46") = indF4
        drD112New("C2_46a") = indF8

        drD112New("C2_51") = C21chenar5
        drD112New("C2_52") = zileS5 + zileF5
        drD112New("C2_54") = zileF5
        drD112New("C2_56") = indF5

        ' Sums fund indemnities of positions 1 to 5 and 8, leaving out 6 and 7.
        drD112New("C2_T6") = indF1 + indF2 + indF3 + indF4 + indF5 + indF8

        ' C2_10 and C2_140 both take the statement's fund-paid indemnity total rather than a sum
        ' of the fields above.
        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        drD112New("C2_140") = drD112New("C2_10")

        'Adaugare rand  
        dsD112.Tables("angajatorC2").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Writes one angajatorC3 row with every listed field set to 0.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C3()
        'Secţiunea 4: angajatorC3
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

        'Adaugare rand  
        dsD112.Tables("angajatorC3").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Writes the CAM base and amount; StatePlata_sCAM also supplies A_datorat of the 480 row in
    ''' angajatorA.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C4()
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C4_baza") = CInt(drStatPlata("StatePlata_BazaCAM"))
        drD112New("C4_ct") = CInt(drStatPlata("StatePlata_sCAM"))
        'Adaugare rand  
        dsD112.Tables("angajatorC4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Written whether or not Constructii is set; StatePlata_sCAMconstr also feeds the 484 row,
    ''' which appears only for construction.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C5_baza") = CInt(drStatPlata("StatePlata_BazaCAMconstr"))
        drD112New("C5_ct") = CInt(drStatPlata("StatePlata_sCAMconstr"))

        'Adaugare rand  
        dsD112.Tables("angajatorC5").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' For each office in the current tax rows, matches the previous month's row by IPV_IdSocietate
    ''' and writes an F1 row for type 20 or an F2 row for type 21; other types are skipped.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)
        'Secţiunea 6: angajatorF detaliere impozit pe sedii

        For Each dr As DataRow In dtIPVSocietati.Rows
            Dim dr_IPVant As DataRow = Nothing
            ' With no previous-month row for the office, a blank row is used, whose IPV_IPVstc is
            ' read through getIntegerValue.
            If dtIPVantSocietati.Select("IPV_IdSocietate=" & dr("IPV_IdSocietate")).Length > 0 Then
                dr_IPVant = dtIPVantSocietati.Select("IPV_IdSocietate=" & dr("IPV_IdSocietate"))(0)
            Else
                dr_IPVant = dtIPVantSocietati.NewRow
            End If
            If dr("Societati_IdObiectTipuri") = 20 Then
                'F1 sediu principal
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                ' Example: IPV 800, exempt 200, no STC and no LSC give F1_suma 1000 and F1_deplata
                ' 800, since only the exempt part is taken off.
                drD112New("F1_suma") = dr("IPV_IPV") + dr("IPV_IPVscutit") + ist.getIntegerValue(dr_IPVant("IPV_IPVstc")) + ist.getIntegerValue(dr("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = dr("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf dr("Societati_IdObiectTipuri") = 21 Then
                'F2 sediu secundar
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F2_cif") = dr("Societati_CIF")
                ' Every secondary office row gets F2_id "1".
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = dr("IPV_IPV") + dr("IPV_IPVscutit") + ist.getIntegerValue(dr_IPVant("IPV_IPVstc")) + ist.getIntegerValue(dr("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = dr("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the asigurat row for the current employee, using drSal for identity and drCSP for the
    ''' flags, and sets drAsigurat and drD112SectAng to it.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow)
        'Datele asiguratului

        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)

        drAsigurat = drD112SectAng

        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")
        ' idAsig and asigurat_Id both take nrcrt, the number shared with this employee's child
        ' rows.
        drD112SectAng("idAsig") = nrcrt
        drD112SectAng("cisAsig") = DBNull.Value
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")
        drD112SectAng("cnpAnt") = DBNull.Value
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value

        'dataAng dataSf
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)

        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng("asigCI") = "1"

        ' Pensioners get 2 and everyone else 1.
        If CBool(drCSP("CalculStatPlata_Pensionar")) Then
            drD112SectAng("asigSO") = 2
        Else
            drD112SectAng("asigSO") = 1
        End If

        ' A non-zero PlataIPV is copied as is; a zero gives 7 for construction-exempt employees
        ' and empty otherwise. Fill_D112 may later clear the 7.
        If CInt(drCSP("CalculStatPlata_PlataIPV")) = 0 Then
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112SectAng("asigScu") = 7 ' scutit
            Else
                drD112SectAng("asigScu") = DBNull.Value 'obligatie de plata
            End If
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If

        Select Case True
            ' Before 1 January 2020 asigExc follows the exemption flag; from that date on it is
            ' always empty.
            Case Date.Compare(DataStat, New Date(2020, 1, 1)) < 0
                If CBool(drCSP("CalculStatPlata_ScutireOUG0417")) = True Then
                    drD112SectAng("asigExc") = 1 'scutit
                Else
                    drD112SectAng("asigExc") = DBNull.Value 'obligatie de plata
                End If
            Case Date.Compare(DataStat, New Date(2020, 1, 1)) >= 0
                drD112SectAng("asigExc") = DBNull.Value 'nu se mai completeaza incepand cu 01.01.2020
        End Select

        ' Starts at 0 and is raised by each E3 row's tax in Secţiunea_Asigurat_E123.
        drD112SectAng("Timp_E3") = 0

        drD112SectAng("plata_CAS") = DBNull.Value
        drD112SectAng("plata_CASS") = DBNull.Value
        drD112SectAng("plata_CAM") = DBNull.Value
        drD112SectAng("bifa_plataNerezident") = DBNull.Value
        drD112SectAng("bifa_pilon2") = DBNull.Value
        drD112SectAng("asigurat_Id") = nrcrt

        ' The row is added now; later changes through drAsigurat or drD112SectAng still reach it
        ' because they hold the same DataRow.
        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub

    ''' <summary>
    ''' Sets dataAng and dataSf on the given row by walking the employee's monthly timesheet rows
    ''' from the base contract start up to the statement date.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, ByVal dataStat As Date)

        Dim dataAng As Date = iscom.GetCMBazaActual(dataStat, IdSalariat).Item("DataIni")
        Dim dataSfAng As Date

        ' One timesheet row per month, ordered by date, with per-day codes z01 to z31 and hour
        ' totals.
        Dim strSql As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & ist.GetDateForSQL(dataStat) & "'  AND data >= '" & ist.GetDateForSQL(dataAng) & "'" & " ORDER BY data"

        Dim dtplaja As DataTable = ist.GetTableFromSelect(strSql)
        ' first is True while no full-leave run is open.
        Dim first As Boolean = True
        For Each drplaja As DataRow In dtplaja.Rows
            ' A month whose unpaid leave hours fill the whole norm opens a run if none is open and
            ' records that month's Data as the end date.
            If ist.getIntegerValue(drplaja("OreCCC")) + ist.getIntegerValue(drplaja("OreCFS")) = ist.getIntegerValue(drplaja("OreNorm")) Then 'toata norma in concediu
                If first Then
                    first = False
                    dataSfAng = drplaja("Data")
                End If
            Else
                ' A month with worked hours closes an open run: dataAng moves to the first day in
                ' it whose code is neither CC, CFS nor blank, and the end date is cleared.
                If first = False Then
                    first = True
                    Dim zn As String = ""
                    For i As Integer = 1 To 31
                        If i < 10 Then zn = "0" & i.ToString Else zn = i.ToString
                        If ist.getStringValue(drplaja("z" & zn)) <> "CC" AndAlso ist.getStringValue(drplaja("z" & zn)) <> "CFS" AndAlso ist.getStringValue(drplaja("z" & zn)) <> "" Then
                            ' The day is built from the row's year and month with the loop index,
                            ' so for a 30-day month the loop must stop before reaching 31.
                            dataAng = New Date(CDate(drplaja("Data")).Year, CDate(drplaja("Data")).Month, i)
                            Exit For
                        End If
                    Next
                    ' Nothing assigned to a Date gives the default value, year 1, which the test
                    ' below reads as no end date.
                    dataSfAng = Nothing
                End If
            End If
        Next

        drD112New("dataAng") = dataAng.ToShortDateString
        ' Example: Jan worked, Feb and Mar full leave, Apr working from the 10th: Feb sets the end
        ' date, Apr moves dataAng to 10 Apr and clears it, so dataSf is empty. If the run lasted
        ' through the last month, dataSf would be Feb's Data.
        If dataSfAng.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
        Else
            drD112New("dataSf") = dataSfAng.ToShortDateString
        End If

    End Sub

    ''' <summary>
    ''' Adds a coAsigurati row for a dependant marked as coinsured whose DataStop is empty or not
    ''' before the month's first day, and returns True only when the row was added.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean

        'Tabela coAsigurati
        If CBool(drPI("coasigurat")) And (IsDBNull(drPI("DataStop")) OrElse CDate(drPI("DataStop")) >= intervalStat.PrimaZi) Then

            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)

            ' Only kinship types 7 and 8 are accepted; any other adds a message to m and returns
            ' False without adding the new row.
            Select Case CInt(drPI("IdSalTipPersIntr"))
                Case 7 : drD112New("tip") = "S"
                Case 8 : drD112New("tip") = "P"
                Case Else
                    m = m & vbCrLf & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                    Secţiunea_COAsigurat = False
                    Exit Function
            End Select

            ' Runs of blanks are collapsed; the first word becomes nume and the second prenume, so
            ' "X  Y Z" gives "X" and "Y". A one-word name leaves prenume empty.
            Dim asigNume = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" ")
            Dim nume As String = asigNume(0)
            Dim prenume As String = If(asigNume.Length > 1, asigNume(1), "")

            drD112New("cnp") = drPI("CNP")
            drD112New("nume") = nume
            drD112New("prenume") = prenume
            ' Ties the dependant to the current employee through nrcrt.
            drD112New("asigurat_Id") = nrcrt
            'Adaugare rand  
            dsD112.Tables("coAsigurati").Rows.Add(drD112New)

            Secţiunea_COAsigurat = True
        Else
            Secţiunea_COAsigurat = False
        End If

    End Function

    ''' <summary>
    ''' Adds the asiguratA row for an employee with no medical, STC or LSC days, and may move the
    ''' asigurat row's dataAng forward for construction-exempt employees.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        'Asiguratul A – persoana nu are zile CM, STC sau LSC

        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)

        drAsiguratA = drD112New

        If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
            ' Construction-exempt employees get code 25 and a dataAng no earlier than dataScutireConstructii.
            drD112New("A_1") = 25
            Dim dataScutireConstructii As Date = #1/1/2019#
            ' CDate parses the text SetAsiguratCASS wrote with ToShortDateString, so both rely on
            ' the same current culture.
            If CDate(drD112SectAng("dataAng")) < dataScutireConstructii Then
                drD112SectAng("dataAng") = dataScutireConstructii.ToShortDateString
            End If
        Else
            ' Takes the second space-separated token of codTipAsigurat: "X 3" gives "3". A value
            ' without a space makes the index throw.
            drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If

        drD112New("A_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")

        If CBool(drCSP("CalculStatPlata_Pensionar")) Then
            drD112New("A_2") = 1
        Else
            drD112New("A_2") = 0
        End If

        ' A norm of 8 hours is written "N"; any other norm is "P" followed by its hours, so 6
        ' becomes "P6".
        Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
            Case 8 : drD112New("A_3") = "N"
            Case Else : drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End Select

        drD112New("A_4") = 8  'numărul mediu de ore pentru asiguratul cu normă întreagă

        ' Adds realized income, its exempt part and the CAM base for medical leave.
        drD112New("A_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))

        ' Writes 0 back into the calculation row; Secţiunea_Asigurat_E123 reads these columns with
        ' CInt afterwards and relies on this.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0

        Dim NE As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim neord, SupZN, SupZL, coord As Integer

        'orele suplimentare se scad din orele realizate
        neord = CInt(drCSP("CalculStatPlata_OreRealizate"))
        SupZN = CInt(drCSP("CalculStatPlata_OreSupZN"))
        SupZL = CInt(drCSP("CalculStatPlata_OreSupZL"))

        ' Overtime on normal days and on holidays is taken out of realized hours.
        neord = neord - SupZN - SupZL

        ' Day counts are turned into hours by multiplying by the daily norm.
        coord = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim sord As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim feri As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim cfs As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim ccc As Integer = CInt(drCSP("CalculStatPlata_NrZileCCC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim stc As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' Example: norm 8, 160 realized hours with 8 overtime, 2 days of leave and 1 day S give
        ' 152 + 8 + 16 = 176 hours.
        drD112New("A_6") = neord + sord + coord

        ' Unpaid absences in hours: F days, CFS, CCC and this month's STC days.
        drD112New("A_7") = feri + cfs + ccc + stc

        Dim nra8 As String = drCSP("CalculStatPlata_Denumire")
        ' Converts A_6 hours to days with CInt, which rounds halves to even: 176 hours on norm 8
        ' gives 22, 75 hours on norm 6 gives 12.5 and so 12.
        drD112New("A_8") = CInt(CInt(drD112New("A_6")) / CInt(drCSP("CalculStatPlata_NormaOre")))

        If CBool(drCSP("CalculStatPlata_Pensionar")) Then
            drD112New("A_9") = 0
        Else
            ' Pensioners get 0; others get income plus its exempt part plus employer-paid sick
            ' pay.
            drD112New("A_9") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
        End If

        drD112New("A_11") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))

        drD112New("A_12") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit"))

        drD112New("A_13") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))

        ' Includes construction CAS, which Secţiunea_Asigurat_A1 reports separately as A_14f.
        drD112New("A_14") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))

        drD112New("asigurat_Id") = nrcrt

        'Adaugare rand  
        dsD112.Tables("asiguratA").Rows.Add(drD112New)

    End Sub


    ''' <summary>
    ''' Only for construction employers: splits the A amounts into a regular i part and an exempt f
    ''' part, and clears asigExc on the asigurat row.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(ByVal drCSP As DataRow)
        'adaugare sectiunea A1 daca necesar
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
            ' A_14f is the construction CAS that Fill_D112 checks before keeping asigScu 7.
            drD112New("A_14f") = CInt(drCSP("CalculStatPlata_aCAScons"))

            drAsigurat("asigExc") = DBNull.Value
            drD112New("A_81") = DBNull.Value 'obligatie de plata
            drD112New("A_82") = DBNull.Value
            drD112New("SalBrut_A") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))

            drD112New("asigurat_Id") = nrcrt

            'Adaugare rand  
            dsD112.Tables("asiguratA1").Rows.Add(drD112New)
        End If

    End Sub

    ''' <summary>
    ''' Writes up to three asiguratB1 rows for the current employee: the main row, a row for last
    ''' month's STC and a row for this month's LSC. It also resets and fills the B4 accumulators.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim nuEstePensionar As Boolean = False

        ' Writes 0 back into the calculation row, as in section A, so later CInt reads in E123
        ' succeed.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0

        Dim NE As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim neord As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim SupZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim SupZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))

        neord = neord - SupZN - SupZL

        Dim coord As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim sord As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim feri As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim cfs As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim stc As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim lsc As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim nrore As Integer = neord + sord + coord

        ' Reset here, so B1 must be the first B section run for each employee.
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

        ' The main row is written when there are medical days, or when hours and income are both
        ' positive, or both zero. Positive hours with no income, or income with no hours and no
        ' medical days, give no main row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 _
           OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrore > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0) _
           OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrore = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                ' Construction-exempt employees get code 25, as in sections A and E3.
                drD112New("B1_1") = 25
            Else
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            drD112New("B1_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")

            If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
                drD112New("B1_2") = 1
                nuEstePensionar = False
            Else
                drD112New("B1_2") = 0
                nuEstePensionar = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8 : drD112New("B1_3") = "N"
                Case Else : drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select

            drD112New("B1_4") = 8

            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))

            drD112New("B1_6") = nrore

            ' Unlike A_7 in section A, CCC hours are not counted here.
            drD112New("B1_7") = feri + cfs + stc

            drD112New("B1_8") = 0
            drD112New("B1_9") = 0

            ' Only non-pensioners carry income into B1_10 and the unemployment base B4_3.
            If nuEstePensionar = True Then
                drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If

            ' Days worked, rounded with CInt, so 76 hours on norm 8 give 9.5 and round to 10.
            drD112New("B1_15") = CInt(neord / CInt(drCSP("CalculStatPlata_NormaOre")))
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If


        nuEstePensionar = False

        ' A row with code 32 reports last month's STC income, with zero hours and days; B1_10 for
        ' non-pensioners and B1_17 carry the amount.
        If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            'Perioade trecute de STC pentru luna precedenta - cod 32
            nuEstePensionar = False

            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            drD112New("B1_1") = 32
            If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
                drD112New("B1_2") = 1
                nuEstePensionar = False
            Else
                drD112New("B1_2") = 0
                nuEstePensionar = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8 : drD112New("B1_3") = "N"
                Case Else : drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select

            drD112New("B1_4") = 8

            'in perioadele trecute
            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0
            If nuEstePensionar = True Then
                drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = 0

            drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            ' Last month's STC income counts toward the CASS base B4_5.
            bazaCassB4_5 += drD112New("B1_17")

            'Adaugare rand  
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        nuEstePensionar = False
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then

            nuEstePensionar = False

            'rand pentru concediul de crestere copil (LSC)
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)

            ' LSC rows use code 31 before 1 October 2020 and 39 from that date.
            If DataStat < #10/1/2020# Then
                drD112New("B1_1") = 31
            ElseIf DataStat >= #10/1/2020# Then
                drD112New("B1_1") = 39
            End If
            If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
                drD112New("B1_2") = 1
                nuEstePensionar = False
            Else
                drD112New("B1_2") = 0
                nuEstePensionar = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8 : drD112New("B1_3") = "N"
                Case Else : drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select

            drD112New("B1_4") = 8

            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B1_6") = 0
            ' LSC hours go into both B1_7 and B1_8, and the day count into B1_9 and B4_2.
            drD112New("B1_7") = lsc
            drD112New("B1_8") = lsc

            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC"))
            B4_2 += drD112New("B1_9")

            If nuEstePensionar = True Then
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If

            drD112New("B1_15") = 0
            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

            ' Only code 39 adds the LSC income to the CAS base B4_23 and its CAS to CASB4_27.
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            End If

            ' LSC income is always added to the CASS base B4_5.
            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            bazaCassB4_5 += drD112New("B1_17")

            'Adaugare rand  
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)

        End If

    End Sub

    ''' <summary>
    ''' Adds one asiguratB2 row with days worked and, when there are any, income added to the CASS
    ''' base.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(ByVal drCSP As DataRow)
        'adaugare sectiunea B2
        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("B2_1") = DBNull.Value

        Dim neord, SupZN, SupZL As Integer

        neord = CInt(drCSP("CalculStatPlata_OreRealizate"))
        SupZN = CInt(drCSP("CalculStatPlata_OreSupZN"))
        SupZL = CInt(drCSP("CalculStatPlata_OreSupZL"))

        neord = neord - SupZN - SupZL

        ' Days worked plus leave days: 80 hours on norm 8 with 3 leave days gives 13.
        drD112New("B2_2") = CInt(neord / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")

        drD112New("B2_3") = DBNull.Value
        drD112New("B2_4") = DBNull.Value

        ' With zero days B2_5 is left empty and nothing is added to bazaCassB4_5.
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

        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB2").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Adds one asiguratB3 row with this month's medical days and indemnities; most other fields
    ''' are zero.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(ByVal drCSP As DataRow)
        'adaugare sectiunea B3 - zile si indemnizatii de concediu medical
        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("B3_1") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = CInt(drCSP("CalculStatPlata_ZileCM"))
        drD112New("B3_7") = CInt(drCSP("CalculStatPlata_BazaCAScm"))
        drD112New("B3_8") = 0
        drD112New("B3_9") = 0
        drD112New("B3_10") = 0
        drD112New("B3_11") = 0

        drD112New("B3_12") = CInt(drCSP("CalculStatPlata_IndS"))
        drD112New("B3_13") = CInt(drCSP("CalculStatPlata_IndF"))

        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB3").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Adds the asiguratB4 row from the accumulators filled by B1 and B2 and from the calculation
    ''' rows, and keeps it in drAsiguratB4 for B41.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        'Asiguratul B4 - baze de calcul si contributii datorate

        Dim strDenumire As String
        strDenumire = drCSP("CalculStatPlata_Denumire")

        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)

        drAsiguratB4 = drD112New

        Dim neord As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim SupZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim SupZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))

        neord = neord - SupZN - SupZL

        ' Unlike B2_2 there is no CInt here, so the quotient goes to the column as a fraction and
        ' the column type decides how it is stored.
        drD112New("B4_1") = neord / drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")

        drD112New("B4_2") = B4_2

        drD112New("B4_3") = bazaSomajB4_3

        drD112New("B4_5") = bazaCassB4_5

        ' CASS adds this month's regular, exempt and LSC amounts and last month's STC CASS.
        drD112New("B4_6") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

        ' CAS base adds realized income, its exempt part and the CAS base for medical leave.
        drD112New("B4_7") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAScm")) + bazaCasB4_7

        'B4_17	venitul aferent perioadei de suspendare din luna anterioara
        drD112New("B4_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
        ' B4_18 reports LSC income only for statements before 1 October 2020; B4_20 follows it.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < #10/1/2020# Then
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        Else
            drD112New("B4_18") = 0
        End If

        'B4_29 = B4_7 - B4_21 - B4_23
        drD112New("B4_29") = drD112New("B4_7") - bazaCASB4_21 - bazaCASB4_23

        drD112New("B4_21") = bazaCASB4_21

        ' From 1 October 2020 LSC income goes to B4_23 instead. Example: income 3000, LSC 1500
        ' with CAS 375, CAS 750 give B4_7 3000, B4_29 1500 and B4_30 375.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat >= #10/1/2020# Then
            drD112New("B4_23") = bazaCASB4_23
        Else
            drD112New("B4_23") = 0
        End If

        ' Includes construction CAS, which Secţiunea_Asigurat_B41 splits out as B4_8f.
        drD112New("B4_8") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))
        drD112New("B4_19") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        Else
            drD112New("B4_20") = 0
        End If

        'B4_30 = B4_8 - B4_25 - B4_27
        drD112New("B4_30") = drD112New("B4_8") - CASB4_25 - CASB4_27

        drD112New("B4_25") = CASB4_25
        drD112New("B4_27") = CASB4_27

        ' Base for B4_14 adds realized and exempt income, the CAM base for medical leave and LSC
        ' income.
        drD112New("B4_14") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB4").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Only for construction employers: writes the i/f split of the B4 amounts and rewrites the
    ''' totals in drAsiguratB4, so it must run after Secţiunea_Asigurat_B4.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)

        'adaugare sectiunea B4.1 daca necesar
        If Constructii Then

            drD112New = dsD112.Tables("asiguratB41").NewRow
            ist.setDataRowNonNull(drD112New)

            drAsiguratB41 = drD112New

            drD112New("B4_5i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B4_5f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
            ' Replaces the B4_5 built from the accumulators with regular income plus STC plus LSC
            ' plus exempt income.
            drAsiguratB4("B4_5") = drD112New("B4_5i") + drD112New("B4_5f")

            drD112New("B4_6i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASS")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            drD112New("B4_6f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASSscutit"))
            drAsiguratB4("B4_6") = drD112New("B4_6i") + drD112New("B4_6f")

            ' The medical-leave CAS base joins the i part only when realized income is positive.
            drD112New("B4_7i") = (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))) + IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, CInt(drCSP("CalculStatPlata_BazaCAScm")), 0)
            ' The nested IIf reduces to: add BazaCAScm to the f part when realized income is not
            ' positive, else nothing. Together with B4_7i this puts the base into exactly one
            ' part.
            drD112New("B4_7f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0, IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0 AndAlso Not (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0), CInt(drCSP("CalculStatPlata_BazaCAScm")), IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0, 0, IIf(CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) <= 0 AndAlso Not (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0), CInt(drCSP("CalculStatPlata_BazaCAScm")), 0))))
            drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")

            ' B4_29 and B4_30 are recomputed because B4_7 and B4_8 have just changed.
            drAsiguratB4("B4_29") = drAsiguratB4("B4_7") - drAsiguratB4("B4_21") - drAsiguratB4("B4_23")

            drD112New("B4_8i") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAS")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            drD112New("B4_8f") = ist.getIntegerValue(drCSP("CalculStatPlata_aCAScons"))
            drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")

            drAsiguratB4("B4_30") = drAsiguratB4("B4_8") - drAsiguratB4("B4_25") - drAsiguratB4("B4_27")

            ' Construction-exempt employees move the CAM base for medical leave and LSC income
            ' into the f part; others keep them in the i part.
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("B4_14i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                drD112New("B4_14f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            Else
                drD112New("B4_14i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_14f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))

            End If
            drAsiguratB4("B4_14") = drD112New("B4_14i") + drD112New("B4_14f")

            drAsigurat("asigExc") = DBNull.Value
            drD112New("B4_81") = DBNull.Value 'obligatie de plata
            drD112New("B4_82") = DBNull.Value
            drD112New("SalBrut_B") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))
            drD112New("asigurat_Id") = nrcrt

            'Adaugare rand  
            dsD112.Tables("asiguratB41").Rows.Add(drD112New)
        End If

    End Sub

    ''' <summary>
    ''' Adds one asiguratC row with the listed fields set to empty text and no asigurat_Id.
    ''' </summary>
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

        'Adaugare rand  
        dsD112.Tables("asiguratC").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' Adds one asiguratD row for a medical certificate and returns the blocking problems found, or
    ''' an empty string. Date-code mismatches for codes 51 and 05/35 only show a warning.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(ByVal drCM As DataRow, ByVal NumePrenume As String) As String

        Dim tiMC As Integer = drCM("ConcediiMedicale_IdTipConcediuMedical")
        Dim codDOI As Integer = drCM("ConcediiMedicale_CodDoi")
        ' The date is formatted, cut to its first 10 characters and parsed back, so this and D_5
        ' to D_7 expect a date format whose date part is 10 characters long.
        Dim dataEmitere As Date = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        If tiMC = 51 AndAlso dataEmitere < #10/30/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf & "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " & vbCrLf & vbCrLf &
                            "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf &
                            "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")
        ElseIf tiMC = 5 AndAlso codDOI = 35 AndAlso dataEmitere > #11/2/2020# Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf &
                            "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " & vbCrLf & vbCrLf &
                            "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf &
                            "Ar fi trebuit folosit Codul de indemnizatie boala 51.")
        End If

        Dim raspunsSalvat As String = ""

        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString)
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString

        ' An initial certificate leaves the initial-certificate references empty; a continuation
        ' must name them.
        If CBool(drCM("ConcediiMedicale_Initial")) Then
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString)
            drD112New("D_4") = drCM("CMInitial_Numar").ToString
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)

            ' A continuation with no initial series or number returns a blocking message.
            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                raspunsSalvat &= vbCrLf & NumePrenume & vbCrLf & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If

        End If

        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        Select Case tiMC
            ' Codes 22, 23 and 24 are reported as 2, 3 and 4.
            Case 22, 23, 24
                tiMC = tiMC Mod 20
        End Select

        ' Only code 9 carries the child's CNP, and only code 17 the employee's own CNP in D_8a.
        If tiMC <> 9 Then
            drD112New("D_8") = DBNull.Value
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil")
        End If

        If tiMC = 17 Then
            drD112New("D_8a") = drCM("Salariat_CNP")
        Else
            drD112New("D_8a") = DBNull.Value
        End If

        ' Codes below 10 are padded to two digits, so 2 becomes "02" and 51 stays "51".
        If tiMC < 10 Then
            drD112New("D_9") = "0" & tiMC.ToString
        Else
            drD112New("D_9") = tiMC.ToString
        End If

        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")

        If tiMC <> 6 Then
            drD112New("D_11") = DBNull.Value
        Else
            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi"))
        End If

        If tiMC = 5 OrElse tiMC = 51 Then
            drD112New("D_12") = CInt(drCM("ConcediiMedicale_CodDoi"))
        Else
            drD112New("D_12") = DBNull.Value
        End If

        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = DBNull.Value
            'atentionare aviz medic pentru CM de peste 90 zile
            Dim dataStop As Date = CDate(drCM("ConcediiMedicale_DataStop"))
            Dim PrimaZiCM As Date = CDate(drCM("ConcediiMedicale_PrimaZiCM"))

            ' A certificate whose stop is 90 or more days after PrimaZiCM needs the expert opinion
            ' number. Example: 1 January to 1 April is 90 days and applies.
            If dataStop.Subtract(PrimaZiCM).Days >= 90 Then
                ' Code 12 with diagnosis "014" between 90 and 183 days only warns; every other
                ' long certificate without a number returns a blocking message.
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" AndAlso dataStop.Subtract(PrimaZiCM).Days <= 183 Then
                    MsgBox("Atentie la " & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbCrLf & "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator).Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                Else
                    raspunsSalvat &= vbCrLf & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
                End If
            End If

        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")
        End If

        drD112New("D_14") = CInt(drCM("ConcediiMedicale_NrZileS"))
        drD112New("D_15") = CInt(drCM("ConcediiMedicale_NrZileF"))

        ' D_16 is the sum of employer and fund days.
        drD112New("D_16") = CInt(drCM("ConcediiMedicale_NrZileS")) + CInt(drCM("ConcediiMedicale_NrZileF"))
        drD112New("D_17") = CInt(drCM("ConcediiMedicale_VenitBaza"))
        drD112New("D_18") = CInt(drCM("ConcediiMedicale_ZileBaza"))
        drD112New("D_19") = CDbl(drCM("ConcediiMedicale_VenitMediu"))
        drD112New("D_20") = CInt(drCM("ConcediiMedicale_IndS"))
        drD112New("D_21") = CInt(drCM("ConcediiMedicale_IndF"))

        ' Code 15 writes "RM" instead of the diagnosis code.
        If tiMC = 15 Then
            drD112New("D_23") = "RM"
        Else
            drD112New("D_23") = drCM("xCMedMaladii_cod")
        End If

        drD112New("asigurat_Id") = nrcrt

        'Adaugare rand  
        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        Return raspunsSalvat

    End Function

    ''' <summary>
    ''' Adds one E1 or E2 row for the employee, then up to three E3 rows: the main row, an LSC row
    ''' and a row for last month's STC. Each E3 amount is added into the E1 or E2 totals.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        'step 1 E1 (functia de baza) sau E2 per salariat
        'step 2 randurile E3

        Dim drAsE1, drAsE2 As DataRow

        ' The main-job flag picks E1; otherwise E2. Each E3 row sets E3_3 from the same flag, so
        ' its totals always go to the row created here.
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsE1 = drD112New

            ' Totals start at 0 and are raised by each E3 row below.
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
            drAsE2 = drD112New

            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0
            drD112New("E2_4") = 0
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratE2").Rows.Add(drD112New)
        End If

        Dim neord, SupZN, SupZL, coord As Integer

        neord = CInt(drCSP("CalculStatPlata_OreRealizate"))
        SupZN = CInt(drCSP("CalculStatPlata_OreSupZN"))
        SupZL = CInt(drCSP("CalculStatPlata_OreSupZL"))

        neord = neord - SupZN - SupZL

        coord = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim sord As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim feri As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim nrore As Integer = neord + sord + coord

        ' Same test as in Fill_D112: with no medical, STC or LSC days the main E3 row gets
        ' category "A".
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then

            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "A"
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("E3_2") = 25
            Else
                ' Same code rule as sections A and B1: 25 for construction-exempt, otherwise the
                ' second token of codTipAsigurat.
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_12") = CInt(drCSP("CalculStatPlata_Deduceri"))
                ' Deductions from main-job E3 rows are summed into E1_4.
                drAsE1("E1_4") = drAsE1("E1_4") + drD112New("E3_12")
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

            drD112New("E3_7") = DBNull.Value

            ' Gross amount: realized and exempt income plus employer and fund sick pay.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))

            If drD112New("E3_3") = 1 Then
                drAsE1("E1_1") = drAsE1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_1") = drAsE2("E2_1") + drD112New("E3_8")
            End If

            ' Contributions: CAS, construction CAS, CASS, exempt CASS and unemployment.
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

            If drD112New("E3_3") = 1 Then
                drAsE1("E1_2") = drAsE1("E1_2") + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_2") = drAsE2("E2_2") + drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            ' The taxable base feeds E1_6 or E2_3.
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_6") = drAsE1("E1_6") + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_3") = drAsE2("E2_3") + drD112New("E3_14")
            End If

            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))
            ' Timp_E3 is set here rather than added to, since it is still 0 at this point.
            drAsigurat("Timp_E3") = drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_7") = drAsE1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_4") = drAsE2("E2_4") + drD112New("E3_15")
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

            'Adaugare rand  
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)

        ElseIf CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrore > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) > 0) OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrore = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) = 0) Then

            ' Otherwise the main row gets category "B" under the same three-way test that writes
            ' the main B1 row; an employee failing it gets no main E3 row.
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)

            'E3_1 – litera corespunzătoare categoriei in care se încadrează salariatul
            drD112New("E3_1") = "B"

            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("E3_2") = 25
            Else
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_12") = CInt(drCSP("CalculStatPlata_Deduceri"))
                drAsE1("E1_4") = drAsE1("E1_4") + drD112New("E3_12")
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

            drD112New("E3_7") = DBNull.Value
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))

            If drD112New("E3_3") = 1 Then
                drAsE1("E1_1") = drAsE1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_1") = drAsE2("E2_1") + drD112New("E3_8")
            End If

            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

            If drD112New("E3_3") = 1 Then
                drAsE1("E1_2") = drAsE1("E1_2") + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_2") = drAsE2("E2_2") + drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value

            drD112New("E3_43") = 0
            drD112New("E3_44") = 0

            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul")) + CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_6") = drAsE1("E1_6") + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_3") = drAsE2("E2_3") + drD112New("E3_14")
            End If

            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
            drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalculScutit"))
            drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPVscutit"))
            ' Each further E3 row adds its tax to Timp_E3.
            drAsigurat("Timp_E3") = drAsigurat("Timp_E3") + drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_7") = drAsE1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_4") = drAsE2("E2_4") + drD112New("E3_15")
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

            'Adaugare rand  
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)

        End If

        'concediu crestere copil (LSC)
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then

            ' LSC row, with code 31 before 1 October 2020 and 39 from then, matching B1.
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)

            drD112New("E3_1") = "B"
            If DataStat < #10/1/2020# Then
                drD112New("E3_2") = 31
            Else
                drD112New("E3_2") = 39
            End If
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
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

            drD112New("E3_7") = DBNull.Value
            drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_1") = drAsE1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_1") = drAsE2("E2_1") + drD112New("E3_8")
            End If
            drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_2") = drAsE1("E1_2") + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_2") = drAsE2("E2_2") + drD112New("E3_9")
            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            ' Base and net for LSC: income 1500, CAS 375 and CASS 150 give E3_14 975; with tax 98,
            ' E3_16 is 877.
            drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_6") = drAsE1("E1_6") + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_3") = drAsE2("E2_3") + drD112New("E3_14")
            End If
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))
            drAsigurat("Timp_E3") = drAsigurat("Timp_E3") + drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_7") = drAsE1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_4") = drAsE2("E2_4") + drD112New("E3_15")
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

            'Adaugare rand  
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)

        End If

        'perioade trecute - suspendare (STC) din luna anterioara
        If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then

            ' STC row for last month, code 32, amounts taken from the previous month's calculation
            ' row.
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"
            drD112New("E3_2") = 32
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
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
            ' E3_4 "A" with the previous month in E3_37 and the day count in E3_38.
            drD112New("E3_4") = "A"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            ' For a July 2022 statement this gives "06-2022".
            drD112New("E3_37") = Format(DataStatLunaAnt, "MM-yyyy")
            drD112New("E3_38") = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))

            drD112New("E3_39") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_40") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
            drD112New("E3_41") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_42") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            ' E3_7 is fixed at 70 for this row.
            drD112New("E3_7") = 70
            drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_1") = drAsE1("E1_1") + drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_1") = drAsE2("E2_1") + drD112New("E3_8")
            End If
            drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_2") = drAsE1("E1_2") + drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_2") = drAsE2("E2_2") + drD112New("E3_9")
            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_6") = drAsE1("E1_6") + drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_3") = drAsE2("E2_3") + drD112New("E3_14")
            End If
            drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
            drAsigurat("Timp_E3") = drAsigurat("Timp_E3") + drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsE1("E1_7") = drAsE1("E1_7") + drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsE2("E2_4") = drAsE2("E2_4") + drD112New("E3_15")
            End If
            ' Net is the base less the STC tax, both computed just above.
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

            'Adaugare rand  
            dsD112.Tables("asiguratE3").Rows.Add(drD112New)

        End If
    End Sub

End Class
