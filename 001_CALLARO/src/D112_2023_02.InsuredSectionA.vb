' Fills the tables of the dsD112 dataset behind a D112 declaration. It writes employer sections F1
' and F2 from per-company IPV rows, and for each insured employee one asigurat row plus optional
' coAsigurati, asiguratA and asiguratA1 rows, each tagged with the current nrcrt in asigurat_Id so
' child rows point back to their parent. The methods share form-level state instead of returning
' rows: drD112New is reused as the row under construction, drD112SectAng and drAsiguratA keep
' already-added rows for later edits, and DataStat and intervalStat give the reporting period. For
' one employee, Secţiunea_Asigurat must run before Secţiunea_Asigurat_A, which reads and may
' rewrite the dataAng it stored, and Secţiunea_Asigurat_A must run before Secţiunea_Asigurat_A1.
Imports System.Data.SqlClient
Imports CALLARO.CALLARO_PUB
Imports torvaTia
Imports appShared
Imports FastReport
Imports bs = appShared.Basic.Clasa
Imports SpreadsheetGear
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Xml.XPath

Partial Public Class D112_2023_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112
#Region "Variabile"

#End Region

#Region "Procedura F"

    ''' <summary>
    ''' For each company row, adds one angajatorF1 row when Societati_IdObiectTipuri is 20, one
    ''' angajatorF2 row when it is 21, and nothing for any other type; the IPV_IPVstc term comes
    ''' from the matching row of dtIPVantSocietati, not from the current row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)
        Dim dr1, drVant As DataRow
        Dim IPVVantSoc As Integer

        For Each dr1 In dtIPVSocietati.Rows
            ' The three branches cover every case, so IPVVantSoc is reset for each company and
            ' never carries over from the previous one; a missing table and a missing match both
            ' give 0.
            If Not dtIPVantSocietati Is Nothing AndAlso dtIPVantSocietati.Select("IPV_IdSocietate=" & dr1("IPV_IdSocietate")).Length > 0 Then
                drVant = dtIPVantSocietati.Select("IPV_IdSocietate=" & dr1("IPV_IdSocietate"))(0)
                IPVVantSoc = ist.getIntegerValue(drVant("IPV_IPVstc"))
            ElseIf Not dtIPVantSocietati Is Nothing AndAlso dtIPVantSocietati.Select("IPV_IdSocietate=" & dr1("IPV_IdSocietate")).Length = 0 Then
                drVant = dtIPVantSocietati.NewRow
                IPVVantSoc = 0
            ElseIf dtIPVantSocietati Is Nothing Then
                IPVVantSoc = 0
            End If
            If dr1("Societati_IdObiectTipuri") = 20 Then
                '' In cazul in care  Societati.IdObiectTipuri = 20 atunci in XML-ul D112 se va adauga o inregistarea in sectiunea Angajator F1
                '' Suma : IPV_IPV + IPV_IPVscutit + IPV_IPVstc + IPV_IPVlsc (IPV_IPVinchis nu se mai ia in considerare din 2013/2016)
                ''DeductibilIPV (Suma de deducere) = 0
                '' SumaScutita = IPV_IPVscutit 
                '' DePlata = Suma - DeductibilIPV - SumaScutita

                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                ' Example: IPV 100, IPVscutit 20, stc 5 and IPVlsc 10 give F1_suma 135 and
                ' F1_deplata 135 - 0 - 20 = 115, so the exempt part is added to the sum and then
                ' taken back out of the amount to pay.
                drD112New("F1_suma") = dr1("IPV_IPV") + dr1("IPV_IPVscutit") + IPVVantSoc + ist.getIntegerValue(dr1("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = dr1("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf dr1("Societati_IdObiectTipuri") = 21 Then
                '' In cazul in care  Societati.IdObiectTipuri = 21 atunci in XML-ul D112 se va adauga o inregistarea in sectiunea Angajator F2
                '' Suma : IPV_IPV + IPV_IPVscutit + IPV_IPVstc+ IPV_IPVlsc (IPV_IPVinchis nu se mai ia in considerare din 2013/2016)
                ''Deductibil (Suma de deducere) = 0
                '' SumaScutita = IPV_IPVscutit 
                '' DePlata = Suma - DeductibilIPV - SumaScutita
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                ' F2 rows also carry the company CIF and a fixed id of "1"; the amounts follow the
                ' same formula as F1.
                drD112New("F2_cif") = dr1("Societati_CIF")
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = dr1("IPV_IPV") + dr1("IPV_IPVscutit") + IPVVantSoc + ist.getIntegerValue(dr1("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = dr1("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If
        Next
    End Sub

#End Region

#Region "Procedura Asigurat"
    ''' <summary>
    ''' Adds the asigurat row for one employee and keeps it in drD112SectAng and drAsigurat; its
    ''' asigurat_Id is nrcrt, the key the coAsigurati, asiguratA and asiguratA1 rows use, so those
    ''' must be built while nrcrt still holds this employee's value.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow, ByVal drCIM As DataRow)
        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)
        drAsigurat = drD112SectAng
        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")  ''  Salariat_CNP în aceeaşi formă cu cea din contractul de muncă. Se va trimite numai într-o formă.
        drD112SectAng("idAsig") = nrcrt     ''   Sau alt identificator plasat la nivel de asigurat
        drD112SectAng("cisAsig") = DBNull.Value  ''  Dacă lipseşte C.I.S. sau se trimite gol, se validează prezenţa valorilor pentru XNume şi XPrenume
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")
        drD112SectAng("cnpAnt") = DBNull.Value  ''   În cazul modificării codului numeric personal (CNP) pentru un asigurat cuprins anterior  în reportare, se completează CNP-ul utilizat anterior
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value

        ' Fills dataAng and dataSf on the same row from the timesheet history, so it has to run
        ' before the row is added and before Secţiunea_Asigurat_A checks dataAng.
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)

        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")  : drD112SectAng("asigCI") = "1"
        ' Pensioners report asigSO 2, everyone else 1.
        If drCSP("CalculStatPlata_Pensionar") Then drD112SectAng("asigSO") = 2 Else drD112SectAng("asigSO") = 1
        ' A non-zero CalculStatPlata_PlataIPV is written straight into asigScu; only when it is 0
        ' does the construction flag give 7, otherwise asigScu is left null.
        If drCSP("CalculStatPlata_PlataIPV") = 0 Then
            If drCSP("CalculStatPlata_AsigScutConstr") Then drD112SectAng("asigScu") = 7 Else drD112SectAng("asigScu") = DBNull.Value
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If
        ' The exemption source depends on the period date: before 2020 the OUG flag on the pay
        ' row, from 2020 through July 2022 no exemption, from August 2022 the code on the contract
        ' row. motivExc is written only in the last case and otherwise keeps what
        ' setDataRowNonNull put there.
        Select Case True
            Case DataStat < New Date(2020, 1, 1)
                If drCSP("CalculStatPlata_ScutireOUG0417") Then
                    drD112SectAng("asigExc") = 1
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case DataStat >= New Date(2020, 1, 1) AndAlso DataStat <= New Date(2022, 7, 31)
                drD112SectAng("asigExc") = DBNull.Value
            Case DataStat >= New Date(2022, 8, 1)
                ' Any non-empty code sets asigExc to 1, and the code itself, converted to an
                ' integer, becomes motivExc.
                If ist.getStringValue(drCIM("xTipSalExcPlataCS_Cod")) <> "" Then
                    drD112SectAng("asigExc") = 1
                    drD112SectAng("motivExc") = ist.getIntegerValue(drCIM("xTipSalExcPlataCS_Cod"))
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                    drD112SectAng("motivExc") = DBNull.Value
                End If
        End Select

        ' The condition is constant, so Timp_E3 is 0 for every employee.
        If True Then  ''  Art. 7 (1) Lit. D) ' Nu s-a facut asa. S-a generat pentru toti
            drD112SectAng("Timp_E3") = 0 ''   ore lucrate asimilate activ
        End If   ''   asigScu= 3,7
        drD112SectAng("plata_CAS") = DBNull.Value
        drD112SectAng("plata_CASS") = DBNull.Value
        drD112SectAng("plata_CAM") = DBNull.Value
        drD112SectAng("bifa_plataNerezident") = DBNull.Value
        drD112SectAng("bifa_pilon2") = DBNull.Value
        drD112SectAng("asigurat_Id") = nrcrt
        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)
    End Sub

