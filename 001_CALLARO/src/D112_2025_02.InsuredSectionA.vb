' Builds the rows for one insured person in the dsD112 dataset from a payroll row (drCSP), an
' employee row (drSal) and a contract row (drCIM). Secţiunea_Asigurat adds an "asigurat" row and
' calls SetAsiguratCASS, which reads MatrixPontaj rows to fill its start and end dates.
' Secţiunea_COAsigurat may add a "coAsigurati" row, and Secţiunea_Asigurat_A adds an "asiguratA"
' row with hours, income and contribution figures, then adds to the running total C1_11. Every row
' stores the current nrcrt as its link, so nrcrt must be set for the person before these methods
' run.
Partial Public Class D112_2025_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112


    ''' <summary>
    ''' Starts a new asigurat row with setDataRowNonNull, overwrites the columns it knows, and
    ''' appends the row to the table.
    ''' </summary>
    Private Sub Secţiunea_Asigurat(ByVal drCSP As DataRow, ByVal drSal As DataRow, ByVal drCIM As DataRow)
        drD112SectAng = dsD112.Tables("asigurat").NewRow
        ist.setDataRowNonNull(drD112SectAng)
        ' drAsigurat points to the same row object, so code outside this method can still reach
        ' the row just built.
        drAsigurat = drD112SectAng
        drD112SectAng("cnpAsig") = drSal("Salariat_CNP")
        ' idAsig and asigurat_Id both take nrcrt, the same value that links the coAsigurati and
        ' asiguratA rows to this one.
        drD112SectAng("idAsig") = nrcrt
        drD112SectAng("cisAsig") = DBNull.Value
        drD112SectAng("numeAsig") = drSal("Salariat_Nume")
        drD112SectAng("prenAsig") = drSal("Salariat_Prenume")

        drD112SectAng("cnpAnt") = DBNull.Value
        drD112SectAng("numeAnt") = DBNull.Value
        drD112SectAng("prenAnt") = DBNull.Value
        SetAsiguratCASS(drD112SectAng, drCSP("CalculStatPlata_IdSalariat"), DataStat)
        drD112SectAng("casaSn") = drSal("xCasaAS_Simbol")
        drD112SectAng("asigCI") = "1"
        ' A pensioner is coded 2 and anyone else 1.
        If drCSP("CalculStatPlata_Pensionar") Then
            drD112SectAng("asigSO") = 2
        Else
            drD112SectAng("asigSO") = 1
        End If
        ' A zero IPV payment leaves asigScu null instead of writing 0.
        If drCSP("CalculStatPlata_PlataIPV") = 0 Then
            drD112SectAng("asigScu") = DBNull.Value
        Else
            drD112SectAng("asigScu") = drCSP("CalculStatPlata_PlataIPV")
        End If
        ' The exemption depends on the range the statement date falls in. Before the first cutoff,
        ' the OUG flag decides. In the middle range no exemption is written. From the last cutoff
        ' on, a non-empty contract code sets asigExc to 1 and motivExc to that code as an integer.
        ' Only that last range writes motivExc.
        Select Case DataStat
            Case Is < #1/1/2020#
                If drCSP("CalculStatPlata_ScutireOUG0417") Then
                    drD112SectAng("asigExc") = 1
                Else
                    drD112SectAng("asigExc") = DBNull.Value
                End If
            Case #1/1/2020# To #7/31/2022#
                drD112SectAng("asigExc") = DBNull.Value
            Case Is >= #8/1/2022#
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
        drD112SectAng("asigurat_Id") = nrcrt
        dsD112.Tables("asigurat").Rows.Add(drD112SectAng)

    End Sub

    ''' <summary>
    ''' Begins at DataIni from GetCMBazaActual and scans time-sheet rows up to dtStat in date order.
    ''' A row whose OreCCC plus OreCFS equals OreNorm is fully off. The first such row opens a run
    ''' and saves its Data as DataStop. The next row that is not fully off closes the run, clears
    ''' DataStop and moves Dat to its first day coded something other than empty, CC or CFS.
    ''' Example: one month all CCC, then a month first worked on day 10, gives dataAng on day 10 and
    ''' a null dataSf.
    ''' </summary>
    Private Sub SetAsiguratCASS(ByRef drD112New As DataRow, ByVal IdSalariat As Integer, ByVal dtStat As Date)
        Dim Dat As Date = iscom.GetCMBazaActual(dtStat, IdSalariat)("DataIni")
        Dim DataStop As Date
        Dim strSQL As String = "SELECT * FROM MatrixPontaj WHERE Idsalariat = " & IdSalariat & " AND data <= '" & ist.GetDateForSQL(dtStat) &
                "'  AND data >= '" & ist.GetDateForSQL(Dat) & "' ORDER BY data"
        Dim tabMP As DataTable = ist.GetTableFromSelect(strSQL)
        ' prm is True while no fully-off run is open.
        Dim prm As Boolean = True
        For Each drMP As DataRow In tabMP.Rows
            If ist.getIntegerValue(drMP("OreCCC")) + ist.getIntegerValue(drMP("OreCFS")) = ist.getIntegerValue(drMP("OreNorm")) Then
                If prm Then
                    prm = False
                    DataStop = drMP("Data")
                End If
            ElseIf Not prm Then
                prm = True
                Dim s1 As String = ""
                For i As Integer = 1 To 31
                    If i < 10 Then
                        s1 = "0" & i.ToString
                    Else
                        s1 = i.ToString
                    End If

                    If ist.getStringValue(drMP("z" & s1)) <> "CC" AndAlso ist.getStringValue(drMP("z" & s1)) <> "CFS" AndAlso ist.getStringValue(drMP("z" & s1)) <> "" Then
                        ' If no day in the row matches, Dat keeps its previous value.
                        Dat = New Date(CDate(drMP("Data")).Year, CDate(drMP("Data")).Month, i)
                        Exit For
                    End If
                Next
                DataStop = Nothing
            End If
        Next
        drD112New("dataAng") = Dat.ToShortDateString
        ' Year 1 means DataStop was never set or was cleared with Nothing, so dataSf stays null
        ' unless a fully-off run is still open when the scan ends.
        If DataStop.Year = 1 Then
            drD112New("dataSf") = DBNull.Value
        Else
            drD112New("dataSf") = DataStop.ToShortDateString
        End If

    End Sub


    ''' <summary>
    ''' Returns True only when a coAsigurati row was added. A wrong kinship or a name that cannot be
    ''' split adds a message to m. Someone who is not coinsured, or whose DataStop is before the
    ''' first day of the interval, returns False with no message.
    ''' </summary>
    Private Function Secţiunea_COAsigurat(ByVal drPI As DataRow) As Boolean
        If Not drPI("coasigurat") Then Return False
        If Not IsDBNull(drPI("DataStop")) Then
            If CDate(drPI("DataStop")) < intervalStat.PrimaZi Then Return False
        End If
        drD112New = dsD112.Tables("coAsigurati").NewRow
        ist.setDataRowNonNull(drD112New)
        ' Only person types 7 and 8 are accepted, mapped to "S" and "P".
        Select Case drPI("IdSalTipPersIntr")
            Case 7
                drD112New("tip") = "S"
            Case 8
                drD112New("tip") = "P"
            Case Else
                m &= vbCrLf & "Coasiguratul " & drPI("Denumire").ToString & " nu are rudenia permisa Soț/Soție sau Părinte"
                Return False
        End Select
        ' Gaps of two or three spaces shrink to one before the split. The first word becomes nume
        ' and the second prenume, and any further words are dropped, so "Pop Ana Maria" gives
        ' prenume "Ana".
        Dim partiDenumire() As String = drPI("Denumire").ToString.Replace("   ", " ").Replace("  ", " ").Split(" ")
        If partiDenumire.Length < 2 Then
            m &= vbCrLf & "Coasiguratul " & drPI("Denumire").ToString & " nu are numele si prenumele separate prin spatiu"
            Return False
        End If
        drD112New("cnp") = drPI("CNP")
        drD112New("nume") = partiDenumire(0)
        drD112New("prenume") = partiDenumire(1)
        drD112New("asigurat_Id") = nrcrt
        dsD112.Tables("coAsigurati").Rows.Add(drD112New)
        Return True
    End Function


    ''' <summary>
    ''' Builds the asiguratA row and stores it in drAsiguratA. Every contribution figure is computed
    ''' from drCSP and the rates in iscom, and the last step adds to C1_11.
    ''' </summary>
    Private Sub Secţiunea_Asigurat_A(ByVal drCSP As DataRow)
        drD112New = dsD112.Tables("asiguratA").NewRow
        ist.setDataRowNonNull(drD112New)

        drAsiguratA = drD112New

        Dim OreNormLuna As Integer
        Dim OreSupZL As Integer
        Dim OreSupZN As Integer
        Dim nrZileLucratoare As Integer

        ' An 8-hour norm gives "N"; any other norm gives "P" plus the hours, for example "P4".
        If CInt(drCSP("CalculStatPlata_NormaOre")) = 8 Then
            drD112New("A_3") = "N"
        Else
            drD112New("A_3") = "P" & drCSP("CalculStatPlata_NormaOre").ToString
        End If

        ' A positive VenitFaraTaxe on a full norm forces code 51. Otherwise the code is the second
        ' space-separated word of codTipAsigurat, so the text needs at least one space.
        If CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) > 0 AndAlso drD112New("A_3") = "N" Then
            drD112New("A_1") = 51
        Else
            drD112New("A_1") = drCSP("CalculStatPlata_codTipAsigurat").split(" ")(1).trim
        End If
        drD112New("A_sal1") = drCSP("CalculStatPlata_SalariuIncadrare")
        If drCSP("CalculStatPlata_Pensionar") Then
            drD112New("A_2") = 1
        Else
            drD112New("A_2") = 0
        End If
        drD112New("A_4") = 8

        drD112New("A_5") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_BazaCAMcm"))
        ' Null day counts are written back as 0 into drCSP itself, so the caller's row is changed
        ' too.
        If IsDBNull(drCSP("CalculStatPlata_NrZileS")) Then
            drCSP("CalculStatPlata_NrZileS") = 0
        End If
        If IsDBNull(drCSP("CalculStatPlata_NrZileF")) Then
            drCSP("CalculStatPlata_NrZileF") = 0
        End If
        nrZileLucratoare = intervalStat.NrZileLucratoare * CInt(drCSP("CalculStatPlata_NormaOre"))
        OreNormLuna = drCSP("CalculStatPlata_OreRealizate")
        OreSupZN = drCSP("CalculStatPlata_OreSupZN")
        OreSupZL = drCSP("CalculStatPlata_OreSupZL")
        ' Overtime is removed from the hours worked, for example 176 − 8 − 4 = 164.
        OreNormLuna -= OreSupZN
        OreNormLuna -= OreSupZL

        Dim OreCO As Integer = CInt(drCSP("CalculStatPlata_ZileCO")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCM As Integer = CInt(drCSP("CalculStatPlata_NrZileS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreConcediu As Integer = CInt(drCSP("CalculStatPlata_NrZileF")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCFS As Integer = CInt(drCSP("CalculStatPlata_NrZileCFS")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreCCC As Integer = CInt(drCSP("CalculStatPlata_NrZileCCC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreSTC As Integer = ist.getIntegerValue(drCSP("CalculStatPlata_NrZileSTC")) * CInt(drCSP("CalculStatPlata_NormaOre"))
        Dim OreD1 As Integer = (CInt(drCSP("CalculStatPlata_ZileDetasareD1")) + CInt(drCSP("CalculStatPlata_ZileDetasareD2"))) * CInt(drCSP("CalculStatPlata_NormaOre"))

        ' A_6 adds hours worked, sick-leave hours and annual-leave hours. A_7 adds the remaining
        ' leave and secondment hours.
        drD112New("A_6") = OreNormLuna + OreCM + OreCO
        drD112New("A_7") = OreConcediu + OreCFS + OreCCC + OreSTC + OreD1

        Dim vl1 As String = CStr(drCSP("CalculStatPlata_Denumire"))
        ' Turns A_6 back into days using the norm, with CInt rounding. For example 168/8 = 21, and
        ' 100/6 = 16.67 becomes 17.
        drD112New("A_8") = CInt(CInt(drD112New("A_6")) / CInt(drCSP("CalculStatPlata_NormaOre")))

        If drCSP("CalculStatPlata_Pensionar") Then drD112New("A_9") = 0 Else drD112New("A_9") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_IndS"))

        drD112New("A_11") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit")) + CInt(drCSP("CalculStatPlata_Tichete"))

        drD112New("A_12") = CInt(drCSP("CalculStatPlata_aCASS")) + CInt(drCSP("CalculStatPlata_aCASSscutit"))

        drD112New("A_13") = CInt(drCSP("CalculStatPlata_VenitTotalRealizat")) + CInt(drCSP("CalculStatPlata_VenitTotalRealizatScutit"))
        drD112New("A_14") = CInt(drCSP("CalculStatPlata_aCAS")) + CInt(drCSP("CalculStatPlata_aCAScons"))


        ' vcomp spreads the gap between pSalMin and pVenitFaraTaxe over the days worked and scales
        ' it by norm/8. For example a gap of 1000, 10 days out of 20 and a norm of 4 give
        ' 1000×10/20×0.5 = 250. When A_13 is below vcomp, A_13P becomes vcomp and A_14P applies
        ' paCAScons for Pilon2 or paCAS otherwise.
        If drD112New("A_1") = 25 Then
            Dim vcomp As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare * (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            If drD112New("A_13") < vcomp Then drD112New("A_13P") = vcomp Else drD112New("A_13P") = 0
            If drCSP("CalculStatPlata_Pilon2") Then
                drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAScons / 100)
            Else
                drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)
            End If

            If drD112New("A_11") < vcomp Then drD112New("A_11P") = vcomp Else drD112New("A_11P") = 0
            drD112New("A_12P") = ist.RotRON(drD112New("A_11P") * iscom.paCASS / 100)

            ' Each difference is set only when the matching amount is positive and may be negative
            ' if the paid contribution is higher; otherwise it is 0.
            If drD112New("A_14P") > 0 Then drD112New("A_14D") = drD112New("A_14P") - drD112New("A_14") Else drD112New("A_14D") = 0
            If drD112New("A_12P") > 0 Then drD112New("A_12D") = drD112New("A_12P") - drD112New("A_12") Else drD112New("A_12D") = 0

        Else
            Dim vcomp As Integer = ist.RotRON((iscom.pSalMin - iscom.pVenitFaraTaxe) * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare * (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            ' For code 51 with VenitFaraTaxe below the threshold, the whole pSalMin is spread over
            ' the days instead of the gap.
            If drD112New("A_1") = 51 AndAlso CInt(drCSP("CalculStatPlata_VenitFaraTaxe")) < iscom.pVenitFaraTaxe Then vcomp = ist.RotRON(iscom.pSalMin * CInt(drD112New("A_8")) / intervalStat.NrZileLucratoare * (CInt(drCSP("CalculStatPlata_NormaOre")) / 8))
            If drD112New("A_13") < vcomp Then drD112New("A_13P") = vcomp Else drD112New("A_13P") = 0
            drD112New("A_14P") = ist.RotRON(drD112New("A_13P") * iscom.paCAS / 100)

            If drD112New("A_11") < vcomp Then drD112New("A_11P") = vcomp Else drD112New("A_11P") = 0
            drD112New("A_12P") = ist.RotRON(drD112New("A_11P") * iscom.paCASS / 100)

            If drD112New("A_14P") > 0 Then drD112New("A_14D") = drD112New("A_14P") - drD112New("A_14") Else drD112New("A_14D") = 0
            If drD112New("A_12P") > 0 Then drD112New("A_12D") = drD112New("A_12P") - drD112New("A_12") Else drD112New("A_12D") = 0

        End If

        ' Only code 51 carries the tax-free income in A_13S, and A_13C is filled only when that
        ' amount is positive.
        If drD112New("A_1") = 51 Then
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
        ' C1_11 adds A_13 and A_13S from each call and is not reset in this method.
        C1_11 += ist.getIntegerValue(drD112New("A_13"))
        C1_11 += ist.getIntegerValue(drD112New("A_13S"))

    End Sub


End Class
