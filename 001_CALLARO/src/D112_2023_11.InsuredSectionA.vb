' Fills the employer and insured-person tables of the dsD112 data set from payroll calculation
' rows, company tax rows and timesheet rows, adding one new row per call or per company. The
' class-level drD112New is reused by the employer, co-insured and section-A builders as the row
' under construction. Secţiunea_Asigurat sets drD112SectAng, and Secţiunea_Asigurat_A later reads
' and may overwrite that row's dataAng, so it must run first for the same person. Every insured,
' co-insured and section-A row carries the shared counter nrcrt as asigurat_Id, which links them
' together. DataStat, intervalStat, m, ist and iscom are also class-level state read or written
' here.
Imports torvaTia.IST_PUB
Imports torvaTia.isDateTime
Imports CALLARO.CALLARO_PUB

Partial Public Class D112_2023_11
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    ''' <summary>
    ''' Adds one angajatorF1 or angajatorF2 row per company row, adding IPV_IPVstc from the matching
    ''' row of the second table when one exists. Companies whose Societati_IdObiectTipuri is neither
    ''' 20 nor 21 produce no row.
    ''' </summary>
    Private Sub Secţiunea_Angajator_F1_F2(ByVal dtIPVSocietati As DataTable, ByVal dtIPVantSocietati As DataTable)
        For Each drSoc As DataRow In dtIPVSocietati.Rows
            Dim drIPVAntSoc As DataRow = Nothing
            ' Stays 0 when the second table is Nothing or has no row for this company.
            Dim IPVancor As Integer = 0

            If Not dtIPVantSocietati Is Nothing AndAlso
                dtIPVantSocietati.Select("IPV_IdSocietate=" & drSoc("IPV_IdSocietate")).Length > 0 Then
                ' Only the first matching row is used if several share the same IPV_IdSocietate.
                drIPVAntSoc = dtIPVantSocietati.Select("IPV_IdSocietate=" & drSoc("IPV_IdSocietate"))(0)
                IPVancor = ist.getIntegerValue(drIPVAntSoc("IPV_IPVstc"))
            ElseIf Not dtIPVantSocietati Is Nothing AndAlso
                dtIPVantSocietati.Select("IPV_IdSocietate=" & drSoc("IPV_IdSocietate")).Length = 0 Then
                'IPV beneficiar  negativ 
                drIPVAntSoc = dtIPVantSocietati.NewRow
                IPVancor = 0
            ElseIf dtIPVantSocietati Is Nothing Then
                IPVancor = 0
            End If



            ' Type 20 fills F1 and type 21 fills F2 with the same amounts; F2 also carries the
            ' company CIF and a fixed id of "1".
            If drSoc("Societati_IdObiectTipuri") = 20 Then
                drD112New = dsD112.Tables("angajatorF1").NewRow
                ist.setDataRowNonNull(drD112New)

                ' Worked example: IPV 100, IPVscutit 20, IPVancor 5 and IPVlsc 3 give F1_suma 128,
                ' F1_suma_scut 20 and F1_deplata 108, because the deduction is always 0.
                drD112New("F1_suma") = drSoc("IPV_IPV") + drSoc("IPV_IPVscutit") + IPVancor +
                    ist.getIntegerValue(drSoc("IPV_IPVlsc"))
                drD112New("F1_suma_ded") = 0
                drD112New("F1_suma_scut") = drSoc("IPV_IPVscutit")
                drD112New("F1_deplata") = drD112New("F1_suma") - drD112New("F1_suma_ded") - drD112New("F1_suma_scut")

                dsD112.Tables("angajatorF1").Rows.Add(drD112New)

            ElseIf drSoc("Societati_IdObiectTipuri") = 21 Then
                drD112New = dsD112.Tables("angajatorF2").NewRow
                ist.setDataRowNonNull(drD112New)

                drD112New("F2_cif") = drSoc("Societati_CIF")
                drD112New("F2_id") = "1"
                drD112New("F2_suma") = drSoc("IPV_IPV") + drSoc("IPV_IPVscutit") + IPVancor +
                    ist.getIntegerValue(drSoc("IPV_IPVlsc"))
                drD112New("F2_suma_ded") = 0
                drD112New("F2_suma_scut") = drSoc("IPV_IPVscutit")
                drD112New("F2_deplata") = drD112New("F2_suma") - drD112New("F2_suma_ded") - drD112New("F2_suma_scut")

                dsD112.Tables("angajatorF2").Rows.Add(drD112New)

            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the insured-person row for one payroll line and keeps it in drD112SectAng and
    ''' drAsigurat so that later builders can reach it.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow, ByVal drCIM As DataRow)
        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)
        drAsigurat = drD112SectAng

        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")
        ' idAsig and asigurat_Id both take nrcrt, the key shared with the coAsigurati and
        ' asiguratA rows for this person.
        drD112SectAng("idAsig") = nrcrt
        drD112SectAng("cisAsig") = DBNull.Value
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")

        drD112SectAng("cnpAnt") = DBNull.Value
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value

        ' Fills dataAng and dataSf from the timesheet; Secţiunea_Asigurat_A may later move dataAng
        ' forward.
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)

        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng("asigCI") = "1"
        ' asigSO is 2 for pensioners and 1 otherwise.
        If drCSP("CalculStatPlata_Pensionar") Then
            drD112SectAng("asigSO") = 2
        Else
            drD112SectAng("asigSO") = 1
        End If

        ' A zero PlataIPV maps to code 7 for AsigScutConstr workers and to null for everyone else;
        ' any other value is copied as is.
        If CInt(drCSP("CalculStatPlata_PlataIPV")) = 0 Then
            If drCSP("CalculStatPlata_AsigScutConstr") Then
                drD112SectAng("asigScu") = 7
            Else
                drD112SectAng("asigScu") = DBNull.Value
            End If
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If

        ' The exemption flag depends on the period of DataStat. Before 2020 it comes from the
        ' ScutireOUG0417 flag; through 31 July 2022 it is always null; from 1 August 2022 it comes
        ' from the contract's exemption code, which also fills motivExc.
        Select Case True
            Case DataStat < #1/1/2020#
                If drCSP("CalculStatPlata_ScutireOUG0417") Then
                    drD112SectAng("asigExc") = 1
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case DataStat >= #1/1/2020# AndAlso DataStat <= #7/31/2022#
                drD112SectAng("asigExc") = DBNull.Value
            Case DataStat >= #8/1/2022#
                If ist.getStringValue(drCIM("xTipSalExcPlataCS_Cod")) <> "" Then
                    drD112SectAng("asigExc") = 1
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
        ' bifa_pilon2 is 1 only when both AsigScutConstr and Pilon2 are set.
        If drCSP("CalculStatPlata_AsigScutConstr") AndAlso drCSP("CalculStatPlata_Pilon2") Then
            drD112SectAng("bifa_pilon2") = 1
        Else
            drD112SectAng("bifa_pilon2") = 0
        End If

        drD112SectAng("asigurat_Id") = nrcrt

        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub
    ''' <summary>
    ''' Sets dataAng and dataSf from the timesheet rows between the current CM base start date and
    ''' dataCalcul. A row whose CCC plus CFS hours equal its norm hours opens a run of leave, and
    ''' the first such row's Data becomes dataSf. A later row that breaks the run clears dataSf and
    ''' moves dataAng to that row's first day marked with anything other than CC, CFS or blank. Rows
    ''' are read in date order.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, ByVal dataCalcul As DateTime)
        ' Start of the window: the DataIni of the current CM base for this employee at dataCalcul.
        ' It is also the default dataAng when no run of leave is broken.
        Dim DataInc As DateTime = Me.iscom.GetCMBazaActual(dataCalcul, IdSalariat)("DataIni")
        Dim dataInv As DateTime
        ' Both ends of the date range are inclusive, and the ORDER BY gives the date order the run
        ' detection depends on.
        Dim zile As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & Me.ist.GetDateForSQL(dataCalcul) & "' " & " AND data >= '" & Me.ist.GetDateForSQL(DataInc) & "'" & " ORDER BY data"
        Dim dtZile As DataTable = Me.ist.GetTableFromSelect(zile)
        ' sw is True while no run of full leave is open.
        Dim sw As Boolean = True
        For Each drPont As DataRow In dtZile.Rows
            ' A row whose norm and leave hours are both 0 also counts as full leave, since 0 + 0 =
            ' 0.
            If Me.ist.getIntegerValue(drPont("OreCCC")) + Me.ist.getIntegerValue(drPont("OreCFS")) = Me.ist.getIntegerValue(drPont("OreNorm")) Then
                If sw Then
                    sw = False
                    dataInv = drPont("Data")
                End If
            ElseIf Not sw Then
                sw = True

                Dim nsir As String = ""
                ' Scans the day columns z01 to z31 for the first day holding a non-empty code
                ' other than CC or CFS. If no such day is found, DataInc keeps its earlier value.
                For u = 1 To 31
                    If u < 10 Then
                        nsir = "0" & u.ToString
                    Else
                        nsir = u.ToString
                    End If
                    If Me.ist.getStringValue(drPont("z" & nsir)) <> "CC" AndAlso
                    Me.ist.getStringValue(drPont("z" & nsir)) <> "CFS" AndAlso
                    Me.ist.getStringValue(drPont("z" & nsir)) <> "" Then
                        DataInc = New Date(CDate(drPont("Data")).Year, CDate(drPont("Data")).Month, u)
                        Exit For
                    End If
                Next
                ' Resets dataInv to the default DateTime (year 1), which the Year = 1 test below
                ' treats as no open run. Example: full-leave rows for January and February, then a
                ' March row whose z03 holds another code, give dataAng 3 March and a null dataSf.
                dataInv = Nothing
            End If
        Next
        ' The date is written as a string formatted by the current culture's short date pattern.
        drD112New("dataAng") = DataInc.ToShortDateString
        If dataInv.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
            Exit Sub
        End If
        drD112New("dataSf") = dataInv.ToShortDateString

    End Sub

    ''' <summary>
    ''' Returns True only when a coAsigurati row was added. That needs the coasigurat flag set and
    ''' either no DataStop or a DataStop on or after the first day of the reporting interval.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean

        If drPI("coasigurat") And (IsDBNull(drPI("DataStop")) OrElse drPI("DataStop") >= Me.intervalStat.PrimaZi) Then
            drD112New = dsD112.Tables("coAsigurati").NewRow
            ist.setDataRowNonNull(drD112New)

            ' Relation 7 gives type S and relation 8 gives type P. Any other relation adds a
            ' message to m and returns False without adding a row.
            Select Case drPI("IdSalTipPersIntr")
                Case 7
                    drD112New("tip") = "S"
                Case 8
                    drD112New("tip") = "P"
                Case Else
                    m = m & vbCrLf & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                    Return False
            End Select

            ' Runs of spaces are collapsed before splitting. The first word is the surname and the
            ' second the first name, and later words are dropped. A one-word Denumire leaves
            ' the first name empty.
            Dim nume As String() = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" ")
            drD112New("cnp") = drPI("CNP")
            drD112New("nume") = nume(0)
            drD112New("prenume") = If(nume.Length > 1, nume(1), "")

            ' Ties the co-insured row to the insured row most recently built with the same nrcrt.
            drD112New("asigurat_Id") = nrcrt

            dsD112.Tables("coAsigurati").Rows.Add(drD112New)

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the section-A row for one payroll line, deriving hours, days, income bases and
    ''' minimum-wage top-ups. It must run after Secţiunea_Asigurat, because it reads and may rewrite
    ''' drD112SectAng("dataAng").
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)
        drAsiguratA = drD112New

        If drCSP("CalculStatPlata_AsigScutConstr") Then
            ' AsigScutConstr workers get A_1 25, and their dataAng is never earlier than 1 January
            ' 2019.
            drD112New("A_1") = 25
            Dim dataModifSal As Date = #1/1/2019#
            If CType(drD112SectAng("dataAng"), DateTime) < dataModifSal Then
                drD112SectAng("dataAng") = dataModifSal.ToShortDateString
            End If
        Else
            If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 Then
                drD112New("A_1") = 52
            Else
                ' Takes the second space-separated token of codTipAsigurat; for example "a 3 b"
                ' yields "3".
                drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
            End If
        End If
        drD112New("A_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")
        If drCSP("CalculStatPlata_Pensionar") Then
            drD112New("A_2") = 1
        Else
            drD112New("A_2") = 0
        End If
        Dim oreNorm As Integer = drCSP("CalculStatPlata_NormaOre")
        ' An 8-hour norm gives "N"; any other norm gives "P" plus the hours, for example 6 gives
        ' "P6".
        If oreNorm = 8 Then
            drD112New("A_3") = "N"
        Else
            drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End If
        drD112New("A_4") = 8
        drD112New("A_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) +
            CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) +
            CInt(drCSP("CalculStatPlata_BazaCAMcm"))

        ' Null day counts are written back as 0 into the caller's drCSP row, not only used
        ' locally.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then drCSP("CalculStatPlata_NrZileS") = 0
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then drCSP("CalculStatPlata_NrZileF") = 0
        Dim nrCOSin As Integer = Me.intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))

        Dim OreRealiz As Integer = drCSP("CalculStatPlata_OreRealizate")
        Dim OreSzn As Integer = drCSP("CalculStatPlata_OreSupZN")
        Dim OreSzl As Integer = drCSP("CalculStatPlata_OreSupZL")

        ' Worked hours exclude both kinds of overtime before the day totals are built.
        OreRealiz = OreRealiz - OreSzn - OreSzl

        Dim OreCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCMed As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreConcFaraPl As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCFS As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCCC As Integer = CInt(drCSP("CalculStatPlata_NrZileCCC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' A_6 counts worked, medical-leave and CO hours; A_7 counts unpaid, CFS, CCC and STC
        ' hours.
        drD112New("A_6") = OreRealiz + OreCMed + OreCO
        drD112New("A_7") = OreConcFaraPl + OreCFS + OreCCC + OreSTC
        Dim denCAEN As String = drCSP("CalculStatPlata_Denumire")

        ' CInt rounds the quotient to the nearest whole day, with halves going to the even number.
        ' For example, 170 hours on an 8-hour norm give 21.25, which becomes 21.
        drD112New("A_8") = CInt(CInt(drD112New("A_6")) / CInt(drCSP("CalculStatPlata_NormaOre")))

        ' Only A_1 codes 25 and 28 copy the day count into A_8r; A_8s is always 0.
        If {25, 28}.Contains(drD112New("A_1")) Then
            drD112New("A_8r") = drD112New("A_8")
            drD112New("A_8s") = 0
        Else
            drD112New("A_8r") = 0
            drD112New("A_8s") = 0
        End If
        If drCSP("CalculStatPlata_Pensionar") Then
            drD112New("A_9") = 0
        Else
            drD112New("A_9") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) +
            CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))
        End If
        drD112New("A_11") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) +
            CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
        drD112New("A_12") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit"))
        drD112New("A_13") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) +
            CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
        drD112New("A_14") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))


        If drD112New("A_1") = 25 Then
            ' Pro-rated minimum base: (pSalMin - pVenitFaraTaxe) times days over working days,
            ' scaled by norm/8. For example, (3000 - 200) * 10 / 20 * 4/8 gives 700.
            Dim salMinBrut As Integer = ist.RotRON(
                (iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare *
                (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            ' The top-up base is set only when declared income is below the pro-rated minimum;
            ' otherwise it is 0, and so are the contributions and differences derived from it.
            If drD112New("A_13") < salMinBrut Then
                drD112New("A_13P") = salMinBrut
            Else
                drD112New("A_13P") = 0
            End If
            If drCSP("CalculStatPlata_Pilon2") Then
                ' Pilon2 workers under code 25 use the paCAScons rate instead of paCAS.
                drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAScons / 100)
            Else
                drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)
            End If


            If drD112New("A_11") < salMinBrut Then
                drD112New("A_11P") = salMinBrut
            Else
                drD112New("A_11P") = 0
            End If
            drD112New("A_12P") = ist.RotRON(drD112New("A_11P") * iscom.paCASS / 100)


            If drD112New("A_14P") > 0 Then
                ' The difference is the contribution on the minimum base minus the contribution
                ' already declared in A_14.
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
            Dim salMinBrut As Integer = ist.RotRON(
                (iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare *
                (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            ' For code 52 when VenitFaraTaxe is below the parameter, the minimum base uses the
            ' full pSalMin without subtracting pVenitFaraTaxe.
            If drD112New("A_1") = 52 AndAlso CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then
                salMinBrut = ist.RotRON(
                    iscom.pSalMin * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare *
                    (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            End If
            If drD112New("A_13") < salMinBrut Then
                drD112New("A_13P") = salMinBrut
            Else
                drD112New("A_13P") = 0
            End If
            drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)

            If drD112New("A_11") < salMinBrut Then
                drD112New("A_11P") = salMinBrut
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

        ' Only codes 51 and 52 report the untaxed income in A_13S, and A_13C is A_13 plus that
        ' amount only when it is positive.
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

        ' Links this section-A row to the current insured row through the shared nrcrt.
        drD112New("asigurat_Id") = nrcrt

        dsD112.Tables("asiguratA").Rows.Add(drD112New)

    End Sub


End Class
