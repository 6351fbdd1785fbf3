' Loads and checks the shared application state at start-up, then provides the payroll helpers
' that fill one pay-statement row (drNewStat) per employee and month. IniAppShared checks assembly
' builds and the database, reloads the cached tables through FillAll, and checks the company of
' type 20. GetParamFisc then loads the fiscal parameters valid on a date into ISS.ParamFisc and
' this object's public fields. The GetXxx methods each query one kind of record (contracts, leave,
' medical certificates, extra income, advances) for the month in an isDateTime interval. They
' write their totals into named CalculStatPlata_ columns and return an empty string on success or
' a message text. CalculSalCoDrepturi rebuilds the yearly leave-entitlement table for all
' employees.
Imports appShared
Imports torvaTia
Imports torvaTia.IST_PUB
Imports System.Reflection
Namespace CALLARO_PUB
''' <summary>
''' Holds the fiscal parameters of the last GetParamFisc call in public fields, and groups the
''' pay-statement helpers that read and write DataRow columns by name. The fields keep their values
''' between calls, so a parameter that a later call does not read keeps the value left by an earlier
''' call, or 0 on a new instance.
''' </summary>
Public Class isComune
    ''' <summary>
    ''' Helper through which most queries, table fills, updates, conversions and error messages in
    ''' this class go.
    ''' </summary>
    Dim ist As New Utile
    Dim isDateTime As New isDateTime
    Dim isi As New isInterog
    ''' <summary>
    ''' Fiscal rates and amounts read by GetParamFisc from the Valoare column of ISS.ParamFisc,
    ''' keyed by the Impozit column. Only GetParamFisc assigns them in this class.
    ''' </summary>
    Public pZileCMSoc As Double
    Public pIPV As Double
    Public pSalMediuBrut As Double
    Public pSalMin As Double
    Public pSalMinC As Double
    Public pSalMaxC As Double
    Public pSalMinSS As Double
    Public pSalMinSup As Double
    Public pVenitFaraTaxe As Double
    Public pDiurnaMax As Double
    Public paCAS As Double
    Public paCAScons As Double
    Public paCASS As Double
    Public paSOMAJ As Double
    Public psCAS As Double
    Public psCAM As Double
    Public psCAScn As Double
    Public psCAScd As Double
    Public psCAScs As Double
    Public psCASS As Double
    Public psSOMAJ As Double
    Public psCCI As Double
    Public psFGCS As Double
    Public psCFAMBP As Double
    Public pValTichetMasa As Double
    ''' <summary>
    ''' Deduction parameters stored as Integer, so a fractional Valoare is rounded on assignment by
    ''' the usual Visual Basic conversion, with halves going to the even number.
    ''' </summary>
    Public pDeduceri_0 As Integer
    Public pDeduceri_1 As Integer
    Public pDeduceri_2 As Integer
    Public pDeduceri_3 As Integer
    Public pDeduceri_4 As Integer
    Public pDeduceriValMin As Integer
    Public pDeduceriValMax As Integer
    ''' <summary>
    ''' Copied from the Societati_DatoreazaRiscAcc column of the type-20 company row each time
    ''' GetParamFisc runs.
    ''' </summary>
    Public DatoreazaRiscAcc As Boolean
    ''' <summary>
    ''' Returns True only if every start-up step passes, in this order: settings refresh, assembly
    ''' builds, the local folder check, the database connection, structure and version checks,
    ''' CkRagnar, and loading the cached tables.
    ''' </summary>
    Friend Function IniAppShared() As Boolean
        ISS.UpdateMySettings()
        ' The assembly and folder checks run before any database work, so a build mismatch stops
        ' start-up before a connection is attempted.
        If (Not VerificareAssemblyVersiune()) OrElse Not ist.VerificareFolderGarneTo_Date() Then Return False
        Do
            ' AndAlso short-circuits, so the structure check runs only after the connection
            ' succeeds, and the version check only after the structure check. While any of them
            ' fails, SetSQLConnect is called to obtain new connection settings, and its False
            ' result ends start-up.
            Do Until ist.VerificareCnnDB(ISS.ServerName, ISS.DataBaseName, False) AndAlso
                ist.VerificareStructuraDB(ISS.ServerName, ISS.DataBaseName, ISS.SemnaturaApp, True) AndAlso ist.VerificareVersiuneDB(ISS.VersBuild)
                If Not ist.SetSQLConnect() Then Return False
            Loop
            If Not (ist.CkRagnar) Then Return False
            If (Not FillAll()) Then Return False

            ' With no companies loaded, the principal-company check is skipped. A missing type-20
            ' company only shows a message and start-up still succeeds; otherwise the CIF of the
            ' first type-20 row in the cached table is checked.
            If ISS.dtSocietati.Rows.Count > 0 Then
                If IsNothing(ist.GetDataRow("SELECT * FROM Societati WHERE IdObiectTipuri = 20")) Then
                    MsgBox("Nicio societate nu este tip Principal" & vbCrLf & "Pentru remediere intrați în Optiuni aplicație > Societați si adăugati o societate de tip Principal")
                Else
                    If Not VerificareIsClient(ISS.dtSocietati.Select("Societati_IdObiectTipuri=20")(0).Item("Societati_CIF")) Then Return False
                End If
            End If
            Return True
        Loop
    End Function
    ''' <summary>
    ''' Fills the cached tables in two batches: FillTable for plain tables and FillTableInterogare
    ''' for the query-based ones. If either batch fails, ISS.ServerName is blanked before returning
    ''' False. ISS.IniVariabile runs last, so it sees the freshly loaded tables.
    ''' </summary>
    Public Function FillAll() As Boolean
        If Not ist.FillTable({ISS.dtTipuri, ISS.dtInterogari, ISS.dtOpApp, ISS.dtFormProp, ISS.dtConcepte, ISS.dtUsers, ISS.dtUserRol, ISS.dtUserRolKey, ISS.ParamFisc}) Then
            ISS.ServerName = ""
            Return False
        End If
        If Not ist.FillTableInterogare({ISS.dtStari, ISS.dtProcese, ISS.dtUserRolKeyProces, ISS.dtIcons, ISS.dtSocietati, ISS.dtTaskuri}) Then
            ISS.ServerName = ""
            Return False
        End If
        If Not ISS.IniVariabile() Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Compares the build number of two referenced assemblies with ISS.VersBuild. Every mismatching
    ''' assembly is added as one line "name[build]" under a single header, and the whole list is
    ''' shown in one critical message box. Any exception is reported through msgErrEx and treated as
    ''' a failed check.
    ''' </summary>
    Private Function VerificareAssemblyVersiune() As Boolean
        Try
            Dim eroare As String = ""
            Dim NameIsClient = ist.GetAssemblyName("IsClient.dll")
            Dim NameTorvaTia = ist.GetAssemblyName("torvaTia.dll")
            Dim NameAppShared = ist.GetAssemblyName("appShared.dll")
            For Each n In {NameTorvaTia, NameAppShared}
                If n.Version.Build <> ISS.VersBuild Then
                    ' The header is added only when the first mismatch is found, so it appears
                    ' once however many assemblies differ.
                    If eroare = "" Then eroare = "Versiune incompatibilă cu CALLARO[" & ISS.VersBuild & "]:"
                    eroare &= vbCrLf & n.Name & "[" & n.Version.Build & "]"
                End If
            Next
            If eroare = "" Then Return True
            MsgBox(eroare, vbCritical)
            Return False
        Catch ex As Exception
            ist.msgErrEx(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Builds an isClient.Salarii object from ISS.CIF converted to Long and compares its CIF with
    ''' the CIF passed in. A mismatch only stores a message in ISS.MesajEroare; the function returns
    ''' True on every path.
    ''' </summary>
    Public Function VerificareIsClient(ByVal cif As String) As Boolean
        Dim cl As New isClient.Salarii(CLng(ISS.CIF))

        ' One fixed CIF value skips the comparison entirely.
        If cl.CIF <> "33322231" Then
            ' This is a substring test: a passed cif of "123" is accepted for a client CIF of
            ' "51234". An empty cif always matches, because IndexOf of an empty string is 0.
            If cl.CIF.IndexOf(cif) < 0 Then
                ISS.MesajEroare = "Fișierul isClient.dll nu este compatibil cu CALLARO.exe > " & cl.CIF & " <> " & cif
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Loads into ISS.ParamFisc the rows valid on the given date (DataIni on or before it, and
    ''' DataFin on or after it or null), then copies values by Impozit key into the fields. Every
    ''' unguarded lookup takes element (0) of Select, so a missing key throws
    ''' IndexOutOfRangeException and stops the remaining assignments. Because ISS.ParamFisc is
    ''' shared, calling this on any instance replaces the table that other readers see.
    ''' </summary>
    Public Sub GetParamFisc(ByVal data As Date)
        Dim sw As String = "DataIni <='" & ist.GetDateForSQL(data, 1) & "' AND (DataFin >='" & ist.GetDateForSQL(data, 1) & "' OR DataFin is NULL)"
        ist.FillTable(ISS.ParamFisc, sw, True)
        ' The two date branches are exclusive. From the threshold on, psCAScn is forced to 0 and
        ' psCAM is read. Before it, the unemployment, sCASS, sCAScn, sCCIASS and sCFGCS rates are
        ' read instead. Fields of the branch not taken keep whatever value they already had on
        ' this instance.
        If data >= ist.GetData(1, 1, 2018) Then
            psCAScn = 0
            psCAM = ISS.ParamFisc.Select("Impozit='sCAM'")(0).Item("Valoare")
        End If
        If data < ist.GetData(1, 1, 2018) Then
            paSOMAJ = ISS.ParamFisc.Select("Impozit='aSOMAJ'")(0).Item("Valoare")
            psSOMAJ = ISS.ParamFisc.Select("Impozit='sSOMAJ'")(0).Item("Valoare")
            psCASS = ISS.ParamFisc.Select("Impozit='sCASS'")(0).Item("Valoare")
            psCAScn = ISS.ParamFisc.Select("Impozit='sCAScn'")(0).Item("Valoare")
            psCCI = ISS.ParamFisc.Select("Impozit='sCCIASS'")(0).Item("Valoare")
            psFGCS = ISS.ParamFisc.Select("Impozit='sCFGCS'")(0).Item("Valoare")
            ' Taken from the type-20 company's risk tariff column rather than from ParamFisc, so a
            ' missing principal company throws here.
            psCFAMBP = ISS.dtSocietati.Select("Societati_IdObiectTipuri=20")(0).Item("xCAENTR_TarifRisc")
        End If
        ' These keys are read for every date, so each must exist in every fiscal period.
        paCAS = ISS.ParamFisc.Select("Impozit='aCAS'")(0).Item("Valoare")
        psCAScs = ISS.ParamFisc.Select("Impozit='sCAScs'")(0).Item("Valoare")
        psCAScd = ISS.ParamFisc.Select("Impozit='sCAScd'")(0).Item("Valoare")
        paCASS = ISS.ParamFisc.Select("Impozit='aCASS'")(0).Item("Valoare")
        pIPV = ISS.ParamFisc.Select("Impozit='IPV'")(0).Item("Valoare")
        pDiurnaMax = ISS.ParamFisc.Select("Impozit='DiurnaMax'")(0).Item("Valoare")
        pZileCMSoc = ISS.ParamFisc.Select("Impozit='zileIndS'")(0).Item("Valoare")
        pSalMediuBrut = ISS.ParamFisc.Select("Impozit='SalMediu'")(0).Item("Valoare")
        pSalMin = ISS.ParamFisc.Select("Impozit='SalMinim'")(0).Item("Valoare")
        ' From this threshold, SalMinimC is required. The other four keys are optional: each is
        ' read only when its Select finds a row, and otherwise the field keeps its previous value.
        If data >= ist.GetData(1, 1, 2019) Then
            pSalMinC = ISS.ParamFisc.Select("Impozit='SalMinimC'")(0).Item("Valoare")
            If ISS.ParamFisc.Select("Impozit='SalMaximC'").Length > 0 Then pSalMaxC = ISS.ParamFisc.Select("Impozit='SalMaximC'")(0).Item("Valoare")
            If ISS.ParamFisc.Select("Impozit='SalMinimSup'").Length > 0 Then pSalMinSup = ISS.ParamFisc.Select("Impozit='SalMinimSup'")(0).Item("Valoare")
            If ISS.ParamFisc.Select("Impozit='VenitFaraTaxe'").Length > 0 Then pVenitFaraTaxe = ISS.ParamFisc.Select("Impozit='VenitFaraTaxe'")(0).Item("Valoare")
            If ISS.ParamFisc.Select("Impozit='aCAScons'").Length > 0 Then paCAScons = ISS.ParamFisc.Select("Impozit='aCAScons'")(0).Item("Valoare")
        End If
        ' pSalMinSS has three cases: read from SalMinimSS inside the window, equal to pSalMin from
        ' the second threshold on, and left unchanged before the first.
        If data >= ist.GetData(1, 1, 2019) AndAlso data < ist.GetData(1, 1, 2022) Then
            pSalMinSS = ISS.ParamFisc.Select("Impozit='SalMinimSS'")(0).Item("Valoare")
        ElseIf data >= ist.GetData(1, 1, 2022) Then
            pSalMinSS = pSalMin
        End If
        ' Requires a type-20 company row in ISS.dtSocietati; the column value is converted
        ' implicitly to Boolean.
        DatoreazaRiscAcc = ISS.dtSocietati.Select("Societati_IdObiectTipuri=20")(0).Item("Societati_DatoreazaRiscAcc")

        pDeduceri_0 = ISS.ParamFisc.Select("Impozit='Deduceri_0'")(0).Item("Valoare")
        pDeduceri_1 = ISS.ParamFisc.Select("Impozit='Deduceri_1'")(0).Item("Valoare")
        pDeduceri_2 = ISS.ParamFisc.Select("Impozit='Deduceri_2'")(0).Item("Valoare")
        pDeduceri_3 = ISS.ParamFisc.Select("Impozit='Deduceri_3'")(0).Item("Valoare")
        pDeduceri_4 = ISS.ParamFisc.Select("Impozit='Deduceri_4'")(0).Item("Valoare")
        pDeduceriValMin = ISS.ParamFisc.Select("Impozit='DeduceriValMin'")(0).Item("Valoare")
        pDeduceriValMax = ISS.ParamFisc.Select("Impozit='DeduceriValMax'")(0).Item("Valoare")
        ' valTichetMasa is optional. Any exception, including a missing key, is swallowed and
        ' pValTichetMasa keeps its previous value.
        Try
            pValTichetMasa = ISS.ParamFisc.Select("Impozit='valTichetMasa'")(0).Item("Valoare")
        Catch ex As Exception
        End Try
    End Sub
   
    ''' <summary>
    ''' Returns the first contract row of clause type below 63 for the employee whose period
    ''' overlaps the month, in the order the query returns them, or Nothing. UltimaZi is the last
    ''' day of the month of PrimaZiLunii; for the 1st of a 30-day month it is the 30th.
    ''' </summary>
    Public Function GetCMActual(ByVal PrimaZiLunii As Date, ByVal idSalariat As Integer) As DataRow
        'Pentrul calculul Statului de plată pentru a gasi toate modificările /concetările pentru luna
        Dim UltimaZi As Date = PrimaZiLunii.AddMonths(1).AddDays(-1)
        Dim dtCM As New DataTable("ContracteMunca")
        ' FillTableInterogare returns columns prefixed with "ContractM_", which is why the test
        ' below uses ContractM_DataIni and ContractM_DataFinal.
        ist.FillTableInterogare({dtCM}, {"IdTipClauzaCM < 63 And IdSalariat=" & idSalariat})
        For Each drCM As DataRow In dtCM.Rows
            ' Overlap test: the contract starts on or before the month's last day and either has
            ' no end date or ends on or after its first day.
            If CType(drCM("ContractM_DataIni"), Date) <= UltimaZi And ((IsDBNull(drCM("ContractM_DataFinal")) OrElse CType(drCM("ContractM_DataFinal"), Date) >= PrimaZiLunii)) Then Return drCM
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Same overlap search as GetCMActual, but only for clause type 63 rows. The table is filled
    ''' with FillTable, so the columns have no prefix.
    ''' </summary>
    Public Function GetCM_Incetare(ByVal PrimaZiLunii As Date, ByVal idSalariat As Integer) As DataRow
        'Pentrul calculul Statului de plată pentru a gasi toate modificările /concetările pentru luna
        Dim UltimaZi As Date = PrimaZiLunii.AddMonths(1).AddDays(-1)
        Dim dtCM As New DataTable("ContractM")
        ist.FillTable(dtCM, "IdTipClauzaCM = 63 And IdSalariat=" & idSalariat, True)
        For Each drCM As DataRow In dtCM.Rows
            If CType(drCM("DataIni"), Date) <= UltimaZi And ((IsDBNull(drCM("DataFinal")) OrElse CType(drCM("DataFinal"), Date) >= PrimaZiLunii)) Then Return drCM
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the clause-61 contract row with the latest DataIni that starts on or before the
    ''' month's last day, or Nothing. The end date is not checked, so a row that ended before the
    ''' month can still be returned. The loop exists only to return the first sorted row.
    ''' </summary>
    Public Function GetCMBazaActual(ByVal PrimaZiLunii As Date, ByVal idSalariat As Integer) As DataRow
        'Pentrul pontaj coduri de ore in baza SalTipOre si la calculul statului de plata
        Dim UltimaZi As Date = PrimaZiLunii.AddMonths(1).AddDays(-1)
        Dim dtCM As New DataTable("ContractM")

        Dim SelectSql As String = "IdTipClauzaCM = 61 And IdSalariat=" & idSalariat & " AND DataIni <= '" & ist.GetDateForSQL(UltimaZi, 1) & "'"
        ist.FillTable(dtCM, SelectSql, True)
        Dim list As DataRow()
        list = dtCM.Select("", "DataIni DESC")
        For Each dRow As DataRow In list
            Return dRow
        Next
 
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads the dependants whose DataStart–DataStop period overlaps the statement interval (a null
    ''' DataStop counts as open). It writes their count and the count of rows with DeducereCopilElev
    ''' true into drNewStat. The loaded table is returned for the caller's further use.
    ''' </summary>
    Public Function GetPersoaneIntretinere(ByRef drNewStat As DataRow, ByVal intervalStat As isDateTime) As DataTable
        Dim dtPI As New DataTable("SalariatPersoaneIntretinere")
        Dim sw As String = "IdSalariat ='" & drNewStat.Item("CalculStatPlata_IdSalariat").ToString & "' AND " &
                "DataStart <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " &
                "(DataStop >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "' OR DataStop IS Null)"
        ist.FillTable(dtPI, sw, True)
        'nr persoane intretinere
        'copii elevi
        drNewStat("CalculStatPlata_PersoaneIntretinere") = dtPI.Rows.Count
        drNewStat("CalculStatPlata_CopiiEleviIntretinere") = dtPI.Select("DeducereCopilElev=True").Count()
        Return dtPI
    End Function
    ''' <summary>
    ''' Selects the employee's extra-income rows for the month: one-off rows (repetitiv = 0) whose
    ''' Luna equals the month start, and repetitive rows whose Luna–LunaFinal range covers it. Only
    ''' rows with a positive D112 income type are kept. The same month filter is repeated in
    ''' GetAlteVenituri_Avantaje without the D112 condition.
    ''' </summary>
    Public Function getVenitAsimilatAvantaje(ByVal idSalariat As Integer, ByVal intervalStat As isDateTime) As DataTable
        Dim SelectSql As String = "SalAlteVenituri_IdSalariat ='" & idSalariat & "' " &
                "   AND ( " &
                "        (repetitiv = 0 And Luna = '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "') OR " &
                "        (repetitiv = 1 AND (Luna <= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "' " &
                "                            AND (LunaFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "' OR " &
                "                                  LunaFinal is null " &
                "                                )" &
                "                            )" &
                "        ) " &
                "       )" &
                " AND NOT SalAlteVenituri_IdTipVenitD112 IS NULL AND SalAlteVenituri_IdTipVenitD112>0"
        With New torvaTia.isDataTable("SalAlteVenituri", SelectSql, "SalAlteVenituri")
            Return .DataTable
        End With
    End Function
    ''' <summary>
    ''' Rebuilds the month's extra income, deductions and bonus totals on drNewStat from scratch. In
    ''' order it processes the SalAlteVenituri rows, then the five pontaj-based bonus types, then
    ''' builds the detail text, and finally sums per-diem and meal tickets. It returns "" on
    ''' success. An early return with a message leaves every later total at the zero written at the
    ''' start, and CalculStatPlata_Tichete keeps its previous value.
    ''' </summary>
    Public Function GetAlteVenituri_Avantaje(ByRef drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        'calculul Statului de plată pentru a gasi toate modificările /concetările pentru luna
        Dim nume As String = drNewStat.Item("CalculStatPlata_Denumire").ToString
        Dim idSalariat As Integer = drNewStat.Item("CalculStatPlata_IdSalariat")
        Dim val As Integer

        ' Hourly rate = base salary / (daily norm hours × working days in the month). For example,
        ' 4000 / (8 × 20) = 25. It is used only for the percentage bonuses below.
        Dim vTarifOra As Double = drNewStat.Item("CalculStatPlata_SalariuIncadrare") / (drNewStat.Item("CalculStatPlata_NormaOre") * intervalStat.NrZileLucratoare)
        Dim VldPrimaZiLuna As String = "'" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        Dim SelectSql As String
        Dim detalii As String = ""
        Dim listSporuri As New List(Of String)
        '
        ' caut alte avantaje/venituri asimilate  pentru luna în curs și adaug la venit
        drNewStat("CalculStatPlata_Diurna") = 0
        ' All accumulators are zeroed before summing, so running the calculation again for the
        ' same statement row does not add the amounts twice.
        drNewStat("CalculStatPlata_DiurnaImp") = 0
        drNewStat("CalculStatPlata_Retineri") = 0
        drNewStat("CalculStatPlata_Sporuri") = 0
        drNewStat("CalculStatPlata_SporuriNete") = 0
        drNewStat("CalculStatPlata_Penalizari") = 0

        drNewStat("CalculStatPlata_SporuriDetalii") = ""
        drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp") = 0
        drNewStat("CalculStatPlata_ValPlafon33Neimp") = 0
        drNewStat("CalculStatPlata_VenitAsimAvantajeImp") = 0
        SelectSql = "SalAlteVenituri_IdSalariat ='" & drNewStat("CalculStatPlata_IdSalariat").ToString & "' " &
                "   AND ( " &
                "        (repetitiv = 0 And Luna = '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "') OR " &
                "        (repetitiv = 1 AND (Luna <= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "' " &
                "                            AND (LunaFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "' OR " &
                "                                  LunaFinal is null " &
                "                                )" &
                "                            )" &
                "        ) " &
                "       )"

        ' Same month filter as getVenitAsimilatAvantaje but without the D112 restriction, so
        ' deductions and plain bonuses are included.
        Dim dtAV As New torvaTia.isDataTable("SalAlteVenituri", SelectSql, "SalAlteVenituri")
        'Adaug venituri suplimentare repetitive
        Dim dtTVD As New torvaTia.isDataTable("xTipVenitD112", "", "")
        If dtAV.RowsCount > 0 Then
            ' Rows are processed in ascending income-type order. Each row has its own Try, so a
            ' failing row shows a message box and the loop goes on with the next one.
            For Each drAV In dtAV.DataTable.Select("", "xSalTipAlteVenituri_IdTip")
                Try
                    Dim sporMsg As String = ""
                    Dim IsTipCuCodD112 As Boolean = False
                    Dim ImpozitabilVenitAsimilat As Boolean = False
                    ' A row with no type stops the whole method at once with a message. Seniority
                    ' bonuses, per-diem and tickets are then not calculated for this employee.
                    If IsDBNull(drAV("xSalTipAlteVenituri_IdTip")) Then
                        drAV("xSalTipAlteVenituri_IdTip") = 0
                        Return "Completați tipul venitului suplimentar sau al reținerii"
                    End If
                    If IsDBNull(drAV("SalAlteVenituri_Proportional")) Then drAV("SalAlteVenituri_Proportional") = False
                    ' A positive D112 code sends the amount to the assimilated-income totals
                    ' instead of Sporuri. The D112 type's VenitImpozabil flag picks the taxable or
                    ' the non-taxable total. An id missing from the D112 table throws inside the
                    ' row's Try.
                    If Not IsDBNull(drAV("SalAlteVenituri_IdTipVenitD112")) AndAlso ist.getIntegerValue(drAV("SalAlteVenituri_IdTipVenitD112")) > 0 Then
                        IsTipCuCodD112 = True
                        ImpozitabilVenitAsimilat = ist.getBoolValue(dtTVD.DataTable.Select("Id=" & drAV("SalAlteVenituri_IdTipVenitD112"))(0).Item("VenitImpozabil"))
                    End If

                    Select Case drAV("xSalTipAlteVenituri_IdTip")
                        Case 155 'Sporuri in retinere
                            ' Percentage of the base salary. val is an Integer, so each assignment
                            ' rounds: 10% of 3000 gives 300.
                            Dim val1 As Integer = drNewStat("CalculStatPlata_SalariuIncadrare")
                            If drAV("SalAlteVenituri_Proportional") = True Then
                                val = (drAV("SalAlteVenituri_Valoare") / 100) * val1
                                ' Proportional scaling uses normal hours only: realized hours
                                ' minus weekday and night overtime, capped at the month's norm.
                                ' With a norm of 8 × 20 = 160, 150 realized and 10 overtime, the
                                ' result is 300 / 160 × 140 = 262.5, stored as 262 (rounded to
                                ' even).
                                Dim _pontOre As Integer = drNewStat("CalculStatPlata_NormaOre") * intervalStat.NrZileLucratoare
                                Dim _ore As Integer = drNewStat("CalculStatPlata_OreRealizate")
                                _ore -= ist.getIntegerValue(drNewStat("CalculStatPlata_OreSupZL"))
                                _ore -= ist.getIntegerValue(drNewStat("CalculStatPlata_OreSupZN"))
                                If _ore >= _pontOre Then _ore = _pontOre
                                val = val / _pontOre * _ore
                                If IsTipCuCodD112 Then
                                    If ImpozitabilVenitAsimilat Then
                                        drNewStat("CalculStatPlata_VenitAsimAvantajeImp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeImp")) + val
                                    Else
                                        If Not {"8.3.1.1", "8.3.1.2", "8.3.1.3", "8.3.1.4"}.Contains(ist.getStringValue(drAV("xTipVenitD112_CodD112"))) Then
                                            drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp")) + val
                                        End If
                                    End If

                                Else
                                    drNewStat("CalculStatPlata_Sporuri") = CInt(drNewStat("CalculStatPlata_Sporuri")) + val
                                End If
                            Else
                                val = (drAV("SalAlteVenituri_Valoare") / 100) * val1
                                If IsTipCuCodD112 Then
                                    If ImpozitabilVenitAsimilat Then
                                        drNewStat("CalculStatPlata_VenitAsimAvantajeImp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeImp")) + val
                                    Else
                                        If Not {"8.3.1.1", "8.3.1.2", "8.3.1.3", "8.3.1.4"}.Contains(ist.getStringValue(drAV("xTipVenitD112_CodD112"))) Then
                                            drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp")) + val
                                        End If
                                    End If
                                Else
                                    drNewStat("CalculStatPlata_Sporuri") = CInt(drNewStat("CalculStatPlata_Sporuri")) + val
                                End If

                            End If
                        ' Same routing as type 155, but Valoare is a fixed amount rather than a
                        ' percentage. In proportional mode 200 with 120 of 160 normal hours gives
                        ' 150.
                        Case 150 'Sporuri proportionale in norma
                            If drAV("SalAlteVenituri_Proportional") = True Then
                                val = drAV("SalAlteVenituri_Valoare")
                                Dim _pontOre As Integer = drNewStat("CalculStatPlata_NormaOre") * intervalStat.NrZileLucratoare
                                Dim _ore As Integer = drNewStat("CalculStatPlata_OreRealizate")
                                _ore -= ist.getIntegerValue(drNewStat("CalculStatPlata_OreSupZL"))
                                _ore -= ist.getIntegerValue(drNewStat("CalculStatPlata_OreSupZN"))
                                If _ore >= _pontOre Then _ore = _pontOre
                                val = val / _pontOre * _ore

                                If IsTipCuCodD112 Then
                                    If ImpozitabilVenitAsimilat Then
                                        drNewStat("CalculStatPlata_VenitAsimAvantajeImp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeImp")) + val
                                    Else
                                        If Not {"8.3.1.1", "8.3.1.2", "8.3.1.3", "8.3.1.4"}.Contains(ist.getStringValue(drAV("xTipVenitD112_CodD112"))) Then
                                            drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp")) + val
                                        End If
                                    End If
                                Else
                                    drNewStat("CalculStatPlata_Sporuri") = CInt(drNewStat("CalculStatPlata_Sporuri")) + val
                                End If
                            Else
                                val = drAV("SalAlteVenituri_Valoare")
                                If IsTipCuCodD112 Then
                                    If ImpozitabilVenitAsimilat Then
                                        drNewStat("CalculStatPlata_VenitAsimAvantajeImp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeImp")) + val
                                    Else
                                        If Not {"8.3.1.1", "8.3.1.2", "8.3.1.3", "8.3.1.4"}.Contains(ist.getStringValue(drAV("xTipVenitD112_CodD112"))) Then
                                            drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp") = CInt(drNewStat("CalculStatPlata_VenitAsimAvantajeNEimp")) + val
                                        End If
                                    End If
                                Else
                                    drNewStat("CalculStatPlata_Sporuri") = CInt(drNewStat("CalculStatPlata_Sporuri")) + val
                                End If
                            End If
                        ' Types 151, 152 and 153 add Valoare unchanged to the net bonuses,
                        ' penalties and deductions totals. They bypass the D112 routing even if
                        ' the row has a D112 code.
                        Case 151
                            val = drAV("SalAlteVenituri_Valoare")
                            drNewStat("CalculStatPlata_SporuriNete") = CInt(drNewStat("CalculStatPlata_SporuriNete")) + val
                        Case 152
                            val = drAV("SalAlteVenituri_Valoare")
                            drNewStat("CalculStatPlata_Penalizari") = CInt(drNewStat("CalculStatPlata_Penalizari")) + val
                        Case 153
                            val = drAV("SalAlteVenituri_Valoare")
                            drNewStat("CalculStatPlata_Retineri") = CInt(drNewStat("CalculStatPlata_Retineri")) + val
                        ' Type 154 also adds to deductions and records the amount against the
                        ' linked IdDatorie for this month. An existing row for the same debt and
                        ' month is overwritten and a missing one is created with a new Id. The
                        ' change is saved immediately, so it persists even if the statement itself
                        ' is not saved.
                        Case 154
                            val = drAV("SalAlteVenituri_Valoare")
                            drNewStat("CalculStatPlata_Retineri") = CInt(drNewStat("CalculStatPlata_Retineri")) + val
                            Dim idDatorie As Integer = drAV("SalAlteVenituri_IdDatorie")
                            Dim dtRetineriDatorii As DataTable = ist.GetFilledTable("SalariatRetinereDatorii", "IdDatorie=" & idDatorie & " AND Data='" & ist.GetDateForSQL(intervalStat.PrimaZi) & "'")
                            Dim drNewRetinere As DataRow = Nothing
                            If dtRetineriDatorii.Rows.Count > 0 Then
                                drNewRetinere = dtRetineriDatorii.Rows(0)
                            Else
                                drNewRetinere = dtRetineriDatorii.NewRow
                                drNewRetinere.Item("Id") = ist.GetNewId("SalariatRetinereDatorii")
                                drNewRetinere.Item("IdSalariat") = idSalariat
                                drNewRetinere.Item("Data") = intervalStat.PrimaZi
                                drNewRetinere.Item("IdDatorie") = idDatorie
                                dtRetineriDatorii.Rows.Add(drNewRetinere)
                            End If
                            drNewRetinere.Item("Denumire") = drAV("SalAlteVenituri_Explicatii")
                            drNewRetinere.Item("Valoare") = val
                            ist.UpdateDataTable(dtRetineriDatorii)
                        Case 0
                        ' Any other type only warns the user; nothing is added to the totals.
                        Case Else
                            MsgBox("Venituri suplimentare de tipul " & drAV("xSalTipAlteVenituri_IdTip") & " nu sunt tratate. Salariat: " & nume)
                    End Select
                    ' Detail text: D112 codes 8.2 and 8.4 use the employee-facing type name, other
                    ' D112 codes use the official D112 name, and non-D112 rows use the type name.
                    ' Each row processed adds exactly one entry.
                    If IsTipCuCodD112 Then
                        If ist.getStringValue(drAV("xTipVenitD112_CodD112")) = "8.2" Then
                            sporMsg = drAV("xSalTipAlteVenituri_Denumire") & " " & val & " lei"
                        ElseIf ist.getStringValue(drAV("xTipVenitD112_CodD112")) = "8.4" Then
                            sporMsg = drAV("xSalTipAlteVenituri_Denumire") & " " & val & " lei"
                        Else
                            sporMsg = drAV("xTipVenitD112_DenumireD112") & " " & val & " lei"
                        End If
                    Else
                        sporMsg = drAV("xSalTipAlteVenituri_Denumire") & " " & val & " lei"

                    End If

                    If sporMsg <> "" Then listSporuri.Add(sporMsg)
                Catch ex As Exception
                    MsgBox(nume & ":" & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
                End Try
            Next
        End If
        '
        'Calcul spor vechime
        '
        Dim oreSpor As Integer = 0
        'intai şterg toate înregistrările existente
        SelectSql = "IdSalariat ='" & idSalariat & "' AND " &
                    "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ' A month without a MatrixPontaj row stops here with a message. Amounts already added to
        ' Sporuri stay, but SporuriDetalii remains empty and per-diem and tickets are left at 0.
        Dim dtPontaj = ist.GetFilledTable("MatrixPontaj", SelectSql)
        If dtPontaj.Rows.Count = 0 Then Return "Salariatul " & nume & " nu are pontaj."
        SelectSql = "IdSalariat ='" & idSalariat & "' AND " &
                    "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ' The bonus history rows for this employee and month are removed first, because the loop
        ' below writes them again on every run.
        Dim dtSI = New torvaTia.isDataTable("SporIstoric", SelectSql, "")
        dtSI.DeleteRows("")
        '
        Dim dtSpor = New torvaTia.isDataTable("SporTipuri", "", "")
        '
        Dim idSpor As Integer = 1
        Dim drST As DataRow
        Dim ore As Integer
        Dim det As String
        ' Bonus types with ids 1 to 5 are read from SporTipuri and matched with columns OrePont1
        ' to OrePont5 of the first pontaj row. A type with a null UM is skipped.
        Do
            drST = dtSpor.Row(idSpor)
            If Not IsDBNull(drST("UM")) Then
                ore = IIf(IsDBNull(dtPontaj.Rows(0).Item("OrePont" & idSpor)), 0, dtPontaj.Rows(0).Item("OrePont" & idSpor))
                If ore <> 0 Then
                    ' For "%" types the amount is hours × hourly rate × percent. With 10 hours, a
                    ' rate of 25 and 15%, that is 37.5; oreSpor is an Integer, so it becomes 38.
                    ' For other units the pontaj value is added directly as an amount. Both cases
                    ' store the raw pontaj value, not the amount, in the history row.
                    If drST("UM") = "%" Then
                        oreSpor += ore * vTarifOra * (drST.Item("Valoare") / 100)
                        dtSI.NewRow({"IdSalariat", "Data", "IdTipSpor", "Valoare"}, {idSalariat, intervalStat.PrimaZi, idSpor, ore}, "", "Id")
                        det = drST("Denumire") & " " & drST("Valoare") & "% x " & Format(vTarifOra, "#,###.00") & "lei x " & ore.ToString & "ore = " & CInt(ore * vTarifOra * (drST.Item("Valoare") / 100)) & "lei"
                        listSporuri.Add(det)
                    Else
                        oreSpor += ore
                        dtSI.NewRow({"IdSalariat", "Data", "IdTipSpor", "Valoare"}, {idSalariat, intervalStat.PrimaZi, idSpor, ore}, "", "Id")
                        listSporuri.Add(drST("Denumire") & " " & ore & "lei")
                    End If
                End If
            End If
            idSpor += 1
        Loop While idSpor < 6
        ' All pontaj bonuses are added to Sporuri after the extra-income bonuses summed earlier.
        drNewStat("CalculStatPlata_Sporuri") = CInt(drNewStat("CalculStatPlata_Sporuri")) + oreSpor
        ' Joins every detail entry, from both the extra-income rows and the pontaj bonuses, with
        ' ", ".
        For i As Integer = 0 To listSporuri.Count - 1
            If i = 0 Then
                drNewStat("CalculStatPlata_SporuriDetalii") = listSporuri(i)
            Else
                drNewStat("CalculStatPlata_SporuriDetalii") &= ", " & listSporuri(i)
            End If
        Next
        'Salariatul are diurna ?
        Dim dtDiurna As New DataTable("SalDiurna")
        Dim vDiurna As Double = 0
        ' Per-diem rows are matched by the month and year of DataIni only, so a trip that starts
        ' in the previous month is not counted here. Only ValImp is summed;
        ' CalculStatPlata_DiurnaImp stays at the 0 written earlier.
        SelectSql = "IdSalariat ='" & drNewStat.Item("CalculStatPlata_IdSalariat").ToString & "' AND " &
                    "MONTH(DataIni)=" & intervalStat.PrimaZi.Month & " AND " &
                    "YEAR(DataIni)=" & intervalStat.PrimaZi.Year
        ist.FillTable(dtDiurna, SelectSql, True)

        If dtDiurna.Rows.Count > 0 Then
            For Each drD As DataRow In dtDiurna.Rows
                vDiurna += CDbl(drD("ValImp"))
            Next
        End If
        drNewStat("CalculStatPlata_Diurna") = vDiurna

        '
        'Tichete Masa
        Dim dtTichete As New DataTable("SalTichete")
        SelectSql = "IdSalariat ='" & drNewStat.Item("CalculStatPlata_IdSalariat").ToString & "' AND " &
                     "Luna = '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ' Meal tickets come from a predefined query id. Only rows of type 115 are summed; any
        ' other ticket type shows a message for each row and is not counted.
        dtTichete = New torvaTia.isInterog(112833, SelectSql).ispDataTable
        Dim tichete = 0
        For Each drT As DataRow In dtTichete.Rows
            If CInt(drT("SalTichete_IdTip")) <> 115 Then
                MsgBox("Opținea Tichete Cadou, neactualizată")
            Else
                tichete += CInt(drT("SalTichete_Valoare"))
            End If
        Next
        drNewStat("CalculStatPlata_Tichete") = tichete
        Return ""
    End Function
    ''' <summary>
    ''' The advance is the RestPlata of this employee's row in the statement IdAvans. It is 0 when
    ''' there is no such row or RestPlata is null. If several rows match, the first one is used.
    ''' </summary>
    Public Sub GetAvans(ByRef drNewStat As DataRow, ByVal data As DateTime, ByVal idSalariat As Integer, ByVal IdAvans As Integer)
        drNewStat.Item("CalculStatPlata_Avans") = 0
        Dim dt As New DataTable("CalculStatPlata")
        Dim sw As String = "IdStatPlata = " & IdAvans & " And IdSalariat = " & idSalariat
        ist.FillTable(dt, sw, True)
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0).Item("RestPlata")) Then
            drNewStat.Item("CalculStatPlata_Avans") = 0
        Else
            drNewStat.Item("CalculStatPlata_Avans") = CInt(dt.Rows(0).Item("RestPlata"))
        End If
    End Sub
    ''' <summary>
    ''' Sums the occasional advances from data to the last day of data's month. data is expected to
    ''' be the first day of the month; a later day leaves out the earlier days. A zero sum leaves
    ''' the field at 0.
    ''' </summary>
    Public Sub GetAvansOcazional(ByRef drNewStat As DataRow, ByVal data As DateTime, ByVal idSalariat As Integer, ByVal IdAvans As Integer)
        drNewStat.Item("CalculStatPlata_AvansOcazional") = 0
        Dim sql As String = " SELECT SUM(Valoare) " &
                            "FROM SalAvansOcazional " &
                            " WHERE IdSalariat=" & idSalariat &
                            " And Data>='" & ist.GetDateForSQL(data, 1) & "' AND Data<='" & ist.GetDateForSQL(New Date(data.Year, data.Month, Date.DaysInMonth(data.Year, data.Month)), 1) & "'"
        Dim avansOc As Integer = ist.getIntegerValue(ist.executeScalar(sql))
        If avansOc = 0 Then Exit Sub
        drNewStat.Item("CalculStatPlata_AvansOcazional") = avansOc
    End Sub
    ''' <summary>
    ''' Counts the working days of type-1 leave that fall inside the month, then prices them by
    ''' daily rate. The rate is the higher of the current one (base salary / month working days) and
    ''' the three-month one (sum of SalTarifar / working days in the three months before). Example:
    ''' 4400 / 22 = 200 against 12000 / 63 ≈ 190.48 gives 200, so 5 days pay 1000. One fixed CIF
    ''' always uses the current rate.
    ''' </summary>
    Public Function GetCO(ByRef drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        Dim idSalariat As Integer = drNewStat.Item("CalculStatPlata_IdSalariat")
        Dim nzCO As Integer

        Dim dtCO As New DataTable("SalCO")
        Dim sw As String = "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat").ToString & " AND " &
                "IdObiectTipuri = 1 AND " &
                "DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " &
                "DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ist.FillTable(dtCO, sw, True)

        drNewStat.Item("CalculStatPlata_ZileCO") = 0
        drNewStat("CalculStatPlata_VenitCO") = 0
        If dtCO.Rows.Count = 0 Then Return ""
        For Each drCO As DataRow In dtCO.Rows
            Dim dtI As Date = drCO("DataIni")
            Dim dtF As Date = drCO("DataFinal")
            ' Each leave is clipped to the month before its working days are counted, so a leave
            ' running past the month end adds only the days up to UltimaZi.
            Dim inCO = New isDateTime(IIf(dtI < intervalStat.PrimaZi, intervalStat.PrimaZi, dtI), IIf(dtF > intervalStat.UltimaZi, intervalStat.UltimaZi, dtF))
            drNewStat("CalculStatPlata_ZileCO") = CInt(drNewStat("CalculStatPlata_ZileCO")) + inCO.NrZileLucratoare
        Next
        nzCO = drNewStat.Item("CalculStatPlata_ZileCO")
        If nzCO < 0 Then
            Return "Nr. zile CO este < 0:" & nzCO & "!"
        End If

        Dim dInterval As Date = intervalStat.PrimaZi.AddDays(-1)
        Dim dInainte_Trei_Luni As Date = intervalStat.PrimaZi.AddMonths(-3)
        Dim nzTrLuni = New isDateTime(dInainte_Trei_Luni, dInterval).NrZileLucratoare
        Dim dtTrLunaInainte As New DataTable("SalVenituriIstoric")
        sw = "IdSalariat ='" & drNewStat.Item("CalculStatPlata_IdSalariat").ToString & "' AND " &
                    "Data <= '" & ist.GetDateForSQL(dInterval, 1) & "' AND " &
                    "Data >= '" & ist.GetDateForSQL(dInainte_Trei_Luni, 1) & "'"
        ist.FillTable(dtTrLunaInainte, sw, True)
        'Baza pentru co 
        If dtTrLunaInainte.Rows.Count > 3 Then Return "istoric 3 luni are înregistrări duplicate!"

        Dim val3LuniInainteActual As Decimal = CInt(drNewStat.Item("CalculStatPlata_SalariuIncadrare")) / intervalStat.NrZileLucratoare
        Dim val3luni As Decimal = New Decimal(0)
        For Each drIstoric As DataRow In dtTrLunaInainte.Rows
            val3luni += CInt(drIstoric("SalTarifar"))
        Next
        ' The divisor is always the full three-month working-day count. With only one month of
        ' history, the average is about a third of the real one, so the current rate wins.
        val3luni /= nzTrLuni
        If val3LuniInainteActual > val3luni OrElse ISS.CIF = 1955979 Then
            drNewStat.Item("CalculStatPlata_VenitCO") = val3LuniInainteActual * nzCO
        Else
            drNewStat.Item("CalculStatPlata_VenitCO") = val3luni * nzCO
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Same rate rule as GetCO for a caller that already knows the day count and salary. It writes
    ''' nothing to a statement row and returns -1 instead of a message when more than three history
    ''' rows are found.
    ''' </summary>
    Public Function GetVenitCO(ByVal idSalariat As Integer, ByVal intervalLuna As isDateTime, ByVal nrZileCO As Integer, ByVal salariuIncadrare As Integer) As Decimal
        'calculeaza venitul pentru co in baza istoricului
        Dim dInterval As Date = intervalLuna.PrimaZi.AddDays(-1)
        Dim dInainte_Trei_Luni As Date = intervalLuna.PrimaZi.AddMonths(-3)
        Dim nzTrLuni = New isDateTime(dInainte_Trei_Luni, dInterval).NrZileLucratoare
        Dim dtTrLunaInainte As New DataTable("SalVenituriIstoric")
        Dim sw = "IdSalariat =" & idSalariat & "  AND " &
                    "Data <= '" & ist.GetDateForSQL(dInterval, 1) & "' " &
                    " AND Data >= '" & ist.GetDateForSQL(dInainte_Trei_Luni, 1) & "'"
        ist.FillTable(dtTrLunaInainte, sw, True)
        'Baza pentru co 
        If dtTrLunaInainte.Rows.Count > 3 Then Return -1

        Dim val3LuniInainteActual As Decimal = salariuIncadrare / intervalLuna.NrZileLucratoare
        Dim val3luni As Decimal = New Decimal(0)
        For Each drIstoric As DataRow In dtTrLunaInainte.Rows
            val3luni += CInt(drIstoric("SalTarifar"))
        Next
        val3luni /= nzTrLuni
        If val3LuniInainteActual > val3luni OrElse ISS.CIF = 1955979 Then
            Return val3LuniInainteActual * nrZileCO
        Else
            Return val3luni * nrZileCO
        End If
    End Function
    ''' <summary>
    ''' Counts the working days of type-8 leave in the month, like GetCO. They are priced only at
    ''' the current daily rate (base salary / month working days), without the three-month history.
    ''' </summary>
    Public Function GetCP(ByRef drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        Dim idSalariat As Integer = drNewStat.Item("CalculStatPlata_IdSalariat")
        Dim dataStat As Date = intervalStat.PrimaZi

        Dim nzCP As Integer
        Dim dtCO As New DataTable("SalCO")
        Dim sw As String = "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat").ToString & " AND " &
                "IdObiectTipuri = 8 AND " &
                "DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " &
                "DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ist.FillTable(dtCO, sw, True)

        drNewStat.Item("CalculStatPlata_ZileCP") = 0
        drNewStat("CalculStatPlata_VenitCP") = 0
        If dtCO.Rows.Count = 0 Then Return ""
        For Each drCO As DataRow In dtCO.Rows
            Dim dtI As Date = drCO("DataIni")
            Dim dtF As Date = drCO("DataFinal")
            Dim inCP = New isDateTime(IIf(dtI < intervalStat.PrimaZi, intervalStat.PrimaZi, dtI), IIf(dtF > intervalStat.UltimaZi, intervalStat.UltimaZi, dtF))
            drNewStat("CalculStatPlata_ZileCP") = CInt(drNewStat("CalculStatPlata_ZileCP")) + inCP.NrZileLucratoare
        Next
        nzCP = drNewStat.Item("CalculStatPlata_ZileCP")
        If nzCP < 0 Then
            Return "Nr. zile CP este < 0:" & nzCP & "!"
        End If
        ' GetParamFisc on a separate instance reloads the shared ISS.ParamFisc for this month as a
        ' side effect. This object's own fields are not changed.
        Dim sc = New isComune
        sc.GetParamFisc(intervalStat.PrimaZi)
        'Baza pentru co
        Dim val3LuniInainteActual As Decimal = CInt(drNewStat.Item("CalculStatPlata_SalariuIncadrare")) / intervalStat.NrZileLucratoare
        drNewStat("CalculStatPlata_VenitCP") = val3LuniInainteActual * nzCP

        Return ""
    End Function
    ''' <summary>
    ''' Counts the working days of leave of types 2 and 7 inside the month into NrZileCFS and
    ''' NrZileNM respectively. Both are zeroed first, so a month with no rows reports 0.
    ''' </summary>
    Public Function GetCFS_NM(ByRef drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        Dim dtCO As New DataTable("SalCO")
        Dim sw As String = "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat").ToString & " AND " &
                "(IdObiectTipuri = 2 OR IdObiectTipuri = 7) AND " &
                "DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " &
                "DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ist.FillTable(dtCO, sw, True)

        drNewStat.Item("CalculStatPlata_NrZileCFS") = 0
        drNewStat.Item("CalculStatPlata_NrZileNM") = 0

        If dtCO.Rows.Count = 0 Then
            Return ""
        End If

        For Each drCO As DataRow In dtCO.Rows
            Dim dtI As Date = drCO("DataIni")
            Dim dtF As Date = drCO("DataFinal")
            Dim inCP = New isDateTime(IIf(dtI < intervalStat.PrimaZi, intervalStat.PrimaZi, dtI), IIf(dtF > intervalStat.UltimaZi, intervalStat.UltimaZi, dtF))
            Select Case drCO("IdObiectTipuri")
                Case 2
                    drNewStat("CalculStatPlata_NrZileCFS") = CInt(drNewStat("CalculStatPlata_NrZileCFS")) + inCP.NrZileLucratoare
                Case 7
                    drNewStat("CalculStatPlata_NrZileNM") = CInt(drNewStat("CalculStatPlata_NrZileNM")) + inCP.NrZileLucratoare
            End Select
        Next
        If drNewStat.Item("CalculStatPlata_NrZileCFS") < 0 Then
            Return "Nr. zile CFS este < 0: (" & drNewStat("CalculStatPlata_NrZileCFS") & ")!"
        ElseIf drNewStat.Item("CalculStatPlata_NrZileNM") < 0 Then
            Return "Nr. zile NM este < 0: (" & drNewStat("CalculStatPlata_NrZileNM") & ")!"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Counts the working days of type-4 leave inside the month into NrZileCCC. No income is
    ''' calculated here.
    ''' </summary>
    Public Function GetCCC(ByRef drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        Dim dtCO As New DataTable("SalCO")
        Dim sw As String = "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat").ToString & " AND " &
                "IdObiectTipuri = 4 AND " &
                "DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " &
                "DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ist.FillTable(dtCO, sw, True)

        drNewStat.Item("CalculStatPlata_NrZileCCC") = 0

        If dtCO.Rows.Count = 0 Then
            Return ""
        End If

        For Each drCO As DataRow In dtCO.Rows
            Dim dtI As Date = drCO("DataIni")
            Dim dtF As Date = drCO("DataFinal")
            Dim inCP = New isDateTime(IIf(dtI < intervalStat.PrimaZi, intervalStat.PrimaZi, dtI), IIf(dtF > intervalStat.UltimaZi, intervalStat.UltimaZi, dtF))
            drNewStat("CalculStatPlata_NrZileCCC") = CInt(drNewStat("CalculStatPlata_NrZileCCC")) + inCP.NrZileLucratoare
        Next
        Dim nz As Integer = drNewStat.Item("CalculStatPlata_NrZileCCC")
        If nz < 0 Then
            Return "Nr. zile CCC este < 0: (" & nz & ")!"
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Counts the working days of type-5 leave in the month and pays 75% of them. The daily rate is
    ''' the lower of the current one and the average gross salary (pSalMediuBrut) / month working
    ''' days; Fix drops the fraction. Example: min(6000 / 20, 5000 / 20) = 250, so 4 days give 250 ×
    ''' 4 × 0.75 = 750.
    ''' </summary>
    Friend Function GetST(ByVal drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        Dim dtCO As New DataTable("SalCO")
        Dim sw As String = "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat").ToString & " AND " &
                "IdObiectTipuri = 5 AND " &
                "DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " &
                "DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ist.FillTable(dtCO, sw, True)

        drNewStat.Item("CalculStatPlata_NrZileSTC") = 0
        drNewStat.Item("CalculStatPlata_VenitSTC") = 0

        If dtCO.Rows.Count = 0 Then
            Return ""
        End If

        For Each drCO As DataRow In dtCO.Rows
            Dim dtI As Date = drCO("DataIni")
            Dim dtF As Date = drCO("DataFinal")
            Dim inCP = New isDateTime(IIf(dtI < intervalStat.PrimaZi, intervalStat.PrimaZi, dtI), IIf(dtF > intervalStat.UltimaZi, intervalStat.UltimaZi, dtF))
            drNewStat("CalculStatPlata_NrZileSTC") = CInt(drNewStat("CalculStatPlata_NrZileSTC")) + inCP.NrZileLucratoare
        Next
        Dim nz As Integer = drNewStat.Item("CalculStatPlata_NrZileSTC")
        If nz < 0 Then
            Return "Nr. zile STC este < 0: (" & nz & ")!"
        Else
            Dim sc = New isComune
            ' The average gross salary must be the one valid for this month, so the fiscal
            ' parameters are loaded on a fresh instance. This also replaces the shared
            ' ISS.ParamFisc.
            sc.GetParamFisc(intervalStat.PrimaZi)
            'Baza pentru co
            Dim val3LuniInainteActual As New Decimal(CInt(drNewStat.Item("CalculStatPlata_SalariuIncadrare")) / intervalStat.NrZileLucratoare)
            Dim valSMediu As New Decimal(sc.pSalMediuBrut / intervalStat.NrZileLucratoare)
            drNewStat("CalculStatPlata_VenitSTC") = Fix(IIf(val3LuniInainteActual <= valSMediu, val3LuniInainteActual * nz, valSMediu * nz) * 0.75)
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Same calculation as GetST, applied to type-6 leave and written to the LSC columns.
    ''' </summary>
    Friend Function GetLSC(ByVal drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        Dim dtCO As New DataTable("SalCO")
        Dim sw As String = "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat").ToString & " AND " &
                "IdObiectTipuri = 6 AND " &
                "DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " &
                "DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ist.FillTable(dtCO, sw, True)

        drNewStat.Item("CalculStatPlata_NrZileLSC") = 0
        drNewStat.Item("CalculStatPlata_VenitLSC") = 0

        If dtCO.Rows.Count = 0 Then
            Return ""
        End If

        For Each drCO As DataRow In dtCO.Rows
            Dim dtI As Date = drCO("DataIni")
            Dim dtF As Date = drCO("DataFinal")
            Dim inCP = New isDateTime(IIf(dtI < intervalStat.PrimaZi, intervalStat.PrimaZi, dtI), IIf(dtF > intervalStat.UltimaZi, intervalStat.UltimaZi, dtF))
            drNewStat("CalculStatPlata_NrZileLSC") = CInt(drNewStat("CalculStatPlata_NrZileLSC")) + inCP.NrZileLucratoare
        Next
        Dim nz As Integer = drNewStat.Item("CalculStatPlata_NrZileLSC")
        If nz < 0 Then
            Return "Nr. zile LSC este < 0: (" & nz & ")!"
        Else
            Dim sc = New isComune
            sc.GetParamFisc(intervalStat.PrimaZi)
            'Baza pentru co
            Dim val3LuniInainteActual As New Decimal(CInt(drNewStat.Item("CalculStatPlata_SalariuIncadrare")) / intervalStat.NrZileLucratoare)
            Dim valSMediu As New Decimal(sc.pSalMediuBrut / intervalStat.NrZileLucratoare)
            drNewStat("CalculStatPlata_VenitLSC") = Fix(IIf(val3LuniInainteActual <= valSMediu, val3LuniInainteActual * nz, valSMediu * nz) * 0.75)
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Counts the working days of types 9 and 10 in the month into ZileDetasareD1 and
    ''' ZileDetasareD2. Only day counts are produced.
    ''' </summary>
    Friend Function GetDetasari(ByVal drNewStat As DataRow, ByVal intervalStat As isDateTime) As String
        Dim dtCO As New DataTable("SalCO")
        Dim sw As String = "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat").ToString & " AND " & _
                "IdObiectTipuri IN (9,10) " & _
                " AND DataIni <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "' AND " & _
                "DataFinal >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "'"
        ist.FillTable(dtCO, sw, True)

        drNewStat.Item("CalculStatPlata_ZileDetasareD1") = 0
        drNewStat("CalculStatPlata_ZileDetasareD2") = 0

        If dtCO.Rows.Count = 0 Then Return ""
        For Each drCO As DataRow In dtCO.Rows
            Dim dtI As Date = drCO("DataIni")
            Dim dtF As Date = drCO("DataFinal")
            Dim inCD = New isDateTime(IIf(dtI < intervalStat.PrimaZi, intervalStat.PrimaZi, dtI), IIf(dtF > intervalStat.UltimaZi, intervalStat.UltimaZi, dtF))
            Select Case drCO("IdObiectTipuri")
                Case 9
                    drNewStat("CalculStatPlata_ZileDetasareD1") = CInt(drNewStat("CalculStatPlata_ZileDetasareD1")) + inCD.NrZileLucratoare
                Case 10
                    drNewStat("CalculStatPlata_ZileDetasareD2") = CInt(drNewStat("CalculStatPlata_ZileDetasareD2")) + inCD.NrZileLucratoare
            End Select
        Next
        Return ""
    End Function
    Public Sub CalculSalCoDrepturi()
        CalculSalCoDrepturi(Nothing)
    End Sub
    ''' <summary>
    ''' For each employee and each year from the start year to the current one, this recomputes the
    ''' leave entitlement, the leave days taken and the unpaid-leave days, and upserts one
    ''' SalCoDrepturi row. Each year's remaining balance is carried into the next year. All changes
    ''' are saved in one UpdateDataTable call at the end.
    ''' </summary>
    Public Sub CalculSalCoDrepturi(progressBar As ToolStripProgressBar)
        ' A throwaway progress bar lets the code below update it without checking for Nothing.
        If progressBar Is Nothing Then progressBar = New ToolStripProgressBar
        Dim anInceput As Integer
        ' The start year is the current year when there are no statements yet, and otherwise the
        ' year of the date that ExecuteScalarSQL returns for dataStat. Earlier years are not
        ' recalculated.
        If ist.GetFilledTable("StatePlata", "").Rows.Count = 0 Then
            anInceput = Date.Today.Year
        Else
            anInceput = CDate(ist.ExecuteScalarSQL("StatePlata", 2, "dataStat", "")).Year
        End If
        Dim dtCM = New DataTable("ContractM")
        ist.FillTable(dtCM, "", True)
        Dim dtSC = New DataTable("SalCO")
        ist.FillTable(dtSC, "", True)
        Dim dtDR = New DataTable("SalCoDrepturi")
        ist.FillTable(dtDR, "", True)
        Dim dtSalariat = New DataTable("Salariat")
        ist.FillTable(dtSalariat, "", True)
        progressBar.Value = 0
        progressBar.Maximum = dtSalariat.Rows.Count
        progressBar.Visible = True
        For Each drSalariat As DataRow In dtSalariat.Rows
            progressBar.Increment(1)
            Dim IdSalariat As Integer = drSalariat("Id")
            ' -1000 means no balance has been computed yet for this employee; it is reset for each
            ' employee.
            Dim nr_Rest As Integer = -1000
            For an = anInceput To Date.Today.Year
                Dim p As Date = CType("#1/1/" & an & "#", Date)
                Dim d As Date = p.AddYears(1).AddDays(-1)
                Dim nr_zile_lav_an = New isDateTime(p, d).NrZileLucratoare
                Dim TotalDrNormat As Integer = 0

                Dim nrZOnorate As Integer = 0
                Dim nrZEfectuat As Integer = 0
                Dim nr_CFS As Integer = 0
                Dim nCOlun As Double = 0
                'Cauta contract modificat
                Dim drs = dtCM.Select("IdSalariat=" & IdSalariat & " AND IdTipClauzaCM < 63" &
                                        " AND DataIni <= #12/31/" & an & "#" &
                                        " AND (DataFinal >= #1/1/" & an & "# OR DataFinal IS NULL)", "DataIni ASC")
                ' Entitlement is prorated per contract: ZileCO × working days covered ÷ working
                ' days in the year. The contract is clipped to the year, and an end date in a
                ' later year counts as year end. For example, 21 × 126 / 252 = 10.5 before RotRON
                ' rounds the yearly total.
                For Each drContract In drs
                    Dim nrz As Integer
                    'Calculez drepturile actuale
                    Dim d_ini As Date = If(CDate(drContract("DataIni")).Year < an, p, CDate(drContract("DataIni")))
                    Dim d_fin As Date
                    If Not IsDBNull(drContract("DataFinal")) AndAlso CDate(drContract("DataFinal")).Year <= an Then
                        d_fin = drContract("DataFinal")
                    Else
                        d_fin = d
                    End If
                    nrz = New isDateTime(d_ini, d_fin).NrZileLucratoare
                    nCOlun += (CInt(drContract("ZileCO")) / nr_zile_lav_an) * nrz
                Next
                nrZOnorate = ist.RotRON(nCOlun)
                'Calculez Efectuat
                Dim drsSC = dtSC.Select("IdSalariat=" & IdSalariat &
                                        " AND DataIni <= #12/31/" & an & "#" &
                                        " AND DataFinal >= #1/1/" & an & "#", "DataIni ASC")
                ' Leave types 1 and 3 count as days taken and type 2 as unpaid leave, using the
                ' stored nrZileLucr. A leave that overlaps two years is counted in full in each
                ' year.
                For Each drSCO In drsSC
                    If CInt(drSCO("idObiectTipuri")) = 1 Or
                       CInt(drSCO("idObiectTipuri")) = 3 Then
                        nrZEfectuat += CInt(drSCO("nrZileLucr"))
                    ElseIf CInt(drSCO("idObiectTipuri")) = 2 Then
                        nr_CFS += CInt(drSCO("nrZileLucr"))
                    End If
                Next
                'Trec in tabela Drepturi CO
                Dim drsSCo = dtDR.Select("IdSalariat=" & IdSalariat & " AND Anul=" & an)
                Dim dr As DataRow = Nothing

                ' An existing row is updated only while there is some entitlement.
                ' ReportAnAnterior is replaced by the previous year's remaining balance when one
                ' was computed in this run, and kept otherwise. Example: 21 entitled + 3 carried −
                ' 20 taken gives a total of 24 and a remainder of 4, which becomes the next year's
                ' carry-over. With no entitlement the row is deleted.
                If drsSCo.Length = 1 Then
                    If nrZOnorate > 0 Then
                        drsSCo(0).Item("DrepturiNormate") = nrZOnorate
                        drsSCo(0).Item("Efectuat") = nrZEfectuat
                        drsSCo(0).Item("CFS") = nr_CFS
                        If nr_Rest > -1000 Then drsSCo(0).Item("ReportAnAnterior") = nr_Rest
                        Dim report_ant As Integer = 0
                        If Not IsDBNull(drsSCo(0).Item("ReportAnAnterior")) Then report_ant = drsSCo(0).Item("ReportAnAnterior")
                        drsSCo(0).Item("TotalDrNormat") = nrZOnorate + report_ant
                        drsSCo(0).Item("RestNormat") = nrZOnorate + report_ant - nrZEfectuat
                        nr_Rest = drsSCo(0).Item("RestNormat")
                        dr = drsSCo(0)
                    Else
                        drsSCo(0).Delete()
                    End If
                ElseIf drsSCo.Length = 0 And nrZOnorate > 0 Then
                    dr = dtDR.NewRow
                    dr.Item("Id") = ist.GetNewId("SalCoDrepturi")
                    dr.Item("IdSalariat") = IdSalariat
                    dr.Item("Anul") = an
                    dr.Item("DrepturiNormate") = nrZOnorate
                    dr.Item("Efectuat") = nrZEfectuat
                    dr.Item("CFS") = nr_CFS
                    dr.Item("TotalDrNormat") = nrZOnorate
                    dr.Item("RestNormat") = nrZOnorate - nrZEfectuat
                    dtDR.Rows.Add(dr)
                ElseIf drsSCo.Length > 0 Then
                    MsgBox("înregistrări multimple (" & drsSCo.Length & ") în SalCoDrepturi " & drSalariat.Item("Nume").ToString & " " & drSalariat.Item("Prenume").ToString & " în anul " & an)
                End If
            Next
        Next
        ist.UpdateDataTable(dtDR)
        progressBar.Visible = False
    End Sub
    ''' <summary>
    ''' Sums the month's medical certificates into drNewStat and returns a List(Of Integer) of the
    ''' day-of-month numbers they cover, with -1 added once for each invalid certificate. Because no
    ''' return type is declared, it can also return a message string (missing initial-certificate
    ''' reference) or Nothing (exception), so callers must check what they got.
    ''' </summary>
    Public Function GetCMedical(ByRef drNewStat As DataRow, ByVal intervalStat As isDateTime)
        'calculul Statului de plată pentru a gasi toate modificările /concetările pentru luna
        'Pontaj coduri ore in baza SalTipOre si la calculul statului de plata
        Dim listZileCM As New List(Of Integer)
        Dim dtCM As New DataTable("ConcediiMedicale")
        Dim nzCM As Double
        Dim nzSocS, nzSocF, IndS, IndF, IndF18, aSOMAJcm As Double, aCASScm, sCASScm As Double, sSOMAJcm As Double, BazaCAScm As Double, BazaCAMcm As Double, BazaCFAMBPcm As Double
        Dim sCCIASScm, sCFGCScm, sCFAMBPcm As Double
        Dim nCLqi As Integer = 0, nCLa1 As Integer = 0, nCL18 As Integer = 0, nCLin18 As Integer = 0, nCLftme As Integer = 0, nCM18 As Integer = 0, nCaM As Integer = 0, nCLrn As Integer = 0
        Dim dsLqiS As Integer = 0, dsLqiF As Integer = 0, dsCLa1S As Integer = 0, dsCLa1F As Integer = 0
        Dim ds1318S As Integer = 0, ds1318F As Integer = 0, dsftmeS As Integer = 0, dsftmeF As Integer = 0
        Dim ds18S As Integer = 0, ds18F As Integer = 0, dsM18s As Integer = 0, dsM18f As Integer = 0
        Dim dsMS As Integer = 0, dsMF As Integer = 0
        Dim IndLqiS As Integer = 0, IndLqiF As Integer = 0, IndCLa1S As Integer = 0, IndCLa1F As Integer = 0
        Dim Ind1318S As Integer = 0, Ind1318F As Integer = 0, IndftmeS As Integer = 0, IndftmeF As Integer = 0
        Dim Ind18S As Integer = 0, Ind18F As Integer = 0, IndM18s As Integer = 0, IndM18f As Integer = 0
        Dim IndMS As Integer = 0, IndMF As Integer = 0
        Dim dsLrnS As Integer = 0, dsLrnF As Integer = 0, IndLrnS As Integer = 0, IndLrnF As Integer = 0

        ' Only certificates lying entirely inside the month are loaded; one that starts before or
        ' ends after it is not counted.
        Dim sql = "IdSalariat ='" & drNewStat("CalculStatPlata_IdSalariat").ToString & "' AND " &
            "DataStart >= '" & ist.GetDateForSQL(intervalStat.PrimaZi, 1) & "' AND " &
            "DataStop <= '" & ist.GetDateForSQL(intervalStat.UltimaZi, 1) & "'"

        ist.FillTable(dtCM, sql, True)
        ' exceptieOUG8 starts False and becomes True once any certificate qualifies. After that,
        ' the initial-certificate lookup and validation are skipped for the remaining
        ' certificates.
        drNewStat("CalculStatPlata_exceptieOUG8") = False
        Dim dtConcedii As DataTable = Nothing
        If dtCM.Rows.Count > 0 Then
            For Each drCM As DataRow In dtCM.Rows
                Try
                    ' An invalid certificate is only marked by -1 in the day list; its days and
                    ' amounts are still added to the totals.
                    If Not CBool(drCM.Item("Valid")) Then
                        listZileCM.Add(-1)
                    End If

                    nzCM = nzCM + CDbl(drCM.Item("NrZileS")) + CDbl(drCM.Item("NrZileF"))
                    nzSocS += CInt(drCM.Item("NrZileS"))
                    nzSocF += CInt(drCM.Item("NrZileF"))
                    IndS += CDbl(drCM.Item("IndS"))
                    IndF += CDbl(drCM.Item("IndF"))
                    aSOMAJcm += CDbl(drCM.Item("aSOMAJcm"))
                    aCASScm += CDbl(drCM.Item("aCASScm"))
                    sCASScm += CDbl(drCM.Item("sCASScm"))
                    sSOMAJcm += CDbl(drCM.Item("sSOMAJcm"))
                    sCCIASScm += CDbl(drCM.Item("sCCIASScm"))
                    sCFGCScm += CDbl(drCM.Item("sCFGCScm"))
                    sCFAMBPcm += CDbl(drCM.Item("sCFAMBPcm"))
                    BazaCAScm += CDbl(drCM.Item("BazaCAScm"))

                    If Not drNewStat.Item("CalculStatPlata_exceptieOUG8") Then
                        ' All of the employee's certificates are loaded once, and only when
                        ' needed, so that continuation certificates can find their initial one.
                        If IsNothing(dtConcedii) Then
                            dtConcedii = ist.GetFilledTable("ConcediiMedicale", "IdSalariat =" & drNewStat("CalculStatPlata_IdSalariat"))
                        End If
                        Dim sDataInceput As Date = Nothing
                        ' An IdCertificatInitial of 0 means the certificate is itself the first
                        ' one, so its own start date is the original start. Otherwise the original
                        ' start is taken from the certificate matching SerieCMIni and NumarCMIni.
                        ' If the reference is empty or not found, the method returns a message and
                        ' discards everything summed so far.
                        If drCM.Item("IdCertificatInitial") = 0 Then
                            sDataInceput = drCM.Item("DataStart")
                        Else
                            If IsDBNull(drCM.Item("SerieCMIni")) OrElse drCM.Item("SerieCMIni") = "" Then
                                Return drNewStat("CalculStatPlata_Denumire") & ":" & vbCrLf & "Pentru certificatele ''In continuare'' trebuie completate referinta la certficiatele initiale"
                            Else
                                Dim serieCM As String = drCM("SerieCMIni")
                                Dim numarCM As String = drCM("NumarCMIni")
                                Dim cara() As DataRow = dtConcedii.Select("Serie= '" & serieCM & "' " & " and Numar=" & numarCM, "")
                                If cara.Length > 0 Then
                                    sDataInceput = cara(0)("DataStart")
                                Else
                                    Return drNewStat("CalculStatPlata_Denumire") & ":" & vbCrLf & "Certificatul initial " & serieCM & "/" & numarCM & " nu se gaseste in lista de certficiatele initiale ale salariatului "
                                End If
                            End If
                        End If
                        Dim dataInceput As Date = drCM.Item("DataStart")
                        Dim idConceiMedical As Integer = drCM.Item("IdTipConcediuMedical")

                        ' Types 8, 9 and 15 use the later cut-off; every other type uses the earlier
                        ' one.
                        If {8, 9, 15}.Contains(idConceiMedical) Then
                            ' The flag is set when the certificate starts inside the fixed window
                            ' or when its original start is before the cut-off. Continuation
                            ' certificates therefore qualify through their initial certificate's
                            ' date.
                            If (dataInceput >= ist.GetData(1, 1, 2018) And dataInceput <= ist.GetData(30, 9, 2018)) Or
                            (sDataInceput < ist.GetData(1, 10, 2018)) Then
                                drNewStat("CalculStatPlata_exceptieOUG8") = True
                            End If
                        Else
                            If (dataInceput >= ist.GetData(1, 1, 2018) And dataInceput <= ist.GetData(30, 6, 2018)) Or
                            (sDataInceput < ist.GetData(1, 7, 2018)) Then
                                drNewStat("CalculStatPlata_exceptieOUG8") = True
                            End If
                        End If
                    End If

                    ' A null BazaCAMcm is replaced with 0 in the loaded row before summing.
                    ' BazaCFAMBPcm has no such guard, so a null there throws and goes to the
                    ' Catch.
                    If drCM("BazaCAMcm") Is DBNull.Value Then drCM("BazaCAMcm") = 0

                    BazaCAMcm += CDbl(drCM("BazaCAMcm"))
                    BazaCFAMBPcm += CDbl(drCM("BazaCFAMBPcm"))
                    ' Adds every calendar day from DataStart to DataStop inclusive; a certificate
                    ' from the 3rd to the 5th adds 3, 4 and 5. Only day numbers are stored, so
                    ' overlapping certificates repeat a day.
                    Dim i As Date = drCM("DataStart")
                    Dim dEm As Date = drCM("DataEmitere")
                    While i <= CDate(drCM("DataStop"))
                        listZileCM.Add(i.Day)
                        i = i.AddDays(1)
                    End While

                    Dim nz As Integer = CInt(drCM.Item("NrZileF")) + CInt(drCM.Item("NrZileS"))

                    ' Splits days and amounts into the per-type buckets reported below. Type 7 is
                    ' counted both in its own bucket and in the "18" bucket. Types 5 and 51 go to
                    ' the M bucket only when the issue date is on the required side of their fixed
                    ' date, and always to M18. Unlisted types fall into M18.
                    Select Case CInt(drCM.Item("IdTipConcediuMedical"))
                        Case 7
                            dsLqiS += CInt(drCM.Item("NrZileS"))
                            dsLqiF += CInt(drCM.Item("NrZileF"))
                            IndLqiS += CInt(drCM.Item("IndS"))
                            IndLqiF += CInt(drCM.Item("IndF"))
                            nCLqi += 1
                            ds18S += CInt(drCM.Item("NrZileS"))
                            ds18F += CInt(drCM.Item("NrZileF"))
                            Ind18S += CInt(drCM.Item("IndS"))
                            Ind18F += CInt(drCM.Item("IndF"))
                            nCL18 += 1
                        Case 10
                            ds18S += CInt(drCM.Item("NrZileS"))
                            ds18F += CInt(drCM.Item("NrZileF"))
                            Ind18S += CInt(drCM.Item("IndS"))
                            Ind18F += CInt(drCM.Item("IndF"))
                            nCL18 += 1
                        Case 8
                            ds1318S += CInt(drCM.Item("NrZileS"))
                            ds1318F += CInt(drCM.Item("NrZileF"))
                            Ind1318S += CInt(drCM.Item("IndS"))
                            Ind1318F += CInt(drCM.Item("IndF"))
                            IndF18 += CInt(drCM.Item("IndF"))
                            nCLin18 += 1
                        Case 9
                            dsCLa1S += CInt(drCM.Item("NrZileS"))
                            dsCLa1F += CInt(drCM.Item("NrZileF"))
                            IndCLa1S += CInt(drCM.Item("IndS"))
                            IndCLa1F += CInt(drCM.Item("IndF"))
                            nCLa1 += 1
                        Case 15
                            dsftmeS += CInt(drCM.Item("NrZileS"))
                            dsftmeF += CInt(drCM.Item("NrZileF"))
                            IndftmeS += CInt(drCM.Item("IndS"))
                            IndftmeF += CInt(drCM.Item("IndF"))
                            nCLftme += 1

                        Case 17
                            dsLrnS += CInt(drCM.Item("NrZileS"))
                            dsLrnF += CInt(drCM.Item("NrZileF"))
                            IndLrnS += CInt(drCM.Item("IndS"))
                            IndLrnF += CInt(drCM.Item("IndF"))
                            nCLrn += 1

                        Case 5
                            If CInt(drCM.Item("CodDoi")) = 35 AndAlso dEm <= New Date(2020, 11, 2) Then
                                dsMS += CInt(drCM.Item("NrZileS"))
                                dsMF += CInt(drCM.Item("NrZileF"))
                                IndMS += CInt(drCM.Item("IndS"))
                                IndMF += CInt(drCM.Item("IndF"))
                                nCaM += 1
                            End If
                            dsM18s += CInt(drCM.Item("NrZileS"))
                            dsM18f += CInt(drCM.Item("NrZileF"))
                            IndM18s += CInt(drCM.Item("IndS"))
                            IndM18f += CInt(drCM.Item("IndF"))
                            nCM18 += 1
                        Case 51 'u.m. Decizia din 30.10.2020: corecție venit zilnric în condițiile transmiterii CTi cu cod 01-LM >  01-IT în CAS-7 și 
                            If dEm >= New Date(2020, 10, 30) Then
                                dsMS += CInt(drCM.Item("NrZileS"))
                                dsMF += CInt(drCM.Item("NrZileF"))
                                IndMS += CInt(drCM.Item("IndS"))
                                IndMF += CInt(drCM.Item("IndF"))
                                nCaM += 1
                            End If
                            dsM18s += CInt(drCM.Item("NrZileS"))
                            dsM18f += CInt(drCM.Item("NrZileF"))
                            IndM18s += CInt(drCM.Item("IndS"))
                            IndM18f += CInt(drCM.Item("IndF"))
                            nCM18 += 1
                        Case 6, 12, 13, 14, 16
                            dsM18s += CInt(drCM.Item("NrZileS"))
                            dsM18f += CInt(drCM.Item("NrZileF"))
                            IndM18s += CInt(drCM.Item("IndS"))
                            IndM18f += CInt(drCM.Item("IndF"))
                            nCM18 += 1
                        Case 11 'Încetare CIM
                            ' Continue For skips only the bucket counting. This certificate's days
                            ' and amounts were already added to the totals above.
                            Continue For
                        Case 91, 92
                            dsCLa1S += CInt(drCM.Item("NrZileS"))
                            dsCLa1F += CInt(drCM.Item("NrZileF"))
                            IndCLa1S += CInt(drCM.Item("IndS"))
                            IndCLa1F += CInt(drCM.Item("IndF"))
                            nCLa1 += 1
                        Case Else
                            dsM18s += CInt(drCM.Item("NrZileS"))
                            dsM18f += CInt(drCM.Item("NrZileF"))
                            IndM18s += CInt(drCM.Item("IndS"))
                            IndM18f += CInt(drCM.Item("IndF"))
                            nCM18 += 1

                    End Select
                Catch ex As Exception
                    ist.msgErrEx(ex, MethodBase.GetCurrentMethod)
                    Return Nothing
                End Try
            Next

        End If
        ' Totals are written even when no certificate was found, so the fields are reset to 0 for
        ' an empty month. IndNoIPV receives only the IndF of type-8 certificates.
        drNewStat.Item("CalculStatPlata_ZileCM") = nzCM
        drNewStat.Item("CalculStatPlata_NrZileS") = nzSocS
        drNewStat.Item("CalculStatPlata_NrZileF") = nzSocF
        drNewStat.Item("CalculStatPlata_IndS") = IndS
        drNewStat.Item("CalculStatPlata_IndF") = IndF
        drNewStat.Item("CalculStatPlata_aSOMAJcm") = aSOMAJcm
        drNewStat.Item("CalculStatPlata_aCASScm") = aCASScm
        drNewStat.Item("CalculStatPlata_sCASScm") = sCASScm
        drNewStat.Item("CalculStatPlata_sSOMAJcm") = sSOMAJcm
        drNewStat.Item("CalculStatPlata_sCCIASScm") = sCCIASScm
        drNewStat.Item("CalculStatPlata_sCFGCScm") = sCFGCScm
        drNewStat.Item("CalculStatPlata_sCFAMBPcm") = sCFAMBPcm
        drNewStat.Item("CalculStatPlata_IndNoIPV") = IndF18
        drNewStat.Item("CalculStatPlata_BazaCAScm") = BazaCAScm
        drNewStat.Item("CalculStatPlata_BazaCAMcm") = BazaCAMcm
        drNewStat.Item("CalculStatPlata_BazaCFAMBPcm") = ist.RotRON(BazaCFAMBPcm)

        ' Each field holds eight space-separated values in a fixed order: M18, 18, 1318, CLa1,
        ' ftme, M, Lqi, Lrn. NrZileTipCMs/f receive the Ind sums and IndTipCMs/f receive the day
        ' sums, so readers must use the same positions and this same assignment.
        drNewStat("CalculStatPlata_NrCazuriTipCM") = nCM18 & " " & nCL18 & " " & nCLin18 & " " & nCLa1 & " " & nCLftme & " " & nCaM & " " & nCLqi & " " & nCLrn
        drNewStat("CalculStatPlata_NrZileTipCMs") = IndM18s & " " & Ind18S & " " & Ind1318S & " " & IndCLa1S & " " & IndftmeS & " " & IndMS & " " & IndLqiS & " " & IndLrnS
        drNewStat("CalculStatPlata_NrZileTipCMf") = IndM18f & " " & Ind18F & " " & Ind1318F & " " & IndCLa1F & " " & IndftmeF & " " & IndMF & " " & IndLqiF & " " & IndLrnF
        drNewStat("CalculStatPlata_IndTipCMs") = dsM18s & " " & ds18S & " " & ds1318S & " " & dsCLa1S & " " & dsftmeS & " " & dsMS & " " & dsLqiS & " " & dsLrnS
        drNewStat("CalculStatPlata_IndTipCMf") = dsM18f & " " & ds18F & " " & ds1318F & " " & dsCLa1F & " " & dsftmeF & " " & dsMF & " " & dsLqiF & " " & dsLrnF

        Return listZileCM
    End Function


End Class
End Namespace
