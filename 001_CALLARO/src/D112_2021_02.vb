' Generates the monthly D112 declaration XML for one payroll statement: the schema file shapes
' dsD112, the employer sections are filled from the statement totals and the previous month's
' statement, and each calculation row with non-negative income becomes an insured block with its
' coinsured, A or B, certificate and E sections. The section builders share state through fields.
' drD112New is the row under construction, while drAsigurat and drSecţiunea_Angajator are parent
' rows that later builders still change. The B4 accumulators are reset in B1, added to in B1 and
' B2 and read in B4, so that call order is required. Every child row carries asigurat_Id equal to
' nrcrt to tie it to its insured, and validation text gathers in m; when any exists, the run ends
' before the DataSet XML is reshaped line by line and written to the data folder.
Imports System.IO
Imports torvaTia
Imports torvaTia.IST_PUB
Imports CALLARO.CALLARO_PUB
Public Class D112_2021_02
    Implements Declaratia112
    ''' <summary>
    ''' Shared helper for the SQL reads and writes, the date formatting for SQL, and the
    ''' getIntegerValue/getStringValue reads that the section builders use on columns that may hold
    ''' DBNull.
    ''' </summary>
    Dim ist As New torvaTia.IST_PUB.Utile
    ''' <summary>
    ''' Source of the dependants table read for coinsured rows and of the contract row whose DataIni
    ''' starts the timesheet scan in SetAsiguratCASS.
    ''' </summary>
    Dim iscom As New CALLARO_PUB.isComune
    ''' <summary>
    ''' Per-employee calculation rows of the current statement, handed in by the caller. Fill_D112
    ''' stops with a message when this is Nothing or empty, and every section builder reads its
    ''' columns through the row passed as drCSP.
    ''' </summary>
    Dim dtCalculStat As DataTable
    ''' <summary>
    ''' Same columns for the previous month's statement, loaded in Fill_D112. Its STC columns (days,
    ''' income, contributions, tax) are declared this month, so each employee is matched to it by
    ''' CalculStatPlata_idSalariat.
    ''' </summary>
    Dim dtCalculStatAnt As DataTable
    ''' <summary>
    ''' Payroll month bounds and working-day count. PrimaZi/UltimaZi bound the medical-leave filter,
    ''' and PrimaZi is the limit for coinsured persons whose DataStop has passed.
    ''' </summary>
    Dim intervalStat As isDateTime
    ''' <summary>
    ''' Totals row of the current statement. The employer sections read counts, bases and
    ''' contributions from it, including the space-separated fields split by C1 and C2.
    ''' </summary>
    Dim drStatPlata As DataRow
    Dim drStatPlataAnt As DataRow
    ''' <summary>
    ''' When True, adds obligation codes 483 and 484 to angajatorA and makes A1 and B41 add their
    ''' split rows; those rows also feed the asigScu check in Fill_D112.
    ''' </summary>
    Dim Constructii As Boolean = False
    ''' <summary>
    ''' Rebuilt from the XSD on every Fill_D112 call, so tables, columns and their order come from
    ''' the schema file, and the GetXml output follows that order.
    ''' </summary>
    Dim dsD112 As DataSet
    Dim drD112SectAng As DataRow = Nothing
    ''' <summary>
    ''' Scratch row shared by all section builders: each one points it at a fresh NewRow, fills it
    ''' and adds it before returning, so a builder must not rely on what an earlier one left here.
    ''' </summary>
    Dim drD112New As DataRow = Nothing
    Dim drSocietate As DataRow
    ''' <summary>
    ''' 1-based ordinal of the insured being written. It is both idAsig and the asigurat_Id of every
    ''' child row (coinsured, A, B, D, E), which is how child rows are tied to their insured row.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    ''' <summary>
    ''' Employer row, kept after it is added so that Secţiunea_Angajator_A can store totalPlata_A in
    ''' it afterwards.
    ''' </summary>
    Dim drSecţiunea_Angajator As DataRow = Nothing
    ''' <summary>
    ''' Collected validation messages. Fill_D112 shows them and returns without writing the XML
    ''' whenever this is non-empty at the end of the employee loop.
    ''' </summary>
    Dim m As String
    ''' <summary>
    ''' File-name stem built after the employee loop, e.g. year, a dot and the two-digit month for
    ''' an initial filing. SalvareDateD112 also uses it as the IdD112 value.
    ''' </summary>
    Dim unicD112 As String
    Dim numeangajat As String
    Dim idSalariatCur As Integer = 0
    Dim idStatPlataAnt As Integer = 0
    ''' <summary>
    ''' DataStat moved back one month. It finds the previous statement by exact dataStat match and
    ''' is written as MM-yyyy into E3_37 of the STC rows.
    ''' </summary>
    Dim DataStatLunaAnt As DateTime
    Dim DataStat As DateTime
    Dim IdFisa As Integer = 0
    ''' <summary>
    ''' Insured row currently being filled. It is already in the asigurat table when A1, B41, E123
    ''' and the asigScu check in Fill_D112 change asigExc, asigScu and Timp_E3 on it.
    ''' </summary>
    Dim drAsigurat As DataRow

    ''' <summary>
    ''' Only stores its arguments and reads no data, so the row and table passed in must still
    ''' describe the same statement when Fill_D112 is called.
    ''' </summary>
    Sub New(DataStatPlata As Date, ByRef intervalStatPlata As isDateTime, firmaConstructii As Boolean, IdStatPlata As Integer, drSP As DataRow, ByRef dtCalculStatPlata As DataTable)

        ' This call is required by the Windows Form Designer.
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
    ''' Builds the whole declaration in a fixed order: previous statement, correction-type dialog,
    ''' employer sections, one insured block per calculation row, then the XML file. Any exit before
    ''' the end leaves dsD112 partly filled and writes nothing.
    ''' </summary>
    Public Sub Fill_D112() Implements Declaratia112.Fill_D112

        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim DS1 As New DataSet
        ' The schema path is relative to the executable's folder. ReadXmlSchema creates every
        ' table and column the builders index by name, so a table or column absent from the schema
        ' makes the builder that names it fail.
        Dim schemaFile As String = System.Windows.Forms.Application.StartupPath & "\Referinte\DeclaratiiXSD\D112_2021.02.xsd"
        dsD112.Clear()
        dsD112.ReadXmlSchema(schemaFile)
        m = ""
        ' AddMonths keeps the day when it exists and otherwise uses the last day of the earlier
        ' month, e.g. day 31 after a 30-day month gives day 30. The lookup then needs a statement
        ' stored with exactly that dataStat.
        DataStatLunaAnt = DataStat.AddMonths(-1)
        ' The Id of that statement becomes idStatPlataAnt; the code treats a value of 0 or less as
        ' meaning there is no previous statement.
        idStatPlataAnt = ist.ExecuteScalarSQL("StatePlata", torvaTia.IST_PUB.Utile._SelectScalar.Id, "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, torvaTia.IST_PUB.Utile._ReturnDateTime.Data) & "'")

        'A. Date de identificare privind angajatorul
        Dim dtDateSocietate As DataTable = New isInterog(04194).ispDataTable
        ' The declaring company is the first company row with object type 20. Its name and
        ' position fill the declarant fields, and its other columns fill the employer row.
        drSocietate = dtDateSocietate.Select("Societati_IdObiectTipuri=20")(0)

        'Date de identificare privind salariatii

        Dim dtDatePersonale As DataTable = New isInterog(02020).ispDataTable

        ' Per-company tax rows for this statement and for the previous one;
        ' Secţiunea_Angajator_F1_F2 pairs them by IPV_IdSocietate to add last month's STC tax.
        Dim dtPersInt As DataTable = New isInterog(148261, "IdStatPlata=" & IdFisa).ispDataTable
        Dim dtPersIntAnt As DataTable = New isInterog(148261, "IdStatPlata=" & idStatPlataAnt).ispDataTable

        iscom.GetParamFisc(DataStat)
        ' Keyed by Salariat_Id so that the employee loop can fetch each person's CNP, names and
        ' insurance house with Rows.Find.
        dtDatePersonale.PrimaryKey = {dtDatePersonale.Columns("Salariat_Id")}
        ' Checked before the correction dialog, so with nothing calculated the user is not asked
        ' anything and no row is added.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If

        ' The SELECT text is stored in the query table under this Id, and only a WHERE clause is
        ' appended. With no previous statement, the filter is idStatPlata=0, which yields the
        ' empty table the employee loop relies on.
        Dim sqlSelect As String = appShared.ISS.dtInterogari.Select("Id=3917")(0)("Valoare")
        Dim sqlWhere As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt.ToString
        dtCalculStatAnt = ist.GetTableFromSelect(sqlSelect & sqlWhere)
        Dim drTmp As DataTable = Nothing

        'daca avem o stat anterioara
        If idStatPlataAnt > 0 Then
            sqlSelect = appShared.ISS.dtInterogari.Select("Id=3869")(0)("Valoare")
            sqlWhere = " WHERE StatePlata.Id=" & idStatPlataAnt.ToString
            drTmp = ist.GetTableFromSelect(sqlSelect & sqlWhere)
            ' drStatPlataAnt is a field set only here, for Secţiunea_Angajator_A and
            ' Secţiunea_Angajator_B.
            drStatPlataAnt = drTmp.Select("")(0)
        Else
            ' No previous statement: an empty row of the same columns, whose amounts count as 0.
            drStatPlataAnt = drStatPlata.Table.NewRow
        End If

        ' Drops any row left from an earlier run, so one call never mixes two statements.
        dsD112.Clear()
        sumRecCCI = 0

        'date privind declaratia unica:
        Dim tipRectificativa As Short = 0

        ' Cancel ends the run before any section is built.
        Dim frmTipRecD112 As New frmD112TipRectificativa
        frmTipRecD112.ShowDialog()
        If frmTipRecD112.DialogResult = DialogResult.Cancel Then
            Exit Sub
        End If
        Dim rbtTipRect As RadioButton
        If frmTipRecD112.rbtDI.Checked Then
            tipRectificativa = 0
        Else
            ' A corrective filing takes its type from the single character after the first
            ' underscore in the checked radio button's name, e.g. a name ending in "_3" gives 3.
            ' If no button in the panel is checked, the type stays 0.
            For Each rbtTipRect In frmTipRecD112.panTipRect.Controls
                If rbtTipRect.Checked Then
                    tipRectificativa = CShort(rbtTipRect.Name.Substring(rbtTipRect.Name.IndexOf("_") + 1, 1))
                    Exit For
                End If
            Next
        End If

        ' Order matters here: the employer row must exist before Secţiunea_Angajator_A writes
        ' totalPlata_A into it.
        Secţiunea_DeclaraţieUnica(tipRectificativa)

        'angajator
        Secţiunea_Angajator()
        Secţiunea_Angajator_A()
        Secţiunea_Angajator_B()
        Secţiunea_Angajator_C1()
        Secţiunea_Angajator_C2()
        Secţiunea_Angajator_C3()
        Secţiunea_Angajator_C4()
        Secţiunea_Angajator_C5()

        ' Tax rows split per company, added after the employer totals and before any insured.
        Secţiunea_Angajator_F1_F2(dtPersInt, dtPersIntAnt)

        'Asigurati
        nrcrt = 0
        Dim drSal As DataRow
        ' Rows are visited sorted by name, so insured ordinals and the order of insured blocks in
        ' the file follow alphabetical order.
        For Each drCalculStat As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire")
            drSal = Nothing
            idSalariatCur = drCalculStat("CalculStatPlata_idSalariat")
            numeangajat = drCalculStat("CalculStatPlata_Denumire")

            ' A negative total income skips the employee completely: no insured row is added and
            ' nrcrt is not advanced.
            If CInt(drCalculStat("CalculStatPlata_VenitTotal")) >= 0 Then
                Dim drCalculStatAnt As DataRow = Nothing
                ' Uses the previous month's row, or a blank row from the same table when the
                ' employee had none, so the STC reads through getIntegerValue meet an empty value
                ' rather than a missing row.
                If dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                    drCalculStatAnt = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                Else
                    drCalculStatAnt = dtCalculStatAnt.NewRow
                End If

                ' The employee must exist in the personal-data table, because Secţiunea_Asigurat
                ' reads the CNP, the names and casaSn from this row.
                drSal = dtDatePersonale.Rows.Find(CInt(drCalculStat("CalculStatPlata_IdSalariat")))
                nrcrt += 1

                ' Must run first for each employee: it sets drAsigurat and drD112SectAng, which A,
                ' A1, B41 and E123 change later.
                Secţiunea_Asigurat(drCalculStat, drSal)

                'Secţiunea_Asigurat_coAsigurati
                Dim dtCoAsigurati As DataTable = iscom.GetPersoaneIntretinere(drCalculStat, intervalStat)
                ' Counts the coinsured rows actually added. Trace: three accepted rows raise it to
                ' 3. A fourth accepted row has already been added by Secţiunea_COAsigurat when the
                ' test sees 3, so the loop stops with a message, and that message stops the file
                ' from being written.
                Dim nrCoas As Integer = 0
                If dtCoAsigurati.Rows.Count > 0 Then
                    For Each drCoasigurat As DataRow In dtCoAsigurati.Rows
                        If Secţiunea_COAsigurat(drCoasigurat) = True Then
                            If nrCoas = 3 Then
                                m &= vbNewLine & drCalculStat("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                Exit For
                            Else
                                nrCoas += 1
                            End If
                        End If
                    Next
                End If

                ' Cleared per employee because A1 and B41 set these only when Constructii is True
                ' and only on their own path, and the asigScu check below must not see another
                ' employee's rows.
                drAsiguratA1 = Nothing
                drAsiguratB41 = Nothing
                ' Employees with no medical-leave days, no STC days in the previous month and no
                ' LSC days get the A sections. Any of those leads to the B sections and the
                ' medical certificates instead. Secţiunea_Asigurat_E123 applies the same test on
                ' its own.
                If CInt(drCalculStat("CalculStatPlata_ZileCM")) = 0 AndAlso ist.getIntegerValue(drCalculStatAnt("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCalculStat("CalculStatPlata_NrZileLSC")) = 0 Then
                    Secţiunea_Asigurat_A(drCalculStat)
                    Secţiunea_Asigurat_A1(drCalculStat)
                Else
                    Secţiunea_Asigurat_B1(drCalculStat, drCalculStatAnt)
                    Secţiunea_Asigurat_B2(drCalculStat)
                    Secţiunea_Asigurat_B3(drCalculStat)
                    Secţiunea_Asigurat_B4(drCalculStat, drCalculStatAnt)
                    Secţiunea_Asigurat_B41(drCalculStat, drCalculStatAnt)

                    'D113 MODIFICARI
                    Dim sqlCMFilter As String = "ConcediiMedicale_IdSalariat ='" & drCalculStat("CalculStatPlata_IdSalariat").ToString & "'" &
                                                " AND ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, torvaTia.IST_PUB.Utile._ReturnDateTime.Data) & "'" &
                                                " AND ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, torvaTia.IST_PUB.Utile._ReturnDateTime.Data) & "'"

                    'Secţiunea_Asigurat_D
                    Dim dtCM As DataTable = New isInterog(04054, sqlCMFilter).ispDataTable

                    For Each drCM As DataRow In dtCM.Rows
                        ' Each certificate adds one asiguratD row. A returned message blocks the
                        ' file, but the remaining certificates are still processed.
                        Dim mesajEroare = Secţiunea_Asigurat_D(drCM, drCalculStat("CalculStatPlata_Denumire"))
                        If mesajEroare <> "" Then
                            m &= vbNewLine & mesajEroare
                        End If
                    Next
                End If

                ' Construction-exempt CAS amounts from A1 (A_14f) and B41 (B4_8f); both stay 0
                ' when those rows were not built.
                Dim plata_E3_2_95 As Integer = 0
                Dim plata_E3_3_16 As Integer = 0

                If Not IsNothing(drAsiguratA1) Then
                    plata_E3_2_95 = ist.getIntegerValue(drAsiguratA1("A_14f"))
                End If

                If Not IsNothing(drAsiguratB41) Then
                    plata_E3_3_16 = ist.getIntegerValue(drAsiguratB41("B4_8f"))
                End If

                ' An exemption code 7 set by Secţiunea_Asigurat is dropped when neither split
                ' shows an exempt CAS amount, e.g. an exempt worker with aCAS 0 ends with an empty
                ' asigScu.
                If ist.getIntegerValue(drAsigurat("asigScu")) = 7 AndAlso plata_E3_2_95 = 0 AndAlso plata_E3_3_16 = 0 Then
                    drAsigurat("asigScu") = DBNull.Value
                End If

                ' Runs last because its E3 rows write Timp_E3 on the insured row and need the
                ' previous month's row for STC.
                Secţiunea_Asigurat_E123(drCalculStat, drCalculStatAnt)

            End If

        Next

        ' Any collected message stops the run here, after all sections were built in memory, so
        ' nothing is written for a run with errors.
        If m <> "" Then
            MsgBox(m)
            Exit Sub
        End If

        Dim sLuna As String
        ' Pads the month to two digits: month 3 gives "0" and "3", month 11 gives "" and "11".
        If DataStat.Month < 10 Then
            sLuna = "0"
        Else
            sLuna = ""
        End If
        If tipRectificativa > 0 Then
            ' For an initial filing the file stem is the payroll year, a dot and the two-digit
            ' month. Corrective filings add "_REC _", the type and today's date as dd.MM.yyyy,
            ' so files from different days do not overwrite each other.
            unicD112 = DataStat.Year & "." & sLuna & DataStat.Month & "_REC _" & CStr(tipRectificativa) & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
        Else
            unicD112 = DataStat.Year & "." & sLuna & DataStat.Month
        End If
        ' The folder is created if needed before the file name is built from D112_, the stem and
        ' .XML.
        Dim dir As String = appShared.ISS.FolderGarneTo_Date & "\XML\D112"
        ist.VerificareCreareFolderSetDrepturi(dir)
        Dim file As String = dir & "\D112_" & unicD112 & ".XML"

        Dim XSDschema As String = dsD112.GetXmlSchema
        ' Turning CRLF into LF and then every LF into CRLF leaves only CRLF breaks, whatever mix
        ' GetXml produced, so the split below meets one kind of separator.
        Dim output As String = dsD112.GetXml.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        Dim line As String
        Dim arrOutputLines() As String
        Dim listCoAsig As New List(Of String)
        Dim assignXMLData As String

        assignXMLData = ""

        ' Each line is handled in order: wrapper lines are dropped, the root line is rebuilt,
        ' asiguratD lines are held back, and all others are appended after a CRLF.
        arrOutputLines = output.Split(vbCrLf)
        For Each line In arrOutputLines
            ' Dropping the DataSet's own wrapper element makes declaratieUnica the root element of
            ' the file.
            If line Like "*<NewDataSet xmlns=*" Or line Like "*</NewDataSet>*" Then
                Continue For
            End If

            If line Like "*<declaratieUnica luna_r=*" Then
                ' The root line starts the output afresh, with the namespace attribute spliced in
                ' before the closing bracket of its opening tag; the lines before it were wrapper
                ' lines and are not kept.
                assignXMLData = line.Trim.Replace(">", " xmlns=""mfp:anaf:dgti:declaratie_unica:declaratie:v6"">")
            ElseIf line Like "*asiguratD*" Then
                listCoAsig.Add(line)
            Else
                If (line Like "*asiguratE*" And listCoAsig.Count > 0) Then
                    For i As Integer = 0 To listCoAsig.Count - 1
                        assignXMLData += listCoAsig(i)

                    Next
                    listCoAsig.Clear()
                End If
                ' Every other kept line loses its first character, and the empty D_3 and D_4
                ' attribute texts are removed from it.
                assignXMLData &= "" & vbCrLf & line.Substring(1, line.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
            End If

        Next

        Try
            ' A StreamWriter given only a path overwrites an existing file and writes UTF-8. Any
            ' error, including a write failure, is reported in a message box and the method then
            ' ends normally.
            Dim writer As StreamWriter = New StreamWriter(file)
            writer.Write(assignXMLData)
            writer.Close()
            If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                ' Explorer opens on the output folder only when the user answers Yes.
                System.Diagnostics.Process.Start("explorer.exe", dir)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the declaration file back and stores its tables in "D112" plus table-name tables,
    ''' replacing earlier rows with the same IdD112. The loop stops at the table named asigurat, so
    ''' only the tables before it in ds.Tables are stored.
    ''' </summary>
    Private Sub SalvareDateD112()
        Dim ds As New DataSet
        ds.ReadXml(Application.StartupPath & " \ Xml \ D112 \ D112_" & unicD112 & ".XML")

        For Each dtD112 As DataTable In ds.Tables
            If dtD112.TableName = "asigurat" Then Exit For
            ' Rows for this IdD112 are deleted first, so saving the same declaration twice does
            ' not duplicate it.
            ist.DeleteSQLByConditionMDB("D112" & dtD112.TableName, "IdD112=" & unicD112)
            For Each drD112 As DataRow In dtD112.Rows
                Dim listValues As New List(Of String)
                Dim listCols As New List(Of String)
                ' Each stored row gets a fresh Id for its target table, the IdD112 stem, and every
                ' column of the read table as text, in column order.
                listCols.Add("Id")
                listValues.Add(ist.GetNewId("D112" & unicD112).ToString)
                listCols.Add("IdD112")
                listValues.Add(unicD112)
                For Each col As DataColumn In dtD112.Columns
                    listCols.Add(col.ColumnName)
                    listValues.Add(drD112(col.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & dtD112.TableName, listCols, listValues)
            Next

        Next
    End Sub

    Private Sub CreateTables()


    End Sub

    ''' <summary>
    ''' Builds the single declaratieUnica row with the period, the correction flags and the
    ''' declarant taken from the company row.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(rectif As Short) '5
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year
        ' Type 0 is an initial filing and 1 is a correction without a type; 2 to 5, 7 and 8 are
        ' corrections that also carry tip_rec. A digit 6 or 9 from the dialog matches no case, so
        ' d_rec and tip_rec keep what setDataRowNonNull put there.
        Select Case rectif
            Case 0 'Declaraţie iniţială
                drD112New("d_rec") = 0
                drD112New("tip_rec") = DBNull.Value
            Case 1 'Declaraţie rectificativă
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
    ''' Fills the one employer row from the company row and the statement's turnover fields;
    ''' bifa_CAM and caenC depend on the construction share.
    ''' </summary>
    Private Sub Secţiunea_Angajator() 'B.1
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
        ' datCAM is always 1 here, so both tests below come down to either share being at least
        ' 80. For example, a current share of 79 and a previous-year share of 80 give bifa_CAM 1
        ' and caenC equal to the company's CAEN symbol.
        drSecţiunea_Angajator("datCAM") = 1
        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")
        If (drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80)) Then
            drSecţiunea_Angajator("bifa_CAM") = 1
        Else
            drSecţiunea_Angajator("bifa_CAM") = 0
        End If

        If (drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80)) Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If

        ' Added now even though totalPlata_A is still unset; Secţiunea_Angajator_A fills it on
        ' this same row.
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)
    End Sub

    ''' <summary>
    ''' Adds one angajatorA row per obligation code and sums their A_plata values into totalPlata_A
    ''' on the employer row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A() 'B2.1
        Dim totalPlata_A As Integer = 0
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "602"    'impozit pe veniturile din salarii si asimilate veniturilor din salarii
        ' The budget code is chosen by comparing DataStat with two consecutive cutoffs. A DataStat
        ' above the lower cutoff and below the upper one matches neither branch and leaves the
        ' column as initialised.
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "20470101XX"
        End If
        ' Due tax is this month's tax plus the previous statement's STC tax plus this month's LSC
        ' tax. Example: 1000 + 50 + 20 = 1070 due; with 100 exempt, A_plata is 970.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc")) + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlata_A += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "412"    'contributia asiguratorie pentru pensii
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        ' Same three-part sum for CAS; this row has no exempt amount.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlata_A += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "432"    'contributia asiguratorie pentru pensii suplimentare
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        ' CASS-coded row with its own exempt amount subtracted, as in the tax row.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlata_A += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "481"    'contributia asiguratorie pentru șomaj
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        ' Codes 481 and 482 are always declared with zero amounts.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlata_A += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "482"    'contributia asiguratorie pentru șomaj suplimentară
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "5503XXXXXX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "5502XXXXXX"
        End If
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlata_A += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        ' Construction firms add two more obligations with fixed budget codes: 483 from
        ' StatePlata_aCAScons and 484 from StatePlata_sCAMconstr.
        If Constructii = True Then

            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "483"    'Contributia CASS suplimentara
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            totalPlata_A += CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)

            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "484"    'Contributia CAM
            drD112New("A_codBugetar") = "20A470600X"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAMconstr"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            totalPlata_A += CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)

        End If
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "480"    'Contributia CAM
        If DataStat >= ist.GetData(1, 7, 2018) Then
            drD112New("A_codBugetar") = "20470300XX"
        ElseIf DataStat <= ist.GetData(1, 6, 2018) Then
            drD112New("A_codBugetar") = "20470300XX"
        End If
        ' CAM row, added for every firm after the construction rows.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlata_A += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' The total now equals the sum of A_plata over all rows added above.
        drSecţiunea_Angajator("totalPlata_A") = totalPlata_A

    End Sub

    ''' <summary>
    ''' Fills the counts and gross income of the employer's B section in one angajatorB row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()
        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Persons with pension contributions are employees minus pensioners, e.g. 10 and 2 give 8.
        drD112New("B_cnp") = (CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))) 'nr persoane pentru care s-au calculat contirbutii pentru pensie
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati")) 'nr persoane pentru care s-au calculat contribitii pentru sanatate
        Dim NrPensionari As Integer = 0
        ' B_pensie counts calculation rows with aCAS above 0 or any non-zero LSC CAS,
        ' independently of the count above.
        For Each drCSP As DataRow In dtCalculStat.Rows
            If CInt(drCSP("CalculStatPlata_aCAS")) > 0 OrElse
                ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) <> 0 Then
                NrPensionari += 1
            End If
        Next
        drD112New("B_pensie") = NrPensionari
        ' Gross wages are realised income plus StatePlata_IndS, the previous statement's STC
        ' income and this month's LSC income.
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) + CInt(drStatPlata("StatePlata_IndS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC")) + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))
        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))
        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' StatePlata_TotalVenitConditiiMunca holds at least three whitespace-separated integers, read
    ''' by position. For example, "100 0 20" gives C1_11 100, C1_21 0, C1_31 20 and C1_T1 120; fewer
    ''' parts raise an index error.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)

        Dim TotalVenitNormaleArr() As String = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split
        drD112New("C1_11") = CInt(TotalVenitNormaleArr(0))

        drD112New("C1_12") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_13") = 0
        drD112New("C1_21") = CInt(TotalVenitNormaleArr(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0
        drD112New("C1_31") = CInt(TotalVenitNormaleArr(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0
        drD112New("C1_T1") = CInt(TotalVenitNormaleArr(0)) + CInt(TotalVenitNormaleArr(1)) + CInt(TotalVenitNormaleArr(2))
        drD112New("C1_T2") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0
        dsD112.Tables("angajatorC1").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Reads five statement fields, each holding at least seven integers in a fixed position order
    ''' (normal An, STC, LSC, mobile An, STC, LSC, small An), and spreads them over the C2 lines.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()
        'd112c2 identica cu cea din C1 doar ca se imparte si pe tipuri asiguratrii
        Dim totTipCMsArr() As String = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split
        Dim totNrCazNormaleAn As Integer = CInt(totTipCMsArr(0))
        Dim totNrCazNormaleSTC As Integer = CInt(totTipCMsArr(1))
        Dim totNrCazNormaleLSC As Integer = CInt(totTipCMsArr(2))
        Dim totNrCazMObiliAn As Integer = CInt(totTipCMsArr(3))
        Dim totNrCazMObiliSTC As Integer = CInt(totTipCMsArr(4))
        Dim totNrCazMObiliLSC As Integer = CInt(totTipCMsArr(5))
        Dim totNrCazMiciAn As Integer = CInt(totTipCMsArr(6))

        Dim totNrZileTipCMsArr() As String = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split
        Dim totNrZileNormaleAn As Integer = CInt(totNrZileTipCMsArr(0))
        Dim totNrZileNormaleSTC As Integer = CInt(totNrZileTipCMsArr(1))
        Dim totNrZileNormaleLSC As Integer = CInt(totNrZileTipCMsArr(2))
        Dim totNrZileMobiliAn As Integer = CInt(totNrZileTipCMsArr(3))
        Dim totNrZileMobiliSTC As Integer = CInt(totNrZileTipCMsArr(4))
        Dim totNrZileMobiliLSC As Integer = CInt(totNrZileTipCMsArr(5))
        Dim totNrZileMiciAn As Integer = CInt(totNrZileTipCMsArr(6))

        Dim totNrZileTipCMflArr() As String = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split
        Dim totNrZileNormaleAnfl As Integer = CInt(totNrZileTipCMflArr(0))
        Dim totNrZileNormaleSTCfl As Integer = CInt(totNrZileTipCMflArr(1))
        Dim totNrZileNormaleLSCfl As Integer = CInt(totNrZileTipCMflArr(2))
        Dim totNrZileMobiliAnfl As Integer = CInt(totNrZileTipCMflArr(3))
        Dim totNrZileMobiliSTCfl As Integer = CInt(totNrZileTipCMflArr(4))
        Dim totNrZileMobiliLSCfl As Integer = CInt(totNrZileTipCMflArr(5))
        Dim totNrZileMiciAnfl As Integer = CInt(totNrZileTipCMflArr(6))

        Dim indemnizatieNormaleArrS() As String = drStatPlata("StatePlata_IndTipCMs").ToString.Split
        Dim indemNormaleAn As Integer = CInt(indemnizatieNormaleArrS(0))
        Dim indemNormaleSTC As Integer = CInt(indemnizatieNormaleArrS(1))
        Dim indemNormaleLSC As Integer = CInt(indemnizatieNormaleArrS(2))
        Dim indemnizatieMobiliAn As Integer = CInt(indemnizatieNormaleArrS(3))
        Dim indemnizatieMobiliSTC As Integer = CInt(indemnizatieNormaleArrS(4))
        Dim indemnizatieMobiliLSC As Integer = CInt(indemnizatieNormaleArrS(5))
        Dim indemnizatieMiciAn As Integer = CInt(indemnizatieNormaleArrS(6))

        Dim indemnizatieNormaleArrfl() As String = drStatPlata("StatePlata_IndTipCMf").ToString.Split
        Dim indemNormaleAnfl As Integer = CInt(indemnizatieNormaleArrfl(0))
        Dim indemNormaleSTCfl As Integer = CInt(indemnizatieNormaleArrfl(1))
        Dim indemNormaleLSCfl As Integer = CInt(indemnizatieNormaleArrfl(2))
        Dim indemnizatieMobiliAnfl As Integer = CInt(indemnizatieNormaleArrfl(3))
        Dim indemnizatieMobiliSTCfl As Integer = CInt(indemnizatieNormaleArrfl(4))
        Dim indemnizatieMobiliLSCfl As Integer = CInt(indemnizatieNormaleArrfl(5))
        Dim indemnizatieMiciAnfl As Integer = CInt(indemnizatieNormaleArrfl(6))

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C2_11") = totNrCazNormaleAn
        ' Each day total is the s value plus the fl value at the same position, e.g. 5 and 3 give
        ' C2_12 8, with C2_13 5 and C2_14 3.
        drD112New("C2_12") = totNrZileNormaleAn + totNrZileNormaleAnfl
        drD112New("C2_13") = totNrZileNormaleAn
        drD112New("C2_14") = totNrZileNormaleAnfl

        drD112New("C2_15") = indemNormaleAn
        drD112New("C2_16") = indemNormaleAnfl

        drD112New("C2_111") = totNrCazMObiliLSC
        drD112New("C2_112") = totNrZileMobiliLSC + totNrZileMobiliLSCfl
        drD112New("C2_113") = totNrZileMobiliLSC
        drD112New("C2_114") = totNrZileMobiliLSCfl
        drD112New("C2_115") = indemnizatieMobiliLSC
        drD112New("C2_116") = indemnizatieMobiliLSCfl

        drD112New("C2_21") = totNrCazNormaleSTC
        drD112New("C2_22") = totNrZileNormaleSTC + totNrZileNormaleSTCfl
        drD112New("C2_23") = totNrZileNormaleSTC
        drD112New("C2_24") = totNrZileNormaleSTCfl
        drD112New("C2_25") = indemNormaleSTC
        drD112New("C2_26") = indemNormaleSTCfl

        drD112New("C2_211") = totNrCazMiciAn
        drD112New("C2_212") = totNrZileMiciAn + totNrZileMiciAnfl
        drD112New("C2_213") = totNrZileMiciAn
        drD112New("C2_214") = totNrZileMiciAnfl
        drD112New("C2_215") = indemnizatieMiciAn
        drD112New("C2_216") = indemnizatieMiciAnfl

        ' From here, the lines for normal LSC and for mobile An and STC carry only the total, the
        ' fl days and the fl indemnity.
        drD112New("C2_31") = totNrCazNormaleLSC
        drD112New("C2_32") = totNrZileNormaleLSC + totNrZileNormaleLSCfl
        drD112New("C2_34") = totNrZileNormaleLSCfl
        drD112New("C2_36") = indemNormaleLSCfl

        drD112New("C2_41") = totNrCazMObiliAn
        drD112New("C2_42") = totNrZileMobiliAn + totNrZileMobiliAnfl
        drD112New("C2_44") = totNrZileMobiliAnfl
        drD112New("C2_46") = indemnizatieMobiliAnfl

        drD112New("C2_51") = totNrCazMObiliSTC
        drD112New("C2_52") = totNrZileMobiliSTC + totNrZileMobiliSTCfl
        drD112New("C2_54") = totNrZileMobiliSTCfl
        drD112New("C2_56") = indemnizatieMobiliSTCfl

        ' Sum of the fl indemnities at positions 0 to 4, e.g. 100, 20, 0, 30 and 0 give 150;
        ' positions 5 and 6 are not included.
        drD112New("C2_T6") = indemNormaleAnfl + indemNormaleSTCfl + indemNormaleLSCfl + indemnizatieMobiliAnfl + indemnizatieMobiliSTCfl

        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        ' C2_140 copies C2_10, so both hold the statement's IndF.
        drD112New("C2_140") = drD112New("C2_10")

        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Section C3 is always declared with every amount zero.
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
    ''' One C4 row holding the CAM base and the CAM amount from the statement.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C4()
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C4_baza") = CInt(drStatPlata("StatePlata_BazaCAM"))
        drD112New("C4_ct") = CInt(drStatPlata("StatePlata_sCAM"))
        dsD112.Tables("angajatorC4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' One C5 row with the construction CAM base and amount; it is added for every firm, not only
    ''' when Constructii is True.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C5_baza") = CInt(drStatPlata("StatePlata_BazaCAMconstr"))
        drD112New("C5_ct") = CInt(drStatPlata("StatePlata_sCAMconstr"))
        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' Turns each company's tax row into an F1 row (object type 20) or an F2 row (type 21, carrying
    ''' that company's CIF); rows of other types add nothing.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(dtIPVSocietati As DataTable, dtIPVantSocietati As DataTable)
        For Each drPISoc As DataRow In dtIPVSocietati.Rows
            Dim drPIant As DataRow = Nothing
            ' The previous statement's row for the same company supplies last month's STC tax;
            ' when there is none, a blank row of that table is used.
            If dtIPVantSocietati.Select("IPV_IdSocietate=" & drPISoc("IPV_IdSocietate")).Length > 0 Then
                drPIant = dtIPVantSocietati.Select("IPV_IdSocietate=" & drPISoc("IPV_IdSocietate"))(0)
            Else
                drPIant = dtIPVantSocietati.NewRow
            End If
            If drPISoc("Societati_IdObiectTipuri") = 20 Then
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                ' Due tax is this month's tax plus the previous STC tax plus this month's LSC tax,
                ' and the amount to pay is due minus 0 deductible minus exempt. Example: 500 + 0 +
                ' 40 = 540, and with 40 exempt the amount to pay is 500.
                drD112New("F1_suma") = drPISoc("IPV_IPV") + ist.getIntegerValue(drPIant("IPV_IPVstc")) + ist.getIntegerValue(drPISoc("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = drPISoc("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf drPISoc("Societati_IdObiectTipuri") = 21 Then 'angajator intermediar
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F2_cif") = drPISoc("Societati_CIF")
                ' F2_id is always "1".
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = drPISoc("IPV_IPV") + ist.getIntegerValue(drPIant("IPV_IPVstc")) + ist.getIntegerValue(drPISoc("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = drPISoc("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates the insured row for one employee and fills identity, contract dates, the pensioner
    ''' flag and the exemption codes; Timp_E3 and the payment columns are left for later sections.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(drCSP As DataRow, drSal As DataRow)
        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)
        ' Kept in a field so that later sections can still change this row after it is added.
        drAsigurat = drD112SectAng
        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")
        drD112SectAng("idAsig") = nrcrt
        drD112SectAng("cisAsig") = DBNull.Value
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")
        drD112SectAng("cnpAnt") = DBNull.Value
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value
        ' Fills dataAng and dataSf from the timesheet rows, as described on SetAsiguratCASS.
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)

        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng("asigCI") = "1"

        ' asigSO is 2 for pensioners and 1 otherwise.
        If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
            drD112SectAng("asigSO") = 2 'serv
        Else
            drD112SectAng("asigSO") = 1
        End If

        ' A PlataIPV of 0 gives exemption code 7 to construction-exempt workers and no code to
        ' others; any other PlataIPV value is copied as the code. Code 7 may still be cleared in
        ' Fill_D112 when no exempt CAS shows in A1 or B41.
        If CInt(drCSP("CalculStatPlata_PlataIPV")) = 0 Then
            If drCSP("CalculStatPlata_AsigScutConstr") Then
                drD112SectAng("asigScu") = 7
            Else
                drD112SectAng("asigScu") = DBNull.Value
            End If
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV") '? Unde selectam plata asiguratului pentru concedii medicale. CSP IPV negativ
        End If

        ' asigExc can be 1 only before the cutoff date, and only when
        ' CalculStatPlata_ScutireOUG0417 is set. From the cutoff on it starts empty, though A1 and
        ' B41 may still change it for construction-exempt workers.
        Select Case DataStat
            Case < CDate("2020-01-01")
                If CBool(drCSP("CalculStatPlata_ScutireOUG0417")) = True Then
                    drD112SectAng("asigExc") = 1
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case >= CDate("2020-01-01")
                drD112SectAng("asigExc") = DBNull.Value

        End Select
        ' Timp_E3 starts at 0; Secţiunea_Asigurat_E123 replaces it on the A path and adds to it on
        ' the B path.
        drD112SectAng("Timp_E3") = 0
        drD112SectAng("plata_CAS") = DBNull.Value
        drD112SectAng("plata_CASS") = DBNull.Value
        drD112SectAng("plata_CAM") = DBNull.Value
        drD112SectAng("asigurat_Id") = nrcrt
        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub

    ''' <summary>
    ''' Works out dataAng and dataSf for the insured row from the MatrixPontaj rows between the
    ''' contract start (DataIni from GetCMBazaActual) and the payroll date. A row whose OreCCC
    ''' plus OreCFS equal OreNorm turns imAct False, and its Data becomes the end date. The next
    ''' row that does not match turns imAct back to True, moves dataAng to that row's first day
    ''' whose code is not CC, CFS or empty, and clears the end date. A row with OreNorm 0 and no
    ''' CCC/CFS hours also matches, since 0 = 0. The result depends on row order, and rows are
    ''' read in date order. Example: months 1, 2, 3 where month 2 is all
    ''' CCC/CFS hours and month 3 has CC on days 1 and 2 and a work code on day 3. After month
    ''' 2, dataSf is month 2's Data. After month 3, dataAng is day 3 of month 3 and dataSf is
    ''' empty.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, IdSalariat As Integer, dataStatCalcul As DateTime)
        'Return: Proces(codConcediu = 9), dataAngajareSC(Asig Cass), dtMatrixPontajData(data sfarsit serv sau data inceput zile CM/CO)
        Dim dataAngajSC As Date = iscom.GetCMBazaActual(dataStatCalcul, IdSalariat)("DataIni")
        ' Stays at its default, year 1, when no full-leave month is found; that value is turned
        ' into an empty dataSf at the end.
        Dim dtMatrixPontajData As Date
        ' Timesheet rows from the contract start up to the statement date, in date order, which
        ' the on/off logic below depends on.
        Dim sql As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & ist.GetDateForSQL(dataStatCalcul) & "'  AND data >= '" & ist.GetDateForSQL(dataAngajSC) & "'" & " ORDER BY data"
        Dim dtMPList As DataTable = ist.GetTableFromSelect(sql)
        Dim imAct As Boolean = True

        For Each drMP As DataRow In dtMPList.Rows
            Dim TotalOreCass As Integer = ist.getIntegerValue(drMP("OreCCC")) + ist.getIntegerValue(drMP("OreCFS"))
            If TotalOreCass = ist.getIntegerValue(drMP("OreNorm")) Then
                If imAct = True Then
                    imAct = False
                    dtMatrixPontajData = drMP("Data")
                End If

            Else
                If imAct = False Then
                    imAct = True
                    Dim zn As String = ""
                    ' Scans day columns z01 to z31 for the first day whose code is not CC, CFS or
                    ' empty, and makes that day the new start date.
                    For i As Integer = 1 To 31
                        If i < 10 Then
                            zn = "0" & i.ToString
                        Else
                            zn = i.ToString
                        End If

                        If ist.getStringValue((drMP("z" & zn))) <> "CC" AndAlso
                            ist.getStringValue((drMP("z" & zn))) <> "CFS" AndAlso
                            ist.getStringValue((drMP("z" & zn))) <> "" Then

                            dataAngajSC = New Date(CDate(drMP("Data")).Year, CDate(drMP("Data")).Month, i)
                            Exit For
                        End If
                    Next

                    dtMatrixPontajData = Nothing
                End If

            End If

        Next
        ' Written as short-date text in the current culture's format.
        drD112New("dataAng") = dataAngajSC.ToShortDateString
        If dtMatrixPontajData.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
        Else
            drD112New("dataSf") = dtMatrixPontajData.ToShortDateString
        End If

    End Sub

    ''' <summary>
    ''' Adds a coinsured row and returns True only for a person flagged coasigurat whose DataStop is
    ''' empty or not before the month's first day and whose relation type is 7 (S) or 8 (P). For
    ''' example, a DataStop on the day before the month starts returns False with no row added.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(drPI As DataRow) As Boolean
        'asiguratul persoana indreptatita cod primar

        If CBool(drPI("coasigurat")) = True And (IsDBNull(drPI("DataStop")) OrElse CDate(drPI("DataStop")) >= intervalStat.PrimaZi) Then
            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)
            ' Any other relation type adds a message, which later blocks the file, and returns
            ' False without adding a row.
            Select Case CInt(drPI("IdSalTipPersIntr"))
                Case 7 : drD112New("tip") = "S"
                Case 8 : drD112New("tip") = "P"
                Case Else
                    m &= vbNewLine & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                    Return False
            End Select

            ' Runs of up to four spaces collapse to one. Only the first two words are used: "A
            ' B C" gives nume A and prenume B. A one-word name leaves prenume empty. A leading
            ' space or a longer run of spaces leaves an empty word.
            Dim drDen() As String = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" ")
            drD112New("cnp") = drPI("CNP")
            drD112New("nume") = drDen(0)
            drD112New("prenume") = If(drDen.Length > 1, drDen(1), "")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("coAsigurati").Rows.Add(drD112New)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Last row built by Secţiunea_Asigurat_A; A1 and B41 read its A_8 day count.
    ''' </summary>
    Dim drAsiguratA As DataRow
    ''' <summary>
    ''' Builds the A row for an employee with no leave: type code, pensioner flag, work norm, income
    ''' and hour counts.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratA = drD112New
        ' Construction-exempt workers get type 25, and a dataAng earlier than the fixed start date
        ' used here is raised to that date.
        If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
            drD112New("A_1") = 25
            Dim pana2019 As Date = New DateTime(2019, 1, 1)
            If CDate(drD112SectAng("dataAng")) < pana2019 Then
                drD112SectAng("dataAng") = pana2019.ToShortDateString
            End If
        Else
            ' Otherwise the type is the second space-separated word of codTipAsigurat, trimmed,
            ' e.g. "X 03" gives "03"; text with no space raises an index error.
            drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If

        If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
            drD112New("A_2") = 1
        Else
            drD112New("A_2") = 0
        End If

        ' An 8-hour norm is written as "N", and any other norm as "P" followed by the hours, e.g.
        ' 4 gives "P4".
        Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
            Case 8 : drD112New("A_3") = "N"
            Case Else : drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End Select
        drD112New("A_4") = 8 'NR ZILE

        drD112New("A_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))

        ' DBNull day counts are set to 0 on the calculation row itself, so that the CInt reads
        ' here and later in Secţiunea_Asigurat_E123 do not fail.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then
            drCSP("CalculStatPlata_NrZileS") = 0
        End If
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then
            drCSP("CalculStatPlata_NrZileF") = 0
        End If
        Dim NrZileLucratoareTotal = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreRealizate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        ' Hours worked in the normal schedule are realised hours minus both overtime kinds, e.g.
        ' 168 − 4 − 0 = 164.
        Dim OreInterval As Integer = OreRealizate - OreSupZN - OreSupZL
        Dim ZileCo As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim NrZileS_A As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim NrZileF_A As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim NrZileCCC As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim NrZileCFS As Integer = CInt(drCSP("CalculStatPlata_NrZileCCC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim NrZileSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' A_6 counts hours: normal hours plus NrZileS and leave days converted to hours by the
        ' norm. A_7 adds the other absence day counts in the same way.
        drD112New("A_6") = OreInterval + NrZileS_A + ZileCo
        drD112New("A_7") = NrZileF_A + NrZileCCC + NrZileCFS + NrZileSTC

        Dim den As String = drCSP("CalculStatPlata_Denumire")
        ' Days realised are A_6 divided by the norm, rounded by CInt, which rounds halves to even:
        ' 152/8 gives 19, 148/8 = 18.5 gives 18, and 150/8 = 18.75 gives 19.
        drD112New("A_8") = CInt(CInt(drD112New("A_6")) / CInt(drCSP("CalculStatPlata_NormaOre"))) 'nr zile realizate

        ' Pensioners have no unemployment base (A_9 is 0); everyone else uses realised income plus
        ' IndS.
        If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
            drD112New("A_9") = 0
        Else
            drD112New("A_9") = (CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS")))
        End If

        drD112New("A_11") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
        drD112New("A_12") = CInt(drCSP("CalculStatPlata_aCASS"))
        drD112New("A_13") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
        drD112New("A_14") = CInt(drCSP("CalculStatPlata_aCAS"))
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratA").Rows.Add(drD112New)

    End Sub

    ''' <summary>
    ''' A1 split row, kept so that Fill_D112 can read A_14f for the asigScu check.
    ''' </summary>
    Dim drAsiguratA1 As DataRow
    ''' <summary>
    ''' Only for construction firms: each amount goes to its f column for exempt workers and to its
    ''' i column otherwise, with the other column set to 0.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(drCSP As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratA1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratA1 = drD112New
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("A_5i") = 0
                drD112New("A_5f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
                drD112New("A_11i") = 0
                drD112New("A_11f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                drD112New("A_12i") = 0
                drD112New("A_12f") = CInt(drCSP("CalculStatPlata_aCASS"))
                drD112New("A_13i") = 0
                drD112New("A_13f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                drD112New("A_14i") = 0
                drD112New("A_14f") = CInt(drCSP("CalculStatPlata_aCAS"))
                ' For an exempt worker, realised income or CAS base under 3000 together with a
                ' base salary of at least 3000 sets asigExc to 1 before the cutoff date and clears
                ' it after. For example, income 2500 with salary 3200 triggers this, but salary
                ' 2900 does not.
                If (drD112New("A_11f") < 3000 Or drD112New("A_13f") < 3000) AndAlso CInt(drCSP("CalculStatPlata_SalariuIncadrare")) >= 3000 Then
                    If DataStat < CDate("2020-01-01") Then
                        drAsigurat("asigExc") = 1
                    Else
                        drAsigurat("asigExc") = DBNull.Value
                    End If

                End If
            Else
                drD112New("A_5i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
                drD112New("A_5f") = 0
                drD112New("A_11i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                drD112New("A_11f") = 0
                drD112New("A_12i") = CInt(drCSP("CalculStatPlata_aCASS"))  'nu este in declaratie nici un camp cu cass 5% nimic si 20 lei
                drD112New("A_12f") = 0
                drD112New("A_13i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                drD112New("A_13f") = 0
                drD112New("A_14i") = CInt(drCSP("CalculStatPlata_aCAS"))
                drD112New("A_14f") = 0
            End If

            ' Only for a statement dated exactly on this day, A_81 is A_8 × 15 / 23 rounded and
            ' capped at 15, and A_82 takes the rest: A_8 of 20 gives 13 and 7, and 23 gives 15 and
            ' 8. Later statements leave both empty, and earlier ones leave them as initialised.
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("A_81") = CInt(drAsiguratA("A_8") * 15 / 23)
                If drD112New("A_81") > 15 Then drD112New("A_81") = 15
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("A_81") = DBNull.Value
            End If

            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("A_82") = CInt(drAsiguratA("A_8")) - CInt(drD112New("A_81"))
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("A_82") = DBNull.Value
            End If

            ' The base salary is declared as it stands, whether or not the worker is exempt.
            drD112New("SalBrut_A") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratA1").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' Resets the per-employee accumulators, then adds up to four asiguratB1 rows (main, code 33,
    ''' previous-month STC as code 32, and LSC as 31 or 39). Their amounts feed those accumulators
    ''' for Secţiunea_Asigurat_B4.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim zileSomaj As Boolean = False
        Dim OreRealizate As Integer
        Dim OreSupZN As Integer
        Dim OreSupZL As Integer
        Dim OreInterval As Integer
        Dim ZileCo As Integer
        Dim NrZileS As Integer
        Dim NrZileF As Integer
        Dim NrZileCFS As Integer
        Dim NrZileSTC As Integer
        Dim NrZileLSC As Integer
        Dim NrZileCM As Integer
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then
            drCSP("CalculStatPlata_NrZileS") = 0
        End If
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then
            drCSP("CalculStatPlata_NrZileF") = 0
        End If
        Dim NrZileLucratoareTotal = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreRealizate = drCSP("CalculStatPlata_OreRealizate")
        OreSupZN = drCSP("CalculStatPlata_OreSupZN")
        OreSupZL = drCSP("CalculStatPlata_OreSupZL")
        OreInterval = OreRealizate - OreSupZN - OreSupZL
        ZileCo = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        NrZileS = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        NrZileF = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        NrZileCFS = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        NrZileSTC = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        NrZileLSC = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        ' Despite its name, this is an hour count: normal hours plus NrZileS and leave days times
        ' the norm, e.g. 120 + 16 + 0 = 136.
        NrZileCM = OreInterval + NrZileS + ZileCo
        ' Reset here, once per employee, because B2 and B4 rely on B1 having run first in the same
        ' iteration.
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
        ' The main row is written when there are medical-leave days, when there are none and both
        ' the hour count and income are positive, or when both are zero. No leave, no hours and
        ' positive income gets the code 33 row instead, while hours without income gets no main
        ' row.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse
           (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
            NrZileCM > 0 AndAlso
            CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0) OrElse
            (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
             NrZileCM = 0 AndAlso
             CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) = 0) Then

            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drAsiguratB1 As DataRow = drD112New

            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("B1_1") = 25
            Else
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If


            ' Only non-pensioners get an unemployment base, which is also added to bazaSomajB4_3.
            If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
                drD112New("B1_2") = 1
                zileSomaj = False
            Else
                drD112New("B1_2") = 0
                zileSomaj = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8 : drD112New("B1_3") = "N"
                Case Else : drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8

            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
            drD112New("B1_6") = NrZileCM
            drD112New("B1_7") = NrZileF + NrZileCFS + NrZileSTC

            drD112New("B1_8") = 0 'NrZileSTC
            drD112New("B1_9") = 0 'PlataZileSTC


            If zileSomaj = True Then
                drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            ' Days realised are counted from normal hours only and rounded by CInt.
            drD112New("B1_15") = CInt(CInt(OreInterval) / CInt(drCSP("CalculStatPlata_NormaOre")))  'nr zile realizate
            drD112New("B1_16") = 0 'bazaSomaj
            drD112New("B1_17") = 0 'IS-CAS 0 zile OK
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        ' Code 33 row. Income goes to the unemployment base for non-pensioners, to the CAS
        ' base B4_21 (B4_7 has it already), and to the CASS base. Its aCAS goes to CASB4_25.
        zileSomaj = False
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
            NrZileCM = 0 AndAlso
             CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0 Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drAsiguratB1 As DataRow = drD112New

            drD112New("B1_1") = 33 'CSP_Concedii medicaleCodIND = 0 and CSP_Concedii medicaleCodTipContract <> mic- Venituri_In Afara conditiilor speciale de munca
            If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
                drD112New("B1_2") = 1
                zileSomaj = False
            Else
                drD112New("B1_2") = 0
                zileSomaj = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8 : drD112New("B1_3") = "N"
                Case Else : drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8

            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            drD112New("B1_6") = 0
            ' B1_8 is the current row's STC days in hours and B1_9 is the same days as a count;
            ' B1_9 adds to B4_2.
            drD112New("B1_7") = NrZileF + NrZileCFS
            drD112New("B1_8") = NrZileSTC
            drD112New("B1_9") = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC"))
            B4_2 += drD112New("B1_9")
            If zileSomaj = True Then
                drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0

            End If
            drD112New("B1_15") = 0

            drD112New("B1_16") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            bazaCASB4_21 += drD112New("B1_16")
            CASB4_25 += ist.getIntegerValue(drCSP("CalculStatPlata_aCAS"))
            drD112New("B1_17") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            bazaCassB4_5 += drD112New("B1_17")

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)

        End If

        zileSomaj = False
        'B43
        If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            zileSomaj = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drAsiguratB1 As DataRow = drD112New
            drD112New("B1_1") = 32 'CSP_INCIC_Indemnizatie<>0 –Indemnizatie > Venitul realizat
            If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
                drD112New("B1_2") = 1
                zileSomaj = False
            Else
                drD112New("B1_2") = 0
                zileSomaj = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8 : drD112New("B1_3") = "N"
                Case Else : drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8
            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0 'NrZileLSC 
            drD112New("B1_8") = 0 'NrZileSTC 
            drD112New("B1_9") = 0 'zileCM

            If zileSomaj = True Then
                drD112New("B1_10") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0

            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = 0
            drD112New("B1_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            bazaCassB4_5 += drD112New("B1_17")

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If

        zileSomaj = False
        'B44
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            zileSomaj = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drAsiguratB1 As DataRow = drD112New

            If DataStat < New Date(2020, 10, 1) Then
                drD112New("B1_1") = 31 'CSP_INCBOLI_InCBLSC–Indemnizatie > Venit Mediu la ocazionale
            ElseIf DataStat >= New Date(2020, 10, 1) Then
                drD112New("B1_1") = 39 'CSP_INCBOLI_InCBLSC–Indemnizatie > Venit Mediu la ocazionale
            End If

            If CBool(drCSP("CalculStatPlata_Pensionar")) = True Then
                drD112New("B1_2") = 1
                zileSomaj = False
            Else
                drD112New("B1_2") = 0
                zileSomaj = True
            End If

            Select Case CInt(drCSP("CalculStatPlata_NormaOre"))
                Case 8 : drD112New("B1_3") = "N"
                Case Else : drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8
            ' LSC days go into B1_7 and B1_8 as hours and into B1_9 as a count, which is added to
            ' B4_2.
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B1_6") = 0
            drD112New("B1_7") = NrZileLSC
            drD112New("B1_8") = NrZileLSC
            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC"))
            B4_2 += drD112New("B1_9")

            If zileSomaj = True Then
                drD112New("B1_10") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0

            End If
            drD112New("B1_15") = 0
            drD112New("B1_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            If drD112New("B1_1") = 39 Then
                bazaCASB4_23 += drD112New("B1_16")
                CASB4_27 += ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
            End If

            drD112New("B1_17") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
            bazaCassB4_5 += drD112New("B1_17")

            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB1").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' One B2 row per employee on the B path; its CASS income is added to bazaCassB4_5 before B4
    ''' reads it.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("B2_1") = DBNull.Value

        Dim OreRealizate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        Dim OreInterval As Integer = OreRealizate - OreSupZN - OreSupZL

        ' Days worked are normal hours divided by the norm, rounded, plus leave days, e.g. 80 / 8
        ' + 2 = 12. With 0 days, the income stays empty and is not added to the CASS base.
        drD112New("B2_2") = CInt(OreInterval / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")  'nr zile lucrate
        drD112New("B2_3") = DBNull.Value
        drD112New("B2_4") = DBNull.Value
        If drD112New("B2_2") = 0 Then
            drD112New("B2_5") = DBNull.Value
        Else
            drD112New("B2_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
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
    ''' One B3 row with the medical-leave days and the IndS/IndF amounts; the other day counts are
    ''' 0.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratB3").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("B3_1") = CInt(drCSP("CalculStatPlata_ZileCM")) 'nr zile cm
        drD112New("B3_2") = 0
        drD112New("B3_3") = 0
        drD112New("B3_4") = 0
        drD112New("B3_5") = 0
        drD112New("B3_6") = CInt(drCSP("CalculStatPlata_ZileCM"))        'nr zile cm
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
    ''' Per-employee totals, reset at the start of Secţiunea_Asigurat_B1, added to by B1 and B2, and
    ''' read by B4; B4 must therefore follow them for the same employee.
    ''' </summary>
    Dim B4_2 As Integer = 0
    Dim bazaSomajB4_3 As Integer = 0
    Dim bazaCassB4_5 As Integer = 0
    Dim bazaCasB4_7 As Integer = 0
    Dim bazaCASB4_21 As Integer = 0
    Dim bazaCASB4_22 As Integer = 0
    Dim bazaCASB4_23 As Integer = 0
    Dim CASB4_25 As Integer = 0
    Dim CASB4_26 As Integer = 0
    Dim CASB4_27 As Integer = 0
    ''' <summary>
    ''' Kept so that Secţiunea_Asigurat_B41 can replace its totals with the split sums.
    ''' </summary>
    Dim drAsiguratB4 As DataRow
    ''' <summary>
    ''' Kept so that Fill_D112 can read B4_8f for the asigScu check.
    ''' </summary>
    Dim drAsiguratB41 As DataRow

    ''' <summary>
    ''' Builds the B4 totals for one employee from the calculation rows and from the accumulators
    ''' filled by B1 and B2.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim NumePrenume As String = drCSP("CalculStatPlata_Denumire")
        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New
        Dim zileCoLucr As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        Dim orefaraCO As Integer = zileCoLucr - OreSupZN - OreSupZL
        drD112New("B4_1") = orefaraCO / drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")
        drD112New("B4_2") = B4_2
        drD112New("B4_3") = bazaSomajB4_3 'CSPA_Salariu intrerupt tehnic exceptie =0 si ZileSomaj=1 si ZileLucr>0 si(CSP_Venitul realizat lunar+CSP_IND_S=0 or CSP_Venitul realizat lunar+CSP_IND_S>0)
        drD112New("B4_5") = bazaCassB4_5 'CSP_Veniturile salariale  - scutirile +retineriexcep + venituristctlscexcep + CSPA_Salariu incadra(cm+5(doar luna mai-28 mai(CODCM-02 cu exceptie AN)))*functie de ziLimitaCM - NrZileCMExceptieValensfcm * BazaCAScm (%)  declaratia unica
        drD112New("B4_6") = CInt(drCSP("CalculStatPlata_aCASS")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) 'CSP_CASS_CASS+CASS-25% (vezi regula din SM4)
        drD112New("B4_7") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAScm")) + bazaCasB4_7        'bazacasanejudecatoreasca 'CSP_Venitul realizat lunar+CSPA_Salariu incadrare cm(pr 126)+CSP_Veniture lsc+venituristcrappscutirecassstc*scutirescassstc+BazaCas excep CompenAlo
        drD112New("B4_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) 'CSP_Venituri ale intreruperilor din cauze tehnice
        ' LSC income is reported in B4_18 only before the cutoff date, and in B4_23 only from it
        ' on.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < New Date(2020, 10, 1) Then 'If CSP_Venituri ale lunilor anterioare>0
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) 'CSP_Venituri ale lunilor anterioare
        Else
            drD112New("B4_18") = 0
        End If
        ' CAS base left after removing the bases of the code 33 and code 39 rows, e.g. 5000 − 1000
        ' − 0 = 4000; it reads the accumulators directly, not the columns set below.
        drD112New("B4_29") = drD112New("B4_7") - bazaCASB4_21 - bazaCASB4_23 'b41f4+B41f5-CASB4_21-CASB4_22 -CASB4_23
        drD112New("B4_21") = bazaCASB4_21 'bazacasanejudecatoreasca  'CSP_Veniture lsc A
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat >= New Date(2020, 10, 1) Then 'If CSP_Venituri ale lunilor anterioare >0
            drD112New("B4_23") = bazaCASB4_23 'CSP_Veniture lsc A LA PENSIE
        Else
            drD112New("B4_23") = 0
        End If
        drD112New("B4_8") = CInt(drCSP("CalculStatPlata_aCAS"))  'CSP_CAS_CAS
        drD112New("B4_19") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))  ' CSP_CASS_CASS sTC
        ' B4_20 follows B4_18, so from the cutoff date on it is always 0.
        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))  'CSP_CASS_CASS lsc 20%
        Else
            drD112New("B4_20") = 0
        End If
        ' CAS left after removing the CAS of the code 33 and code 39 rows, e.g. 900 − 200 − 0 =
        ' 700.
        drD112New("B4_30") = drD112New("B4_8") - CASB4_25 - CASB4_27 'b41f9+b41f10 - CASB4_25- CASB4_26 -CASB4_27
        drD112New("B4_25") = CASB4_25 'b41f9
        drD112New("B4_27") = CASB4_27
        drD112New("B4_14") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))  ' CSP_Venituri realizate lsc+SP.BazaCal(functie drCSP ind indemn)+    'CSP_Venitul realizat lunar+CSPA_Salariu incadrare cm(pr 126)+CSP_Veniture lsc
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratB4").Rows.Add(drD112New)
    End Sub

    ''' <summary>
    ''' For construction firms, splits the B4 amounts into i and f parts as A1 does, overwrites the
    ''' B4 totals with i + f, and recomputes B4_29 and B4_30 from the new totals.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(drCSP As DataRow, ByVal drCSPant As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratB41").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratB41 = drD112New
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                ' Exempt workers keep only the previous STC and the LSC amounts in the i part and
                ' this month's realised amounts in the f part; other workers carry everything in
                ' i.
                drD112New("B4_5i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_5f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                ' This replaces the CASS base that B4 built from the accumulators, e.g. i of 300
                ' and f of 2000 give B4_5 2300 whatever bazaCassB4_5 was.
                drAsiguratB4("B4_5") = drD112New("B4_5i") + drD112New("B4_5f")
                drD112New("B4_6i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                drD112New("B4_6f") = CInt(drCSP("CalculStatPlata_aCASS"))
                drAsiguratB4("B4_6") = drD112New("B4_6i") + drD112New("B4_6f")
                drD112New("B4_7i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_7f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAScm"))
                drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")
                drAsiguratB4("B4_29") = drAsiguratB4("B4_7") - drAsiguratB4("B4_21") - drAsiguratB4("B4_23")
                drD112New("B4_8i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
                drD112New("B4_8f") = CInt(drCSP("CalculStatPlata_aCAS"))
                drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")
                drAsiguratB4("B4_30") = drAsiguratB4("B4_8") - drAsiguratB4("B4_25") - drAsiguratB4("B4_27")
                drD112New("B4_14i") = 0
                drD112New("B4_14f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drAsiguratB4("B4_14") = drD112New("B4_14i") + drD112New("B4_14f")
                ' Same 3000 test as in A1, applied to the f CAS base and the f CASS base.
                If (drD112New("B4_7f") < 3000 Or drD112New("B4_5f") < 3000) AndAlso CInt(drCSP("CalculStatPlata_SalariuIncadrare")) >= 3000 Then
                    If DataStat < CDate("2020-01-01") Then
                        drAsigurat("asigExc") = 1
                    Else
                        drAsigurat("asigExc") = DBNull.Value
                    End If
                End If
            Else
                drD112New("B4_5i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_5f") = 0
                drAsiguratB4("B4_5") = drD112New("B4_5i") + drD112New("B4_5f")
                drD112New("B4_6i") = CInt(drCSP("CalculStatPlata_aCASS")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))

                drD112New("B4_6f") = 0
                drAsiguratB4("B4_6") = drD112New("B4_6i") + drD112New("B4_6f")

                drD112New("B4_7i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAScm")) + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_7f") = 0
                drAsiguratB4("B4_7") = drD112New("B4_7i") + drD112New("B4_7f")
                drAsiguratB4("B4_29") = drAsiguratB4("B4_7") - drAsiguratB4("B4_21") - drAsiguratB4("B4_23")
                drD112New("B4_8i") = CInt(drCSP("CalculStatPlata_aCAS")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
                drD112New("B4_8f") = 0
                drAsiguratB4("B4_8") = drD112New("B4_8i") + drD112New("B4_8f")
                drAsiguratB4("B4_30") = drAsiguratB4("B4_8") - drAsiguratB4("B4_25") - drAsiguratB4("B4_27")

                drD112New("B4_14i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_14f") = 0
                drAsiguratB4("B4_14") = drD112New("B4_14i") + drD112New("B4_14f")
            End If

            ' Reads A_8 from drAsiguratA, the last row built by Secţiunea_Asigurat_A, with the
            ' same 15/23 split and cap as A1.
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("B_81") = CInt(drAsiguratA("A_8") * 15 / 23)
                If drD112New("B_81") > 15 Then drD112New("B_81") = 15
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("B_81") = DBNull.Value
            End If

            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("B_82") = CInt(drAsiguratA("A_8")) - CInt(drD112New("B_81"))
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("B_82") = DBNull.Value
            End If

            drD112New("SalBrut_B") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratB41").Rows.Add(drD112New)
        End If
    End Sub

    ''' <summary>
    ''' Adds an asiguratC row whose listed fields are empty strings; it sets no asigurat_Id.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_C(drCSP As DataRow)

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
    ''' Adds one asiguratD row for a medical certificate and returns any validation text, which
    ''' Fill_D112 adds to m. The pop-up warnings below do not stop the run.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(drCM As DataRow, NumePrenume As String) As String

        Dim CodIndBoala As Integer = CInt(drCM("ConcediiMedicale_IdTipConcediuMedical"))
        Dim codDoi As Integer = CInt(drCM("ConcediiMedicale_CodDoi"))
        ' Keeps only the first ten characters of the date's text, dropping the time, so this
        ' relies on a culture whose short date is ten characters long.
        Dim dataEmitere As Date = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        ' Code 51 on a certificate issued before one cutoff, or code 5 with second code 35 after
        ' another, only pops up a warning; the row is still built with the given code.
        If CodIndBoala = 51 AndAlso dataEmitere < New Date(2020, 10, 30) Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbNewLine &
                "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " & vbNewLine & vbNewLine &
                "D112 se va genera, dar DUK o sa dea eroare! " & vbNewLine &
                "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")
        ElseIf CodIndBoala = 5 AndAlso codDoi = 35 AndAlso dataEmitere > New Date(2020, 11, 2) Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbNewLine &
                "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " & vbNewLine & vbNewLine &
                "D112 se va genera, dar DUK o sa dea eroare! " & vbNewLine &
                "Ar fi trebuit folosit Codul de indemnizatie boala 51.")
        End If

        Dim m As String = ""

        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString)
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString

        ' An initial certificate leaves the initial-series fields empty. A continuation copies
        ' them and adds a message when either the series or the number is blank.
        If CBool(drCM("ConcediiMedicale_Initial")) Then
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString)
            drD112New("D_4") = drCM("CMInitial_Numar").ToString
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)
            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                m &= vbNewLine & NumePrenume & vbNewLine & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If
        End If

        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)

        ' Codes 22 to 24 become 2 to 4, e.g. 23 Mod 20 = 3; the changed code is used only in the
        ' fields set below.
        If CodIndBoala >= 22 AndAlso CodIndBoala <= 24 Then
            CodIndBoala = CodIndBoala Mod 20 'transformam codul 22 in cod 2 (diferenta tip asigurare 0 si tip 1)
        End If
        ' The child's CNP is declared only for code 9.
        If CodIndBoala <> 9 Then
            drD112New("D_8") = DBNull.Value
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil")
        End If

        ' Two-digit code text: 3 gives "03" and 12 gives "12".
        If CodIndBoala < 10 Then
            drD112New("D_9") = "0" & CodIndBoala.ToString
        Else
            drD112New("D_9") = CodIndBoala.ToString
        End If
        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")
        ' The second code goes to D_11 for code 6 and to D_12 for codes 5 and 51.
        If CodIndBoala <> 6 Then
            drD112New("D_11") = DBNull.Value
        Else
            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi"))
        End If
        If CodIndBoala = 5 OrElse CodIndBoala = 51 Then
            drD112New("D_12") = CInt(drCM("ConcediiMedicale_CodDoi"))
        Else
            drD112New("D_12") = DBNull.Value
        End If
        ' Without an expert-advice number, a certificate running 90 days or more from PrimaZiCM to
        ' DataStop adds a message. The exception is code 12 with diagnosis 014 and at most 183
        ' days, which only warns and jumps past the message: 120 days warns only, while 200 days
        ' adds the message.
        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = DBNull.Value
            If CDate(drCM("ConcediiMedicale_DataStop")).Subtract(CDate(drCM("ConcediiMedicale_PrimaZiCM"))).Days >= 90 Then
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue((drCM("xCMedMaladii_cod"))) = "014" Then
                    If CDate(drCM("ConcediiMedicale_DataStop")).Subtract(CDate(drCM("ConcediiMedicale_PrimaZiCM"))).Days >= 90 Then
                        If CDate(drCM("ConcediiMedicale_DataStop")).Subtract(CDate(drCM("ConcediiMedicale_PrimaZiCM"))).Days <= 183 Then
                            MsgBox("Atentie la " & NumePrenume & vbNewLine &
                                   "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbNewLine &
                                   "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator).Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.")
                            GoTo 1
                        End If
                    End If
                End If
                m &= vbNewLine & NumePrenume & vbNewLine & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
            End If
        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")
        End If
1:
        ' D_16 is the sum of the S and F days, e.g. 3 + 7 = 10.
        drD112New("D_14") = CInt(drCM("ConcediiMedicale_NrZileS"))
        drD112New("D_15") = CInt(drCM("ConcediiMedicale_NrZileF"))
        drD112New("D_16") = CInt(drCM("ConcediiMedicale_NrZileS")) + CInt(drCM("ConcediiMedicale_NrZileF"))
        drD112New("D_17") = CInt(drCM("ConcediiMedicale_VenitBaza"))
        drD112New("D_18") = CInt(drCM("ConcediiMedicale_ZileBaza"))
        drD112New("D_19") = CDbl(drCM("ConcediiMedicale_VenitMediu"))
        drD112New("D_20") = CInt(drCM("ConcediiMedicale_IndS"))
        drD112New("D_21") = CInt(drCM("ConcediiMedicale_IndF"))
        drD112New("D_23") = drCM("xCMedMaladii_cod")
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratD").Rows.Add(drD112New)

        Return m
    End Function

    ''' <summary>
    ''' Adds the E1 or E2 totals row, then the E3 detail rows, adding each E3 amount to the totals
    ''' row of the same kind. The A path writes one row and returns; the B path may write a main
    ''' row, an LSC row, a previous-month STC row and a code 33 row.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim drAsiguratE1 As DataRow
        Dim drAsiguratE2 As DataRow

        ' Exactly one of drAsiguratE1 and drAsiguratE2 is set, chosen by FunctiaDeBaza. Every E3
        ' row sets E3_3 from the same flag, so each += below reaches the row that exists.
        If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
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

        Dim OreRealizate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim OreSupZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSupZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        Dim OreInterval As Integer = OreRealizate - OreSupZN - OreSupZL
        Dim ZileCo As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim NrZileS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim NrZileF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        ' Same hour count as in Secţiunea_Asigurat_B1, so the main-row test below matches B1's
        ' test.
        Dim NrZileCM As Integer = OreInterval + NrZileS + ZileCo

        'E3 1,2
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "A"
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                ' The type code is taken the same way as in the A and B1 rows.
                drD112New("E3_2") = 25
            Else
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
                drD112New("E3_3") = 1
                ' Only the main-function row carries dependants and deductions, and the deductions
                ' are added to E1_4.
                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_12") = CInt(drCSP("CalculStatPlata_Deduceri"))

                drAsiguratE1("E1_4") += drD112New("E3_12")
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
            ' Declared income is realised income plus IndS plus IndF, e.g. 3000 + 200 + 100 =
            ' 3300, added to E1_1 or E2_1.
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF")) 'Venitul realizat luna+CSP_IND_S+CSP_IND_F
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_1") += drD112New("E3_8")
            End If

            ' Employee contributions are CAS plus CASS plus unemployment, added to E1_2 or E2_2.
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_2") += drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            ' Taxable base, added to E1_6 or E2_3.
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_3") += drD112New("E3_14")
            End If


            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet")) 'NO NEED

            ' When PlataIPV is positive or the worker is construction-exempt, the base goes to
            ' E3_18, E3_15 becomes 0 and the tax stays only in E3_21. Otherwise the tax goes to
            ' E3_15 and its totals; e.g. IPV 150 with PlataIPV 0 and no exemption gives E3_15 150
            ' and Timp_E3 150.
            If (CInt(drCSP("CalculStatPlata_PlataIPV")) > 0 Or drCSP("CalculStatPlata_AsigScutConstr")) Then 'or IPV pl contabilitate este >0
                drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                drD112New("E3_15") = 0
                ' On the A path Timp_E3 is assigned, since this is the only E3 row for the
                ' insured; the B path adds to it instead.
                drAsigurat("Timp_E3") = drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_4") += drD112New("E3_15")
                End If

                drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPV")) ' NO NEED
            Else
                drAsigurat("Timp_E3") = drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_4") += drD112New("E3_15")
                End If

                drD112New("E3_18") = 0
                drD112New("E3_21") = 0
            End If
            drD112New("E3_19") = 0 'no need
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
            ' Stops here so that none of the B-path rows below are added for this employee.
            Return
        End If

        ' Same three-way test as the main row in Secţiunea_Asigurat_B1.
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse
     (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
      NrZileCM > 0 AndAlso
      CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0) OrElse
      (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
       NrZileCM = 0 AndAlso
       CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) = 0) Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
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

                drAsiguratE1("E1_4") += drD112New("E3_12")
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
            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF")) 'Venitul realizat luna+CSP_IND_S+CSP_IND_F
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_1") += drD112New("E3_8")
            End If

            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_2") += drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))

            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_3") += drD112New("E3_14")
            End If


            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet")) 'NO NEED

            If (CInt(drCSP("CalculStatPlata_PlataIPV")) > 0 Or drCSP("CalculStatPlata_AsigScutConstr")) Then 'or IPV pl contabilitate este >0
                drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                drD112New("E3_15") = 0
                ' Adds rather than assigns, since the B path can add several E3 rows to one
                ' insured.
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_4") += drD112New("E3_15")
                End If

                drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPV")) ' NO NEED
            Else
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_7") += drD112New("E3_15")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_4") += drD112New("E3_15")
                End If

                drD112New("E3_18") = 0
                drD112New("E3_21") = 0
            End If
            drD112New("E3_19") = 0 'no need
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

        ' E3_4 /247 E3_11/249
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "B"
            If DataStat < New Date(2020, 10, 1) Then
                drD112New("E3_2") = 31
            Else
                drD112New("E3_2") = 39
            End If
            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
                drD112New("E3_3") = 1
                drD112New("E3_11") = 0
                drD112New("E3_12") = 0 'deducerior "CDate(DataStat, 10, 2020)" nu trebuiue completat DAR cu siguranta trebuie doar in cazul in care salariul din CalculStatPlata este mai mic decat 'deducerea pe luna', apare si in D112 si in Planificator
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
            drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) ' CSP_CAS_BazaCAcuRet # b411 A
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_1") += drD112New("E3_8")
            End If

            drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) ' CSP_CASS_BazaCacuRetineri # b411 A
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_2") += drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))  'CSP_VenRealiz_Alte RetineriVenit declaratie A (cu sau fara retineri)') asigurat_baza_CAS
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_6") += drD112New("E3_14") ' Baza venit_asigurat_Cu prevaleri
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_3") += drD112New("E3_14")
            End If
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc")) ' SP_IPVinreg
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_7") += drD112New("E3_15") 'SP_BazaCalc
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_4") += drD112New("E3_15")
            End If
            drD112New("E3_16") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_IPVlsc"))
            drD112New("E3_18") = 0
            drD112New("E3_21") = 0
            drD112New("E3_19") = 0 'no need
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

        ' Previous month's STC row, type 32, with that month in E3_37 and its STC days and
        ' amounts. For example, income 800, CAS 200 and CASS 80 give a base of 520, and tax of 52
        ' gives E3_16 468.
        If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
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
            drD112New("E3_4") = "A"
            drD112New("E3_5") = DBNull.Value
            drD112New("E3_6") = DBNull.Value
            drD112New("E3_37") = Format(DataStatLunaAnt, "MM-yyyy")
            drD112New("E3_38") = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
            drD112New("E3_39") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_40") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
            drD112New("E3_41") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
            drD112New("E3_42") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

            ' E3_7 is fixed at 70 for STC rows.
            drD112New("E3_7") = 70 ' declarare cod exceptie SM13 fl3
            drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) ' CSP_CAS_BazaCAcuRet # b411 A
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_1") += drD112New("E3_8")
            End If

            drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) 'CSP_CAS_CASstc exceptie SM13 fl2+CSP_CASS_CASSstc exceptie SM13 fl2
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_2") += drD112New("E3_9")
            End If

            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc")) 'Baza venit_asigurat_Cu prevaleri  '''BAZASTC AVEM CAM
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_6") += drD112New("E3_14")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_3") += drD112New("E3_14")
            End If
            drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc")) ' SP_IPVinreg
            drAsigurat("Timp_E3") += drD112New("E3_15")
            If drD112New("E3_3") = 1 Then
                drAsiguratE1("E1_7") += drD112New("E3_15")
            ElseIf drD112New("E3_3") = 2 Then
                drAsiguratE2("E2_4") += drD112New("E3_15")
            End If
            drD112New("E3_16") = drD112New("E3_14") - drD112New("E3_15")
            drD112New("E3_18") = 0
            drD112New("E3_21") = 0
            drD112New("E3_19") = 0 'no need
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

        ' Code 33 row for positive income without leave or hours. After the A-path Return, ZileCM
        ' of 0 here means LSC or previous STC days exist, so the inner test holds whenever this
        ' one does.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso
            NrZileCM = 0 AndAlso
             CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0 Then

            If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 OrElse ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then


                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                drD112New("E3_2") = 33 'CSP_Concedii medicaleCodIND = 0 and CSP_Concedii medicaleCodTipContract <> mic- Venituri_In Afara conditiilor speciale de munca
                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) = True Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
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
                drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF")) 'Venitul realizat luna+CSP_IND_S+CSP_IND_F
                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_1") += drD112New("E3_8")
                End If
                drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_2") += drD112New("E3_9")
                End If

                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))

                If drD112New("E3_3") = 1 Then
                    drAsiguratE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drAsiguratE2("E2_3") += drD112New("E3_14")
                End If

                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
                drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet")) 'NO NEED

                If (CInt(drCSP("CalculStatPlata_PlataIPV")) > 0 Or drCSP("CalculStatPlata_AsigScutConstr")) Then 'or IPV pl contabilitate este >0
                    drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                    drD112New("E3_15") = 0
                    drAsigurat("Timp_E3") += drD112New("E3_15")
                    If drD112New("E3_3") = 1 Then
                        drAsiguratE1("E1_7") += drD112New("E3_15")
                    ElseIf drD112New("E3_3") = 2 Then
                        drAsiguratE2("E2_4") += drD112New("E3_15")
                    End If

                    drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPV")) ' NO NEED
                Else
                    drAsigurat("Timp_E3") += drD112New("E3_15")
                    If drD112New("E3_3") = 1 Then
                        drAsiguratE1("E1_7") += drD112New("E3_15")
                    ElseIf drD112New("E3_3") = 2 Then
                        drAsiguratE2("E2_4") += drD112New("E3_15")
                    End If

                    drD112New("E3_18") = 0
                    drD112New("E3_21") = 0
                End If

                drD112New("E3_19") = 0 'no need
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
        End If
    End Sub
End Class
