' Builds the monthly D112 declaration for one payroll statement and writes it as an XML file. It
' loads a DataSet shaped by an XSD, fills the employer sections from the statement's StatePlata
' row, then fills the per-employee sections from the CalculStatPlata rows of the current and the
' previous statement. Fill_D112 drives the run and calls the section builders in a fixed order,
' because they share class fields. drSecţiunea_Angajator receives the total computed by
' Secţiunea_Angajator_A, the B4 accumulators are reset and filled in B1 and B2 and read in B4, and
' drAsigurat and drAsiguratB4 are edited by later sections. Each per-employee row written in the
' employee loop carries asigurat_Id equal to the running counter nrcrt. Validation messages
' collect in m, and any message stops the file from being written.
Imports System.IO
Imports System.Xml
Imports torvaTia.IST_PUB
Imports System.Runtime.InteropServices
Imports torvaTia
Imports System.Data.SqlClient
Imports System.Exception
Imports appShared.ISS

''' <summary>
''' Implements Declaratia112 through Fill_D112; all other members are private and work on the class
''' fields, so an instance holds the state of one generation run. Fill_D112 recreates dsD112 and
''' clears m and nrcrt at the start of each run.
''' </summary>
Public Class D112_2020_10
    Implements Declaratia112

#Region "Declaratie"
    Dim ist As New IST_PUB.Utile ' pentru accesul la functiile generale ale aplicatiei curente
    Dim iscom As New CALLARO_PUB.isComune ' pentru accesul functiile comune pt CALLARO 
    ''' <summary>
    ''' Per-employee calculation rows of the current statement, passed in by the caller. Fill_D112
    ''' stops with a message when this is Nothing or empty, and Secţiunea_Angajator_B counts CAS
    ''' contributors over it.
    ''' </summary>
    Dim dtCalculStat As DataTable 'CALCULSTATPLATA
    ''' <summary>
    ''' Filled in Fill_D112 from the stored query for the previous statement. Each employee's row
    ''' here carries stock (STC) amounts from last month into this declaration.
    ''' </summary>
    Dim dtCalculStatAnt As DataTable 'CALCULSTATPLATA a perioadei precedente
    ''' <summary>
    ''' Reporting interval. PrimaZi and UltimaZi bound the medical certificates that are read, and
    ''' PrimaZi decides whether a dependant is still active as co-insured.
    ''' </summary>
    Dim intervalStat As isDateTime
    ''' <summary>
    ''' Header row of the current statement. The employer sections read their totals from it, and
    ''' its Table supplies the columns for the blank previous-month row.
    ''' </summary>
    Dim drStatPlata As DataRow 'STATEPLATA
    Dim drStatPlataAnt As DataRow 'datele din STATEPLATA a perioadei precedente

    ''' <summary>
    ''' Set by the caller. When True, Secţiunea_Angajator_A adds the 483 and 484 rows, and the A1
    ''' and B41 sections are filled for each employee.
    ''' </summary>
    Dim Constructii As Boolean = False
    '*************** variabile de types dataset si datatable ***********
    Dim dsD112 As DataSet 'dataset care va contine datele ce vor fi exportate pt D112 intr-un xml
    ''' <summary>
    ''' Current asigurat row. Secţiunea_Asigurat_A may move its dataAng forward for
    ''' construction-exempt employees.
    ''' </summary>
    Dim drD112SectAng As DataRow = Nothing 'datarow pentru sectiunea asigurat
    ''' <summary>
    ''' Working row shared by every section builder. Each builder points it at a fresh NewRow, fills
    ''' it and adds it, so after a call it holds only the last row that was added.
    ''' </summary>
    Dim drD112New As DataRow = Nothing 'datarow curent al sectiunii completate

    ''' <summary>
    ''' Company row picked in Fill_D112: the first row of query 4194 whose Societati_IdObiectTipuri
    ''' is 20. It supplies the declarer and employer identity fields.
    ''' </summary>
    Dim drSocietate As DataRow 'datarow in care sunt preluate datele din tabela societati
    ''' <summary>
    ''' Running number of the employee being written, starting at 1. It is used as idAsig and as
    ''' asigurat_Id, which ties together the rows of one employee across the asigurat tables.
    ''' </summary>
    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0
    ''' <summary>
    ''' The angajator row. Secţiunea_Angajator_A writes totalPlata_A into it after it has been
    ''' added, so Secţiunea_Angajator must run first.
    ''' </summary>
    Dim drSecţiunea_Angajator As DataRow = Nothing
    '******************** variabile folosite  ********************
    Dim m As String
    ''' <summary>
    ''' Built in Fill_D112 as year.month, with a rectification suffix when needed. SalvareDateD112
    ''' also uses it as the IdD112 key.
    ''' </summary>
    Dim unicD112 As String 'numele fisierului D112 generat
    Dim numeangajat As String
    'declaratie
    Dim idSalariatCur As Integer = 0
    ''' <summary>
    ''' Id of the StatePlata row dated exactly one month before DataStat. When it is 0, no previous
    ''' header is queried and a blank row stands in for it.
    ''' </summary>
    Dim idStatPlataAnt As Integer = 0
    Dim DataStatLunaAnt As Date
    ''' <summary>
    ''' Statement date. It gives the month and year of the declaration, and it is the date compared
    ''' with the cutoffs that switch codes in several sections.
    ''' </summary>
    Dim DataStat As Date
    Dim IdFisa As Integer = 0

    ' asigurat
    Dim drAsigurat As DataRow = Nothing
    ''' <summary>
    ''' Last asiguratA row written. Secţiunea_Asigurat_A1 and Secţiunea_Asigurat_B41 read A_8 from
    ''' it for the split month.
    ''' </summary>
    Dim drAsiguratA As DataRow

