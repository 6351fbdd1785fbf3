' Fills the D112 dataset tables from payroll rows: per-company sums go into angajatorF1 or
' angajatorF2, and each employee gets an asigurat row, an optional coAsigurati row and an
' asiguratA row. The employee methods share form-level state: nrcrt keys the rows they add through
' asigurat_Id, drD112SectAng holds the current asigurat row, and drD112New is reused as a scratch
' row. Secţiunea_Asigurat must run before Secţiunea_Asigurat_A for the same employee, because the
' latter reads that row and may move its dataAng forward to 1 January 2019. SetAsiguratCASS reads
' the MatrixPontaj timesheet table to derive start and end dates, and validation messages
' accumulate in m.
Imports System.Data
Imports System.Data.SqlClient
Imports CALLARO.CALLARO_PUB
Imports CALLARO.ClientArmonizareSIUI
Imports CALLARO.Logger
Imports torvaTia.IST_PUB
Imports appShared

Partial Public Class D112_2024_01
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' Adds one F1 or F2 row per company row whose Societati_IdObiectTipuri is 20 or 21; other
    ''' types add nothing. The previous-period table may be Nothing, and then the carried amount
    ''' valant stays 0.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(dtIPVSocietati As DataTable, dtIPVantSocietati As DataTable)
        For Each drIPV As DataRow In dtIPVSocietati.Rows
            Dim drIPVant As DataRow = Nothing
            Dim valant As Integer = 0
            ' Matches the previous-period row by IPV_IdSocietate; when one exists, its IPV_IPVstc
            ' is carried into this period's sum, otherwise valant is 0.
            If Not dtIPVantSocietati Is Nothing AndAlso dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPV("IPV_IdSocietate")).Length > 0 Then
                drIPVant = dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPV("IPV_IdSocietate"))(0)
                valant = ist.getIntegerValue(drIPVant("IPV_IPVstc"))
            Else
                If Not dtIPVantSocietati Is Nothing AndAlso dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPV("IPV_IdSocietate")).Length = 0 Then
                    drIPVant = dtIPVantSocietati.NewRow()
                    valant = 0
                Else
                    If dtIPVantSocietati Is Nothing Then
                        valant = 0
                    End If

                End If

            End If
            If drIPV("Societati_IdObiectTipuri") = 20 Then
                ''secţiunea F1 legătura cu pers angajata
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                ' The total is current IPV plus its exempt part, the carried amount and
                ' IPV_IPVlsc; e.g. 100 + 20 + 5 + 3 = 128, and with no deduction F1_deplata = 128
                ' − 0 − 20 = 108.
                drD112New.Item("F1_suma") = drIPV("IPV_IPV") + drIPV("IPV_IPVscutit") + valant + ist.getIntegerValue(drIPV("IPV_IPVlsc"))
                drD112New.Item("F1_suma_ded") = 0
                drD112New.Item("F1_suma_scut") = drIPV("IPV_IPVscutit")
                drD112New.Item("F1_deplata") = drD112New.Item("F1_suma") - drD112New.Item("F1_suma_ded") - drD112New.Item("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf drIPV("Societati_IdObiectTipuri") = 21 Then
                ''secţiunea F2 acord cu pers angajata
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New.Item("F2_cif") = drIPV("Societati_CIF")
                ' Every F2 row gets the id "1"; only the CIF tells the companies apart.
                drD112New.Item("F2_id") = "1"
                ' Same sum as F1; only the target table and the extra CIF and id columns differ.
                drD112New.Item("F2_suma") = drIPV("IPV_IPV") + drIPV("IPV_IPVscutit") + valant + ist.getIntegerValue(drIPV("IPV_IPVlsc"))
                drD112New.Item("F2_suma_ded") = 0
                drD112New.Item("F2_suma_scut") = drIPV("IPV_IPVscutit")
                drD112New.Item("F2_deplata") = drD112New.Item("F2_suma") - drD112New.Item("F2_suma_ded") - drD112New.Item("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Starts the asigurat row for the current employee and keeps it in drD112SectAng and
    ''' drAsigurat so later sections can reach it; idAsig and asigurat_Id both take nrcrt, which
    ''' links the coAsigurati and asiguratA rows added for the same person.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(drCSP As DataRow, drSal As DataRow, drCIM As DataRow)
        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)
        drAsigurat = drD112SectAng
        drD112SectAng.Item("cnpAsig") = drSal("Salariat_CNP")
        drD112SectAng.Item("idAsig") = nrcrt
        drD112SectAng.Item("cisAsig") = DBNull.Value
        drD112SectAng.Item("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng.Item("prenAsig") = drSal("Salariat_Prenume")
        drD112SectAng.Item("cnpAnt") = DBNull.Value
        drD112SectAng.Item("numeAnt") = DBNull.Value
        drD112SectAng.Item("prenAnt") = DBNull.Value
        ' Fills dataAng and dataSf on this row from the timesheet history up to DataStat.
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)

        drD112SectAng.Item("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng.Item("asigCI") = "1"
        ' asigSO is 2 for pensioners and 1 otherwise.
        If drCSP("CalculStatPlata_Pensionar") = True Then
            drD112SectAng.Item("asigSO") = 2
        Else
            drD112SectAng.Item("asigSO") = 1
        End If

        ' A nonzero CalculStatPlata_PlataIPV is copied as the exemption code; when it is 0, code 7
        ' is used only for AsigScutConstr employees and the field is left null otherwise.
        If drCSP("CalculStatPlata_PlataIPV") = 0 Then
            If drCSP("CalculStatPlata_AsigScutConstr") = True Then
                drD112SectAng.Item("asigScu") = 7
            Else
                drD112SectAng.Item("asigScu") = DBNull.Value
            End If
        Else
            drD112SectAng.Item("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If

        ' Select Case True takes the first case whose condition holds, so the rule follows
        ' DataStat: before 2020 the flag comes from ScutireOUG0417, from 2020 through July 2022 it
        ' is null, and from August 2022 it comes from the contract's exemption code.
        Select Case True

            Case DataStat < #1/1/2020#
                If drCSP("CalculStatPlata_ScutireOUG0417") = True Then
                    drD112SectAng.Item("asigExc") = 1
                Else
                    drD112SectAng.Item("asigExc") = DBNull.Value
                End If
            Case DataStat >= #1/1/2020# AndAlso DataStat <= #7/31/2022#
                drD112SectAng.Item("asigExc") = DBNull.Value
            Case DataStat >= #8/1/2022#
                ' Any non-empty contract code sets the exemption and its integer value becomes
                ' motivExc; an empty code clears both.
                If ist.getStringValue(drCIM("xTipSalExcPlataCS_Cod")) <> "" Then
                    drD112SectAng.Item("asigExc") = 1
                    drD112SectAng.Item("motivExc") = ist.getIntegerValue(drCIM("xTipSalExcPlataCS_Cod"))
                Else
                    drD112SectAng.Item("asigExc") = DBNull.Value
                    drD112SectAng.Item("motivExc") = DBNull.Value
                End If

        End Select

        drD112SectAng.Item("Timp_E3") = 0
        drD112SectAng.Item("plata_CAS") = DBNull.Value
        drD112SectAng.Item("plata_CASS") = DBNull.Value
        drD112SectAng.Item("plata_CAM") = DBNull.Value

        drD112SectAng.Item("bifa_plataNerezident") = DBNull.Value


        ' bifa_pilon2 is 1 only when both AsigScutConstr and Pilon2 are set.
        If drCSP("CalculStatPlata_AsigScutConstr") = True AndAlso drCSP("CalculStatPlata_Pilon2") = True Then
            drD112SectAng.Item("bifa_pilon2") = 1
        Else
            drD112SectAng.Item("bifa_pilon2") = 0
        End If

        drD112SectAng.Item("asigurat_Id") = nrcrt
        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub
    ''' <summary>
    ''' Derives dataAng and dataSf from MatrixPontaj rows between the current base date and
    ''' dataStatCalc, read in date order. A row whose CCC plus CFS hours equal its normal hours
    ''' counts as fully suspended, and the first such row sets dSf to its Data. A later row that is
    ''' not fully suspended restarts the period: dInc moves to the first day of that row whose code
    ''' is neither CC, CFS nor empty, and dSf is cleared.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, IdSalariat As Integer, dataStatCalc As Date)
        ' The starting date is the DataIni column returned by iscom.GetCMBazaActual for this
        ' employee and date.
        Dim dInc As Date = iscom.GetCMBazaActual(dataStatCalc, IdSalariat)("DataIni")
        Dim strSel As String
        Dim dSf As Date

        ' Both date bounds are inclusive; ORDER BY data matters because the loop relies on
        ' chronological order to pair a suspension with the resumption after it.
        strSel = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat &
                " AND data <= '" & ist.GetDateForSQL(dataStatCalc) & "' " &
                " AND data >= '" & ist.GetDateForSQL(dInc) & "' ORDER BY data"

        Dim dt As DataTable = ist.GetTableFromSelect(strSel)
        Dim ziIncLucr As Boolean = True
        For Each dr As DataRow In dt.Rows
            ' Only the first fully suspended row after a working period records dSf; further
            ' suspended rows leave it unchanged.
            If ist.getIntegerValue(dr("OreCCC")) + ist.getIntegerValue(dr("OreCFS")) = ist.getIntegerValue(dr("OreNorm")) Then
                If ziIncLucr Then
                    ziIncLucr = False
                    dSf = dr("Data")
                End If
            Else
                If ziIncLucr = False Then
                    ' am avut o zi inc lucrator si apoi case normal sau parţial => era zi lucrătoare  cu norma incompleta
                    ziIncLucr = True
                    Dim dvz As String = ""
                    ' Day columns are named z01 to z31, so days below 10 get a leading zero. If no
                    ' day qualifies, dInc keeps its earlier value while dSf is still cleared.
                    For z As Integer = 1 To 31
                        If z < 10 Then dvz = "0" & z.ToString Else dvz = z.ToString
                        If ist.getStringValue(dr("z" & dvz)) <> "CC" AndAlso ist.getStringValue(dr("z" & dvz)) <> "CFS" AndAlso ist.getStringValue(dr("z" & dvz)) <> "" Then
                            ' E.g. if the row's Data falls in March, z01 holds CFS and z02 holds
                            ' another code, dInc becomes 2 March of that year.
                            dInc = New Date(CDate(dr("Data")).Year, CDate(dr("Data")).Month, z)
                            Exit For
                        End If
                    Next
                    ' Setting a Date to Nothing gives its default value, year 1, which the check
                    ' below reads as no end date.
                    dSf = Nothing
                End If

            End If
        Next

        ' Both dates are written as text in the current culture's short date format; dataSf is
        ' null unless the scan ended inside a suspension.
        drD112New.Item("dataAng") = dInc.ToShortDateString
        If dSf.Year = 1 Then
            drD112New.Item("dataSf") = DBNull.Value
        Else
            drD112New.Item("dataSf") = dSf.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Adds a coAsigurati row and returns True only for a person flagged coasigurat whose DataStop
    ''' is empty or not before the period's first day; relation type 7 maps to S and 8 to P. Any
    ''' other type appends a message to m and returns False without adding the row.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(drPI As DataRow) As Boolean
        If drPI("coasigurat") And (IsDBNull(drPI("DataStop")) OrElse drPI("DataStop") >= intervalStat.PrimaZi) Then 'avem un coasigurat: 
            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)
            Select Case drPI("IdSalTipPersIntr")
                Case 7
                    drD112New.Item("tip") = "S"
                Case 8
                    drD112New.Item("tip") = "P"
                Case Else
                    m &= vbNewLine & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                    Return False
            End Select
            ' Collapses runs of spaces and splits Denumire into words: the first becomes nume, the
            ' second prenume, and further words are dropped, e.g. "A  B C" gives nume A and
            ' prenume B.
            Dim filDen() As String = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            drD112New.Item("cnp") = drPI("CNP")
            drD112New.Item("nume") = If(filDen.Length > 0, filDen(0), "")
            drD112New.Item("prenume") = If(filDen.Length > 1, filDen(1), "")
            drD112New.Item("asigurat_Id") = nrcrt
            dsD112.Tables("coAsigurati").Rows.Add(drD112New)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds the asiguratA row with the income, hours and contribution bases of the employee whose
    ''' asigurat row is in drD112SectAng.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(drCSP As DataRow)
        Dim dif1, dif2, dif3, dif4, dif5, dif6 As Integer

        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratA = drD112New
        ' A_1 is 25 for AsigScutConstr employees, whose dataAng is also raised to 1 January 2019
        ' when earlier; 52 when VenitFaraTaxe is positive; otherwise the second space-separated
        ' word of codTipAsigurat, so that field must contain a space.
        If drCSP("CalculStatPlata_AsigScutConstr") Then
            drD112New.Item("A_1") = 25
            Dim d As New Date(2019, 1, 1)
            If drD112SectAng.Item("dataAng") < d Then
                drD112SectAng.Item("dataAng") = d.ToShortDateString
            End If
        ElseIf drCSP("CalculStatPlata_VenitFaraTaxe") > 0 Then
            drD112New.Item("A_1") = 52
        Else
            drD112New.Item("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If

        drD112New.Item("A_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")  ''proaspat adaugat; de regula venit salarial

        If drCSP("CalculStatPlata_Pensionar") = True Then
            drD112New.Item("A_2") = 1
        Else
            drD112New.Item("A_2") = 0
        End If
        ' A full 8-hour norm gives A_3 "N"; any other norm gives "P" plus the hours, e.g. 6 gives
        ' "P6".
        Dim normaord As Integer = drCSP("CalculStatPlata_NormaOre")
        If normaord = 8 Then
            drD112New.Item("A_3") = "N"
        Else
            drD112New.Item("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End If

        drD112New.Item("A_4") = 8
        ' A_5 adds the BazaCAMcm base to realised and exempt income.
        drD112New.Item("A_5") = drCSP("CalculStatPlata_VenitTotalRealizat") +
    drCSP("CalculStatPlata_VenitTotalRealizatScutit") + drCSP("CalculStatPlata_BazaCAMcm")

        ' Null day counts are replaced with 0 in the source row itself, so the multiplications
        ' below never meet DBNull.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0

        Dim intervalStatLuniAnterioare As Integer = intervalStat.NrZileLucratoare * drCSP("CalculStatPlata_NormaOre")
        ' dif1 is worked hours minus both overtime kinds; A_6 adds CO and S days in hours, and A_7
        ' counts F, CFS, CCC and STC days in hours. E.g. with an 8-hour norm, 160 worked hours, 8
        ' overtime, 2 CO days and 1 S day give A_6 = 152 + 16 + 8 = 176.
        dif1 = drCSP("CalculStatPlata_OreRealizate")
        dif2 = drCSP("CalculStatPlata_OreSupZN")
        dif3 = drCSP("CalculStatPlata_OreSupZL")

        dif1 = dif1 - dif2 - dif3
        dif2 = drCSP("CalculStatPlata_ZileCO") * drCSP("CalculStatPlata_NormaOre")
        dif3 = drCSP("CalculStatPlata_NrZileS") * drCSP("CalculStatPlata_NormaOre")
        dif4 = drCSP("CalculStatPlata_NrZileF") * drCSP("CalculStatPlata_NormaOre")
        dif5 = drCSP("CalculStatPlata_NrZileCFS") * drCSP("CalculStatPlata_NormaOre")
        dif6 = drCSP("CalculStatPlata_NrZileCCC") * drCSP("CalculStatPlata_NormaOre")
        Dim dif7 As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * drCSP("CalculStatPlata_NormaOre")

        drD112New.Item("A_6") = dif1 + dif2 + dif3
        drD112New.Item("A_7") = dif4 + dif5 + dif6 + dif7
        Dim denumire As String = drCSP("CalculStatPlata_Denumire")
        ' A_8 turns A_6 back into days, and CInt rounds to the nearest integer with ties to even;
        ' 176 / 8 gives 22.
        drD112New.Item("A_8") = CInt(drD112New.Item("A_6") / drCSP("CalculStatPlata_NormaOre"))
        ' A_8r repeats A_8 only for types 25 and 28; A_8s is always 0.
        If {25, 28}.Contains(CInt(drD112New.Item("A_1"))) Then
            drD112New.Item("A_8r") = drD112New.Item("A_8")
            drD112New.Item("A_8s") = 0
        Else
            drD112New.Item("A_8r") = 0
            drD112New.Item("A_8s") = 0
        End If

        ' A_9 is 0 for pensioners.
        If drCSP("CalculStatPlata_Pensionar") = True Then
            drD112New.Item("A_9") = 0
        Else
            ''>>>> tot ce e in cheltuiala
            drD112New.Item("A_9") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_VenitTotalRealizatScutit") + drCSP("CalculStatPlata_IndS")
        End If
        drD112New.Item("A_11") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_VenitTotalRealizatScutit")
        drD112New.Item("A_12") = drCSP("CalculStatPlata_aCASS") + drCSP("CalculStatPlata_aCASSscutit")
        drD112New.Item("A_13") = drCSP("CalculStatPlata_VenitTotalRealizat") + drCSP("CalculStatPlata_VenitTotalRealizatScutit")
        drD112New.Item("A_14") = drCSP("CalculStatPlata_aCAS") + drCSP("CalculStatPlata_aCAScons")

        ' B31_A is the minimum base prorated by days and norm: (pSalMin − pVenitFaraTaxe) × A_8 /
        ' working days × norm / 8, rounded by ist.RotRON. E.g. a difference of 2800 with 11 of 22
        ' days and a 4-hour norm gives 2800 × 11 / 22 × 4 / 8 = 700.
        If drD112New.Item("A_1") = 25 Then
            Dim B31_A As Integer
            B31_A = ist.RotRON(((iscom.pSalMin - iscom.pVenitFaraTaxe) * drD112New.Item("A_8") / intervalStat.NrZileLucratoare) * (drCSP("CalculStatPlata_NormaOre") / 8))
            ' When the declared base is below the minimum, the P column carries the minimum and
            ' the D column the contribution on it minus what was already withheld; otherwise P and
            ' D stay 0.
            If drD112New.Item("A_13") < B31_A Then
                drD112New.Item("A_13P") = B31_A
            Else
                drD112New.Item("A_13P") = 0
            End If
            ' For type 25 the CAS rate on the minimum depends on Pilon2, choosing paCAScons or
            ' paCAS; other types always use paCAS.
            If drCSP("CalculStatPlata_Pilon2") Then
                drD112New.Item("A_14P") = ist.RotRON(drD112New.Item("A_13P") * iscom.paCAScons / 100)
            Else
                drD112New.Item("A_14P") = ist.RotRON(drD112New.Item("A_13P") * iscom.paCAS / 100)
            End If

            If drD112New.Item("A_11") < B31_A Then
                drD112New.Item("A_11P") = B31_A
            Else
                drD112New.Item("A_11P") = 0
            End If
            drD112New.Item("A_12P") = ist.RotRON(drD112New.Item("A_11P") * iscom.paCASS / 100)

            If drD112New.Item("A_14P") > 0 Then
                drD112New.Item("A_14D") = drD112New.Item("A_14P") - drD112New.Item("A_14")
            Else
                drD112New.Item("A_14D") = 0
            End If
            If drD112New.Item("A_12P") > 0 Then
                drD112New.Item("A_12D") = drD112New.Item("A_12P") - drD112New.Item("A_12")
            Else
                drD112New.Item("A_12D") = 0
            End If
        Else    '- altfel
            Dim B31_A As Integer
            B31_A = ist.RotRON(((iscom.pSalMin - iscom.pVenitFaraTaxe) * drD112New.Item("A_8") / intervalStat.NrZileLucratoare) * (drCSP("CalculStatPlata_NormaOre") / 8))
            ' For type 52 with VenitFaraTaxe below the parameter pVenitFaraTaxe, the minimum uses
            ' the whole pSalMin without subtracting the untaxed amount.
            If drD112New.Item("A_1") = 52 Then
                If drCSP("CalculStatPlata_VenitFaraTaxe") < iscom.pVenitFaraTaxe Then
                    B31_A = ist.RotRON((iscom.pSalMin * drD112New.Item("A_8") / intervalStat.NrZileLucratoare) * (drCSP("CalculStatPlata_NormaOre") / 8))
                End If
            End If

            If drD112New.Item("A_13") < B31_A Then
                drD112New.Item("A_13P") = B31_A
            Else
                drD112New.Item("A_13P") = 0
            End If
            drD112New.Item("A_14P") = ist.RotRON(drD112New.Item("A_13P") * iscom.paCAS / 100)
            If drD112New.Item("A_11") < B31_A Then
                drD112New.Item("A_11P") = B31_A
            Else
                drD112New.Item("A_11P") = 0
            End If
            drD112New.Item("A_12P") = ist.RotRON(drD112New.Item("A_11P") * iscom.paCASS / 100)

            If drD112New.Item("A_14P") > 0 Then
                drD112New.Item("A_14D") = drD112New.Item("A_14P") - drD112New.Item("A_14")
            Else
                drD112New.Item("A_14D") = 0
            End If
            If drD112New.Item("A_12P") > 0 Then
                drD112New.Item("A_12D") = drD112New.Item("A_12P") - drD112New.Item("A_12")
            Else
                drD112New.Item("A_12D") = 0
            End If
        End If

        ' A_13S carries the untaxed income only for types 51 and 52, and A_13C is A_13 plus that
        ' amount when it is positive, otherwise 0.
        If drD112New.Item("A_1") = 51 OrElse drD112New.Item("A_1") = 52 Then
            drD112New.Item("A_13S") = drCSP("CalculStatPlata_VenitFaraTaxe")
        Else
            drD112New.Item("A_13S") = 0
        End If
        If drD112New.Item("A_13S") > 0 Then
            drD112New.Item("A_13C") = drD112New.Item("A_13") + drD112New.Item("A_13S")
        Else
            drD112New.Item("A_13C") = 0
        End If
        drD112New.Item("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratA").Rows.Add(drD112New)

    End Sub

End Class