#End Region

#Region "Cod principal procedura Asigurat - Formatare perioada asigurat lucreaza in cadrul firmei"
    ''' <summary>
    ''' Works out the day from which the employee counts as active, and whether the history ends
    ''' inside a stretch of full CCC/CFS leave. It starts from DataIni of the current base contract
    ''' and walks the MatrixPontaj rows from that date up to dataStat in date order.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, dataStat As Date)
        Dim aCutiePontaj As Boolean
        Dim dataInceput, dataSfarsit As Date
        Dim drCMB = iscom.GetCMBazaActual(dataStat, IdSalariat)
        dataInceput = drCMB("DataIni")

        Dim sComm As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " " &
                              "AND data <= '" & ist.GetDateForSQL(dataStat) & "' " &
                              " AND data >= '" & ist.GetDateForSQL(dataInceput) & "' ORDER BY data"

        Dim dtTmp As DataTable = ist.GetTableFromSelect(sComm)
        ' aCutiePontaj is True while the employee is treated as working and False inside a run of
        ' full-leave rows.
        aCutiePontaj = True

        For Each drPontaj As DataRow In dtTmp.Rows
            With drPontaj
                ' A row counts as full leave when CCC and CFS hours together equal the norm hours;
                ' a row with norm 0 and no leave hours also matches.
                If ist.getIntegerValue(.Item("OreCCC")) + ist.getIntegerValue(.Item("OreCFS")) = ist.getIntegerValue(.Item("OreNorm")) Then
                    ' Only the first row of a full-leave run sets dataSfarsit, so later full-leave
                    ' rows in the same run keep that first date.
                    If aCutiePontaj Then
                        aCutiePontaj = False
                        dataSfarsit = .Item("Data")
                    End If
                Else
                    ' A working row after a full-leave run reopens the period. dataInceput moves
                    ' to the first day column holding a mark other than CC, CFS or empty, and
                    ' dataSfarsit is cleared; if no day qualifies, dataInceput stays unchanged.
                    If Not aCutiePontaj Then
                        aCutiePontaj = True ''  cmb noua
                        Dim sz As String = ""
                        For iZlCMB = 1 To 31
                            ' Day columns are named z01 to z31, so days below 10 get a leading
                            ' zero.
                            If iZlCMB < 10 Then sz = "0" & iZlCMB.ToString Else sz = iZlCMB.ToString

                            If ist.getStringValue(.Item("z" & sz)) <> "CC" AndAlso ist.getStringValue(.Item("z" & sz)) <> "CFS" AndAlso Not ist.getStringValue(.Item("z" & sz)) = "" Then
                                dataInceput = New Date(CDate(.Item("Data")).Year, CDate(.Item("Data")).Month, iZlCMB)
                                Exit For
                            End If
                        Next
                        dataSfarsit = Nothing
                    End If
                End If
            End With
        Next

        '' daca nu a mesat și a lucrat integral 
        drD112New("dataAng") = dataInceput.ToShortDateString
        ' Year 1 is the default Date value, meaning no full-leave run is still open. Example: rows
        ' for Feb and Mar all CCC, then Apr worked from day 3, give dataSfarsit = Feb row date;
        ' Apr then clears it and sets dataInceput to 3 April, so dataSf is null. Had the rows
        ' stopped at Mar, dataSf would be the Feb row date.
        If dataSfarsit.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
        Else
            drD112New("dataSf") = dataSfarsit.ToShortDateString
        End If

    End Sub