#End Region

    ''' <summary>
    ''' Only stores its arguments; nothing is read until Fill_D112 is called. Fill_D112 needs
    ''' dtCalculStatPlata to hold at least one row and drSP to be the StatePlata row whose totals
    ''' the employer sections read.
    ''' </summary>
    Public Sub New(ByVal DataStatPlata As Date, ByRef intervalStatPlata As isDateTime, ByVal firmaConstructii As Boolean, ByVal IdStatPlata As Integer, ByVal drSP As DataRow, ByRef dtCalculStatPlata As DataTable)
        InitializeComponent()
        DataStat = DataStatPlata
        Constructii = firmaConstructii
        IdFisa = IdStatPlata
        drStatPlata = drSP
        dtCalculStat = dtCalculStatPlata
        intervalStat = intervalStatPlata
    End Sub

    '***************************************************************************************************
    '********************** PREGATIREA DATASET-ul IN CARE SE VOR STOCA DATELE PENTRU D112 CALLARO *******
    'Functia asta creeaza dataset-ul in care sunt incapsulate datele declaratiei D112 
    'Dataset-ul se creeaza pe baza unui XSD care este incarcat in app la adresa cu Application.StartupPath apoi \Referinte\DeclaratiiXSD
    '***************************************************************************************************
    Public Sub Fill_D112() Implements Declaratia112.Fill_D112

        ' Order of work: schema, previous-statement lookups, company and IPV totals, a check that
        ' calculation rows exist, the rectification dialog, employer sections, one pass over the
        ' employees, then the XML text is rewritten and saved. Cancelling the dialog writes
        ' nothing.
        dsD112 = New DataSet("DeclaratieUnicaDS")
        Dim xsdD112 As New DataSet
        ' The schema fixes the table and column names that every section builder writes to.
        ' Assigning to a column the schema lacks makes DataRow throw.
        Dim SrSource As String = Application.StartupPath & "\Referinte\DeclaratiiXSD\D112_2020.10.xsd"
        dsD112.Clear()
        dsD112.ReadXmlSchema(SrSource)
        m = ""

        ' For example, a statement dated the first of March gives the first of February. AddMonths
        ' clamps the day, so the 31st of March would give the last day of February.
        DataStatLunaAnt = DataStat.AddMonths(-1)

        ' The previous statement is looked up by exact equality on dataStat, so the earlier
        ' StatePlata row must carry the date computed above.
        idStatPlataAnt = CInt(ist.ExecuteScalarSQL("StatePlata", IST_PUB.Utile._SelectScalar.Id, "Id", "dataStat='" & ist.GetDateForSQL(DataStatLunaAnt, IST_PUB.Utile._ReturnDateTime.DateOnly) & "'"))

        Dim dtSocietate As DataTable = New isInterog(4194).ispDataTable
        ' Takes the first matching row; with no company of that type the index throws.
        drSocietate = dtSocietate.Select("Societati_IdObiectTipuri=20")(0)

        ' The full employee totals table. It is keyed on Salariat_Id right after, so each
        ' CalculStatPlata row can be matched to its employee with Rows.Find.
        Dim dtTotalizatorPlataInStatAngajati As DataTable = New isInterog(2020).ispDataTable
        ' Per-company IPV totals for the current and the previous statement.
        ' Secţiunea_Angajator_F1_F2 pairs them by IPV_IdSocietate.
        Dim dtTotalizatorPlataInStatAngajatiLunaCurenta As DataTable = New isInterog(148261, "IdStatPlata=" & IdFisa).ispDataTable
        Dim dtTotalizatorPlataInStatAngajatiLunaAnt As DataTable = New isInterog(148261, "IdStatPlata=" & idStatPlataAnt).ispDataTable

        iscom.GetParamFisc(DataStat) 'aici imi da valoarea salariu minim

        'completare date Asigurat
        dtTotalizatorPlataInStatAngajati.PrimaryKey = {dtTotalizatorPlataInStatAngajati.Columns("Salariat_Id")}

        ' This check runs before the dialog, so an empty statement stops with the message and no
        ' file is written.
        If IsNothing(dtCalculStat) OrElse dtCalculStat.Rows.Count = 0 Then
            MessageBox.Show("Nu are ce cauta aici. Contactati Intersoft!")
            Exit Sub
        End If

        'se calculeaza si pt perioada precedenta
        Dim strSelect As String = dtInterogari.Select("Id=3917")(0)("Valoare")
        ' Reads the SQL text stored under Id 3917 in dtInterogari and appends a WHERE on the
        ' previous statement id.
        Dim strParam As String = " WHERE CalculStatPlata.idStatPlata=" & idStatPlataAnt

        dtCalculStatAnt = ist.GetTableFromSelect(strSelect & strParam)
        Dim dtStatPlataAnt As DataTable = Nothing
        ' drStatPlataAnt is set only here, for Secţiunea_Angajator_A and Secţiunea_Angajator_B.
        ' Select("")(0) throws if the query returns no row.
        If idStatPlataAnt > 0 Then
            ' Same pattern for the StatePlata header of the previous month, which is used for its
            ' stock (stc) columns.
            strSelect = dtInterogari.Select("Id=3869")(0)("Valoare")
            strParam = " WHERE StatePlata.Id=" & idStatPlataAnt

            dtStatPlataAnt = ist.GetTableFromSelect(strSelect & strParam)
            drStatPlataAnt = dtStatPlataAnt.Select("")(0)
        Else
            ' No previous statement: an empty row of the same columns, whose amounts count as 0.
            drStatPlataAnt = drStatPlata.Table.NewRow
        End If

        dsD112.Clear() 'se goleste DataSet-ul pe care se va genera declaratia
        sumRecCCI = 0
        ' The dialog chooses the declaration type. rbtDI means a first declaration (TipRect 0);
        ' otherwise the first checked radio button in panTipRect gives the rectification type.
        Dim frmTipRect As New frmD112TipRectificativa
        Dim TipRect As Int16 = 0
        frmTipRect.ShowDialog()
        If frmTipRect.DialogResult <> DialogResult.Cancel Then
            Dim rbtD112Rect As RadioButton
            If frmTipRect.rbtDI.Checked = True Then
                TipRect = 0
            Else
                For Each rbtD112Rect In frmTipRect.panTipRect.Controls
                    If rbtD112Rect.Checked = True Then
                        ' Takes the single character after the first underscore in the button name
                        ' and converts it to Int16; a button named x_4 would give 4. Only one
                        ' character is read, so this mechanism cannot produce a type above 9.
                        TipRect = rbtD112Rect.Name.Substring(rbtD112Rect.Name.IndexOf("_") + 1, 1)
                        Exit For
                    End If
                Next
            End If

            ' The employer-level sections come first because they do not depend on the employee
            ' loop. The A section fills totalPlata_A on the angajator row created just before it.
            Secţiunea_DeclaraţieUnica(TipRect) 'Se vor scrie in dataset date despre "Declaratie unica"

            Secţiunea_Angajator() 'Se vor scrie in dataset date despre angajator ex. CIF, CAEN, Denumire, adresa, etc
            Secţiunea_Angajator_A()
            Secţiunea_Angajator_B() 'Se vor scrie in dataset date din declaratie, sectiunea B
            Secţiunea_Angajator_C1()
            Secţiunea_Angajator_C2()
            Secţiunea_Angajator_C3()
            Secţiunea_Angajator_C4()
            Secţiunea_Angajator_C5()
            ' Receives both IPV tables so that previous-month stock IPV can be added per company.
            Secţiunea_Angajator_F1_F2(dtTotalizatorPlataInStatAngajatiLunaCurenta, dtTotalizatorPlataInStatAngajatiLunaAnt)

            '------------------------------------------------------------------------------------
            nrcrt = 0
            ' Employees are processed in ascending name order, so idAsig numbers follow that
            ' order.
            For Each drCSP As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire")
                idSalariatCur = drCSP("CalculStatPlata_idSalariat")
                numeangajat = drCSP("CalculStatPlata_Denumire")

                ' Rows with negative VenitTotal are skipped entirely: no asigurat row is written
                ' and nrcrt does not advance.
                If CInt(drCSP("CalculStatPlata_VenitTotal")) >= 0 Then
                    'pentru calculele aferente stocului se iau datele din calculul lunii precedente
                    Dim drCSPant As DataRow = Nothing
                    ' The previous month's row for the same employee supplies the stock values.
                    ' Without one, a blank row from the same table is used.
                    If dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur).Length >= 1 Then
                        drCSPant = dtCalculStatAnt.Select("CalculStatPlata_idSalariat=" & idSalariatCur)(0)
                    Else
                        drCSPant = dtCalculStatAnt.NewRow
                    End If
                    'Sectiuni ASIGURAT incepe

                    Dim drSalariat As DataRow = dtTotalizatorPlataInStatAngajati.Rows.Find(CInt(drCSP("CalculStatPlata_IdSalariat")))

                    ' nrcrt is increased before any row of this employee is written, so all of the
                    ' employee's rows share the new number.
                    nrcrt += 1
                    Secţiunea_Asigurat(drCSP, drSalariat)
                    ' Each dependant returned by iscom is offered to Secţiunea_COAsigurat; only
                    ' those it accepts count toward the limit.
                    Dim dtPersCoIntr As DataTable = iscom.GetPersoaneIntretinere(drCSP, intervalStat)

                    Dim NrCoAsig As Integer = 0
                    If dtPersCoIntr.Rows.Count > 0 Then
                        For Each drPI As DataRow In dtPersCoIntr.Rows
                            If Secţiunea_COAsigurat(drPI) Then
                                ' The count is tested after Secţiunea_COAsigurat has already added
                                ' its row. A fourth accepted person puts a message in m, and a
                                ' non-empty m stops Fill_D112 before the file is written.
                                If NrCoAsig = 3 Then
                                    m &= vbCrLf & drCSP("CalculStatPlata_Denumire").ToString & " nu poate avea mai mult de 3 coasigurati"
                                    Exit For
                                Else
                                    NrCoAsig += 1
                                End If
                            End If
                        Next
                    End If

                    'fara concedii medicale, stoc sau LSC se completeaza sectiunea A, altfel sectiunea B si certificatele medicale
                    If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
                        ' Secţiunea_Asigurat_E123 repeats the same three-part test to choose
                        ' between an A row and B rows in asiguratE3, so both places must change
                        ' together.
                        Secţiunea_Asigurat_A(drCSP)
                        Secţiunea_Asigurat_A1(drCSP)
                    Else
                        ' B1 resets and fills the shared B4 accumulators, B2 adds to bazaCassB4_5,
                        ' B4 copies them into its row, and B41 overwrites totals on that row.
                        ' These calls must keep this order.
                        Secţiunea_Asigurat_B1(drCSP, drCSPant)
                        Secţiunea_Asigurat_B2(drCSP)
                        Secţiunea_Asigurat_B3(drCSP)
                        Secţiunea_Asigurat_B4(drCSP, drCSPant)
                        Secţiunea_Asigurat_B41(drCSP, drCSPant)
                        ' Selects the medical certificates that start and end inside the reporting
                        ' interval. A certificate that crosses either boundary of the interval
                        ' does not satisfy these bounds.
                        Dim strWhere As String = "ConcediiMedicale_IdSalariat ='" & drCSP("CalculStatPlata_IdSalariat").ToString & "' AND ConcediiMedicale_DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.DateOnly) & "' AND ConcediiMedicale_DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, IST_PUB.Utile._ReturnDateTime.DateOnly) & "'"
                        Dim dtCM As DataTable = New isInterog(4054, strWhere).ispDataTable
                        For Each drCM As DataRow In dtCM.Rows
                            ' Each certificate adds one asiguratD row. Any returned message joins
                            ' m and will block the file.
                            Dim msg As String = Secţiunea_Asigurat_D(drCM, drCSP("CalculStatPlata_Denumire"))
                            If msg <> "" Then
                                m &= vbCrLf & msg
                            End If
                        Next
                    End If
                    'sectiunea ASIGURAT E 
                    Secţiunea_Asigurat_E123(drCSP, drCSPant)
                End If
            Next

            ' Every message gathered so far, from co-insured persons, certificates and coAsigurati
            ' rules, is shown together and the declaration is not saved.
            If m <> "" Then
                MsgBox(m)
                Exit Sub
            End If

            Dim lun As String

            ' Left-pads the month with a zero, so March becomes 03 in the file name.
            If DataStat.Month < 10 Then
                lun = "0"
            Else
                lun = ""
            End If

            If TipRect > 0 Then
                ' Example: month 3 with type 2 gives "<year>.03_REC _2_" followed by today's date
                ' as dd.MM.yyyy. A first declaration gives just "<year>.03".
                unicD112 = DataStat.Year & "." & lun & DataStat.Month & "_REC" & " _" & CStr(TipRect) & "_" & Today.ToString("dd.MM.yyyy", Globalization.CultureInfo.InvariantCulture)
            Else
                unicD112 = DataStat.Year & "." & lun & DataStat.Month
            End If
            ' The resulting path has the form <folder>\XML\D112\D112_<year>.03.XML for a first
            ' declaration.
            Dim folder As String = FolderGarneTo_Date & "\XML\D112"
            ist.VerificareCreareFolderSetDrepturi(folder)
            Dim srPath As String = folder & "\D112_" & unicD112 & ".XML"
            Dim strXmls As String = dsD112.GetXmlSchema()
            ' Normalises line ends so that bare LF and CRLF both become CRLF. The split on CR
            ' below then leaves each line after the first starting with one LF.
            Dim strXml As String = dsD112.GetXml().Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
            Dim rand As String
            Dim afisatE3 As String
            Dim arrAfisatE3 As New List(Of String)
            Dim randuri As String() = strXml.Split(New Char() {Chr(13)})
            afisatE3 = ""
            ' Rewrites the DataSet XML line by line. It drops the NewDataSet wrapper, turns the
            ' declaratieUnica start tag into the root with a namespace attribute, and moves
            ' buffered asiguratD lines to just before the next asiguratE line.
            For Each rand In randuri
                If rand Like "*<NewDataSet xmlns=*" Or rand Like "*</NewDataSet>*" Then
                ElseIf rand Like "*<declaratieUnica luna_r=*" Then
                    ' Assigns rather than appends, so output starts at this line. Each > in the
                    ' trimmed line is replaced by the namespace attribute followed by >.
                    afisatE3 = rand.Trim.Replace(">", " xmlns=""mfp:anaf:dgti:declaratie_unica:declaratie:v6"">")
                ElseIf rand Like "*asiguratD*" Then
                    ' asiguratD lines are kept with their leading LF and are later appended
                    ' without adding another line break.
                    arrAfisatE3.Add(rand)
                Else
                    ' Flushes the buffered certificate lines once, at the first asiguratE line
                    ' that follows them, then empties the buffer.
                    If rand Like "*asiguratE*" And arrAfisatE3.Count > 0 Then
                        For i As Integer = 0 To arrAfisatE3.Count - 1
                            afisatE3 &= arrAfisatE3.Item(i)
                        Next
                        arrAfisatE3.Clear()
                    End If
                    ' Substring(1) drops the LF left by the split. D_3 and D_4 attributes whose
                    ' value is empty are removed from the line.
                    afisatE3 &= vbCrLf & rand.Substring(1, rand.Length - 1).Replace("D_4=""""", "").Replace("D_3=""""", "")
                End If
            Next
            Try
                ' A StreamWriter given only a path creates the file, or overwrites an existing
                ' one, and writes UTF-8 without a byte order mark.
                Dim sr As StreamWriter = New StreamWriter(srPath)
                sr.Write(afisatE3)
                sr.Close()

                If MsgBox("D112 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Process.Start("explorer.exe", folder)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Reads a generated D112 XML file back and copies its tables, in DataSet order, into tables
    ''' named D112 plus the XML table name. For each table it deletes rows whose IdD112 equals
    ''' unicD112, then inserts one row per XML row with a new Id, the IdD112 key and every column.
    ''' It stops at the first table named asigurat, so only tables read before it are copied. It
    ''' depends on unicD112 having been set by Fill_D112.
    ''' </summary>
    Private Sub SalvareDateD112()
        Dim dsD112 As New DataSet
        dsD112.ReadXml(Application.StartupPath & " \ Xml \ D112 \ D112_" & unicD112 & ".XML")

        For Each Dt As DataTable In dsD112.Tables
            If Dt.TableName = "asigurat" Then
                Exit Sub
            End If
            ist.DeleteSQLByConditionMDB("D112" & Dt.TableName, "IdD112=" & unicD112)
            For Each dtr As DataRow In Dt.Rows
                Dim InsCols As New List(Of String)
                Dim InsVals As New List(Of String)
                InsCols.Add("Id")
                InsVals.Add(ist.GetNewId("D112" & unicD112).ToString)
                InsCols.Add("IdD112")
                InsVals.Add(unicD112)
                For Each dtc As DataColumn In Dt.Columns
                    InsCols.Add(dtc.ColumnName)
                    ' Values are passed as their ToString text, so a DBNull column becomes an
                    ' empty string.
                    InsVals.Add(dtr(dtc.ColumnName).ToString)
                Next
                ist.InsertSQL("D112" & Dt.TableName, InsCols, InsVals)
            Next
        Next
    End Sub
    Private Sub CreateTables()

    End Sub
