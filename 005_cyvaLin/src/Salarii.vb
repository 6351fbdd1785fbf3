' Produces payroll outputs and imports payroll data. It writes a bank-transfer CSV of net pay,
' posts a period's salary rows as accounting-note entries, and imports employees, daily hours and
' payment orders from a linked SQL Server database named by appShared.ISS. Each import first stops
' when that server or database name is empty. When the linked auxemp table has more than one row,
' each import also filters by the company code read from the cab row whose dat equals the CIF with
' an RO prefix. CalculNotaContabila deletes the note rows for the period date, then calls
' SetNotaSalarii repeatedly with one ByRef counter that numbers the subnotes.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports torvaTia.IST_PUB

Public Class Salarii
    Implements Interfaces.ISalarii

    ''' <summary>
    ''' Shared helper for queries, inserts, updates, schema loading, date formatting, rounding and
    ''' saving files; every method of the class goes through it.
    ''' </summary>
    Private ist As torvaTia.IST_PUB.Utile = New torvaTia.IST_PUB.Utile
    ''' <summary>
    ''' Used only in SyncSalariti, to write each edited employee row back through
    ''' UpdateDataRowInterogare.
    ''' </summary>
    Private isi As New torvaTia.isInterog

    Public ReadOnly Property CIF As String Implements Interfaces.ISalarii.CIF
        Get
            ' Read from the application settings; the import methods instead receive the CIF as a
            ' parameter.
            Return My.Settings.CIF
        End Get
    End Property

    ''' <summary>
    ''' Asks first for the execution date, then for the payer IBAN; cancelling either dialog ends
    ''' the method without building or saving anything.
    ''' </summary>
    Sub GetOPViramentSalarii(lichidare As Boolean, dtCalculStat As DataTable, intervalStat As torvaTia.isDateTime) Implements Interfaces.ISalarii.GetOPViramentSalarii
        Dim frmInp As New torvaTia.frmImput("Introduceți data de executie a viramentului", New String() {"Data executie virament"}, New Type() {GetType(Date)})
        Dim dtExecut As Date
        Dim ibanClientPlatitor As String
        If frmInp.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            ' The dialog declares the field as Date, so the first entered value converts directly
            ' with CDate.
            dtExecut = CDate(frmInp.ListaValorilorIntroduse(0))
            frmInp = New torvaTia.frmImput("Introduceți IBAN cont platitor", New String() {"IBAN"}, New Type() {GetType(String)})
            If frmInp.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                ibanClientPlatitor = frmInp.ListaValorilorIntroduse(0)

                Dim sb As New System.Text.StringBuilder
                ' Defines 13 columns; the line built below must supply exactly 13 fields in this
                ' order, with the employee CNP in the Codbn column, blanks for Comision, ANAF and
                ' CodVama, and D for Urgent.
                sb.AppendLine("ContPlatitor;ContBeneficiar;Numebeneficiar;Suma;Valuta;Data_executie;Nr_ordin;Detalii;Comision;Codbn;ANAF;CodVama;Urgent")

                Dim ff As New torvaTia.isInterog(4194)
                Dim dt As DataTable
                ' The employee table is keyed on Salariat_Id so Rows.Find can fetch the CNP by
                ' employee id. If an id is missing there, rwSalariati is Nothing and reading its
                ' CNP throws.
                dt = New torvaTia.isInterog(2020).ispDataTable
                dt.PrimaryKey = New DataColumn() {dt.Columns("Salariat_Id")}
                ' Both counters are incremented together, so they always hold the same value.
                ' nrBen becomes the order number on each line (1, 2, 3, ...), and nrViramente goes
                ' into the closing totals line.
                Dim nrBen As Integer = 0
                Dim nrViramente As Integer = 0
                Dim sumaViramente As Decimal
                For Each rw As DataRow In dtCalculStat.Rows
                    ' Only rows flagged for bank transfer produce a line; rows paid otherwise are
                    ' left out of both the count and the total.
                    If CType(rw.Item("Salariat_PlataVirament"), Boolean) Then
                        nrBen += +1
                        nrViramente += +1
                        ' The total is summed as Decimal. For example, two transfers of 1500.50
                        ' and 2000 end in the line "Nr. Linii  =;2;SumaTotala=;3500.50", with the
                        ' decimal separator taken from the current culture.
                        sumaViramente += CDec(rw.Item("CalculStatPlata_RestPlata"))
                        Dim rwSalariati As DataRow = dt.Rows.Find(CType(rw.Item("CalculStatPlata_IdSalariat"), Integer))
                        ' The Detalii field is "salarii - lichidare" when lichidare is True,
                        ' otherwise "salarii - avans", followed by a space and the period month
                        ' from StatePlata_LunaStatPlata.
                        Dim s As String = ibanClientPlatitor & ";" & rw.Item("Salariat_ContBancar").ToString & ";" & rw.Item("CalculStatPlata_Denumire").ToString _
                                    & ";" & rw.Item("CalculStatPlata_RestPlata").ToString & ";RON;" & Format(dtExecut, "yyyyMMdd") & ";" & nrBen.ToString _
                                    & ";" & IIf(lichidare, "salarii - lichidare", "salarii - avans").ToString & " " & rw.Item("StatePlata_LunaStatPlata").ToString _
                                    & "; ;" & rwSalariati.Item("Salariat_CNP").ToString & "; ; ;D"
                        sb.AppendLine(s)
                    End If
                Next
                Dim ss As String = "Nr. Linii  =;" & nrViramente.ToString & ";SumaTotala=;" & sumaViramente.ToString
                sb.AppendLine(ss)
                ' The file name has minute resolution (yyMMddHHmm), so two exports made in the
                ' same minute produce the same name.
                Dim numeFile As String = Format(Now, "yyMMddHHmm") & ".csv"
                ist.TextSaveInFile(numeFile, sb.ToString, "", True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sums every calculation row of the period into separate totals for departments whose name
    ''' contains VALCEA (the DA totals) and for all others (the NU totals). It then writes one of
    ''' two entry layouts, chosen by whether the period date falls before 2018. prBara moves one
    ''' step per employee row.
    ''' </summary>
    Public Sub CalculNotaContabila(drStatPlata As DataRow, dtCalculStat As DataTable, ByRef prBara As ToolStripProgressBar, opAppSigrid As Boolean) _
     Implements Interfaces.ISalarii.CalculNotaContabila

        ' Totals ending in NU collect rows outside VALCEA departments and those ending in DA
        ' collect VALCEA rows; totals without either suffix collect every row.
        Dim VenitNetGeneratNU As Double = 0
        Dim PlIPVNU As Double = 0
        Dim PlIPV_CASStcNU As Double = 0
        Dim PlIPV_CASlscNU As Double = 0
        Dim PlsCAMNU As Double = 0
        Dim PlsCASNU As Double = 0
        Dim PlsCFAMNU As Double = 0
        Dim PlSOMAJNU As Double = 0
        Dim PlsCFGCSNU As Double = 0
        Dim PlsCASSNU As Double = 0
        Dim PlsCCIASSNU As Double = 0
        Dim VenitNetGeneratDA As Double = 0
        Dim PlIPVDA As Double = 0
        Dim PlIPV_CASStcDA As Double = 0
        Dim PlIPV_CASlscDA As Double = 0
        Dim PlsCAMDA As Double = 0
        Dim PlsCASDA As Double = 0
        Dim PlsCFAMDA As Double = 0
        Dim PlSOMAJDA As Double = 0
        Dim PlsCFGCSDA As Double = 0
        Dim PlsCASSDA As Double = 0
        Dim PlsCCIASSDA As Double = 0
        Dim EvOperatNr As Integer = 0
        Dim IndFondNU As Double = 0
        Dim IndFondDA As Double = 0
        Dim IndFond As Double = 0
        Dim IndSedNU As Double = 0
        Dim IndSedDA As Double = 0
        Dim IndSed As Double = 0
        Dim IndCM As Double = 0
        Dim IPVIndSedNU As Double = 0
        Dim IPVIndSedDA As Double = 0
        Dim IPVIndFondNU As Double = 0
        Dim IPVIndFondDA As Double = 0
        Dim aCAS As Double = 0
        Dim aCASStc As Double = 0
        Dim aCASlsc As Double = 0
        Dim aCASIndSedNU As Double = 0
        Dim aCASIndSedDA As Double = 0
        Dim aCASIndFondNU As Double = 0
        Dim aCASIndFondDA As Double = 0
        Dim aSOMAJ As Double = 0
        Dim aCASS As Double = 0
        Dim aCASSStc As Double = 0
        Dim aCASSlsc As Double = 0
        Dim AvansuriSalariati As Double = 0
        ''''''''Angajator SIUI
        Dim FDNPHandicap As Double = 0
        Dim PersInvalide As Double = 0
        Dim nrMediuSalariati As Double = CType(drStatPlata.Item("StatePlata_NrMediuSalariati"), Double)
        Dim dataStat As Date = CDate(drStatPlata.Item("StatePlata_dataStat"))

        ' A missing or unconvertible handicap-fund value leaves FDNPHandicap at 0 instead of
        ' stopping the calculation.
        Try
            FDNPHandicap = CType(drStatPlata.Item("StatePlata_FDNPHandicap"), Double)
        Catch ex As Exception
        End Try

        ' Takes the rate from the ParamFisc row with the latest DataIni not after the period date,
        ' because the rows are sorted DataIni DESC and the first is used. With rows dated
        ' 2018-01-01 and 2023-01-01, a 2020 period uses the 2018 rate. If no row qualifies,
        ' indexing (0) throws.
        Dim pcIPV As Double = CDbl(appShared.ISS.ParamFisc.Select("Impozit='IPV' AND DataIni<=#" & ist.GetDateForSQL(dataStat, Utile._ReturnDateTime.Data) & "#", "DataIni DESC")(0).Item("Valoare"))
        Dim pcACCAS As Double = CDbl(appShared.ISS.ParamFisc.Select("Impozit='aCAS' AND DataIni<=#" & ist.GetDateForSQL(dataStat, Utile._ReturnDateTime.Data) & "#", "DataIni DESC")(0).Item("Valoare"))
        Dim dtPontajeCM As DataTable = Nothing
        ' From April 2020 the previous month's calculation rows are loaded so their stc amounts
        ' (IPVstc, aCASstc, aCASSstc) are added into this period's totals.
        If dataStat >= New Date(2020, 4, 1) Then
            ''''calcul stat pontaj Operator
            Dim dataStatCM As Date = dataStat.AddMonths(-1)
            ' Matches a StatePlata row whose dataStat equals the period date minus one month
            ' exactly. AddMonths clamps the day, so 2020-05-31 looks for 2020-04-30.
            Dim idStatCM As Integer = ist.getIntegerValue(ist.ExecuteScalarSQL("StatePlata", Utile._SelectScalar.Id, "Id", "dataStat='" & ist.GetDateForSQL(dataStatCM, Utile._ReturnDateTime.Data) & "'"))
            ' An Integer used as a condition is true for any nonzero value, so an id of 0 skips
            ' loading and leaves dtPontajeCM as Nothing.
            If idStatCM Then
                ' The query text is stored in dtInterogari under Id 3917, and a WHERE on the
                ' previous period's id is appended to it.
                Dim sqlExecute As String = CStr(appShared.ISS.dtInterogari.Select("Id=3917")(0).Item("Valoare"))
                Dim sqlWhere As String = " WHERE CalculStatPlata.idStatPlata=" & idStatCM
                dtPontajeCM = ist.GetTableFromSelect(sqlExecute & sqlWhere)
            End If
        End If

        For Each drCalculStat As DataRow In dtCalculStat.Rows  ' parcurg salariatii statului
            prBara.Increment(1)
            ' When dtPontajeCM is Nothing this stays Nothing, and each stc addition below is
            ' skipped for every row.
            Dim drCalculStatPontajCM As DataRow = Nothing
            If Not IsNothing(dtPontajeCM) Then
                Dim idSal As Integer = CType(drCalculStat("CalculStatPlata_idSalariat"), Integer)
                If dtPontajeCM.Select("CalculStatPlata_idSalariat=" & idSal).Length >= 1 Then
                    drCalculStatPontajCM = dtPontajeCM.Select("CalculStatPlata_idSalariat=" & idSal)(0)
                Else
                    ' An employee absent from the previous month gets a detached blank row with
                    ' the three stc fields set to 0, so the stc additions add nothing. The row is
                    ' never added to dtPontajeCM.
                    drCalculStatPontajCM = dtPontajeCM.NewRow
                    drCalculStatPontajCM.Item("CalculStatPlata_IPVstc") = 0
                    drCalculStatPontajCM.Item("CalculStatPlata_aCASstc") = 0
                    drCalculStatPontajCM.Item("CalculStatPlata_aCASSstc") = 0
                End If
            End If
            ' A PlataIPV value of 0 means the IPV on sick-leave indemnities is computed here from
            ' the rate and then taken out of the posted IPV.
            EvOperatNr = CType(drCalculStat("CalculStatPlata_PlataIPV"), Integer)
            If drCalculStat("Departamente_Denumire").ToString Like "*VALCEA*" Then
                '''' creez linii noi dintr-o vechi cod '21132'
                VenitNetGeneratDA = VenitNetGeneratDA + CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizat")) + CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizatScutit"))
                PlIPVDA += CDbl(drCalculStat("CalculStatPlata_IPV"))
                If Not drCalculStatPontajCM Is Nothing Then
                    PlIPV_CASStcDA += ist.getIntegerValue(drCalculStatPontajCM("CalculStatPlata_IPVstc"))
                End If
                PlIPV_CASlscDA += CDbl(drCalculStat("CalculStatPlata_IPVlsc"))
                PlsCAMDA += CDbl(drCalculStat("CalculStatPlata_sCAM"))
                PlsCASDA += CDbl(drCalculStat("CalculStatPlata_sCAS"))
                PlsCFAMDA += CDbl(drCalculStat("CalculStatPlata_sCFAMBP"))
                PlSOMAJDA += CDbl(drCalculStat("CalculStatPlata_sSOMAJ"))
                PlsCFGCSDA += CDbl(drCalculStat("CalculStatPlata_sCFGCS"))
                PlsCASSDA += CDbl(drCalculStat("CalculStatPlata_sCASS"))
                PlsCCIASSDA += CDbl(drCalculStat("CalculStatPlata_sCCIASS"))
                IndSedDA += CDbl(drCalculStat("CalculStatPlata_IndS"))
                IndFondDA += CDbl(drCalculStat("CalculStatPlata_IndF"))
                ' IPV on each indemnity is rate percent of the amount, rounded to whole units away
                ' from zero; for example IndS 455 at 10 gives 45.5, rounded to 46. Rows flagged
                ' AsigScutConstr count only when their VenitTotalRealizat is positive.
                If EvOperatNr = 0 Then
                    If Not drCalculStat("CalculStatPlata_AsigScutConstr") Then
                        IPVIndSedDA += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndS")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    ElseIf CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizat")) > 0 Then
                        IPVIndSedDA += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndS")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    End If
                    If Not drCalculStat("CalculStatPlata_AsigScutConstr") Then
                        IPVIndFondDA += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndF")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    ElseIf CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizat")) > 0 Then
                        IPVIndFondDA += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndF")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    End If
                End If
                ' CAS on indemnities is computed for every row, whatever the PlataIPV flag. With a
                ' rate of 25, an IndF of 1230 gives 307.5, which rounds to 308.
                aCASIndSedDA += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndS")) * pcACCAS / 100, 0, MidpointRounding.AwayFromZero)
                aCASIndFondDA += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndF")) * pcACCAS / 100, 0, MidpointRounding.AwayFromZero)
            Else
                ''''' original cod '21130'
                VenitNetGeneratNU = VenitNetGeneratNU + CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizat")) + CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizatScutit"))
                PlIPVNU += CDbl(drCalculStat("CalculStatPlata_IPV"))
                If Not drCalculStatPontajCM Is Nothing Then
                    PlIPV_CASStcNU += ist.getIntegerValue(drCalculStatPontajCM("CalculStatPlata_IPVstc"))
                End If
                PlIPV_CASlscNU += CDbl(drCalculStat("CalculStatPlata_IPVlsc"))
                PlsCAMNU += CDbl(drCalculStat("CalculStatPlata_sCAM"))
                PlsCASNU += CDbl(drCalculStat("CalculStatPlata_sCAS"))
                PlsCFAMNU += CDbl(drCalculStat("CalculStatPlata_sCFAMBP"))
                PlSOMAJNU += CDbl(drCalculStat("CalculStatPlata_sSOMAJ"))
                PlsCFGCSNU += CDbl(drCalculStat("CalculStatPlata_sCFGCS"))
                PlsCASSNU += CDbl(drCalculStat("CalculStatPlata_sCASS"))
                PlsCCIASSNU += CDbl(drCalculStat("CalculStatPlata_sCCIASS"))
                IndSedNU += CDbl(drCalculStat("CalculStatPlata_IndS"))
                IndFondNU += CDbl(drCalculStat("CalculStatPlata_IndF"))
                EvOperatNr = CType(drCalculStat("CalculStatPlata_PlataIPV"), Integer)
                If EvOperatNr = 0 Then
                    If Not drCalculStat("CalculStatPlata_AsigScutConstr") Then
                        IPVIndSedNU += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndS")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    ElseIf CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizat")) > 0 Then
                        IPVIndSedNU += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndS")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    End If
                    If Not drCalculStat("CalculStatPlata_AsigScutConstr") Then
                        IPVIndFondNU += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndF")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    ElseIf CDbl(drCalculStat("CalculStatPlata_VenitTotalRealizat")) > 0 Then
                        IPVIndFondNU += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndF")) * pcIPV / 100, 0, MidpointRounding.AwayFromZero)
                    End If
                End If
                aCASIndSedNU += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndS")) * pcACCAS / 100, 0, MidpointRounding.AwayFromZero)
                aCASIndFondNU += Math.Round(CDbl(drCalculStat("CalculStatPlata_IndF")) * pcACCAS / 100, 0, MidpointRounding.AwayFromZero)
            End If

            ' These department-independent indemnity totals are posted only by the pre-2018
            ' layout.
            IndFond += CDbl(drCalculStat("CalculStatPlata_IndF"))
            IndSed += CDbl(drCalculStat("CalculStatPlata_IndS"))
            IndCM += CDbl(drCalculStat("CalculStatPlata_IndCM"))

            ' The employee CAS total includes the CAScons amount of each row.
            aCAS = aCAS + CDbl(drCalculStat("CalculStatPlata_aCAS")) + CDbl(drCalculStat("CalculStatPlata_aCAScons"))
            If Not drCalculStatPontajCM Is Nothing Then
                aCASStc += ist.getIntegerValue(drCalculStatPontajCM("CalculStatPlata_aCASstc"))
            End If
            aCASlsc += CDbl(drCalculStat("CalculStatPlata_aCASlsc"))
            aSOMAJ += CDbl(drCalculStat("CalculStatPlata_aSOMAJ"))
            aCASS += CDbl(drCalculStat("CalculStatPlata_aCASS"))
            If Not drCalculStatPontajCM Is Nothing Then
                aCASSStc += ist.getIntegerValue(drCalculStatPontajCM("CalculStatPlata_aCASSstc"))
            End If
            aCASSlsc += CDbl(drCalculStat("CalculStatPlata_aCASSlsc"))
            AvansuriSalariati += CDbl(drCalculStat("CalculStatPlata_Avans"))

            If CType(drCalculStat("CalculStatPlata_Handicap"), Boolean) Then _
                PersInvalide += +1

        Next

        If dataStat >= New Date(2018, 1, 1) Then
            ' CAS on indemnities is posted on its own lines below, so it is taken out of the
            ' aggregate and the previous-month stc and lsc amounts are added. Example: 10000 - 308
            ' + 50 + 20 = 9762.
            aCAS = aCAS - aCASIndSedNU - aCASIndSedDA - aCASIndFondNU - aCASIndFondDA + aCASStc + aCASlsc
            ' The IPV on indemnities computed above is taken out here because it is posted
            ' separately as IPV-CT lines; the stc and lsc amounts are added back.
            PlIPVNU = PlIPVNU - IPVIndSedNU - IPVIndFondNU + PlIPV_CASStcNU + PlIPV_CASlscNU
            PlIPVDA = PlIPVDA - IPVIndSedDA - IPVIndFondDA + PlIPV_CASStcDA + PlIPV_CASlscDA
            aCASS = aCASS + aCASSStc + aCASSlsc

            Dim nnn As Integer = 0
            ' Deleting the period's existing note rows before writing makes a rerun replace the
            ' entries rather than duplicate them, so this call must precede the SetNotaSalarii
            ' calls.
            ist.DeleteSQLByConditionMDB("SalNotaContabila", "Data ='" & ist.GetDateForSQL(dataStat, Utile._ReturnDateTime.Data) & "'")
            ' nnn starts at 0 and each call increments it before writing, so these entries get
            ' subnotes 1, 2, 3 in call order.
            SetNotaSalarii(dataStat, nnn, 64100000, 42100000, VenitNetGeneratNU, "CT: VenitTotal")
            SetNotaSalarii(dataStat, nnn, 64600000, 43600000, PlsCAMNU, "CT: CAM")
            SetNotaSalarii(dataStat, nnn, 42300000, 44400001, IPVIndSedNU, "IPV-CT Ind.CM Soc")
            SetNotaSalarii(dataStat, nnn, 42300000, 44400001, IPVIndFondNU, "IPV-CT Ind.CM FOND")

            SetNotaSalarii(dataStat, nnn, 64100000, 42100000, VenitNetGeneratDA, "VL: VenitTotal")
            SetNotaSalarii(dataStat, nnn, 64600000, 43600000, PlsCAMDA, "VL: CAM")
            SetNotaSalarii(dataStat, nnn, 42300000, 44400002, IPVIndSedDA, "IPV-VL Ind.CM Soc")
            SetNotaSalarii(dataStat, nnn, 42300000, 44400002, IPVIndFondDA, "IPV-VL Ind.CM FOND")

            SetNotaSalarii(dataStat, nnn, 64580000, 42300000, IndSedNU + IndSedDA, "Ind.CM de la Soc.")
            SetNotaSalarii(dataStat, nnn, 43820000, 42300000, IndFondNU + IndFondDA, "Ind.CM de la FOND")

            SetNotaSalarii(dataStat, nnn, 42300000, 43150000, aCASIndSedNU + aCASIndSedDA, "CAS af Ind.CM Soc")
            SetNotaSalarii(dataStat, nnn, 42300000, 43150000, aCASIndFondNU + aCASIndFondDA, "CAS af Ind.CM FOND")
            ' Writes one compound subnote: a credit line for each of the five amounts, balanced by
            ' a single debit on 42100000 equal to the sum of the rounded credits.
            SetNotaSalarii(dataStat, nnn, 42100000, New Integer() {43150000, 43160000, 44400001, 44400002, 42500000}, _
                           New Double() {aCAS, aCASS, PlIPVNU, PlIPVDA, AvansuriSalariati}, _
                           New String() {"CAS", "CASS", "IPV CT", "IPV VL", "Avansuri"})

            SetNotaSalarii(dataStat, nnn, 63501000, 44760000, FDNPHandicap, "FDNPHandicap")

        ElseIf dataStat < New Date(2018, 1, 1) Then
            Dim nnn As Integer = 0
            ist.DeleteSQLByConditionMDB("SalNotaContabila", "Data ='" & ist.GetDateForSQL(dataStat, Utile._ReturnDateTime.Data) & "'")
            SetNotaSalarii(dataStat, nnn, 64100000, 42100000, VenitNetGeneratNU, "VenitTotalRealizatCT")
            SetNotaSalarii(dataStat, nnn, 64510000, 43110000, PlsCASNU, "sCAS_CT")
            SetNotaSalarii(dataStat, nnn, 64510000, 44720000, PlsCFAMNU, "sCFAMBP_CT")
            SetNotaSalarii(dataStat, nnn, 64520000, 43710000, PlSOMAJNU, "sSOMAJ_CT")
            SetNotaSalarii(dataStat, nnn, 64520000, 44740000, PlsCFGCSNU, "sCFGCS_CT")
            SetNotaSalarii(dataStat, nnn, 64530000, 43130000, PlsCASSNU, "sCASS_CT")
            SetNotaSalarii(dataStat, nnn, 64530000, 44710000, PlsCCIASSNU, "sCCIASS_CT")

            SetNotaSalarii(dataStat, nnn, 64100000, 42100000, VenitNetGeneratDA, "VenitTotalRealizatVL")
            SetNotaSalarii(dataStat, nnn, 64510000, 43110000, PlsCASDA, "sCAS_VL")
            SetNotaSalarii(dataStat, nnn, 64510000, 44720000, PlsCFAMDA, "sCFAMBP_VL")
            SetNotaSalarii(dataStat, nnn, 64520000, 43710000, PlSOMAJDA, "sSOMAJ_VL")
            SetNotaSalarii(dataStat, nnn, 64520000, 44740000, PlsCFGCSDA, "sCFGCS_VL")
            SetNotaSalarii(dataStat, nnn, 64530000, 43130000, PlsCASSDA, "sCASS_VL")
            SetNotaSalarii(dataStat, nnn, 64530000, 44710000, PlsCCIASSDA, "sCCIASS_VL")

            ' Posts the department-independent totals IndFond, IndSed and IndCM gathered for every
            ' row.
            SetNotaSalarii(dataStat, nnn, 44710000, 42300000, IndFond, "IndF")
            SetNotaSalarii(dataStat, nnn, 64100000, 42300000, IndSed, "IndS")
            SetNotaSalarii(dataStat, nnn, 42300000, 42100000, IndCM, "IndCM")
            SetNotaSalarii(dataStat, nnn, 42100000, New Integer() {43120000, 43720000, 43140000, 44400001, 44400002, 42500000}, _
                           New Double() {aCAS, aSOMAJ, aCASS, PlIPVNU, PlIPVDA, AvansuriSalariati}, _
                           New String() {"aCAS", "aSOMAJ", "aCASS", "IPV_CT", "IPV_VL", "Avansuri"})

            SetNotaSalarii(dataStat, nnn, 63501000, 44760000, FDNPHandicap, "FDNPHandicap")
        End If

    End Sub

    ''' <summary>
    ''' Returns -1 when the linked database is not configured, otherwise the count of newly created
    ''' employees. Employees already present, matched by CNP, are updated but not counted.
    ''' </summary>
    Function SyncSalariti(CIF As String) As Integer Implements Interfaces.ISalarii.SyncSalariti
        Dim nrImportedSalariati As Integer = 0
        If appShared.ISS.ServerNameSIGRID = "" Or appShared.ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return -1
        End If
        Dim ff As New torvaTia.isInterog(2020)
        Dim fcon As New torvaTia.isInterog(500529)
        Dim fconcon As New torvaTia.isInterog(500530)
        Dim dt As New DataTable
        Dim dtSal As DataTable = ff.ispDataTable
        Dim dtConc As DataTable = fcon.ispDataTable
        Dim dtConcCon As DataTable = fconcon.ispDataTable
        Dim auxFilt As String = ""

        ' More than one auxemp row makes the lookup company-specific. The CIF gets an RO prefix
        ' unless it already starts with RO in any case, so 12345 becomes RO12345, and any single
        ' quotes in it are doubled.
        If CType(ist.executeScalar("SELECT count(*) FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxemp"), Integer) > 1 Then
            Dim i As Integer = CInt(ist.executeScalar("SELECT emp FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cab WHERE cod='dirfis_cif' AND dat = '" & IIf(CIF.ToUpper.StartsWith("RO"), CIF, "RO" & CIF).ToString.Replace("'", "''") & "'"))
            auxFilt = " AND con.emp=" & i
        End If
        ' Selects people whose contract has no end date (fecbaj null or 0). The LEFT JOIN on CNP,
        ' with an explicit collation, leaves iscnp null for people not yet in the local Salariat
        ' table.
        Dim auxSQL As String = "SELECT
                    emp.dni AS cnp, 
                    dbo.Salariat.CNP AS iscnp, 
                    emp.nomnom AS nume, 
                    emp.nomape1 AS prenume, 
                    emp.nomape2 AS prenume2, 
                    emp.dir AS adresa
             FROM
                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.emp AS emp  
                    INNER JOIN [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS con  ON emp.ide = con.ide
                    LEFT OUTER JOIN  dbo.Salariat ON emp.dni COLLATE SQL_Latin1_General_CP1_CI_AS = dbo.Salariat.CNP 
             WHERE ISNULL(con.fecbaj,0) = 0" & auxFilt
        dt = ist.GetTableFromSelect(auxSQL)
        ' Looks up the Salariat concept and then its first status whose name contains Activ; if
        ' either is missing, indexing (0) throws.
        Dim idConceptSal As Integer = CInt(dtConc.Select("_Concepte_Denumire='Salariat'")(0).Item("_Concepte_Id"))
        Dim idStareActiv As Integer = CInt(dtConcCon.Select("_Stari_IdConcept=" & idConceptSal & " AND _Stari_Denumire Like '%Activ%'")(0).Item("_Stari_Id"))

        For Each rw As DataRow In dt.Rows
            Dim drNewRow As DataRow
            Dim dnicnp As String = rw.Item("cnp").ToString
            ' An invalid CNP is reported in a message box and the person is skipped; skipped
            ' people are not counted as imported.
            Dim errCnp As String = ist.ValidareCNP(dnicnp)
            If errCnp <> "" Then
                MsgBox(errCnp.Replace(":", "- ") & vbCrLf & "- CNP: " & dnicnp & vbCrLf & "Salaritul " & rw.Item("nume").ToString & " " &
                       rw.Item("prenume").ToString & " nu a fost importat")
                Continue For
            End If
            Dim salariatId As Integer
            If IsDBNull(rw.Item("iscnp")) Then
                ' After the insert, dtSal is reassigned from ff.ispDataTable so that Find can
                ' locate the new id. The new record starts in the active status.
                salariatId = ist.InsertNewLine("Salariat", "")
                dtSal = ff.ispDataTable
                dtSal.Rows.Find(salariatId).Item("Salariat_idStare") = idStareActiv
                nrImportedSalariati += +1
            Else
                ' For an existing employee the local id comes from the first dtSal row with the
                ' same CNP.
                salariatId = CInt(dtSal.Select("Salariat_cnp = '" & dnicnp & "'")(0).Item("Salariat_Id"))
            End If

            drNewRow = dtSal.Rows.Find(salariatId)
            drNewRow.Item("Salariat_cnp") = dnicnp
            drNewRow.Item("Salariat_Nume") = rw.Item("nume").ToString
            ' A second given name, when present, is joined to the first with a single space.
            If rw.Item("prenume2").ToString.Length = 0 Then
                drNewRow.Item("Salariat_Prenume") = rw.Item("prenume").ToString
            Else
                drNewRow.Item("Salariat_Prenume") = rw.Item("prenume").ToString & " " & rw.Item("prenume2").ToString
            End If

            ' The display name is the surname, a space, then the given names as just stored.
            drNewRow.Item("Salariat_Denumire") = drNewRow.Item("Salariat_Nume").ToString & " " & drNewRow.Item("Salariat_prenume").ToString
            isi.UpdateDataRowInterogare(drNewRow)
        Next
        If nrImportedSalariati > 0 Then
            MsgBox("Au fost importate înregistrările a " & nrImportedSalariati.ToString & " salariați din SIGRID" & vbCrLf &
                   "În continuare trebuie să completați fișele acestora, contractele de muncă, etc")
        Else
            MsgBox("Niciun salariat NOU nu a fost importat din SIGRID")
        End If
        Return nrImportedSalariati
    End Function

    ''' <summary>
    ''' Asks for confirmation, then clears the unverified timesheet rows of the period and fills
    ''' their day columns with hours per employee and day from the linked database. Returns the
    ''' accumulated error text, or an empty string when the user declines or the connection is not
    ''' configured.
    ''' </summary>
    Function SincroPontaj(intervalStat As torvaTia.isDateTime, prBara As ToolStripProgressBar, CIF As String) As String Implements Interfaces.ISalarii.SincroPontaj
        If MsgBox("Importul din SIGRID va suprascrie pontajele care nu sunt Verificat OK. Continuați?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Return ""
        If appShared.ISS.ServerNameSIGRID = "" Or appShared.ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return ""
        End If
        Dim idSalariat As Integer = 0
        Dim drMP As DataRow = Nothing

        Dim dtMES As New DataTable("SigPontajPET")
        Dim dtSalariati As New DataTable("Salariat")
        Dim dtMatrixPontaj As New DataTable("MatrixPontaj")

        ' Each date part is padded to two digits, so 5 March 2021 becomes 20210305.
        Dim an, luna, zi, dataPrimei, dataUltimei As String
        an = intervalStat.PrimaZi.Year.ToString
        luna = intervalStat.PrimaZi.Month.ToString
        zi = intervalStat.PrimaZi.Day.ToString
        If luna.Length = 1 Then luna = "0" & luna
        If zi.Length = 1 Then zi = "0" & zi
        dataPrimei = an & luna & zi

        ' The year and month left in an and luna by this block, taken from UltimaZi, are the ones
        ' the query filters on; for example UltimaZi in March 2021 gives the pattern 202103%.
        an = intervalStat.UltimaZi.Year.ToString
        luna = intervalStat.UltimaZi.Month.ToString
        zi = intervalStat.UltimaZi.Day.ToString
        If luna.Length = 1 Then luna = "0" & luna
        If zi.Length = 1 Then zi = "0" & zi
        dataUltimei = an & luna & zi

        Dim filtEmpCod As String = ""

        If CType(ist.executeScalar("SELECT count(*) FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxemp"), Integer) > 1 Then
            Dim i As Integer = CInt(ist.executeScalar("SELECT emp FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cab WHERE cod='dirfis_cif' AND dat = '" & IIf(CIF.ToUpper.StartsWith("RO"), CIF, "RO" & CIF).ToString.Replace("'", "''") & "'"))
            filtEmpCod = " AND conhmo.emp=" & i
        End If

        ' Hours are summed per person and day, only for time measures whose unit code is ora or
        ' ore, and only for contract rows of tip 43 with no end date.
        Dim sql As String = "SELECT 
                                conemp.res As nume, 
                                emp.dni As cnp, 
                                ROUND(SUM(ISNULL(hmores.can, 0)), 2) As ore, 
                                hmores.fec As data
                           FROM
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS conemp INNER JOIN
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.emp AS emp       ON conemp.ide = emp.ide And conemp.tip = 43 LEFT OUTER JOIN
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.res AS res       ON emp.reside = res.ide LEFT OUTER JOIN
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS conres    ON res.ide = conres.ide And conres.tip = 33 LEFT OUTER JOIN
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.hmores AS hmores ON res.ide = hmores.reside LEFT OUTER JOIN
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con    AS conhmo ON hmores.hmoide=conhmo.ide AND conhmo.tip=35 LEFT OUTER JOIN
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxhor AS auxhor ON hmores.horide = auxhor.ide LEFT OUTER JOIN
                                [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxmed AS auxmed ON auxhor.medide = auxmed.ide
                           WHERE
                                (conemp.fecbaj Is NULL Or conemp.fecbaj = 0) And    
                                (auxmed.cod In ('ora', 'ore')) AND
                                (hmores.fec like '" & an & luna & "%') " & filtEmpCod & "
                           GROUP BY conemp.cod, conemp.res, emp.dni, hmores.fec"

        dtMES = ist.FillTableSIGRID(sql)
        ist.FillTable(dtSalariati, "", True)
        ' The timesheet rows of a period are those whose Data equals the period's first day.
        ist.FillTable(dtMatrixPontaj, "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, Utile._ReturnDateTime.Data) & "'", True)

        prBara.Visible = True
        ' The maximum is offset by 10 to match the starting value of 10.
        prBara.Maximum = dtMES.Rows.Count + 10
        prBara.Value = 10

        '''stergere zile cu date necorespunzatoare
        For Each rw As DataRow In dtMatrixPontaj.Rows
            ' Every non-key column of an unverified row is emptied, so days missing from the
            ' import end up blank instead of keeping old hours. Rows marked Verificat are left as
            ' they are.
            If IsDBNull(rw.Item("Verificat")) OrElse Not CType(rw.Item("Verificat"), Boolean) Then
                For Each dc As DataColumn In dtMatrixPontaj.Columns
                    If Not {"Id", "IdStatPlata", "IdSalariat", "Data", "Departament", "Nume", "NormaOre", "NormaCO"}.Contains(dc.ColumnName) Then
                        rw.Item(dc.ColumnName) = DBNull.Value
                    End If
                Next
            End If
        Next

        Dim mesajEroare As String = ""
        Dim nume As String = ""
        Dim CNP As String = ""
        Dim exclusCNP As Boolean = False
        ' Sorting by cnp keeps each person's rows together. CNP holds the person being processed,
        ' and exclusCNP makes the remaining rows of a rejected person skip the lookup and the
        ' write.
        For Each rw As DataRow In dtMES.Select("", "cnp")
            prBara.PerformStep()
            If CNP <> rw.Item("cnp").ToString OrElse Not exclusCNP Then
                exclusCNP = False

                If CNP <> rw.Item("cnp").ToString Then
                    CNP = rw.Item("cnp").ToString
                    Dim ax As DataRow() = dtSalariati.Select("CNP ='" & CNP & "'")
                    ' Exactly one local employee with this CNP is required, and that employee also
                    ' needs a timesheet row for the period. A missing row, a duplicate CNP or an
                    ' unknown CNP each add a line to the error text.
                    If ax.Length = 1 Then
                        idSalariat = CType(ax(0).Item("Id"), Integer)
                        Dim az As DataRow() = dtMatrixPontaj.Select("IdSalariat =" & idSalariat)
                        If az.Length = 0 Then
                            mesajEroare += vbCrLf & "Salariatul " & ax(0).Item("Nume").ToString & ax(0).Item("Prenume").ToString & " nu are contract este pontat in Sigrid în data " & rw.Item("data").ToString
                            exclusCNP = True
                            Continue For
                        Else
                            drMP = az(0)
                        End If
                    ElseIf ax.Length > 1 Then
                        mesajEroare += vbCrLf & "CNP duplicat <<" & rw.Item("cnp").ToString & ">> în tabela Salariati"
                        exclusCNP = True
                        Continue For
                    ElseIf ax.Length = 0 Then
                        mesajEroare += vbCrLf & "CNP inexistent <<" & rw.Item("cnp").ToString & ">> în tabela Salariati"
                        exclusCNP = True
                        Continue For
                    End If
                End If

                ' The day comes from characters 7 and 8 of the yyyyMMdd date, so 20210305 writes
                ' into column z05; a verified row is never overwritten.
                If IsDBNull(drMP.Item("Verificat")) OrElse Not CType(drMP.Item("Verificat"), Boolean) Then
                    Dim numeCol As String = "z" & rw.Item("data").ToString.Substring(6, 2)
                    drMP.Item(numeCol) = rw.Item("ore")
                End If
            End If

        Next
        ' All changes made to the timesheet table are saved in one call after the loop.
        ist.UpdateDataTable(dtMatrixPontaj)

        prBara.Value = 0
        prBara.Visible = False
        Return mesajEroare
    End Function

    ''' <summary>
    ''' Returns -1 when the linked database is not configured, otherwise the number of source rows
    ''' written, whether inserted or updated.
    ''' </summary>
    Public Function SyncOP(CIF As String) As Integer Implements Interfaces.ISalarii.SyncOP
        If appShared.ISS.ServerNameSIGRID = "" Or appShared.ISS.DataBaseNameSIGRID = "" Then
            ist.msgErrEx("Conexiunea cu baza SIGRID nu este configurată", "Opțiuni > SQLServer > Sigrid")
            Return -1
        End If

        Dim f As New torvaTia.isInterog(509364)

        Dim dtSigOP As DataTable = f.ispDataTable
        dtSigOP.TableName = "SigOP"
        Dim filtEmpCod As String = ""
        Dim filtEmpCod2 As String = ""
        ' When auxemp has more than one row, both appended filters restrict con5121.emp to the
        ' company code found for the CIF.
        If CType(ist.executeScalar("SELECT count(*) FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxemp"), Integer) > 1 Then
            Dim codfirma As Integer
            codfirma = CInt(ist.executeScalar("SELECT emp FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cab WHERE cod='dirfis_cif' AND dat = '" & IIf(CIF.ToUpper.StartsWith("RO"), CIF, "RO" & CIF).ToString.Replace("'", "''") & "'"))
            filtEmpCod = " AND con5121.emp=" & codfirma
            filtEmpCod2 = " AND con5121.emp=" & codfirma
        End If

        Dim dataTemp As New DataTable

        Dim baza As String = "[" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo."
        ' Pairs the journal lines of one entry (same asiide): a 5125 account debited with no
        ' credit and a 5121 account credited with no debit. Each pair is joined to its tip 25
        ' payment and that payment's pag reference. The aliases must match the SigOP_ column
        ' names, because the copy loop maps columns by name.
        Dim query As String = "
        SELECT   
                apu5125.fec     AS fec,
                conplata.cod    AS seriePlata, 
                conplata.res    AS numePlata,
                apu5125.res     AS numeNotaContabila, 
                apu5121.hab     AS valoare,
                pag.cypref      AS OP, 
                con5121.res     AS contBancar
        FROM               " & baza & "apu AS apu5125 
		        INNER Join " & baza & "con AS con5125	ON apu5125.cueide=con5125.ide 
                INNER Join " & baza & "apu AS apu5121	ON apu5125.asiide=apu5121.asiide  
                INNER Join " & baza & "con AS con5121	ON apu5121.cueide=con5121.ide 
                INNER Join " & baza & "rac AS rac 		ON apu5125.asiide=rac.asiide
                INNER Join " & baza & "con AS conplata  ON rac.conide=conplata.ide 
                INNER Join " & baza & "pag AS pag       ON conplata.ide =pag.ide
        WHERE       con5125.tip = 17 
		        And con5121.tip=17 
		        And conplata.tip=25 
		        And con5125.cod Like '5125%' " & filtEmpCod & "
		        And con5121.cod Like '5121%' " & filtEmpCod2 & "
		        And apu5125.deb<>0 
		        And apu5125.hab=0
		        And apu5121.deb=0 
		        And apu5121.hab<>0 "

        dataTemp = ist.GetTableFromSelect(query)
        Dim nrRecords As Integer = 0
        For Each dr As DataRow In dataTemp.Rows
            Dim seriePlata As String = CType(dr("seriePlata"), String)
            Dim idI As Integer = 0
            Dim drSig As DataRow()
            Dim drNewRow As DataRow
            ' A row whose seriePlata already exists in SigOP updates that record; otherwise a new
            ' record is inserted.
            drSig = dtSigOP.Select("SigOP_seriePlata='" & seriePlata & "'")
            If drSig.Length = 0 Then
                idI = ist.InsertNewLine("SigOP", "")
                ' After the insert, dtSigOP is reassigned from f.ispDataTable so that Find, and
                ' the Select on later rows, can see the new id.
                dtSigOP = f.ispDataTable
                drNewRow = dtSigOP.Rows.Find(idI)
            Else
                drNewRow = drSig(0)
            End If
            For Each column As DataColumn In dataTemp.Columns
                ' The fec value goes through DateFromString; every other column is copied
                ' unchanged into its SigOP_ counterpart.
                If column.ColumnName = "fec" Then
                    drNewRow("SigOP_" & column.ColumnName) = ist.DateFromString(dr(column.ColumnName))
                Else
                    drNewRow("SigOP_" & column.ColumnName) = dr(column.ColumnName)
                End If
            Next
            ist.UpdateDataRowInterogare(drNewRow)
            ' Updated rows are counted as well, so rerunning over the same data reports the same
            ' count.
            nrRecords = nrRecords + 1
        Next
        If nrRecords > 0 Then
            MsgBox("Au fost actualizate " & nrRecords.ToString & " OP din SIGRID")
        Else
            MsgBox("Niciun OP NOU nu a fost importat din SIGRID")
        End If
        Return nrRecords
    End Function

    Sub SetNotaSalarii(DataStat As DateTime, ByRef subnota As Integer, cDebit As Integer, cCredit As Integer, credit As Double, denumire As String) Implements Interfaces.ISalarii.SetNotaSalarii
        ' Wraps the single credit in one-element arrays so both overloads share the same posting
        ' logic.
        SetNotaSalarii(DataStat, subnota, cDebit, New Integer() {cCredit}, New Double() {credit}, New String() {denumire})
    End Sub
    ''' <summary>
    ''' Writes one subnote: one credit row per array element, then one debit row on cDebit. The
    ''' debit equals the sum of the rounded credits, so the subnote balances on rounded values.
    ''' cCredit and denumire need at least as many elements as credit.
    ''' </summary>
    Sub SetNotaSalarii(DataStat As DateTime, ByRef subnota As Integer, cDebit As Integer, cCredit() As Integer, credit() As Double, denumire() As String) Implements Interfaces.ISalarii.SetNotaSalarii
        Dim dt As New DataTable("SalNotaContabila")
        ist.GetSchema(dt)
        Dim drn As DataRow
        Dim totalDebit As Integer = 0

        ' The counter is incremented before writing, so the caller's variable ends equal to the
        ' last subnote number used.
        subnota += 1
        For i As Integer = 0 To credit.Length - 1
            drn = dt.NewRow
            drn.Item("Id") = ist.GetNewId("SalNotaContabila")
            drn.Item("Data") = DataStat
            drn.Item("SubNota") = subnota
            drn.Item("Cont") = cCredit(i)
            drn.Item("Credit") = ist.RotRON(credit(i))
            drn.Item("Denumire") = denumire(i)
            dt.Rows.Add(drn)
            ' The debit adds the rounded values rather than the raw ones. For example, if RotRON
            ' yields 100 and 51, the rows are credit 100, credit 51 and debit 151, all under the
            ' same subnote.
            totalDebit += ist.RotRON(credit(i))
        Next
        drn = dt.NewRow
        drn.Item("Id") = ist.GetNewId("SalNotaContabila")
        drn.Item("Data") = DataStat
        drn.Item("SubNota") = subnota
        drn.Item("Cont") = cDebit
        drn.Item("Debit") = totalDebit
        drn.Item("Denumire") = ""
        dt.Rows.Add(drn)
        ' All rows of the subnote are saved in one UpdateDataTable call.
        ist.UpdateDataTable(dt)
    End Sub

End Class