#End Region

#Region "Procedura coAsiguratul"
    ''' <summary>
    ''' Adds a coAsigurati row and returns True only for a dependant flagged coasigurat whose
    ''' DataStop is empty or not before the first day of the period. A kinship other than type 7 or
    ''' 8 appends a message to m and returns False without adding a row.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean
        If drPI("coasigurat") And (IsDBNull(drPI("DataStop")) OrElse drPI("DataStop") >= intervalStat.PrimaZi) Then
            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)
            Select Case CType(drPI("IdSalTipPersIntr"), Integer)
                Case 7 : drD112New("tip") = "S" ''Soț/Soție
                Case 8 : drD112New("tip") = "P" ''Parinte
                Case Else
                    m &= vbCrLf & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                    Return False
            End Select
            ' Runs of two or three spaces are collapsed before splitting, so "Pop  Ana Maria"
            ' gives nume "Pop" and prenume "Ana"; a third word is dropped, and a single word gives
            ' an empty prenume.
            Dim sNumeCognomen() As String = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Trim.Split(" ")
            drD112New("cnp") = drPI("CNP")
            drD112New("nume") = sNumeCognomen(0)
            drD112New("prenume") = If(sNumeCognomen.Length > 1, sNumeCognomen(1), "")
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("coAsigurati").Rows.Add(drD112New)
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "Procedura A "
    ''' <summary>
    ''' Builds the asiguratA row with insurance code, norm, hours, income and contribution amounts
    ''' for one employee, and keeps it in drAsiguratA so Secţiunea_Asigurat_A1 can later overwrite
    ''' its P fields.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        Dim ore As Integer
        Dim OreSupZN As Integer
        Dim OreSupZL As Integer
        Dim orecon As Integer
        Dim orecfs As Integer
        Dim oreccc As Integer
        Dim orestc As Integer
        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratA = drD112New
        ' Construction-coded employees also have dataAng on the asigurat row raised to 1 January
        ' 2019 when it is earlier.
        If drCSP("CalculStatPlata_AsigScutConstr") Then  ''salariatul este asigurat in sistemul asigurarilor sociale in baza art. 28 din Legea 261/2018 privind asigurarile sociale in constructii
            drD112New("A_1") = 25  ''- cod constructii
            Dim dataConstr = New DateTime(2019, 1, 1)
            If drD112SectAng("dataAng") < dataConstr Then
                drD112SectAng("dataAng") = dataConstr.ToShortDateString
            End If
        ElseIf CType(drCSP("CalculStatPlata_VenitFaraTaxe"), Integer) > 0 Then  ''inseamna ca este scutit de taxe
            ' Reached only when the construction flag is off, so a construction employee with
            ' VenitFaraTaxe still gets code 25.
            drD112New("A_1") = 52  ''- cod venit minm garantat
        Else
            ' Takes the second space-separated token of codTipAsigurat, so that text needs at
            ' least one space.
            drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If
        drD112New("A_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")
        If drCSP("CalculStatPlata_Pensionar") Then drD112New("A_2") = 1 Else drD112New("A_2") = 0  ''intrebare
        ' A full 8-hour norm is reported as "N" and any other norm as "P" plus the hours; for
        ' example, 6 gives "P6".
        If drCSP("CalculStatPlata_NormaOre") = 8 Then drD112New("A_3") = "N" Else drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        drD112New("A_4") = 8
        drD112New("A_5") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_VenitTotalRealizatScutit") + drCSP("CalculStatPlata_BazaCAMcm")
        ' Null sick-leave day counts are written back as 0 on the source row itself, because the
        ' multiplications below need numbers.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim ore1 As Integer = intervalStat.NrZileLucratoare * drCSP("CalculStatPlata_NormaOre")
        ore = drCSP("CalculStatPlata_OreRealizate")
        OreSupZN = drCSP("CalculStatPlata_OreSupZN")
        OreSupZL = drCSP("CalculStatPlata_OreSupZL")
        ' Overtime is removed so A_6 counts only hours within the norm. Example with norm 8: 140
        ' hours realised with 4 overtime hours, 2 CO days and 1 S day give ore 136, orecon 16 and
        ' orecm 8, so A_6 is 160 and A_8 is 20 days.
        ore -= OreSupZN
        ore -= OreSupZL
        orecon = drCSP("CalculStatPlata_ZileCO") * drCSP("CalculStatPlata_NormaOre")
        Dim orecm As Integer = drCSP("CalculStatPlata_NrZileS") * drCSP("CalculStatPlata_NormaOre")
        Dim orecs As Integer = drCSP("CalculStatPlata_NrZileF") * drCSP("CalculStatPlata_NormaOre")
        orecfs = drCSP("CalculStatPlata_NrZileCFS") * drCSP("CalculStatPlata_NormaOre")
        oreccc = drCSP("CalculStatPlata_NrZileCCC") * drCSP("CalculStatPlata_NormaOre")
        orestc = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * drCSP("CalculStatPlata_NormaOre")
        drD112New("A_6") = ore + orecm + orecon
        ' A_7 collects the days on F, CFS, CCC and STC, converted to hours with the same norm.
        drD112New("A_7") = orecs + orecfs + oreccc + orestc ''intrebare Ce include A7? - Numar de ore convenite a se lucra in luna dar neefectuate in diverse situatii
        Dim denumireSalariat As String = drCSP("CalculStatPlata_Denumire")
        drD112New("A_8") = drD112New("A_6") / drCSP("CalculStatPlata_NormaOre")
        If drCSP("CalculStatPlata_Pensionar") Then drD112New("A_9") = 0 Else drD112New("A_9") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_VenitTotalRealizatScutit") + drCSP("CalculStatPlata_IndS")
        drD112New("A_11") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_VenitTotalRealizatScutit")  '  intrebare
        drD112New("A_12") = drCSP("CalculStatPlata_aCASS") + drCSP("CalculStatPlata_aCASSscutit")
        drD112New("A_13") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_VenitTotalRealizatScutit")
        drD112New("A_14") = drCSP("CalculStatPlata_aCAS") + drCSP("CalculStatPlata_aCAScons")

        ' For non-construction codes, income is compared with the minimum wage scaled by days
        ' worked and norm. Example: pSalMin 3000, pVenitFaraTaxe 200, A_8 20 of 20 working days at
        ' norm 8 give SalMinP 2800; an A_13 of 2500 then sets A_13P to 2800 and A_14P to 2800
        ' times paCAS percent.
        If drD112New("A_1") <> 25 Then
            Dim SalMinP As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * drD112New("A_8") / intervalStat.NrZileLucratoare * (drCSP("CalculStatPlata_NormaOre") / 8))
            ' Code 52 with VenitFaraTaxe below the parameter uses the full minimum wage, without
            ' subtracting pVenitFaraTaxe.
            If drD112New("A_1") = 52 AndAlso drCSP("CalculStatPlata_VenitFaraTaxe") < iscom.pVenitFaraTaxe Then
                SalMinP = ist.RotRON(iscom.pSalMin * drD112New("A_8") / intervalStat.NrZileLucratoare * (drCSP("CalculStatPlata_NormaOre") / 8))
            End If
            If drD112New("A_13") < SalMinP Then drD112New("A_13P") = SalMinP Else drD112New("A_13P") = 0  ''intrebare
            drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)
            If drD112New("A_11") < SalMinP Then drD112New("A_11P") = SalMinP Else drD112New("A_11P") = 0
            drD112New("A_12P") = ist.RotRON(drD112New("A_11P") * iscom.paCASS / 100)
            ' The D fields hold the gap between the contribution due on the minimum base and the
            ' one already computed; they stay 0 whenever no minimum base applied.
            If drD112New("A_14P") > 0 Then drD112New("A_14D") = drD112New("A_14P") - drD112New("A_14") Else drD112New("A_14D") = 0
            If drD112New("A_12P") > 0 Then drD112New("A_12D") = drD112New("A_12P") - drD112New("A_12") Else drD112New("A_12D") = 0
        End If

        ' Only codes 51 and 52 carry the untaxed part in A_13S, and A_13C adds it to A_13; for
        ' every other code both stay 0.
        If drD112New("A_1") = 51 OrElse drD112New("A_1") = 52 Then drD112New("A_13S") = CType(drCSP("CalculStatPlata_VenitFaraTaxe"), Integer) Else drD112New("A_13S") = 0  ''venitul partial (minimul brut)
        If drD112New("A_13S") > 0 Then drD112New("A_13C") = drD112New("A_13") + drD112New("A_13S") Else drD112New("A_13C") = 0  ''intrebare
        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratA").Rows.Add(drD112New)
    End Sub