#Region "Sectiuni Declaratie 112"
    ''' <summary>
    ''' Writes the single declaratieUnica row: the period from DataStat, the rectification flag and
    ''' type from the dialog, and the declarer from drSocietate. Type 0 gives d_rec 0 and type 1
    ''' gives d_rec 1 with no tip_rec. Types 2 to 5, 7 and 8 set both columns, and any other value
    ''' leaves them as they were after setDataRowNonNull.
    ''' </summary>
    Private Sub Secţiunea_DeclaraţieUnica(ByVal rectif As Short)
        'date pentru sectiunea declaratie unica
        drD112New = dsD112.Tables("declaratieUnica").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("luna_r") = DataStat.Month
        drD112New("an_r") = DataStat.Year
        Select Case rectif 'TipRect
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
    ''' Builds the one angajator row from the company row and the statement header. bifa_CAM and
    ''' caenC use the same test, and since datCAM is set to 1 just above, the result turns only on
    ''' whether pond1 or pond1_a is at least 80. For example, pond1_a 85 and pond1 40 give bifa_CAM
    ''' 1 and caenC equal to the company CAEN, while 79 and 40 give 0 and null.
    ''' </summary>
    Private Sub Secţiunea_Angajator()
        'date pentru sectiunea angajator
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
        drSecţiunea_Angajator("datCAM") = 1
        drSecţiunea_Angajator("cifAf1") = drStatPlata("StatePlata_CifraAfTotal")
        drSecţiunea_Angajator("cifAf2") = drStatPlata("StatePlata_CifraAfConstructii")
        drSecţiunea_Angajator("pond1") = drStatPlata("StatePlata_PondereConstructii")
        drSecţiunea_Angajator("cifAf1_a") = drStatPlata("StatePlata_CifraAfTotalAnAnt")
        drSecţiunea_Angajator("cifAf2_a") = drStatPlata("StatePlata_CifraAfConstructiiAnAnt")
        drSecţiunea_Angajator("pond1_a") = drStatPlata("StatePlata_PondereConstructiiAnAnt")
        If drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80) Then
            drSecţiunea_Angajator("bifa_CAM") = 1
        Else
            drSecţiunea_Angajator("bifa_CAM") = 0
        End If
        'pondere constructii de cel putin 80%
        If drSecţiunea_Angajator("datCAM") = 1 And (drSecţiunea_Angajator("pond1_a") >= 80 Or drSecţiunea_Angajator("pond1") >= 80) Then
            drSecţiunea_Angajator("caenC") = drSocietate("xCAEN_Simbol")
        Else
            drSecţiunea_Angajator("caenC") = DBNull.Value
        End If
        dsD112.Tables("angajator").Rows.Add(drSecţiunea_Angajator)
    End Sub
    ''' <summary>
    ''' Adds one angajatorA row per obligation code and keeps a running total in totalPlataA,
    ''' written to totalPlata_A on the angajator row at the end. Each A_plata is A_datorat minus
    ''' A_deductibil, and also minus A_scutit for the codes that carry an exemption. The budget code
    ''' depends on which side of the mid-year threshold DataStat falls.
    ''' </summary>
    Private Sub Secţiunea_Angajator_A()
        Dim totalPlataA As Integer = 0
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "602" 'STATEPLATA_IPV
        Select Case True
            Case DataStat >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case DataStat <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "20470101XX"
        End Select
        ' The amount due adds the current IPV, last month's stock IPV from drStatPlataAnt, and
        ' this month's LSC IPV. For example, 1000 + 50 + 30 gives 1080, and with 200 exempt
        ' A_plata is 880.
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_IPV")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_IPVstc")) + ist.getIntegerValue(drStatPlata("StatePlata_IPVlsc"))
        drD112New("A_deductibil") = 0
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_IPVscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "412" 'STATEPLATA_ACAS
        Select Case True
            Case DataStat >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case DataStat <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASlsc"))
        drD112New("A_deductibil") = 0
        ' No exemption term on this row, unlike codes 602 and 432.
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "432" 'STATEPLATA_ACASS
        Select Case True
            Case DataStat >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case DataStat <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCASS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_aCASSstc")) + ist.getIntegerValue(drStatPlata("StatePlata_aCASSlsc"))
        drD112New("A_scutit") = CInt(drStatPlata("StatePlata_aCASSscutit"))
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil")) - drD112New("A_scutit")
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "481" 'somaj datorat de angajat
        Select Case True
            Case DataStat >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case DataStat <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        ' Both unemployment rows, 481 and 482, carry zero amounts, so they add nothing to the
        ' total.
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "482" 'somaj datorat de angajator
        Select Case True
            Case DataStat >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "5503XXXXXX"
            Case DataStat <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "5502XXXXXX"
        End Select
        drD112New("A_datorat") = 0
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)

        ' The two construction rows are present only when the caller marked the company as
        ' construction.
        If Constructii Then
            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "483" 'STATEPLATA_CAMconstr
            drD112New("A_codBugetar") = "5503XXXXXX"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_aCAScons"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            totalPlataA += CInt(drD112New("A_plata"))
            dsD112.Tables("angajatorA").Rows.Add(drD112New)

            drD112New = dsD112.Tables("angajatorA").NewRow
            ist.setDataRowNonNull(drD112New)
            drD112New("A_codOblig") = "484" 'contributia suplimentara de asigurari sociale
            drD112New("A_codBugetar") = "20A470600X"
            drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAMconstr"))
            drD112New("A_deductibil") = 0
            drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
            totalPlataA += CInt(drD112New("A_plata"))

            dsD112.Tables("angajatorA").Rows.Add(drD112New)
        End If

        ' The 480 row closes the list. Both branches give the same budget code, so the date test
        ' does not change it.
        drD112New = dsD112.Tables("angajatorA").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("A_codOblig") = "480" 'contributie asiguratorie pt munca sCAM
        Select Case True
            Case DataStat >= ist.GetData(1, 7, 2018)
                drD112New("A_codBugetar") = "20470300XX"
            Case DataStat <= ist.GetData(1, 6, 2018)
                drD112New("A_codBugetar") = "20470300XX"
        End Select
        drD112New("A_datorat") = CInt(drStatPlata("StatePlata_sCAM"))
        drD112New("A_deductibil") = 0
        drD112New("A_plata") = CInt(drD112New("A_datorat")) - CInt(drD112New("A_deductibil"))
        totalPlataA += CInt(drD112New("A_plata"))
        dsD112.Tables("angajatorA").Rows.Add(drD112New)
        ' drSecţiunea_Angajator must already exist; Fill_D112 ensures this by calling
        ' Secţiunea_Angajator first.
        drSecţiunea_Angajator("totalPlata_A") = totalPlataA
    End Sub
    ''' <summary>
    ''' Fills the angajatorB headcounts and gross total. B_cnp is employees minus pensioners, so 12
    ''' and 2 give 10. B_pensie counts calculation rows with positive aCAS or any non-zero LSC CAS.
    ''' The gross adds realised income, IndS, last month's stock income and this month's LSC income.
    ''' </summary>
    Private Sub Secţiunea_Angajator_B()
        drD112New = dsD112.Tables("angajatorB").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("B_cnp") = CInt(drStatPlata("StatePlata_NrSalariati")) - CInt(drStatPlata("StatePlata_NrPensionari"))
        drD112New("B_sanatate") = CInt(drStatPlata("StatePlata_NrSalariati"))
        Dim nrPers As Integer = 0
        For Each drCSP As DataRow In dtCalculStat.Rows
            If CInt(drCSP("CalculStatPlata_aCAS")) > 0 OrElse ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) <> 0 Then nrPers += 1
        Next
        drD112New("B_pensie") = nrPers
        drD112New("B_brutSalarii") = CInt(drStatPlata("StatePlata_VenitTotalRealizat")) + CInt(drStatPlata("StatePlata_IndS")) + ist.getIntegerValue(drStatPlataAnt("StatePlata_VenitSTC")) + ist.getIntegerValue(drStatPlata("StatePlata_VenitLSC"))
        drD112New("B_sal") = CInt(drStatPlata("StatePlata_NrSalariati"))

        dsD112.Tables("angajatorB").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' The statement stores TotalVenitConditiiMunca as whitespace-separated numbers. The first
    ''' three become the counts on rows 1 to 3 of C1, and their sum becomes C1_T1: "10 0 2" gives
    ''' C1_11 10, C1_21 0, C1_31 2 and C1_T1 12. Split with no arguments cuts at every whitespace
    ''' character, so a double space yields an empty part that CInt cannot convert, and fewer than
    ''' three parts make the index throw.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C1()
        drD112New = dsD112.Tables("angajatorC1").NewRow
        ist.setDataRowNonNull(drD112New)
        Dim parts As String() = drStatPlata("StatePlata_TotalVenitConditiiMunca").ToString.Split()

        drD112New("C1_11") = CInt(parts(0))
        drD112New("C1_12") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_13") = 0

        drD112New("C1_21") = CInt(parts(1))
        drD112New("C1_22") = 0
        drD112New("C1_23") = 0

        drD112New("C1_31") = CInt(parts(2))
        drD112New("C1_32") = 0
        drD112New("C1_33") = 0

        drD112New("C1_T1") = CInt(parts(0)) + CInt(parts(1)) + CInt(parts(2))
        drD112New("C1_T2") = ist.RotRON(drStatPlata("StatePlata_BazaCAScm"))
        drD112New("C1_T") = 0
        drD112New("C1_T3") = CInt(drStatPlata("StatePlata_sCAS"))
        drD112New("C1_5") = 0
        drD112New("C1_7") = 0

        dsD112.Tables("angajatorC1").Rows.Add(drD112New)

    End Sub
    ''' <summary>
    ''' Reads five statement fields, each a whitespace-separated list of at least seven numbers, and
    ''' spreads them over one angajatorC2 row. Positions 0 to 4 feed rows 1 to 5, and positions 5
    ''' and 6 feed rows 11 and 21. Rows 1, 2, 11 and 21 get cases, total days (S plus F days), S
    ''' days, F days, S indemnity and F indemnity; rows 3 to 5 get only cases, total days, F days
    ''' and F indemnity. For example, S days 10 and F days 4 at position 0 give C2_12 14, C2_13 10
    ''' and C2_14 4.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C2()
        Dim arrNrCazuriTipCM As String() = drStatPlata("StatePlata_NrCazuriTipCM").ToString.Split()
        Dim C2_11 As Integer = CInt(arrNrCazuriTipCM(0)) 'la coloana TOTAL 
        Dim C2_21 As Integer = CInt(arrNrCazuriTipCM(1))
        Dim C2_31 As Integer = CInt(arrNrCazuriTipCM(2))
        Dim C2_41 As Integer = CInt(arrNrCazuriTipCM(3))
        Dim C2_51 As Integer = CInt(arrNrCazuriTipCM(4))
        Dim C2_111 As Integer = CInt(arrNrCazuriTipCM(5))
        Dim C2_211 As Integer = CInt(arrNrCazuriTipCM(6))

        '---------
        Dim arrNrZileTipCMs As String() = drStatPlata("StatePlata_NrZileTipCMs").ToString.Split()
        Dim C2_12 As Integer = CInt(arrNrZileTipCMs(0)) 'la coloana TOTAL 
        Dim C2_22 As Integer = CInt(arrNrZileTipCMs(1))
        Dim C2_32 As Integer = CInt(arrNrZileTipCMs(2))
        Dim C2_42 As Integer = CInt(arrNrZileTipCMs(3))
        Dim C2_52 As Integer = CInt(arrNrZileTipCMs(4))
        Dim C2_112 As Integer = CInt(arrNrZileTipCMs(5))
        Dim C2_212 As Integer = CInt(arrNrZileTipCMs(6))

        Dim arrNrZileTipCMf As String() = drStatPlata("StatePlata_NrZileTipCMf").ToString.Split()
        Dim C2_13 As Integer = CInt(arrNrZileTipCMf(0)) 'la coloana TOTAL   
        Dim C2_23 As Integer = CInt(arrNrZileTipCMf(1))
        Dim C2_33 As Integer = CInt(arrNrZileTipCMf(2))
        Dim C2_43 As Integer = CInt(arrNrZileTipCMf(3))
        Dim C2_53 As Integer = CInt(arrNrZileTipCMf(4))
        Dim C2_113 As Integer = CInt(arrNrZileTipCMf(5))
        Dim C2_213 As Integer = CInt(arrNrZileTipCMf(6))

        Dim arrIndTipCMs As String() = drStatPlata("StatePlata_IndTipCMs").ToString.Split()
        Dim C2_14 As Integer = CInt(arrIndTipCMs(0)) 'la coloana TOTAL 
        Dim C2_24 As Integer = CInt(arrIndTipCMs(1))
        Dim C2_34 As Integer = CInt(arrIndTipCMs(2))
        Dim C2_44 As Integer = CInt(arrIndTipCMs(3))
        Dim C2_54 As Integer = CInt(arrIndTipCMs(4))
        Dim C2_114 As Integer = CInt(arrIndTipCMs(5))
        Dim C2_214 As Integer = CInt(arrIndTipCMs(6))

        Dim arrIndTipCMf As String() = drStatPlata("StatePlata_IndTipCMf").ToString.Split()
        Dim C2_15 As Integer = CInt(arrIndTipCMf(0)) 'la coloana TOTAL  
        Dim C2_25 As Integer = CInt(arrIndTipCMf(1))
        Dim C2_35 As Integer = CInt(arrIndTipCMf(2))
        Dim C2_45 As Integer = CInt(arrIndTipCMf(3))
        Dim C2_55 As Integer = CInt(arrIndTipCMf(4))
        Dim C2_115 As Integer = CInt(arrIndTipCMf(5))
        Dim C2_215 As Integer = CInt(arrIndTipCMf(6))

        drD112New = dsD112.Tables("angajatorC2").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("C2_11") = C2_11
        drD112New("C2_12") = C2_12 + C2_13
        drD112New("C2_13") = C2_12
        drD112New("C2_14") = C2_13
        drD112New("C2_15") = C2_14
        drD112New("C2_16") = C2_15

        drD112New("C2_111") = C2_111
        drD112New("C2_112") = C2_112 + C2_113
        drD112New("C2_113") = C2_112
        drD112New("C2_114") = C2_113
        drD112New("C2_115") = C2_114
        drD112New("C2_116") = C2_115

        drD112New("C2_21") = C2_21
        drD112New("C2_22") = C2_22 + C2_23
        drD112New("C2_23") = C2_22
        drD112New("C2_24") = C2_23
        drD112New("C2_25") = C2_24
        drD112New("C2_26") = C2_25

        drD112New("C2_211") = C2_211
        drD112New("C2_212") = C2_212 + C2_213
        drD112New("C2_213") = C2_212
        drD112New("C2_214") = C2_213
        drD112New("C2_215") = C2_214
        drD112New("C2_216") = C2_215

        drD112New("C2_31") = C2_31
        drD112New("C2_32") = C2_32 + C2_33
        drD112New("C2_34") = C2_33
        drD112New("C2_36") = C2_35

        drD112New("C2_41") = C2_41
        drD112New("C2_42") = C2_42 + C2_43
        drD112New("C2_44") = C2_43
        drD112New("C2_46") = C2_45

        drD112New("C2_51") = C2_51
        drD112New("C2_52") = C2_52 + C2_53
        drD112New("C2_54") = C2_53
        drD112New("C2_56") = C2_55
        ' C2_T6 totals the F indemnity of rows 1 to 5; rows 11 and 21 are not included.
        drD112New("C2_T6") = C2_15 + C2_25 + C2_35 + C2_45 + C2_55

        ' C2_10 and C2_140 both take the statement's total IndF.
        drD112New("C2_10") = CInt(drStatPlata("StatePlata_IndF"))
        drD112New("C2_140") = drD112New("C2_10")

        dsD112.Tables("angajatorC2").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Writes one angajatorC3 row with every listed column set to zero.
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
    ''' Copies the CAM base and contribution from the statement header.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C4()
        drD112New = dsD112.Tables("angajatorC4").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C4_baza") = CInt(drStatPlata("StatePlata_BazaCAM"))
        drD112New("C4_ct") = CInt(drStatPlata("StatePlata_sCAM"))
        dsD112.Tables("angajatorC4").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Same for the construction CAM; this row is written whether or not Constructii is set.
    ''' </summary>
    Private Sub Secţiunea_Angajator_C5()
        drD112New = dsD112.Tables("angajatorC5").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("C5_baza") = CInt(drStatPlata("StatePlata_BazaCAMconstr"))
        drD112New("C5_ct") = CInt(drStatPlata("StatePlata_sCAMconstr"))
        dsD112.Tables("angajatorC5").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' For each company in the current IPV totals, finds its previous-month row by IPV_IdSocietate,
    ''' or uses a blank row, so stock IPV can be added. Companies of type 20, the type chosen for
    ''' drSocietate, go to angajatorF1. Type 21 companies go to angajatorF2 with their CIF, and rows
    ''' of any other type are skipped. The amount to pay is sum minus deductible minus exempt, so
    ''' 500 + 20 + 10 - 0 - 30 gives 500.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)
        For Each dtrIPVSoc As DataRow In dtIPVSocietati.Rows
            Dim stractAnt As DataRow = Nothing
            If dtIPVantSocietati.Select("IPV_IdSocietate=" & dtrIPVSoc("IPV_IdSocietate")).Length > 0 Then
                stractAnt = dtIPVantSocietati.Select("IPV_IdSocietate=" & dtrIPVSoc("IPV_IdSocietate"))(0)
            Else
                stractAnt = dtIPVantSocietati.NewRow
            End If

            If dtrIPVSoc("Societati_IdObiectTipuri") = 20 Then
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F1_suma") = dtrIPVSoc("IPV_IPV") + ist.getIntegerValue(stractAnt("IPV_IPVstc")) + ist.getIntegerValue(dtrIPVSoc("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = dtrIPVSoc("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf dtrIPVSoc("Societati_IdObiectTipuri") = 21 Then
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F2_cif") = dtrIPVSoc("Societati_CIF")
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = dtrIPVSoc("IPV_IPV") + ist.getIntegerValue(stractAnt("IPV_IPVstc")) + ist.getIntegerValue(dtrIPVSoc("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = dtrIPVSoc("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Starts the employee's record with one asigurat row built from the employee row drSal and the
    ''' calculation row. The row is kept in drAsigurat because later sections change asigExc and
    ''' Timp_E3 on it. drSal comes from Rows.Find and is Nothing when the employee is missing from
    ''' the totals table; the first field read from it then throws.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow)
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
        ' Fills dataAng and dataSf from the employee's timesheet days.
        SetAsiguratCASS(drD112SectAng, CInt(drCSP("CalculStatPlata_IdSalariat")), DataStat)
        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng("asigCI") = "1"
        ' Pensioners get asigSO 2 and all others get 1.
        If drCSP("CalculStatPlata_Pensionar") Then
            drD112SectAng("asigSO") = 2
        Else
            drD112SectAng("asigSO") = 1
        End If

        'daca nu are IPV verificam daca are scutire la constructii
        If CInt(drCSP("CalculStatPlata_PlataIPV")) = 0 Then
            ' asigScu takes the PlataIPV value when it is non-zero. Otherwise, 7 marks a
            ' construction exemption and null means neither applies.
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) Then
                drD112SectAng("asigScu") = 7
            Else
                drD112SectAng("asigScu") = DBNull.Value
            End If
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If

        'beneficiar de scutire OUG pana la 31.12.2019
        Select Case True
            ' The OUG exemption flag is used only for statements before the cutoff. For later
            ' statements asigExc is null here, and A1 and B41 also set it to null for those
            ' statements.
            Case DataStat < New Date(2020, 1, 1)
                If CBool(drCSP("CalculStatPlata_ScutireOUG0417")) Then
                    drD112SectAng("asigExc") = 1
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case DataStat >= New Date(2020, 1, 1)
                drD112SectAng("asigExc") = DBNull.Value
        End Select

        ' Timp_E3 starts at 0 and receives the IPV values of the E3 rows written in
        ' Secţiunea_Asigurat_E123.
        drD112SectAng("Timp_E3") = 0
        drD112SectAng("plata_CAS") = DBNull.Value
        drD112SectAng("plata_CASS") = DBNull.Value
        drD112SectAng("plata_CAM") = DBNull.Value
        drD112SectAng("asigurat_Id") = nrcrt

        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub
    ''' <summary>
    ''' Finds the contract period to report, starting from DataIni of the current base contract and
    ''' walking the employee's MatrixPontaj days up to dataCalcul in date order. A day where OreCCC
    ''' plus OreCFS equals OreNorm opens a run, and that day becomes dataStop; nulls count as 0, so
    ''' a day with all three empty also matches. The next day that does not match closes the run,
    ''' moves DataCMB to that day and clears dataStop. For example, if days 11 to 20 match and day
    ''' 21 does not, dataAng becomes day 21; if the matching run lasts to the end, dataSf is its
    ''' first day.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, ByVal dataCalcul As Date)
        Dim DataCMB As Date = iscom.GetCMBazaActual(dataCalcul, IdSalariat)("DataIni")
        Dim dataStop As Date
        Dim strSelect As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & ist.GetDateForSQL(dataCalcul) & "'  AND data >= '" & ist.GetDateForSQL(DataCMB) & "'" & " ORDER BY data"
        Dim dtMC As DataTable = ist.GetTableFromSelect(strSelect)
        Dim DataInceput As Boolean = True
        For Each drMc As DataRow In dtMC.Rows
            If IIf(IsDBNull(drMc("OreCCC")), 0, drMc("OreCCC")) + IIf(IsDBNull(drMc("OreCFS")), 0, drMc("OreCFS")) = IIf(IsDBNull(drMc("OreNorm")), 0, drMc("OreNorm")) Then

                If DataInceput = True Then
                    DataInceput = False
                    dataStop = drMc("Data")
                End If

            Else

                If DataInceput = False Then
                    DataInceput = True
                    DataCMB = drMc("Data")
                    dataStop = Nothing
                End If

            End If
        Next

        ' Dates are stored as ToShortDateString text, so their format follows the current culture.
        drD112New("dataAng") = DataCMB.ToShortDateString
        ' A Date left at Nothing has year 1, which is how an unset dataStop is detected.
        If dataStop.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
        Else
            drD112New("dataSf") = dataStop.ToShortDateString
        End If

    End Sub
    ''' <summary>
    ''' Adds one coAsigurati row for a dependant marked coasigurat who is still active on the first
    ''' day of the interval (no DataStop, or DataStop on or after PrimaZi), then returns True.
    ''' Relationship id 7 becomes tip S and 8 becomes P. Any other id puts a message in m and
    ''' returns False without adding a row, and persons who are inactive or not co-insured return
    ''' False silently.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean
        If CBool(drPI("coasigurat")) = True And (IsDBNull(drPI("DataStop")) OrElse CDate(drPI("DataStop")) >= intervalStat.PrimaZi) Then
            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)
            Select Case CInt(drPI("IdSalTipPersIntr"))
                Case 7
                    drD112New("tip") = "S"
                Case 8
                    drD112New("tip") = "P"
                Case Else
                    m &= vbCrLf & "Coasiguratul " & drPI("Denumire").ToString() & " nu are rudenia permisa Soț/Soție sau Părinte"
                    Return False
            End Select
            ' Triple and double spaces collapse to one before the split. The first word is nume
            ' and the second prenume; words after the second are dropped, and a one-word Denumire
            ' leaves prenume empty. "AAA  BBB CCC" gives "AAA" and "BBB".
            Dim arrNumePrenume As String() = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" "c)
            drD112New("cnp") = drPI("CNP")
            drD112New("nume") = arrNumePrenume(0)
            drD112New("prenume") = If(arrNumePrenume.Length > 1, arrNumePrenume(1), "")
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("coAsigurati").Rows.Add(drD112New)
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Fills the asiguratA row for an employee with no sick days, no previous-month stock and no
    ''' LSC. A_6 is ordinary worked hours plus S and CO days converted at the daily norm. A_7 adds
    ''' F, CFS, CCC and STC days at the same norm, and A_8 expresses A_6 in days. The row is also
    ''' kept in drAsiguratA for A1 and B41.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        'asigurati fara concedii medicale, stoc sau LSC in perioada de raportare
        Dim nrSuplimLucr As Integer = 0 'ore lucrate
        Dim nrSuplimZN As Integer = 0 'ore lucrate in schimbul de noapte
        Dim nrSuplimZL As Integer = 0 'ore lucrate in zile libere
        Dim nrCOLuna As Integer = 0 'conc de odihna in luna
        Dim nrSC As Integer = 0
        Dim nrSF As Integer = 0
        Dim indCMF As Integer = 0
        Dim nrCCC As Integer = 0
        Dim nrSTC As Integer = 0 'ore stoc

        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratA = drD112New
        ' Construction-exempt employees are reported with type 25, and a dataAng on the asigurat
        ' row earlier than dataImplICC2019 is moved up to that date.
        If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
            drD112New("A_1") = 25
            Dim dataImplICC2019 As Date = (New Date(2019, 1, 1))
            If CDate(drD112SectAng("dataAng")) < dataImplICC2019 Then
                drD112SectAng("dataAng") = dataImplICC2019.ToShortDateString
            End If
        Else

            ' Otherwise the type is the second space-separated word of codTipAsigurat, trimmed; a
            ' value without a space makes index 1 throw.
            drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If
        If CBool(drCSP("CalculStatPlata_Pensionar")) Then
            drD112New("A_2") = 1
        Else
            drD112New("A_2") = 0
        End If
        ' A norm of 8 hours reports N. Any other norm reports P followed by the hours, so a norm
        ' of 4 gives P4.
        Dim normOre As Integer = drCSP("CalculStatPlata_NormaOre")
        Select Case normOre
            Case 8
                drD112New("A_3") = "N"
            Case Else
                drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End Select
        drD112New("A_4") = 8
        ' The reported gross adds realised income and BazaCAMcm.
        drD112New("A_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))

        ' Null S and F day counts are written back as 0 into the calculation row itself, which the
        ' later sections also read.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim nrOreNorm2 As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        nrSuplimLucr = CInt(drCSP("CalculStatPlata_OreRealizate"))
        nrSuplimZN = CInt(drCSP("CalculStatPlata_OreSupZN"))
        nrSuplimZL = CInt(drCSP("CalculStatPlata_OreSupZL"))
        ' Overtime on night shifts and free days is taken out, leaving ordinary hours. For
        ' example, 180 realised, 8 ZN and 4 ZL give 168; with 2 CO days at norm 8, A_6 is 168 + 0
        ' + 16 = 184 and A_8 is 23.
        nrSuplimLucr = nrSuplimLucr - nrSuplimZN - nrSuplimZL
        nrCOLuna = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        nrSC = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        nrSF = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        nrCCC = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        indCMF = CInt(drCSP("CalculStatPlata_NrZileCCC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        nrSTC = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        drD112New("A_6") = nrSuplimLucr + nrSC + nrCOLuna
        drD112New("A_7") = nrSF + nrCCC + indCMF + nrSTC
        Dim salar As String = drCSP("CalculStatPlata_Denumire")
        ' CInt rounds halves to even, so 172 hours at norm 8 (21.5) give 22 and 164 hours (20.5)
        ' give 20.
        drD112New("A_8") = CInt(CInt(drD112New("A_6")) / CInt(drCSP("CalculStatPlata_NormaOre")))
        ' Pensioners report 0 in A_9; all others report realised income plus IndS.
        If CBool(drCSP("CalculStatPlata_Pensionar")) Then
            drD112New("A_9") = 0
        Else
            drD112New("A_9") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS"))
        End If

        ' A_11 and A_13 both take realised income as their base, and A_12 and A_14 take the
        ' matching CASS and CAS.
        drD112New("A_11") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
        drD112New("A_12") = CInt(drCSP("CalculStatPlata_aCASS"))
        drD112New("A_13") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
        drD112New("A_14") = CInt(drCSP("CalculStatPlata_aCAS"))

        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratA").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Runs only for construction companies. It splits the A amounts into i and f columns:
    ''' construction-exempt employees get everything in the f columns, and others get everything in
    ''' the i columns. A_81 and A_82 split A_8 only for a statement dated exactly on the split month
    ''' in the code; for later statements both are null.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A1(ByVal drCSP As DataRow)
        'se completeaza numai pentru firmele din constructii
        If Constructii Then
            drD112New = dsD112.Tables("asiguratA1").NewRow
            ist.setDataRowNonNull(drD112New)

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

                ' For exempt employees whose A_11f or A_13f is under 3000 while SalariuIncadrare
                ' is at least 3000, asigExc on drAsigurat becomes 1 for earlier statements and
                ' null for later ones. Otherwise it keeps the value set in Secţiunea_Asigurat.
                If (drD112New("A_11f") < 3000 Or drD112New("A_13f") < 3000) AndAlso (CInt(drCSP("CalculStatPlata_SalariuIncadrare")) >= 3000) Then
                    If DataStat < New Date(2020, 1, 1) Then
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
                drD112New("A_12i") = CInt(drCSP("CalculStatPlata_aCASS"))
                drD112New("A_12f") = 0
                drD112New("A_13i") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                drD112New("A_13f") = 0
                drD112New("A_14i") = CInt(drCSP("CalculStatPlata_aCAS"))
                drD112New("A_14f") = 0

            End If

            ' A_81 is A_8 × 15 / 23, rounded and capped at 15, and A_82 is the rest. For example,
            ' A_8 23 gives 15 and 8, and A_8 10 gives 7 (6.52 rounded) and 3.
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("A_81") = CInt(drAsiguratA("A_8") * 15 / 23) 'Numai pentru o luna in perioade incomplete
                If drD112New("A_81") > 15 Then
                    drD112New("A_81") = 15
                End If
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("A_81") = DBNull.Value
            End If
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("A_82") = CInt(drAsiguratA("A_8")) - CInt(drD112New("A_81")) 'Numai pentru o luna in perioade incomplete
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("A_82") = DBNull.Value
            End If

            drD112New("SalBrut_A") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratA1").Rows.Add(drD112New)
        End If
    End Sub
    ''' <summary>
    ''' Builds the asiguratB1 rows for an employee with sick days, stock or LSC, and resets and
    ''' fills that employee's B4 accumulators. Up to four rows may be written: a regular row with
    ''' the employee's own type, a type 33 row, a type 32 row for last month's stock and an LSC row.
    ''' Each row written for a non-pensioner adds its B1_10 to bazaSomajB4_3.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B1(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim bss As Boolean = False
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim nrOreNorm2 As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim nrSuplimLucr As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim nrSuplimZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim nrSuplimZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        nrSuplimLucr = nrSuplimLucr - nrSuplimZN - nrSuplimZL
        Dim nrCOLuna As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nrSC As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nrSF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nrCCC As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nrSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nrLSC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim nrOreNorm As Integer = nrSuplimLucr + nrSC + nrCOLuna

        'variabile globale folosite la sectiunea B4, se reseteaza pentru fiecare asigurat
        bazaSomajB4_3 = 0
        bazaCassB4_5 = 0
        bazaCasB4_7 = 0
        bazaCASB4_21 = 0
        bazaCASB4_22 = 0
        bazaCASB4_23 = 0
        CASB4_25 = 0
        CASB4_26 = 0
        CASB4_27 = 0

        ' The regular row is written when there are sick days, or when ordinary hours and realised
        ' income are both positive or both zero. Hours with no income get no regular row. Income
        ' with no hours and no sick days goes to the type 33 row below instead.
        B4_2 = 0
        'orele cu salariul corect lucrate
        If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrOreNorm > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0) OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrOreNorm = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) = 0) Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drB1 As DataRow = drD112New
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("B1_1") = 25
            Else
                drD112New("B1_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                bss = False
            Else
                drD112New("B1_2") = 0
                bss = True
            End If
            Dim normOre As Integer = drCSP("CalculStatPlata_NormaOre")
            Select Case normOre
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
            drD112New("B1_6") = nrOreNorm
            drD112New("B1_7") = nrSF + nrCCC + nrSTC
            drD112New("B1_8") = 0
            drD112New("B1_9") = 0
            If bss Then
                drD112New("B1_10") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS"))
                bazaSomajB4_3 += drD112New("B1_10")
            Else
                drD112New("B1_10") = 0
            End If
            ' Days worked are ordinary hours divided by the norm with CInt rounding; CO days are
            ' not included here.
            drD112New("B1_15") = CInt(nrSuplimLucr / CInt(drCSP("CalculStatPlata_NormaOre")))
            drD112New("B1_16") = 0
            drD112New("B1_17") = 0

            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB1").Rows.Add(drD112New)

        End If

        bss = False

        ' In the code 33 row, B1_16 adds to base B4_21 (B4_7 has the income already) and the CAS
        ' adds to B4_25. B1_17 adds to base B4_5, and the stock days add to B4_2.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrOreNorm = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0 Then
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drB1 As DataRow = drD112New

            drD112New("B1_1") = 33

            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                bss = False
            Else
                drD112New("B1_2") = 0
                bss = True
            End If
            Dim normOre As Integer = drCSP("CalculStatPlata_NormaOre")
            Select Case normOre
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8

            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
            drD112New("B1_6") = 0
            drD112New("B1_7") = nrSF + nrCCC
            drD112New("B1_8") = nrSTC
            drD112New("B1_9") = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC"))

            B4_2 += drD112New("B1_9")

            If bss Then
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
        'zile de stoc din luna precedenta
        bss = False

        ' A type 32 row is written whenever last month's calculation has stock days. Its amount,
        ' last month's VenitSTC, feeds the unemployment base for non-pensioners and the CASS base,
        ' but not the CAS accumulators.
        If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
            bss = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drB1 As DataRow = drD112New

            drD112New("B1_1") = 32

            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                bss = False
            Else
                drD112New("B1_2") = 0
                bss = True
            End If
            Dim normOre As Integer = drCSP("CalculStatPlata_NormaOre")
            Select Case normOre
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
            End Select
            drD112New("B1_4") = 8

            drD112New("B1_5") = 0
            drD112New("B1_6") = 0
            drD112New("B1_7") = 0

            drD112New("B1_8") = 0

            drD112New("B1_9") = 0

            If bss Then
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

        bss = False

        'zile LSC
        If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
            ' LSC rows use code 31 before the cutoff and 39 from it. Only code 39 adds to the CAS
            ' base B4_23 and the CAS amount B4_27; earlier LSC income reaches B4 through B4_18
            ' instead.
            bss = False
            drD112New = dsD112.Tables("asiguratB1").NewRow
            ist.setDataRowNonNull(drD112New)
            Dim drB1 As DataRow = drD112New
            Dim normOre As Integer
            If DataStat < New Date(2020, 10, 1) Then
                drD112New("B1_1") = 31
            ElseIf DataStat >= New Date(2020, 10, 1) Then
                drD112New("B1_1") = 39
            End If
            If CBool(drCSP("CalculStatPlata_Pensionar")) Then
                drD112New("B1_2") = 1
                bss = False
            Else
                drD112New("B1_2") = 0
                bss = True
            End If
            normOre = drCSP("CalculStatPlata_NormaOre")
            Select Case normOre
                Case 8
                    drD112New("B1_3") = "N"
                Case Else
                    drD112New("B1_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString

            End Select
            drD112New("B1_4") = 8

            ' B1_7 and B1_8 both take LSC hours (days × norm), and B1_9 takes the LSC days, which
            ' also add to B4_2.
            drD112New("B1_5") = CInt(drCSP("CalculStatPlata_VenitLSC"))
            drD112New("B1_6") = 0
            drD112New("B1_7") = nrLSC
            drD112New("B1_8") = nrLSC

            drD112New("B1_9") = CInt(drCSP("CalculStatPlata_NrZileLSC"))
            B4_2 += drD112New("B1_9")
            If bss Then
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
    ''' Writes one asiguratB2 row. B2_2 is worked days (ordinary hours divided by the norm, rounded)
    ''' plus CO days. When that is 0, B2_5 is null and nothing is added; otherwise realised income
    ''' goes to B2_5 and into bazaCassB4_5. So this must run after B1 has reset the accumulator and
    ''' before B4 reads it.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B2(ByVal drCSP As DataRow)

        drD112New = dsD112.Tables("asiguratB2").NewRow
        ist.setDataRowNonNull(drD112New)
        drD112New("B2_1") = DBNull.Value
        Dim nrSuplimLucr As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim nrSuplimZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim nrSuplimZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        nrSuplimLucr = nrSuplimLucr - nrSuplimZN - nrSuplimZL
        ' For example, 160 ordinary hours at norm 8 and 2 CO days give 22.
        drD112New("B2_2") = CInt(nrSuplimLucr / drCSP("CalculStatPlata_NormaOre")) + drCSP("CalculStatPlata_ZileCO")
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
    ''' Writes one asiguratB3 row. B3_1 and B3_6 both take ZileCM, B3_7 takes BazaCAScm, and B3_12
    ''' and B3_13 take IndS and IndF; the other listed columns are zero.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B3(ByVal drCSP As DataRow)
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
    ''' Writes the asiguratB4 row from the accumulators that B1 and B2 filled for this employee. The
    ''' row is kept in drAsiguratB4 so that B41 can overwrite its totals.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B4(ByVal drCSP As DataRow, drCSPant As DataRow)
        Dim salar As String = drCSP("CalculStatPlata_Denumire")
        drD112New = dsD112.Tables("asiguratB4").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratB4 = drD112New
        Dim nrSuplimLucr As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim nrSuplimZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim nrSuplimZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        nrSuplimLucr = nrSuplimLucr - nrSuplimZN - nrSuplimZL ' orele lucrate normal
        ' B4_1 is ordinary hours divided by the norm, plus CO days, without CInt; for example, 164
        ' / 8 + 1 = 21.5 is handed to the column as is.
        drD112New("B4_1") = nrSuplimLucr / drCSP("CalculStatPlata_NormaOre") + drCSP("CalculStatPlata_ZileCO")
        'global
        drD112New("B4_2") = B4_2
        drD112New("B4_3") = bazaSomajB4_3
        drD112New("B4_5") = bazaCassB4_5
        ' CASS due adds this month's CASS, the LSC CASS and last month's stock CASS.
        drD112New("B4_6") = CInt(drCSP("CalculStatPlata_aCASS")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
        ' The CAS base adds realised income, BazaCAScm and bazaCasB4_7.
        drD112New("B4_7") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAScm")) + bazaCasB4_7
        drD112New("B4_17") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
        ' Before the cutoff, LSC income is reported in B4_18 and its CAS in B4_20. From the cutoff
        ' on, it goes to B4_23 through the code 39 row in B1.
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat < New Date(2020, 10, 1) Then
            drD112New("B4_18") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
        Else
            drD112New("B4_18") = 0
        End If

        ' B4_29 is the CAS base left after the parts reported in B4_21 and B4_23. For example,
        ' B4_7 3000, B4_21 500 and B4_23 0 give 2500.
        drD112New("B4_29") = drD112New("B4_7") - bazaCASB4_21 - bazaCASB4_23
        drD112New("B4_21") = bazaCASB4_21
        If ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) > 0 AndAlso DataStat >= New Date(2020, 10, 1) Then
            drD112New("B4_23") = bazaCASB4_23
        Else
            drD112New("B4_23") = 0
        End If
        drD112New("B4_8") = CInt(drCSP("CalculStatPlata_aCAS"))
        drD112New("B4_19") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
        If drD112New("B4_18") > 0 Then
            drD112New("B4_20") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc"))
        Else
            drD112New("B4_20") = 0
        End If
        ' Same for the CAS amount: for example, 700 minus 120 in B4_25 and 0 in B4_27 gives 580.
        drD112New("B4_30") = drD112New("B4_8") - CASB4_25 - CASB4_27
        drD112New("B4_25") = CASB4_25
        drD112New("B4_27") = CASB4_27
        ' Income subject to CAM adds realised income, BazaCAMcm and LSC income.
        drD112New("B4_14") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_BazaCAMcm")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))

        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratB4").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Runs only for construction companies. It splits the B4 amounts into i and f columns and
    ''' writes each i + f sum back into the asiguratB4 row through drAsiguratB4, then recomputes
    ''' B4_29 and B4_30 from the new totals. For exempt employees, stock and LSC amounts stay in the
    ''' i columns and this month's amounts go to f. For all other employees everything is in i.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_B41(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        If Constructii Then
            drD112New = dsD112.Tables("asiguratB41").NewRow
            ist.setDataRowNonNull(drD112New)
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("B4_5i") = 0 + ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) + ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                drD112New("B4_5f") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat"))
                ' Overwrites the B4_5 that Secţiunea_Asigurat_B4 took from bazaCassB4_5.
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
                ' Same asigExc rule as in A1, tested on B4_7f and B4_5f instead of A_13f and
                ' A_11f.
                If (drD112New("B4_7f") < 3000 Or drD112New("B4_5f") < 3000) AndAlso (CInt(drCSP("CalculStatPlata_SalariuIncadrare")) >= 3000) Then
                    If DataStat < New Date(2020, 1, 1) Then
                        drAsigurat("asigExc") = 1
                    Else
                        drAsigurat("asigExc") = DBNull.Value
                    End If
                End If
            Else

                ' Non-exempt case: this month's, stock and LSC amounts all go to the i columns,
                ' and every f column is 0.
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

            ' B_81 and B_82 follow the same 15/23 split and cap of 15 as A_81 and A_82, reading
            ' A_8 from drAsiguratA.
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("B_81") = CInt(drAsiguratA("A_8") * 15 / 23) 'Numai pentru o luna in perioade incomplete
                If drD112New("B_81") > 15 Then
                    drD112New("B_81") = 15
                End If
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("B_81") = DBNull.Value
            End If
            If DataStat = ist.GetData(1, 7, 2019) Then
                drD112New("B_82") = CInt(drAsiguratA("A_8")) - CInt(drD112New("B_81")) 'Numai pentru o luna in perioade incomplete
            ElseIf DataStat > ist.GetData(1, 7, 2019) Then
                drD112New("B_82") = DBNull.Value
            End If

            drD112New("SalBrut_B") = CInt(drCSP("CalculStatPlata_SalariuIncadrare"))
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("asiguratB41").Rows.Add(drD112New)

        End If
    End Sub
    ''' <summary>
    ''' Writes one asiguratC row with empty strings in its listed columns and no asigurat_Id.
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
        dsD112.Tables("asiguratC").Rows.Add(drD112New)
    End Sub
    ''' <summary>
    ''' Writes one asiguratD row for a medical certificate and returns either a message for the
    ''' caller to add to m or an empty string. Warnings about the indemnity code are shown at once
    ''' and do not block the file. A missing initial-certificate series or number, or a long leave
    ''' without a medical expert notice, blocks the file through the returned text.
    ''' </summary>
    Private Function Secţiunea_Asigurat_D(ByVal drCM As DataRow, ByVal NumePrenume As String) As String
        Dim codInd As Integer = drCM("ConcediiMedicale_IdTipConcediuMedical")
        Dim codDiagnostic As Integer = drCM("ConcediiMedicale_CodDoi")
        ' Keeps only the date part by taking the first 10 characters of the culture-formatted text
        ' and parsing them back.
        Dim DataEmitere As Date = CDate(CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10))

        'Verificare a cazului de Cod indemnizatie =51
        If codInd = 51 AndAlso DataEmitere < New Date(2020, 10, 30) Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf & "Ai folosit Cod indemnizatie boala in CM = 51 pt un certif cu data emitere mai mica de 30.10.2020 " & vbCrLf & vbCrLf & "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf & "Ar fi trebuit folosit codul 05 si 35 pt Cod boala infecto-contagioasa grupa A.")

        ElseIf codInd = 5 AndAlso codDiagnostic = 35 AndAlso DataEmitere > New Date(2020, 11, 2) Then
            MessageBox.Show("Atentie mare aici la CM aferent salariatului " & NumePrenume & "! " & vbCrLf & "Ai folosit Cod indemnizatie boala in CM = 05 cu Cod boala infectioasa=35 pt un certif cu data emitere mai mare de 02.11.2020 " & vbCrLf & vbCrLf & "D112 se va genera, dar DUK o sa dea eroare! " & vbCrLf & "Ar fi trebuit folosit Codul de indemnizatie boala 51.")

        End If
        '---date pentru sectiunea ASIGURAT D (certificatele de concediu medical)---
        Dim msgC As String = ""
        drD112New = dsD112.Tables("asiguratD").NewRow
        ist.setDataRowNonNull(drD112New)

        drD112New("D_1") = Trim(drCM("ConcediiMedicale_Serie").ToString)
        drD112New("D_2") = drCM("ConcediiMedicale_Numar").ToString
        ' For a continuation certificate, D_3 and D_4 identify the initial certificate; if either
        ' is empty, the caller gets a message.
        If drCM("ConcediiMedicale_Initial") Then
            drD112New("D_3") = DBNull.Value
            drD112New("D_4") = DBNull.Value
            drD112New("Data_CMI") = DBNull.Value
        Else
            drD112New("D_3") = Trim(drCM("CMInitial_Serie").ToString)
            drD112New("D_4") = drCM("CMInitial_Numar").ToString
            If Not IsDBNull(drCM("CMInitial_DataStart")) Then drD112New("Data_CMI") = CDate(drCM("CMInitial_DataStart")).ToString.Substring(0, 10)
            If drD112New("D_3").ToString = "" OrElse drD112New("D_4").ToString = "" Then
                msgC &= vbCrLf & NumePrenume & vbCrLf & "Certificate medicale inițiale nedefinite. Completați și/sau recalculați certificatele."
            End If
        End If

        drD112New("D_5") = CDate(drCM("ConcediiMedicale_DataEmitere")).ToString.Substring(0, 10)
        drD112New("D_6") = CDate(drCM("ConcediiMedicale_DataStart")).ToString.Substring(0, 10)
        drD112New("D_7") = CDate(drCM("ConcediiMedicale_DataStop")).ToString.Substring(0, 10)
        ' Codes 22 to 24 are reported as 2 to 4 through Mod 20, and all later tests use the
        ' reduced code.
        If codInd >= 22 AndAlso codInd <= 24 Then
            codInd = codInd Mod 20
        End If

        ' Only code 9 reports the child's CNP in D_8.
        If codInd <> 9 Then
            drD112New("D_8") = DBNull.Value
        Else
            drD112New("D_8") = drCM("ConcediiMedicale_CNPCopil")
        End If
        ' D_9 is always two digits: 2 gives 02 and 51 stays 51.
        If codInd < 10 Then
            drD112New("D_9") = "0" & codInd.ToString
        Else
            drD112New("D_9") = codInd.ToString
        End If
        drD112New("D_10") = drCM("ConcediiMedicale_IdEmitent")
        If codInd <> 6 Then
            drD112New("D_11") = DBNull.Value
        Else
            drD112New("D_11") = CInt(drCM("ConcediiMedicale_CodDoi"))
        End If

        ' CodDoi goes to D_11 for code 6 and to D_12 for codes 5 and 51.
        If codInd = 5 OrElse codInd = 51 Then
            drD112New("D_12") = CInt(drCM("ConcediiMedicale_CodDoi"))
        Else
            drD112New("D_12") = DBNull.Value
        End If

        ' Without a medical expert notice, a leave of 90 or more days between PrimaZiCM and
        ' DataStop produces a blocking message. Code 12 with diagnosis 014 and 90 to 183 days
        ' instead shows a warning box and jumps to iesire, so no message is returned. For example,
        ' a stop date 100 days after PrimaZiCM gives Days 100.
        If IsDBNull(drCM("ConcediiMedicale_NrAvizMedic")) OrElse drCM("ConcediiMedicale_NrAvizMedic").ToString = "" Then
            drD112New("D_13") = DBNull.Value
            Dim DataStopCM As Date = CDate(drCM("ConcediiMedicale_DataStop"))
            Dim PrimaziCM As Date = CDate(drCM("ConcediiMedicale_PrimaZiCM"))
            If DataStopCM.Subtract(PrimaziCM).Days >= 90 Then
                If drCM("ConcediiMedicale_IdTipConcediuMedical") = 12 AndAlso ist.getStringValue(drCM("xCMedMaladii_cod")) = "014" Then
                    If DataStopCM.Subtract(PrimaziCM).Days >= 90 Then
                        If DataStopCM.Subtract(PrimaziCM).Days <= 183 Then
                            MsgBox("Atentie la " & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile, dar mai putin de 183 zile." & vbCrLf & "Cod indemnizatie=12 (Tuberculoza) si Cod diagnostic=014 (Tuberculoza aparatului respirator).Intre 91 si 183 ar trebui completat si <Nr. aviz medic expert al CASS>.", MsgBoxStyle.OkOnly)
                            GoTo iesire
                        End If
                    End If
                End If
                msgC &= vbCrLf & NumePrenume & vbCrLf & "Concediile medicale mai mari de 90 de zile trebuie completate cu Nr. aviz medic expert al CASS"
            End If
        Else
            drD112New("D_13") = drCM("ConcediiMedicale_NrAvizMedic")
        End If

' Every path continues here to fill the day counts and amounts.
iesire:

        drD112New("D_14") = CInt(drCM("ConcediiMedicale_NrZileS"))
        drD112New("D_15") = CInt(drCM("ConcediiMedicale_NrZileF"))
        ' D_16 is S days plus F days, so 5 and 3 give 8.
        drD112New("D_16") = CInt(drCM("ConcediiMedicale_NrZileS")) + CInt(drCM("ConcediiMedicale_NrZileF"))
        drD112New("D_17") = CInt(drCM("ConcediiMedicale_VenitBaza"))
        drD112New("D_18") = CInt(drCM("ConcediiMedicale_ZileBaza"))
        drD112New("D_19") = CDbl(drCM("ConcediiMedicale_VenitMediu"))
        drD112New("D_20") = CInt(drCM("ConcediiMedicale_IndS"))
        drD112New("D_21") = CInt(drCM("ConcediiMedicale_IndF"))
        drD112New("D_23") = drCM("xCMedMaladii_cod")
        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratD").Rows.Add(drD112New)
        Return msgC
    End Function
    ''' <summary>
    ''' Per-employee B4 accumulators: reset at the start of Secţiunea_Asigurat_B1, added to by B1
    ''' and B2, and copied into the B4 row by Secţiunea_Asigurat_B4. B4_2 counts stock and LSC days,
    ''' and bazaSomajB4_3 sums the B1_10 amounts of non-pensioners.
    ''' </summary>
    Dim B4_2 As Integer = 0
    Dim bazaSomajB4_3 As Integer = 0
    Dim bazaCassB4_5 As Integer = 0
    Dim bazaCasB4_7 As Integer = 0
    ''' <summary>
    ''' Last asiguratB4 row, kept so that B41 can overwrite its totals.
    ''' </summary>
    Dim drAsiguratB4 As DataRow

    ''' <summary>
    ''' CAS bases and CAS amounts split out of B4_7 and B4_8: 21 and 25 come from type 33 rows, and
    ''' 23 and 27 from code 39 LSC rows.
    ''' </summary>
    Dim bazaCASB4_21 As Integer = 0
    Dim bazaCASB4_22 As Integer = 0
    Dim bazaCASB4_23 As Integer = 0
    Dim CASB4_25 As Integer = 0
    Dim CASB4_26 As Integer = 0
    Dim CASB4_27 As Integer = 0

    ''' <summary>
    ''' Writes the employee's E rows: one E1 row when the job is the main function, otherwise one E2
    ''' row, followed by one or more E3 rows. Each E3 amount is summed into that E1 or E2 row
    ''' according to E3_3, which is 1 for E1 and 2 for E2. An employee with no sick days, no
    ''' previous stock and no LSC gets a single E3 row of type A. Otherwise there are B rows for
    ''' regular income, LSC, last month's stock and, where it applies, code 33. Each E3 IPV is also
    ''' added to Timp_E3 on the asigurat row.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_E123(ByVal drCSP As DataRow, ByVal drCSPant As DataRow)
        Dim drE1 As DataRow
        Dim drE2 As DataRow
        ' Only drE1 or only drE2 is set here, and only that one is used below, because E3_3 is 1
        ' exactly when FunctiaDeBaza is true.
        If drCSP("CalculStatPlata_FunctiaDeBaza") Then
            drD112New = dsD112.Tables("asiguratE1").NewRow
            ist.setDataRowNonNull(drD112New)
            drE1 = drD112New
            drD112New("E1_1") = 0 'total brut, se cumuleaza din randurile E3
            drD112New("E1_2") = 0 'contributii datorate, se cumuleaza din randurile E3
            drD112New("E1_3") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
            drD112New("E1_4") = 0 'deduceri personale
            drD112New("E1_5") = 0
            drD112New("E1_6") = 0 'baza it
            drD112New("E1_7") = 0 'IPV
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE1").Rows.Add(drD112New)
        Else ' Daca nu este functia de baza
            drD112New = dsD112.Tables("asiguratE2").NewRow
            ist.setDataRowNonNull(drD112New)
            drE2 = drD112New
            drD112New("E2_1") = 0
            drD112New("E2_2") = 0
            drD112New("E2_3") = 0 'baza IT
            drD112New("E2_4") = 0 'IPV
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("asiguratE2").Rows.Add(drD112New)
        End If
        '----------------------------------------------------
        Dim nrSuplimLucr As Integer = CInt(drCSP("CalculStatPlata_OreRealizate"))
        Dim nrSuplimZN As Integer = CInt(drCSP("CalculStatPlata_OreSupZN"))
        Dim nrSuplimZL As Integer = CInt(drCSP("CalculStatPlata_OreSupZL"))
        Dim nrSuplimLucrOrd As Integer = nrSuplimLucr - nrSuplimZN - nrSuplimZL
        Dim nrCOLuna As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nrSC As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim nrSF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        ' The same ordinary-hours measure as in B1, used below for the same regular-row test.
        Dim nrOreNorm As Integer = nrSuplimLucrOrd + nrSC + nrCOLuna

        ' For the A row, the sums go to E1 or E2: E3_8 is income plus IndS and IndF, E3_9 is CAS
        ' plus CASS plus aSOMAJ, E3_14 is VenitBazaCalcul and E3_15 is IPV. For the main function,
        ' E3_12 deductions also add to E1_4.
        If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) = 0 AndAlso ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) = 0 Then
            drD112New = dsD112.Tables("asiguratE3").NewRow 'luna fara zile cm, stoc, lsc
            ist.setDataRowNonNull(drD112New)
            drD112New("E3_1") = "A"
            If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                drD112New("E3_2") = 25
            Else
                drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If

            If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                drD112New("E3_3") = 1

                drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                drD112New("E3_12") = CInt(drCSP("CalculStatPlata_Deduceri"))
                'cumul
                drE1("E1_4") += drD112New("E3_12")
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

            drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_1") += drD112New("E3_8")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_1") += drD112New("E3_8")
            End If
            drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_2") += drD112New("E3_9")
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_2") += drD112New("E3_9")
            End If
            drD112New("E3_10") = DBNull.Value
            drD112New("E3_43") = 0
            drD112New("E3_44") = 0
            drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
            If drD112New("E3_3") = 1 Then
                drE1("E1_6") += drD112New("E3_14") 'baza it
            ElseIf drD112New("E3_3") = 2 Then
                drE2("E2_3") += drD112New("E3_14")
            End If
            drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
            drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))

            ' When PlataIPV is above 0 or the employee has the construction exemption, E3_15 is
            ' zeroed, the base moves to E3_18 and the IPV to E3_21. Otherwise E3_15 keeps the IPV
            ' and E3_18 and E3_21 are 0. For example, base 2000 and IPV 200 with the exemption
            ' give E3_15 0, E3_18 2000 and E3_21 200.
            If CInt(drCSP("CalculStatPlata_PlataIPV")) > 0 Or drCSP("CalculStatPlata_AsigScutConstr") Then
                drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                drD112New("E3_15") = 0
                ' Assigned rather than added, since the A row is the only E3 row written for this
                ' employee.
                drAsigurat("Timp_E3") = drD112New("E3_15")

                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15") 'IPV
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
                End If
                drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPV"))
            Else
                drAsigurat("Timp_E3") = drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15") 'IPV
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
                End If
                drD112New("E3_18") = 0
                drD112New("E3_21") = 0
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
        Else

            ' The same regular-row test as in B1, so an E3 B row for regular income appears
            ' exactly when B1 wrote its regular row.
            If CInt(drCSP("CalculStatPlata_ZileCM")) > 0 OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrOreNorm > 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0) OrElse (CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrOreNorm = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) = 0) Then
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                If CBool(drCSP("CalculStatPlata_AsigScutConstr")) = True Then
                    drD112New("E3_2") = 25
                Else
                    drD112New("E3_2") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
                End If

                If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
                    drD112New("E3_3") = 1
                    drD112New("E3_11") = CInt(drCSP("CalculStatPlata_PersoaneIntretinere"))
                    drD112New("E3_12") = CInt(drCSP("CalculStatPlata_Deduceri"))
                    'cumul
                    drE1("E1_4") += drD112New("E3_12")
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

                drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If
                drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If
                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") += drD112New("E3_14")
                End If
                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
                drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))

                If CInt(drCSP("CalculStatPlata_PlataIPV")) > 0 Or drCSP("CalculStatPlata_AsigScutConstr") Then
                    drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                    drD112New("E3_15") = 0
                    ' B rows add to Timp_E3 because one employee can have several of them.
                    drAsigurat("Timp_E3") += drD112New("E3_15")

                    If drD112New("E3_3") = 1 Then
                        drE1("E1_7") += drD112New("E3_15") 'IPV
                    ElseIf drD112New("E3_3") = 2 Then
                        drE2("E2_4") += drD112New("E3_15")
                    End If
                    drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPV"))
                Else
                    drAsigurat("Timp_E3") += drD112New("E3_15")
                    If drD112New("E3_3") = 1 Then
                        drE1("E1_7") += drD112New("E3_15") 'IPV
                    ElseIf drD112New("E3_3") = 2 Then
                        drE2("E2_4") += drD112New("E3_15")
                    End If
                    drD112New("E3_18") = 0
                    drD112New("E3_21") = 0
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

            'zile LSC in luna curenta
            If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 Then
                ' LSC income row, coded 31 or 39 by the same cutoff as in B1. E3_14 is LSC income
                ' less its CAS and CASS, and E3_16 is that less its IPV: 1000 - 250 - 100 = 650,
                ' and 650 - 65 = 585.
                drD112New = dsD112.Tables("asiguratE3").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("E3_1") = "B"
                If DataStat < New Date(2020, 10, 1) Then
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

                drD112New("E3_7") = DBNull.Value

                drD112New("E3_8") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If
                drD112New("E3_9") = ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) + ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If

                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                drD112New("E3_14") = ist.getIntegerValue(drCSP("CalculStatPlata_VenitLSC")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASlsc")) - ist.getIntegerValue(drCSP("CalculStatPlata_aCASSlsc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") += drD112New("E3_14")
                End If
                drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPVlsc"))
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15") 'IPV
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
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

            'stocul din luna precedenta
            If ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then

                ' Last month's stock row: code 32, E3_4 A and E3_7 70. E3_37 to E3_42 describe the
                ' earlier month as MM-yyyy, the stock days, the income and its CAS and CASS. E3_16
                ' is E3_14 less the stock IPV.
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
                drD112New("E3_37") = Format(DataStatLunaAnt, "MM-yyyy") 'luna precedenta
                drD112New("E3_38") = ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC"))
                drD112New("E3_39") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                drD112New("E3_40") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc"))
                drD112New("E3_41") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                drD112New("E3_42") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))

                drD112New("E3_7") = 70
                drD112New("E3_8") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_1") += drD112New("E3_8")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_1") += drD112New("E3_8")
                End If
                drD112New("E3_9") = ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) + ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_2") += drD112New("E3_9")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_2") += drD112New("E3_9")
                End If
                drD112New("E3_10") = DBNull.Value
                drD112New("E3_43") = 0
                drD112New("E3_44") = 0
                drD112New("E3_14") = ist.getIntegerValue(drCSPant("CalculStatPlata_VenitSTC")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASstc")) - ist.getIntegerValue(drCSPant("CalculStatPlata_aCASSstc"))
                If drD112New("E3_3") = 1 Then
                    drE1("E1_6") += drD112New("E3_14")
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_3") += drD112New("E3_14")
                End If
                drD112New("E3_15") = ist.getIntegerValue(drCSPant("CalculStatPlata_IPVstc"))
                drAsigurat("Timp_E3") += drD112New("E3_15")
                If drD112New("E3_3") = 1 Then
                    drE1("E1_7") += drD112New("E3_15") 'IPV
                ElseIf drD112New("E3_3") = 2 Then
                    drE2("E2_4") += drD112New("E3_15")
                End If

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

            ' Covers income with no hours and no sick days, which the regular-row test above
            ' excludes. Without LSC or stock that case already falls in the A branch, so this row
            ' is needed only when LSC or last month's stock is present. It repeats the regular
            ' amounts under code 33.
            If CInt(drCSP("CalculStatPlata_ZileCM")) = 0 AndAlso nrOreNorm = 0 AndAlso CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) > 0 Then
                If ist.getIntegerValue(drCSP("CalculStatPlata_NrZileLSC")) > 0 OrElse ist.getIntegerValue(drCSPant("CalculStatPlata_NrZileSTC")) > 0 Then
                    drD112New = dsD112.Tables("asiguratE3").NewRow
                    ist.setDataRowNonNull(drD112New)
                    drD112New("E3_1") = "B"
                    drD112New("E3_2") = 33
                    If CBool(drCSP("CalculStatPlata_FunctiaDeBaza")) Then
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

                    drD112New("E3_4") = "P" 'P= plata
                    drD112New("E3_5") = DBNull.Value
                    drD112New("E3_6") = DBNull.Value

                    drD112New("E3_37") = DBNull.Value
                    drD112New("E3_38") = DBNull.Value
                    drD112New("E3_39") = DBNull.Value
                    drD112New("E3_40") = DBNull.Value
                    drD112New("E3_41") = DBNull.Value
                    drD112New("E3_42") = DBNull.Value

                    drD112New("E3_7") = DBNull.Value

                    drD112New("E3_8") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_IndS")) + CInt(drCSP("CalculStatPlata_IndF"))
                    If drD112New("E3_3") = 1 Then
                        drE1("E1_1") += drD112New("E3_8")
                    ElseIf drD112New("E3_3") = 2 Then
                        drE2("E2_1") += drD112New("E3_8")
                    End If
                    drD112New("E3_9") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aSOMAJ"))
                    If drD112New("E3_3") = 1 Then
                        drE1("E1_2") += drD112New("E3_9")
                    ElseIf drD112New("E3_3") = 2 Then
                        drE2("E2_2") += drD112New("E3_9")
                    End If
                    drD112New("E3_10") = DBNull.Value
                    drD112New("E3_43") = 0
                    drD112New("E3_44") = 0
                    drD112New("E3_14") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                    If drD112New("E3_3") = 1 Then
                        drE1("E1_6") += drD112New("E3_14")
                    ElseIf drD112New("E3_3") = 2 Then
                        drE2("E2_3") += drD112New("E3_14")
                    End If
                    drD112New("E3_15") = CInt(drCSP("CalculStatPlata_IPV"))
                    drD112New("E3_16") = CInt(drCSP("CalculStatPlata_SalariuNet"))
                    If CInt(drCSP("CalculStatPlata_PlataIPV")) > 0 Or drCSP("CalculStatPlata_AsigScutConstr") Then
                        drD112New("E3_18") = CInt(drCSP("CalculStatPlata_VenitBazaCalcul"))
                        drD112New("E3_15") = 0
                        drAsigurat("Timp_E3") += drD112New("E3_15")

                        If drD112New("E3_3") = 1 Then
                            drE1("E1_7") += drD112New("E3_15") 'IPV
                        ElseIf drD112New("E3_3") = 2 Then
                            drE2("E2_4") += drD112New("E3_15")
                        End If
                        drD112New("E3_21") = CInt(drCSP("CalculStatPlata_IPV"))
                    Else
                        drAsigurat("Timp_E3") += drD112New("E3_15")
                        If drD112New("E3_3") = 1 Then
                            drE1("E1_7") += drD112New("E3_15") 'IPV
                        ElseIf drD112New("E3_3") = 2 Then
                            drE2("E2_4") += drD112New("E3_15")
                        End If

                        drD112New("E3_18") = 0
                        drD112New("E3_21") = 0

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
            End If

        End If

    End Sub
#End Region
End Class
