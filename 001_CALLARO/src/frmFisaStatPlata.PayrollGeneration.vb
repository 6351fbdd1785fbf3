' Builds and recalculates a monthly payroll sheet on a form that has an advance page, a
' liquidation page and a timesheet page. MyIni reads the sheet's header row from iciFisa.drImput
' and sets up the page named by its argument. It uses SetStatPlata to point the shared fields
' icgStat, GridStat and dtCalculStat at the advance or liquidation grid. GenerareStat fills a
' calculation row for each employee who has one, using contract, leave, medical, timesheet and
' income lookups and collecting errors per person; it then calls CalculStat and saves every row.
' CalculStat recalculates the rows and, for liquidation, runs two net-to-gross adjustments, while
' errors are stored in the header row through SetErrInStat.
Imports torvaTia

Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm


#Region "Privat"

    ''' <summary>
    ''' Sets up the form for the page named pagName; the header values are read first because
    ''' SetStatPlata and the page cases below use DataStat, IdAvans and StatEditabil.
    ''' </summary>
    Private Sub MyIni(ByVal pagName As String)

        DataStat = iciFisa.drImput("StatePlata_dataStat")
        IdAvans = iciFisa.drImput("StatePlata_IdAvans")
        ' The interval runs from DataStat to the day before the same date next month, so DataStat
        ' = 1 March covers 1–31 March; SetStatPlata rebuilds it the same way.
        intervalStat = New isDateTime(DataStat, DataStat.AddMonths(1).AddDays(-1))

        StatEditabil = iciFisa.drImput("StatePlata_Editabil")

        Try
            ' The sheet counts as construction when a construction share is at least 80; last
            ' year's share is checked first and the current one only when that is below 80, and a
            ' value that cannot be compared leads to the message and a request to close the form.
            Constructii = (iciFisa.drImput("StatePlata_PondereConstructiiAnAnt") >= 80)
            If Not Constructii Then Constructii = (iciFisa.drImput("StatePlata_PondereConstructii") >= 80)
        Catch ex As Exception
            MsgBox("Completati cifra de afaceri din anul curent si anul anterior!")
            Me.Close()
        End Try

        ' The option row with key 2 in dtOpApp turns the advance page on or off; the same value
        ' sets the timesheet import button's visibility, which the timesheet case below replaces
        ' with opAppSigrid.
        If Not CBool(appShared.ISS.dtOpApp.Rows.Find(2)("Valoare")) Then tab.TabPages.Remove(pagAvans)

        btnPreluarePontajeSIG.Visible = appShared.ISS.dtOpApp.Rows.Find(2)("Valoare")

        Select Case pagName

            Case pagAvans.Name

                SetStatPlata(False)
                ' Generation is enabled only when StatEditabil is set, so a locked sheet cannot be
                ' regenerated from this page.
                btnGenStatAvans.Enabled = StatEditabil

            Case pagLichidare.Name

                SetStatPlata(True)
                btnGenerareStatLich.Enabled = StatEditabil

            Case pagPontaj.Name

                Dim inLuna As Date = DataStat
                btnPreluarePontajeSIG.Visible = appShared.ISS.opAppSigrid

                ' The form fields are pointed at the embedded grid control's own buttons and grid,
                ' so code using btnSavePontaj or GridPontaj acts on icgPontaj.
                btnSavePontaj = icgPontaj.btnUpdate
                btnEditPontaj = icgPontaj.btnEdit
                btnCancelPontaj = icgPontaj.btnCancelEdit
                GridPontaj = icgPontaj.Grid

                FillPontaj()
                barPontaje.Enabled = StatEditabil

                ' A ToolStripItem belongs to one ToolStrip at a time. Mono does not take an item
                ' added to icgPontaj.bara out of barPontaje, so each is taken out first.
                For Each item As ToolStripItem In barPontaje.Items.Cast(Of ToolStripItem)().ToList()
                    ' ToList takes a snapshot before the loop, since removing items from
                    ' barPontaje.Items while enumerating it directly can throw; arrToolItems keeps
                    ' a reference to every moved item.
                    arrToolItems.Add(item)
                    barPontaje.Items.Remove(item)
                    icgPontaj.bara.Items.Add(item)
                Next
                GridPontaj.ContextMenuStrip = cmnGridPontaj
                ' The original bar is hidden because its items now live on icgPontaj.bara.
                barPontaje.Visible = False
                ShowHideColPontaj()
        End Select

        ' Passing False only reloads the stored error text into txtErr and the error buttons,
        ' without writing anything.
        SetErrInStat("", False)

        Initializare = False

    End Sub

    ''' <summary>
    ''' Points icgStat, GridStat and dtCalculStat at the liquidation grid when lichidare is True,
    ''' otherwise at the advance grid, filtering rows by IdFisa or IdAvans respectively;
    ''' GenerareStat calls it again after deleting rows so dtCalculStat shows the current contents.
    ''' </summary>
    Private Sub SetStatPlata(ByVal lichidare As Boolean)

        ' The shared references are cleared first so nothing keeps pointing at the previous grid's
        ' objects while the new one is set up.
        GridStat = Nothing
        dtCalculStat = Nothing

        If lichidare Then
            icgStat = icgLichidare
            icgStat.ispWhereInterogare = "CalculStatPlata_idStatPlata=" & IdFisa

            icgStat.ispIdInterogare = 3917

            ist.AddItemToBara(icgStat.bara, baraLichidare)

            ' The department list is filled only while it holds a single item, so calling this
            ' method again does not add the departments twice.
            If lstDepartamente.Items.Count = 1 Then
                Dim dtDep As DataTable = New isInterog(30473).ispDataTable
                For Each dr As DataRow In dtDep.Rows
                    lstDepartamente.Items.Add(dr("Departamente_Denumire"))
                Next
            End If

        Else
            icgStat = icgAvans

            icgStat.ispWhereInterogare = "CalculStatPlata_idStatPlata=" & IdAvans

            icgStat.ispIdInterogare = 3918

            ist.AddItemToBara(icgStat.bara, barAvans)

            If lstDepAvans.Items.Count = 1 Then
                Dim dtDep As DataTable = New isInterog(30473).ispDataTable
                For Each dr As DataRow In dtDep.Rows
                    lstDepAvans.Items.Add(dr("Departamente_Denumire"))
                Next

            End If

        End If


        ' GridStat and dtCalculStat are read from the grid only after its where clause and query
        ' id are set.
        icgStat.isGridEditabil = StatEditabil
        GridStat = icgStat.Grid
        dtCalculStat = icgStat.dtGrid

        If lichidare Then ShowHideColStatPlata()

        ' Rows are shown grouped by department, then by name.
        icgStat.dvGrid.Sort = "Departamente_Denumire, CalculStatPlata_Denumire"

        intervalStat = New isDateTime(DataStat, DataStat.AddMonths(1).AddDays(-1))

        LunaStatPlata = iciFisa.drImput("StatePlata_LunaStatPlata")
        ' nrZileLucratoare comes from the same one-month interval, so it changes only with
        ' DataStat.
        nrZileLucratoare = intervalStat.NrZileLucratoare

    End Sub

    ''' <summary>
    ''' Requires a timesheet for the month, drops rows of employees without a current contract,
    ''' fills each employee's row, then recalculates and saves all rows; errors are gathered per
    ''' employee into mesErrTotal and stored through SetErrInStat.
    ''' </summary>
    Private Sub GenerareStat(ByVal lichidare As Boolean)
        Me.Cursor = Cursors.WaitCursor
        ' The liquidation grid is detached from its data during generation and reattached at both
        ' exits of the method.
        icgLichidare.Grid.DataSource = Nothing

        Dim mesErr As String = ""
        Dim person As String = ""
        Dim mesErrStat As String = ""
        Dim mesErrTotal As String = ""
        Dim t As DateTime = Now


        Dim stergerePontaj As Boolean = False
        Dim dtSalariati As New DataTable("Salariat")
        Dim dtPontaj As New DataTable("MatrixPontaj")
        Dim listNeparcurse As New List(Of DataRow)
        Dim lista As List(Of Integer)
        Dim idS As Integer = 0
        Dim rowCalcul As DataRow = Nothing

        ist.FillTableInterogare(New DataTable() {dtSalariati})
        ' Fiscal parameters are loaded for DataStat before any calculation below uses them.
        iscom.GetParamFisc(DataStat)

        ' The timesheet is matched on the first day of the interval; with no rows the method stops
        ' before touching any payroll row.
        ist.FillTable(dtPontaj, "Data = '" & ist.GetDateForSQL(intervalStat.PrimaZi, IST_PUB.Utile._ReturnDateTime.Data) & "'", True)
        If dtPontaj.Rows.Count = 0 Then
            MsgBox("Pontajul nu este generat")
            Me.Cursor = Cursors.Default
            icgLichidare.Grid.DataSource = icgLichidare.dvGrid
            Exit Sub
        End If

        ' A row whose employee has no contract active on the first day is deleted from the
        ' database; SetStatPlata then reloads dtCalculStat so the loops below do not see deleted
        ' rows.
        For Each drS As DataRow In dtCalculStat.Rows
            idS = drS("CalculStatPlata_IdSalariat")
            If IsNothing(iscom.GetCMActual(intervalStat.PrimaZi, idS)) Then
                ist.DeleteSQLByCod("CalculStatPlata", "Id", drS("CalculStatPlata_Id"))
                stergerePontaj = True
            End If
        Next
        If stergerePontaj Then
            SetStatPlata(lichidare)

        End If

        prBara.Value = 0
        ' The bar is sized at three steps per existing row; the employee loop and CalculStat each
        ' add one step per item, and the bar is also passed to CalculNotaContabila for
        ' liquidation.
        prBara.Maximum = dtCalculStat.Rows.Count * 3
        prBara.Visible = True

        Dim drPontaj() As DataRow

        ' Employees are processed in name order; rowCalcul is read after
        ' SetStatPlataFromCMuncaActual, and an employee left without a row is skipped.
        For Each dr As DataRow In dtSalariati.Select("", "Salariat_Denumire")

            prBara.Increment(1)
            mesErrStat = ""
            mesErr = ""
            idS = dr("Salariat_Id")

            ' Each check here and below returns an empty string on success; any other text is
            ' appended to mesErr on its own line.
            mesErrStat = SetStatPlataFromCMuncaActual(rowCalcul, dtCalculStat, dr, lichidare, IdFisa, IdAvans, intervalStat)
            If mesErrStat <> "" Then
                If mesErr = "" Then
                    mesErr = mesErrStat
                Else
                    mesErr = mesErr & vbNewLine & mesErrStat
                End If
            End If

            If Not IsNothing(rowCalcul) Then
                person = rowCalcul("CalculStatPlata_Denumire").ToString
                iscom.GetPersoaneIntretinere(rowCalcul, intervalStat)


                ' Advance amounts are looked up only for the liquidation sheet.
                If lichidare Then
                    iscom.GetAvans(rowCalcul, intervalStat.PrimaZi, idS, IdAvans)
                End If
                If lichidare Then
                    iscom.GetAvansOcazional(rowCalcul, intervalStat.PrimaZi, idS, IdAvans)
                End If


                mesErrStat = iscom.GetCO(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If

                mesErrStat = iscom.GetCFS_NM(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If

                mesErrStat = iscom.GetCP(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If
                mesErrStat = iscom.GetCCC(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If
                mesErrStat = iscom.GetST(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If


                mesErrStat = iscom.GetLSC(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If
                mesErrStat = iscom.GetDetasari(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If


                ' GetCMedical returns either a List(Of Integer) or an error string, and its
                ' runtime type decides which; lista stays Nothing for the string or for any other
                ' result.
                Dim mCM = iscom.GetCMedical(rowCalcul, intervalStat)
                lista = Nothing
                Select Case mCM.GetType
                    Case GetType(List(Of Integer))
                        lista = mCM
                    Case GetType(String)
                        mesErrStat = mCM
                        If mesErr = "" Then
                            mesErr = mesErrStat
                        Else
                            mesErr = mesErr & vbNewLine & mesErrStat
                        End If
                End Select


                If IsNothing(lista) Then
                    mesErrStat = " - Cerificatul Medical trebuie recalculat"
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                    ' NormaOre = -1 marks the row as invalid; CalculDiurnaImp and
                    ' CalculSporBrut_dinNet skip such rows.
                    rowCalcul("CalculStatPlata_NormaOre") = -1
                End If

                ' Only the first timesheet row for the employee is used, and missing hour values
                ' count as 0.
                drPontaj = dtPontaj.Select("IdSalariat =" & idS)
                If drPontaj.Length > 0 Then
                    rowCalcul("CalculStatPlata_OreRealizate") = IIf(IsDBNull(drPontaj(0)("OrePont")), 0, drPontaj(0)("OrePont"))
                    rowCalcul("CalculStatPlata_OreSupZN") = IIf(IsDBNull(drPontaj(0)("OreSupZN")), 0, drPontaj(0)("OreSupZN"))
                    rowCalcul("CalculStatPlata_OreSupZL") = IIf(IsDBNull(drPontaj(0)("OreSupZL")), 0, drPontaj(0)("OreSupZL"))
                Else
                    rowCalcul("CalculStatPlata_OreRealizate") = 0
                    mesErrStat = " - Lipsă din fișa de pontaj"
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If

                End If
                mesErrStat = iscom.GetAlteVenituri_Avantaje(rowCalcul, intervalStat)
                If mesErrStat <> "" Then
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                End If

                Dim NRzppontaj As Integer = drPontaj.Length
                Dim zilePontajCO As String = ""
                ' Day columns are those whose name becomes numeric once "z" is removed, for
                ' example "z5" gives "5"; a cell holding "xx" adds ", z5" to the list shown in the
                ' message.
                For Each col As DataColumn In dtPontaj.Columns
                    If drPontaj.Length > 0 Then

                        If IsNumeric(col.ColumnName.Replace("z", "")) AndAlso drPontaj(0)(col.ColumnName).ToString = "xx" Then
                            zilePontajCO &= ", " & col.ColumnName

                        End If
                    End If
                Next

                If zilePontajCO <> "" Then
                    mesErrStat = " - Zilele următoare figurează în concediu medical și pontaj:" & vbNewLine & "   " & zilePontajCO
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                    rowCalcul("CalculStatPlata_NormaOre") = -1
                End If

                ' A -1 in the certificate list marks an invalid certificate; a Nothing list is
                ' reported here as well.
                If IsNothing(lista) OrElse lista.Contains(-1) Then
                    mesErrStat = " - Cel puțin un certificat Medical este invalid"
                    If mesErr = "" Then
                        mesErr = mesErrStat
                    Else
                        mesErr = mesErr & vbNewLine & mesErrStat
                    End If
                    rowCalcul("CalculStatPlata_NormaOre") = -1
                End If

                If mesErr <> "" Then
                    ' The employee's name heads the block of errors, and blocks are separated by a
                    ' blank line in mesErrTotal.
                    mesErr = rowCalcul("CalculStatPlata_Denumire").ToString & ":" & vbNewLine & mesErr & vbNewLine
                    If mesErrTotal = "" Then
                        mesErrTotal = mesErr
                    Else
                        mesErrTotal = mesErrTotal & vbNewLine & mesErr
                    End If

                End If

                ' A row built for a new employee is still detached and is added to the table here;
                ' rows already in the table are left as they are.
                If rowCalcul.RowState = DataRowState.Detached Then
                    dtCalculStat.Rows.Add(rowCalcul)
                End If
                ' Empty cells get the grid column's default value before CalculStat runs.
                For Each col As isColumn In icgStat.Grid.Columns
                    If IsDBNull(rowCalcul(col.Name)) Then
                        icgStat.SetValoarePredefinita(rowCalcul("CalculStatPlata_Id"), col)
                    End If

                Next
            End If
        Next
        ' Recalculation runs on all rows first, then each row is written back through the query.
        CalculStat(lichidare)
        For Each dr As DataRow In dtCalculStat.Rows
            isi.UpdateDataRowInterogare(dr)
        Next

        prBara.Visible = False
        icgStat.dvGrid.Sort = "Departamente_Denumire, CalculStatPlata_Denumire"

        If lichidare Then
            icgStat.FillGridDataTable()
        Else
            icgAvans.FillGridDataTable()
        End If

        If lichidare Then

            ' Sums and the accounting note are produced only for the liquidation sheet.
            CalculSumare()

            icsal.CalculNotaContabila(iciFisa.drImput, dtCalculStat, prBara, appShared.ISS.opAppSigrid)

        End If

        ' The message is saved in both cases, so a run without errors clears the text stored by an
        ' earlier run.
        If mesErrTotal <> "" Then
            MsgBox("Statul de plată generat cu ERORI! ", MsgBoxStyle.Exclamation, "ERORI")
            SetErrInStat(mesErrTotal, True)
        Else
            ' Duration is the whole number of seconds since t.
            MsgBox("Statul de plată generat cu succes! durată:" & CInt((Now - t).TotalSeconds))
            SetErrInStat(mesErrTotal, True)
        End If
        Me.Cursor = Cursors.Default
        icgLichidare.Grid.DataSource = icgLichidare.dvGrid

    End Sub

    ''' <summary>
    ''' With setare True, writes mesErr into the header row and saves it; with False, only reads.
    ''' Either way txtErr shows the stored text and both error buttons are enabled only when it is
    ''' non-empty.
    ''' </summary>
    Private Sub SetErrInStat(ByVal mesErr As String, ByVal setare As Boolean)
        If setare Then
            iciFisa.drImput("StatePlata_MsgErr") = mesErr
            iciFisa.UpdateImput(False)
        Else
            mesErr = iciFisa.drImput("StatePlata_MsgErr").ToString

        End If

        If iciFisa.drImput("StatePlata_MsgErr").ToString <> "" Then

            txtErr.Text = iciFisa.drImput("StatePlata_MsgErr").ToString
            btnErr.Enabled = True
            btnErrStat.Enabled = True
        Else
            txtErr.Text = iciFisa.drImput("StatePlata_MsgErr").ToString
            btnErr.Enabled = False
            btnErrStat.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Recalculates every row in name order through CalculLinieStat, one progress step each; for
    ''' liquidation the taxable per diem runs before the net bonus gross-up, so the second
    ''' adjustment starts from net salaries that already include the first.
    ''' </summary>
    Public Sub CalculStat(ByVal lichidare As Boolean)
        Dim denumire As Object
        For Each rowCalcul As DataRow In dtCalculStat.Select("", "CalculStatPlata_Denumire")
            prBara.Increment(1)

            denumire = rowCalcul("CalculStatPlata_Denumire")
            CalculLinieStat(rowCalcul("CalculStatPlata_Id"), lichidare, True)

        Next
        If lichidare Then CalculDiurnaImp()
        If lichidare Then CalculSporBrut_dinNet()
    End Sub


    ''' <summary>
    ''' Raises DiurnaImp until the row's net salary reaches its starting value plus Diurna; rows
    ''' marked with NormaOre = -1 are skipped.
    ''' </summary>
    Private Sub CalculDiurnaImp()
        For Each drStat As DataRow In dtCalculStat.Select("CalculStatPlata_Diurna > 0")
            If drStat("CalculStatPlata_NormaOre") > -1 Then
                Dim diurna As Integer = drStat("CalculStatPlata_Diurna")
                Dim salBV As Integer = drStat("CalculStatPlata_SalariuNet")
                ' Diurna is added to Avans once, before the loop.
                drStat("CalculStatPlata_Avans") += diurna
                Dim pasi As Integer = -1
                ' The first pass sets DiurnaImp to the whole Diurna; later passes add 1 each and
                ' rewrite the detail text. Example: Diurna 100 and net 2000 give a target of 2100;
                ' if net is 2060 after the first pass, DiurnaImp goes to 101, 102 and so on until
                ' net reaches 2100. The loop ends only once CalculLinieStat raises net pay far
                ' enough.
                Do While drStat("CalculStatPlata_SalariuNet") < (salBV + diurna)
                    If pasi <> 0 Then
                        drStat("CalculStatPlata_DiurnaImp") = diurna
                    Else
                        drStat("CalculStatPlata_DiurnaImp") += 1
                        Dim diurnaImp As Integer = drStat("CalculStatPlata_DiurnaImp")
                        If drStat("CalculStatPlata_SporuriDetalii") = "" Then
                            drStat("CalculStatPlata_SporuriDetalii") = "Diurna impozabila " & diurnaImp & " lei"
                        Else
                            Dim detalii As String = drStat("CalculStatPlata_SporuriDetalii")
                            ' An existing "Diurna impozabila … lei, " prefix is cut at the first "
                            ' lei, " (6 characters) and replaced with the new amount; without a
                            ' comma the whole text is that entry, and with no entry the new one is
                            ' put in front.
                            If detalii.IndexOf("Diurna impozabila") > -1 AndAlso detalii.IndexOf(",") > -1 Then
                                detalii = detalii.Substring(detalii.IndexOf(" lei, ") + 6)
                                drStat("CalculStatPlata_SporuriDetalii") = "Diurna impozabila " & diurnaImp & " lei, " & detalii
                            ElseIf detalii.IndexOf("Diurna impozabila") > -1 AndAlso detalii.IndexOf(",") = -1 Then
                                drStat("CalculStatPlata_SporuriDetalii") = "Diurna impozabila " & diurnaImp & " lei"
                            ElseIf detalii.IndexOf("Diurna impozabila") = -1 Then
                                drStat("CalculStatPlata_SporuriDetalii") = "Diurna impozabila " & diurnaImp & " lei, " & detalii
                            End If

                        End If
                    End If
                    If pasi <> 0 Then pasi = 0

                    CalculLinieStat(drStat("CalculStatPlata_Id"), True, False)
                Loop
            End If
        Next
    End Sub


    ''' <summary>
    ''' Raises Sporuri until net salary reaches its starting value plus SporuriNete; only rows with
    ''' NormaOre above -1 and some worked hours are handled, and SporuriNete is added once to Avans.
    ''' </summary>
    Private Sub CalculSporBrut_dinNet()
        For Each drStat As DataRow In dtCalculStat.Select("CalculStatPlata_SporuriNete > 0")
            If drStat("CalculStatPlata_NormaOre") > -1 AndAlso CInt(drStat("CalculStatPlata_OreRealizate")) > 0 Then
                Dim sporNet As Integer = drStat("CalculStatPlata_SporuriNete")
                Dim salBV As Integer = drStat("CalculStatPlata_SalariuNet")
                drStat("CalculStatPlata_Avans") += sporNet
                Dim pasi As Integer = -1
                Do While drStat("CalculStatPlata_SalariuNet") < (salBV + sporNet)
                    If pasi <> 0 Then
                        ' The threshold is the minimum wage (pSalMinC for construction, pSalMin
                        ' otherwise) times the net factor (1 - paCASS/100 - paCAS/100)(1 -
                        ' pIPV/100); above it the first pass adds an estimate built from sporNet
                        ' and that factor less 5, otherwise sporNet itself.
                        If Constructii AndAlso salBV > iscom.pSalMinC * (1 - iscom.paCASS / 100 - iscom.paCAS / 100) * (1 - iscom.pIPV / 100) Then
                            Dim cas As Integer = sporNet * ((1 - iscom.paCASS / 100 - iscom.paCAS / 100) * (1 - iscom.pIPV / 100))
                            drStat("CalculStatPlata_Sporuri") = drStat("CalculStatPlata_Sporuri") + cas - 5
                        ElseIf Not Constructii AndAlso salBV > iscom.pSalMin * (1 - iscom.paCASS / 100 - iscom.paCAS / 100) * (1 - iscom.pIPV / 100) Then
                            ' Example with rates of 10, 25 and 10 percent: the factor is 0.65 ×
                            ' 0.9 = 0.585, so sporNet 585 gives 1000, rounded when stored in the
                            ' Integer cas, and Sporuri rises by 995.
                            Dim cas As Integer = sporNet / ((1 - iscom.paCASS / 100 - iscom.paCAS / 100) * (1 - iscom.pIPV / 100))
                            drStat("CalculStatPlata_Sporuri") = drStat("CalculStatPlata_Sporuri") + cas - 5
                        Else
                            drStat("CalculStatPlata_Sporuri") += sporNet
                        End If
                    Else
                        ' Each later pass adds 1 and recalculates, so the search moves only upward
                        ' from the first estimate until the net target is met.
                        drStat("CalculStatPlata_Sporuri") += 1
                    End If
                    If pasi <> 0 Then pasi = 0

                    CalculLinieStat(drStat("CalculStatPlata_Id"), True, False)
                Loop

            End If

        Next
    End Sub

#End Region
End Class