#End Region

#Region "Procedura Asigurat A1"
    Private Sub Secţiunea_Asigurat_A1(ByVal drCSP As DataRow)
        ' Built only for construction employers. It overwrites the P fields of drAsiguratA for
        ' construction-coded employees, so for each employee it must run after Secţiunea_Asigurat_A.
        If Constructii Then
            drD112New = dsD112.Tables("asiguratA1").NewRow
            ist.setDataRowNonNull(drD112New)
            drAsiguratA1 = drD112New

            ' Each pair splits a total of Secţiunea_Asigurat_A into its i and f parts, so A_11i +
            ' A_11f equals A_11 and A_14i + A_14f equals A_14.
            drD112New("A_11i") = drCSP("CalculStatPlata_VenitTotalRealizat")  '  intrebare
            drD112New("A_11f") = drCSP("CalculStatPlata_VenitTotalRealizatScutit")
            drD112New("A_12i") = drCSP("CalculStatPlata_aCASS")
            drD112New("A_12f") = drCSP("CalculStatPlata_aCASSscutit")
            drD112New("A_13i") = drCSP("CalculStatPlata_VenitTotalRealizat")
            drD112New("A_13f") = drCSP("CalculStatPlata_VenitTotalRealizatScutit")
            drD112New("A_14i") = drCSP("CalculStatPlata_aCAS")
            drD112New("A_14f") = drCSP("CalculStatPlata_aCAScons")

            drD112New("SalBrut_A") = drCSP("CalculStatPlata_SalariuIncadrare")
            If Constructii Then drD112New("A_13iP") = 0 Else drD112New("A_13iP") = 0
            drD112New("A_11iP") = 0
            ' All four P bases are set to 0, so every P contribution here is computed from a zero
            ' base.
            If Constructii Then drD112New("A_12iP") = ist.RotRON(drD112New("A_11iP") * iscom.paCASS / 100) Else drD112New("A_12iP") = 0
            drD112New("A_14iP") = ist.RotRON(drD112New("A_13iP") * iscom.paCAS / 100)
            If Constructii Then
                drD112New("A_13fP") = 0
                ' For code 25, the asiguratA P fields are replaced by the sum of the i and f P
                ' values from this row.
                If drAsiguratA("A_1") = 25 Then drAsiguratA("A_13P") = drD112New("A_13iP") + drD112New("A_13fP")
            Else : drD112New("A_13fP") = 0
            End If
            If Constructii Then
                drD112New("A_11fP") = 0
                If drAsiguratA("A_1") = 25 Then drAsiguratA("A_11P") = drD112New("A_11iP") + drD112New("A_11fP")
            Else : drD112New("A_11fP") = 0
            End If
            If Constructii Then
                drD112New("A_12fP") = ist.RotRON(drD112New("A_11fP") * iscom.paCASS / 100)
                If drAsiguratA("A_1") = 25 Then drAsiguratA("A_12P") = drD112New("A_12iP") + drD112New("A_12fP")
            Else : drD112New("A_12fP") = 0
            End If
            If Constructii Then
                ' The f part of CAS uses the construction rate paCAScons, while the i part uses
                ' paCAS.
                drD112New("A_14fP") = ist.RotRON(drD112New("A_13fP") * iscom.paCAScons / 100)
                If drAsiguratA("A_1") = 25 Then drAsiguratA("A_14P") = drD112New("A_14iP") + drD112New("A_14fP")
            Else : drD112New("A_14fP") = 0
            End If

            drD112New("asigurat_Id") = nrcrt


            dsD112.Tables("asiguratA1").Rows.Add(drD112New)
        End If
    End Sub

#End Region

End Class
