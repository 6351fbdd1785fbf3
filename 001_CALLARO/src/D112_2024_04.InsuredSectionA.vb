' Builds the employer F1/F2 rows and, for each insured person, the asigurat, coAsigurati and
' asiguratA rows of the dsD112 DataSet from payroll rows, employee rows and timesheet data. The
' methods share class fields rather than passing rows around: drD112New and drD112SectAng hold the
' row being filled, and nrcrt is written into every person's rows as the key that ties them
' together. Secţiunea_Asigurat must run before Secţiunea_Asigurat_A, because the latter reads, and
' may move forward, the dataAng that the former sets through SetAsiguratCASS. Each method adds its
' own rows, so calling one twice for the same person adds a second row, and C1_11 keeps growing
' across calls.
Imports torvaTia.IST_PUB
Imports System.Data.SqlClient
Imports CALLARO.CALLARO_PUB.isComune
Imports FastReport

Partial Public Class D112_2024_04
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' Adds one employer-section row per company row in dtIPVSocietati, into angajatorF1 or
    ''' angajatorF2 depending on Societati_IdObiectTipuri; companies with any other type value
    ''' produce no row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)
        Dim drIPV, drIPVant As DataRow
        Dim IPVant As Integer

        For Each drIPV In dtIPVSocietati.Rows
            drIPVant = Nothing
            IPVant = 0
            ' IPVant is the previous-period IPV_IPVstc amount for the same company, or 0 when
            ' there is no previous table or no matching row.
            If Not dtIPVantSocietati Is Nothing Then
                ' The filter matches on IPV_IdSocietate; only the first match is used if several
                ' rows share the same id.
                If dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPV("IPV_IdSocietate")).Length > 0 Then
                    drIPVant = dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPV("IPV_IdSocietate"))(0)
                    IPVant = ist.getIntegerValue(drIPVant("IPV_IPVstc"))
                ElseIf dtIPVantSocietati.Select("IPV_IdSocietate=" & drIPV("IPV_IdSocietate")).Length = 0 Then
                    ' The new row is never added to its table; only IPVant = 0 matters for the
                    ' sums below.
                    drIPVant = dtIPVantSocietati.NewRow
                    IPVant = 0
                End If
            Else
                IPVant = 0
            End If

            ' The type value is compared after late-bound conversion of the DataRow item, so a
            ' DBNull type would fail here rather than fall through.
            If drIPV("Societati_IdObiectTipuri") = 20 Then
                'F1
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)
                ' Example: IPV_IPV 100, IPV_IPVscutit 20, IPVant 5, IPV_IPVlsc 3 give F1_suma 128,
                ' F1_suma_scut 20 and F1_deplata 128 - 0 - 20 = 108.
                drD112New("F1_suma") = drIPV("IPV_IPV") + drIPV("IPV_IPVscutit") + IPVant + ist.getIntegerValue(drIPV("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = drIPV("IPV_IPVscutit")
                ' The amount due is the gross sum less the deducted part (always 0 here) and the
                ' exempt part, so the exempt amount is both added into the sum and subtracted out
                ' again.
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")
                dsD112.Tables("angajatorF1").Rows.Add(drD112New)
            ElseIf drIPV("Societati_IdObiectTipuri") = 21 Then
                'F2
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)
                drD112New("F2_cif") = drIPV("Societati_CIF")
                ' Computes F2 exactly like F1, and adds the company's CIF and a fixed id of "1".
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = drIPV("IPV_IPV") + drIPV("IPV_IPVscutit") + IPVant + ist.getIntegerValue(drIPV("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = drIPV("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")
                dsD112.Tables("angajatorF2").Rows.Add(drD112New)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Creates the person's asigurat row; the row is also published through drD112SectAng and
    ''' drAsigurat so that Secţiunea_Asigurat_A and later code can read and adjust it.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow, ByVal drCIM As DataRow)
        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)
        drAsigurat = drD112SectAng

        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")
        ' nrcrt is used both as idAsig and as asigurat_Id, which links this row to the coAsigurati
        ' and asiguratA rows written for the same person.
        drD112SectAng("idAsig") = nrcrt
        drD112SectAng("cisAsig") = DBNull.Value
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")
        drD112SectAng("cnpAnt") = DBNull.Value
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value
        ' Fills dataAng and dataSf from the timesheet history up to DataStat.
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)
        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng("asigCI") = "1"
        ' asigSO is 2 for pensioners and 1 otherwise.
        If drCSP("CalculStatPlata_Pensionar") = True Then
            drD112SectAng("asigSO") = 2
        Else
            drD112SectAng("asigSO") = 1
        End If

        ' A nonzero CalculStatPlata_PlataIPV is copied as the exemption code; when it is 0, only
        ' construction-exempt persons get code 7 and the rest get DBNull.
        If drCSP("CalculStatPlata_PlataIPV") = 0 Then
            If drCSP("CalculStatPlata_AsigScutConstr") = True Then
                drD112SectAng("asigScu") = 7
            Else
                drD112SectAng("asigScu") = DBNull.Value
            End If
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If

        ' Select Case True picks the first date range that holds for DataStat: before the first
        ' cut-off the older exemption flag decides asigExc; between the two cut-offs no exemption
        ' is reported; from the second cut-off on, the contract's exemption code decides both
        ' asigExc and motivExc.
        Select Case True
            Case DataStat < #1/1/2020#
                If drCSP("CalculStatPlata_ScutireOUG0417") = True Then
                    drD112SectAng("asigExc") = 1
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case DataStat >= #1/1/2020# And DataStat <= #7/31/2022#
                drD112SectAng("asigExc") = DBNull.Value
            Case DataStat >= #8/1/2022#
                If ist.getStringValue(drCIM("xTipSalExcPlataCS_Cod")) <> "" Then
                    drD112SectAng("asigExc") = 1
                    ' motivExc gets the numeric form of the code whose text was just checked to be
                    ' non-empty.
                    drD112SectAng("motivExc") = ist.getIntegerValue(drCIM("xTipSalExcPlataCS_Cod"))
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                    drD112SectAng("motivExc") = DBNull.Value
                End If
        End Select

        drD112SectAng("Timp_E3") = 0

        drD112SectAng("plata_CAS") = DBNull.Value
        drD112SectAng("plata_CASS") = DBNull.Value
        drD112SectAng("plata_CAM") = DBNull.Value
        drD112SectAng("bifa_plataNerezident") = DBNull.Value

        ' bifa_pilon2 is 1 only when the person is both construction-exempt and marked Pilon2.
        If drCSP("CalculStatPlata_AsigScutConstr") = True AndAlso drCSP("CalculStatPlata_Pilon2") = True Then
            drD112SectAng("bifa_pilon2") = 1
        Else
            drD112SectAng("bifa_pilon2") = 0
        End If
        drD112SectAng("asigurat_Id") = nrcrt

        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub

    ''' <summary>
    ''' Derives the start date (dataAng) and the open end date (dataSf) of the person's current
    ''' full-leave period by walking MatrixPontaj month rows from the start date returned by
    ''' GetCMBazaActual up to dataCalcul, in date order.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, ByVal dataCalcul As Date)
        Dim n As Integer
        ' Left unassigned, DataAsfSan holds Date.MinValue (year 1), which the check after the loop
        ' reads as no open period.
        Dim DataAsfSan As Date
        Dim dtStart As Date = iscom.GetCMBazaActual(dataCalcul, IdSalariat)("DataIni")
        Dim strsql As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & ist.GetDateForSQL(dataCalcul) & "' " & " AND data >= '" & ist.GetDateForSQL(dtStart) & "' ORDER BY data"
        Dim dtPontaj As DataTable = ist.GetTableFromSelect(strsql)
        Dim DataAng_prima As Boolean = False
        For Each dr As DataRow In dtPontaj.Rows
            ' A month counts as fully covered when CCC hours plus CFS hours equal the normal
            ' hours; the first such month after uncovered ones records its Data as the possible
            ' end date.
            If ist.getIntegerValue(dr("OreCCC")) + ist.getIntegerValue(dr("OreCFS")) = ist.getIntegerValue(dr("OreNorm")) Then
                If Not DataAng_prima Then
                    DataAng_prima = True
                    DataAsfSan = dr("Data")
                End If
            ElseIf DataAng_prima Then
                DataAng_prima = False
                Dim Ziua As String = ""
                For n = 1 To 31
                    If n < 10 Then
                        Ziua = "0" & n.ToString()
                    Else
                        Ziua = n.ToString()
                    End If
                    If ist.getStringValue(dr("z" & Ziua)) <> "CC" AndAlso ist.getStringValue(dr("z" & Ziua)) <> "CFS" AndAlso ist.getStringValue(dr("z" & Ziua)) <> "" Then
                        ' Example: a month where z01 to z04 are CFS and z05 holds another code
                        ' sets dtStart to day 5 of that month.
                        dtStart = New Date(CDate(dr("Data")).Year, CDate(dr("Data")).Month, n)
                        Exit For
                    End If
                Next
                ' Clearing the end date means only a run that is still open at the last timesheet
                ' row yields a dataSf.
                DataAsfSan = Date.MinValue
            End If
        Next

        ' Both dates are stored as short-date strings in the current culture; Secţiunea_Asigurat_A
        ' parses dataAng back with CDate.
        drD112New("dataAng") = dtStart.ToShortDateString()
        If DataAsfSan.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
        Else
            drD112New("dataSf") = DataAsfSan.ToShortDateString()
        End If
    End Sub

    ''' <summary>
    ''' Adds a coAsigurati row and returns True only for a row flagged coasigurat whose DataStop is
    ''' empty or on or after the first day of the period; it returns False for other rows and also
    ''' when the relationship type is neither 7 nor 8.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean
        If drPI("coasigurat") = True And (IsDBNull(drPI("DataStop")) OrElse CDate(drPI("DataStop")) >= intervalStat.PrimaZi) Then
            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)
            Select Case drPI("IdSalTipPersIntr")
                Case 7 'Sot
                    drD112New("tip") = "S"
                Case 8 'Parinte
                    drD112New("tip") = "P"
                Case Else
                    ' A relationship other than spouse or parent is reported by name and produces
                    ' no row.
                    m = m & vbCrLf & "Coasiguratul " & drPI("Denumire").ToString() & " nu are rudenia permisa Soț/Soție sau Părinte"
                    Return False
            End Select
            ' Runs of two or three spaces collapse to one before splitting. d(0) is taken as
            ' surname and d(1) as first name; a one-word Denumire leaves the first name empty.
            Dim d() As String = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" ")
            drD112New("cnp") = drPI("CNP")
            drD112New("nume") = d(0)
            drD112New("prenume") = If(d.Length > 1, d(1), "")
            ' Ties the co-insured row to the insured person currently being written.
            drD112New("asigurat_Id") = nrcrt
            dsD112.Tables("coAsigurati").Rows.Add(drD112New)
            Return True
        End If
        Return False
    End Function
    'daca este sot/sotie sau parinte
    'a se completa C3

    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        ' Builds the person's asiguratA row, stored also in drAsiguratA; it must follow
        ' Secţiunea_Asigurat because it reads drD112SectAng("dataAng").
        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratA = drD112New
        ' The insured-type code A_1 is chosen in order: 25 for construction-exempt persons, 52
        ' when untaxed income is positive, otherwise the second space-separated token of
        ' codTipAsigurat.
        If drCSP("CalculStatPlata_AsigScutConstr") = True Then
            drD112New("A_1") = 25
            Dim dataAngConstr As Date = #1/1/2019#
            ' For code 25 a dataAng earlier than the fixed construction cut-off is moved forward
            ' to that cut-off.
            If CDate(drD112SectAng("dataAng")) < dataAngConstr Then
                drD112SectAng("dataAng") = dataAngConstr.ToShortDateString
            End If
        Else
            If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                drD112New("A_1") = 52
            Else
                ' Example: a codTipAsigurat of "x 1" gives A_1 "1"; a value without a space would
                ' have no second token.
                drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
        End If

        drD112New("A_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")
        If drCSP("CalculStatPlata_Pensionar") = True Then
            drD112New("A_2") = 1
        Else
            drD112New("A_2") = 0
        End If
        Dim NormaOre As Integer = drCSP("CalculStatPlata_NormaOre")
        ' A norm of 8 hours is reported as N, any other norm as P plus the hours, e.g. P4.
        If NormaOre = 8 Then
            drD112New("A_3") = "N"
        Else
            drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString()
        End If
        drD112New("A_4") = 8
        ' A_5 is the total of taxed income, exempt income and the CAM sick-leave base.
        drD112New("A_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
        ' Missing S and F day counts are written back into the caller's drCSP as 0 before being
        ' multiplied.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim SulaOreL As Integer = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim OreLucrate As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim OreTotZN As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreTotZL As Integer = drCSP("CalculStatPlata_OreSupZL")
        ' Overtime on non-working days and holidays is removed from the realised hours so that
        ' only normal-time hours reach A_6.
        OreLucrate = OreLucrate - OreTotZN - OreTotZL

        ' Each day count is turned into hours with the person's daily norm, e.g. 3 CO days at a
        ' norm of 6 give 18 hours.
        Dim OreCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreS As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreF As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCFS As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCCC As Integer = CInt(drCSP("CalculStatPlata_NrZileCCC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreD As Integer = (CInt(drCSP("CalculStatPlata_ZileDetasareD1")) + CInt(drCSP("CalculStatPlata_ZileDetasareD2"))) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' A_6 holds worked, S and CO hours; A_7 holds F, CFS, CCC, STC and detachment hours.
        drD112New("A_6") = OreLucrate + OreS + OreCO
        drD112New("A_7") = OreF + OreCFS + OreCCC + OreSTC + OreD

        Dim den_funct As String = drCSP("CalculStatPlata_Denumire")

        ' A_8 is A_6 divided by the daily norm, rounded by CInt to the nearest integer with halves
        ' going to the even value: 164 hours at norm 8 is 20.5 and gives 20.
        drD112New("A_8") = CInt(CInt(drD112New("A_6")) / CInt(drCSP("CalculStatPlata_NormaOre")))
        ' A_8r repeats A_8 only for codes 25 and 28; A_8s is always 0.
        If {25, 28}.Contains(CInt(drD112New("A_1"))) Then
            drD112New("A_8r") = drD112New("A_8")
            drD112New("A_8s") = 0
        Else
            drD112New("A_8r") = 0
            drD112New("A_8s") = 0
        End If

        If drCSP("CalculStatPlata_Pensionar") = True Then
            drD112New("A_9") = 0
        Else
            ' Pensioners report 0 in A_9; others report taxed plus exempt income plus IndS.
            drD112New("A_9") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
        End If
        drD112New("A_11") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
        drD112New("A_12") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit"))
        drD112New("A_13") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
        drD112New("A_14") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))

        ' Code 25 uses the minimum-wage check with the CAScons rate when Pilon2 is set; other
        ' codes use the same check with the plain CAS rate.
        If drD112New("A_1") = 25 Then
            ' SalMinP prorates the minimum wage less the untaxed amount by days worked and
            ' part-time share; example: a difference of 3000, A_8 10, 20 working days and norm 4
            ' give 3000 * 10 / 20 * 4 / 8 = 750.
            Dim SalMinP As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare * (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            ' When the CAS base A_13 falls below SalMinP, A_13P carries SalMinP and A_14P the
            ' contribution on it; otherwise both stay 0.
            If drD112New("A_13") < SalMinP Then
                drD112New("A_13P") = SalMinP
            Else
                drD112New("A_13P") = 0
            End If

            If drCSP("CalculStatPlata_Pilon2") = True Then
                drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAScons / 100)
            Else
                drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)
            End If
            If drD112New("A_11") < SalMinP Then
                drD112New("A_11P") = SalMinP
            Else
                drD112New("A_11P") = 0
            End If
            drD112New("A_12P") = ist.RotRON(drD112New("A_11P") * iscom.paCASS / 100)

            ' A_14D and A_12D hold the extra contribution owed above what was withheld, and only
            ' when a minimum-wage contribution applies.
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
        Else
            Dim SalMinP As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare * (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            ' For code 52 with untaxed income below the configured amount, the prorated full
            ' minimum wage is used without deducting that amount.
            If drD112New("A_1") = 52 AndAlso CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then
                SalMinP = ist.RotRON(iscom.pSalMin * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare * (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            End If
            If drD112New("A_13") < SalMinP Then
                drD112New("A_13P") = SalMinP
            Else
                drD112New("A_13P") = 0
            End If

            drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)
            If drD112New("A_11") < SalMinP Then
                drD112New("A_11P") = SalMinP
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

        ' Codes 51 and 52 report the untaxed income in A_13S; A_13C then adds it to A_13 only when
        ' it is positive.
        If drD112New("A_1") = 51 OrElse drD112New("A_1") = 52 Then
            drD112New("A_13S") = CInt(drCSP("CalculStatPlata_VenitFaraTaxe"))
        Else
            drD112New("A_13S") = 0
        End If
        If drD112New("A_13S") > 0 Then
            drD112New("A_13C") = drD112New("A_13") + drD112New("A_13S")
        Else
            drD112New("A_13C") = 0
        End If
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("asiguratA").Rows.Add(drD112New)
        ' C1_11 accumulates A_13 plus A_13S for every person processed, so it must start at zero
        ' before the first person.
        C1_11 += ist.getIntegerValue(drD112New("A_13"))
        C1_11 += ist.getIntegerValue(drD112New("A_13S"))

    End Sub

End Class
