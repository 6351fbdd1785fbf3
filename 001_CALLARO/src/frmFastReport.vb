' Builds report previews for a single payroll statement row or employee row picked in a grid, one
' tab per report. The constructor reads the row's ids and removes the tree branches that do not
' apply to that kind of row. Choosing a tree node then routes to one of three loaders. Each loader
' opens an .frx file, fills every table of the report's first connection with a filter built from
' those ids, and shows the report in a docked preview control. GetNrMediuSalariati sums twelve
' months of timesheet rows into per-day averages and hour totals.
#Region "Imports"
Imports torvaTia
#End Region

Partial Public Class frmFastReport

    ''' <summary>
    ''' Data helper used by every loader to list the groups, read table schemas and fill the report
    ''' tables.
    ''' </summary>
    Private ist As New IST_PUB.Utile
    Private sender As DataGridViewRow
    ''' <summary>
    ''' The ids stay 0 when the form is opened for the other kind of row, and SetReport reads 0 as
    ''' "not set".
    ''' </summary>
    Private idStatLich As Integer
    Private idStatAvans As Integer
    Private idSalariat As Integer
    Private DataStat As Date

    ''' <summary>
    ''' Names of the nodes already shown by SetReport, so selecting one again adds no second tab.
    ''' </summary>
    Private loadedRap As New List(Of String)

    Private Sub frmFastReport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs after the constructor has removed the branches that don't apply, so only the
        ' remaining nodes are expanded.
        trvMain.ExpandAll()
    End Sub

    Public Sub New(sender As DataGridViewRow)
        InitializeComponent()
        Me.sender = sender
        ' The row type is taken from the prefix before the first underscore of the grid table's
        ' first column name; for example, "StatePlata_Id" gives "StatePlata". Any other prefix
        ' removes no node and leaves all ids at 0.
        Select Case sender.DataGridView.DataSource.table.columns(0).columnname.split("_")(0)
            Case "StatePlata"
                trvMain.Nodes("nod_rsal").Remove()
                trvMain.Nodes("nod_rcol").Remove()
                idStatLich = sender.Cells("StatePlata_Id").Value
                idStatAvans = sender.Cells("StatePlata_IdAvans").Value
                DataStat = sender.Cells("StatePlata_dataStat").Value
            Case "Salariat"
                trvMain.Nodes("nod_rsp").Remove()
                idSalariat = sender.Cells("Salariat_Id").Value
        End Select
    End Sub

    Private Sub trvMain_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvMain.AfterSelect
        ' Payment-slip and cash-payment nodes are built once per department group; every other
        ' node goes through SetReport.
        Select Case trvMain.SelectedNode.Name
            Case "rspFluturi2" : SetRapFluturi("v2")
            Case "rspFluturi_CP" : SetRapFluturi("CP")
            Case "rspPlatiCasaAv", "rspPlatiCasaLich" : SetRapPlatiCasa()
            Case Else : SetReport()
        End Select
    End Sub

#Region "SETS"

    Private Sub SetRapPlatiCasa()
        'determin grupele
        For Each drGr As DataRow In ist.GetTableFromSelect("SELECT Grup FROM Departamente GROUP BY Grup").Select("", "Grup  ASC")

            Dim empty As Boolean = False

            Dim rap As FastReport.Report
            Dim tabp As TabPage = Nothing
            Dim tab As DataTable = Nothing
            Dim dtst As New DataSet

            rap = New FastReport.Report
            rap.Load(Application.StartupPath & "\Rapoarte\FRX\rspPlatiCasa.frx")

            Select Case trvMain.SelectedNode.Name
                Case "rspPlatiCasaLich"
                    ' The report must define at least one connection, and each table declared in
                    ' its first connection is filled by name from the database.
                    For Each tables As FastReport.Data.TableDataSource In rap.Dictionary.Connections(0).Tables
                        tab = New DataTable(tables.TableName)

                        Dim fltr As String = ""
                        Select Case tables.TableName
                            ' Single quotes in the group name are doubled so the name stays inside
                            ' the quoted literal. Only cash payments, with PlataVirament = 0, are
                            ' selected.
                            Case "StatPlata" : fltr = "IdStatPlata=" & idStatLich & " AND PlataVirament = 0 AND Grup = '" & drGr("Grup").ToString.Replace("'", "''") & "'"
                            Case "Societati" : fltr = ""
                        End Select
                        ist.FillTable(tab, fltr, True)
                        ' A table with no rows marks the whole group as empty, and this includes
                        ' an empty Societati table. The tab for that group is then skipped.
                        If tab.Rows.Count = 0 Then
                            empty = True
                        End If

                        tab.TableName = tables.TableName
                        dtst.Tables.AddRange(New DataTable() {tab})
                    Next

                    rap.SetParameterValue("TipStat", "LICHIDARE")

                Case "rspPlatiCasaAv"
                    For Each tables As FastReport.Data.TableDataSource In rap.Dictionary.Connections(0).Tables
                        tab = New DataTable(tables.TableName)

                        Dim fltr As String = ""
                        Select Case tables.TableName
                            ' Advance payments also need RestPlata > 0. The table is renamed to
                            ' StatPlataAv before the fill, so the data is read under that name,
                            ' and then renamed back below.
                            Case "StatPlata" : fltr = "IdStatPlata=" & idStatAvans & " AND PlataVirament = 0 AND RestPlata >0  AND Grup = '" & drGr("Grup").ToString.Replace("'", "''") & "'" : tab.TableName = "StatPlataAv"
                            Case "Societati" : fltr = ""
                        End Select
                        ist.FillTable(tab, fltr, True)
                        If tab.Rows.Count = 0 Then
                            empty = True
                        End If

                        ' Puts the name back to the one the report expects, because RegisterData
                        ' binds the tables by name.
                        tab.TableName = tables.TableName
                        dtst.Tables.AddRange(New DataTable() {tab})
                    Next

                    rap.SetParameterValue("TipStat", "AVANS")

            End Select

            ' No record is kept of what was shown, so selecting the node again adds a new set of
            ' tabs.
            If Not empty Then

                tabp = New TabPage("Plati Casa-" & drGr("Grup"))
                tabp.Name = "Plati Casa" & drGr("Grup")
                tabMain.TabPages.Add(tabp)

                Dim pre As FastReport.Preview.PreviewControl
                pre = New FastReport.Preview.PreviewControl
                pre.Dock = DockStyle.Fill
                ' The data is registered and the preview assigned before Show, so the report
                ' renders inside this tab instead of a separate window.
                rap.RegisterData(dtst)

                rap.Preview = pre

                tabp.Controls.Add(pre)
                tabMain.SelectedTab = tabp

                rap.Show()
            End If

        Next

    End Sub


    ''' <summary>
    ''' Shows the report whose .frx file the selected node's Tag names, once per node, in a tab of
    ''' its own. Its tables are filled for the statement (the advance one for the "Av" nodes) or for
    ''' the employee the window was opened for. Group nodes have no Tag and show nothing.
    ''' </summary>
    Private Sub SetReport()
        Dim nod As TreeNode = trvMain.SelectedNode
        ' A node without a Tag compares equal to "" here, so group nodes return before anything is
        ' recorded or loaded.
        If nod.Tag = "" OrElse loadedRap.Contains(nod.Name) Then Exit Sub
        ' The name is recorded before the report loads, so any later selection of this node
        ' returns at the check above.
        loadedRap.Add(nod.Name)

        Dim rap As New FastReport.Report
        rap.Load(Application.StartupPath & "\Rapoarte\FRX\" & nod.Tag & ".frx")
        Dim dtst As New DataSet
        For Each tables As FastReport.Data.TableDataSource In rap.Dictionary.Connections(0).Tables
            Dim tab As New DataTable(tables.TableName)
            ' The schema is read first so the columns can be checked before a filter is chosen.
            ist.GetSchema(tab)
            Dim fltr As String = ""
            ' Statement tables are filtered only when the form was opened for a statement. A node
            ' whose name ends in "Av" uses the advance statement id instead. Tables with neither
            ' column get an empty filter.
            If tab.Columns.Contains("IdStatPlata") AndAlso idStatLich <> 0 Then
                fltr = "IdStatPlata=" & If(nod.Name.EndsWith("Av"), idStatAvans, idStatLich)
            ElseIf tab.Columns.Contains("IdSalariat") AndAlso idSalariat <> 0 Then
                fltr = "IdSalariat=" & idSalariat
            End If
            ist.FillTable(tab, fltr, True)
            dtst.Tables.Add(tab)
        Next

        Dim tabp As New TabPage(nod.Text)
        tabMain.TabPages.Add(tabp)
        Dim pre As New FastReport.Preview.PreviewControl
        pre.Dock = DockStyle.Fill
        rap.RegisterData(dtst)
        rap.Preview = pre
        tabp.Controls.Add(pre)
        tabMain.SelectedTab = tabp
        rap.Show()
    End Sub

    ''' <summary>
    ''' Unlike the cash report, every group gets a tab here even when its tables are empty.
    ''' </summary>
    Private Sub SetRapFluturi(tipRapFluturi As String)

        'determin grupele
        For Each drGr As DataRow In ist.GetTableFromSelect("SELECT Grup FROM Departamente GROUP BY Grup").Select("", "Grup  ASC")


            Dim rap As FastReport.Report
            Dim tabp As TabPage = Nothing
            Dim tab As DataTable = Nothing
            Dim dtst As New DataSet

            rap = New FastReport.Report
            ' "v2" loads the second payment-slip layout, and any other value falls back to the CP
            ' layout.
            Select Case tipRapFluturi
                Case "v2" : rap.Load(Application.StartupPath & "\Rapoarte\FRX\rspFluturi2.frx")
                Case Else : rap.Load(Application.StartupPath & "\Rapoarte\FRX\rspFluturi_CP.frx")
            End Select

            For Each tables As FastReport.Data.TableDataSource In rap.Dictionary.Connections(0).Tables
                tab = New DataTable(tables.TableName)

                Dim fltr As String = ""
                Select Case tables.TableName
                    ' The filter text ends with an ORDER BY after the conditions, sorting the
                    ' slips by Departament, then Denumire. Unlike the cash report, it does not
                    ' restrict PlataVirament.
                    Case "StatPlata" : fltr = "IdStatPlata=" & idStatLich & " AND Grup = '" & drGr("Grup").ToString.Replace("'", "''") & "' ORDER BY Departament, Denumire"
                    Case "Societati" : fltr = ""
                End Select
                ist.FillTable(tab, fltr, True)
                tab.TableName = tables.TableName
                dtst.Tables.AddRange(New DataTable() {tab})
            Next

            tabp = New TabPage("Fluturi-" & drGr("Grup"))
            tabp.Name = "Fluturi" & drGr("Grup")
            tabMain.TabPages.Add(tabp)

            Dim pre As FastReport.Preview.PreviewControl
            pre = New FastReport.Preview.PreviewControl
            pre.Dock = DockStyle.Fill
            rap.RegisterData(dtst)

            rap.Preview = pre

            tabp.Controls.Add(pre)
            tabMain.SelectedTab = tabp

            rap.Show()
        Next

    End Sub

    ''' <summary>
    ''' Returns ten values. The first six are day counts summed over the twelve months from PrimaZi,
    ''' divided by the calendar days of the period and rounded to one decimal. The last four are
    ''' hour totals.
    ''' </summary>
    Private Function GetNrMediuSalariati(PrimaZi As Date, UltimaZi As Date) As Double()
        Dim isid As New isDateTime(PrimaZi, UltimaZi)

        Dim nrZile As Integer = isid.NrZileCalendaristice
        Dim totZilePontaj As Integer = 0
        Dim totZileFemei As Integer = 0
        Dim totZileObligBarbati As Integer = 0
        Dim totCMBarbati As Integer = 0
        Dim totMedieSalObl As Double = 0
        Dim totOreObligBarbati As Double = 0
        Dim totOreFemeiPontaj As Integer = 0
        Dim totOreFemei As Integer = 0
        Dim totOreBarbatiPontaj As Integer = 0
        Dim totOreBarbati As Integer = 0
        Dim nrBarbAlig As Integer = 0
        Dim nrBarbAligConco As Integer = 0
        Dim nrBarbOblig As Integer = 0
        Dim nrBarbObligConco As Integer = 0
        Dim nrProcOreBarbAlg As Double = 0
        Dim nrProcOreBarbOblig As Double = 0
        For i As Integer = 1 To 12
            ' Months are counted from PrimaZi itself, so a day column is offset from PrimaZi's day
            ' of the month.
            Dim Data As Date = PrimaZi.AddMonths(i - 1)
            Dim availableData As DataTable = New isInterog(132925, "Year(MatrixPontaj_Data)=" & Data.Year & " and Month(MatrixPontaj_Data)=" & Data.Month).ispDataTable
            For Each col As DataColumn In availableData.Columns
                Dim cNrZi As String = col.ColumnName.Replace("MatrixPontaj_", "")
                ' Only columns whose suffix has three characters, with a number in the last two,
                ' are day columns. For "05", the day is Data plus 4 days, which is the 5th when
                ' PrimaZi is the 1st.
                If cNrZi.Length = 3 Then
                    Dim ziNum As String = cNrZi.Substring(1, 2)
                    If IsNumeric(ziNum) Then
                        Dim Zi = Data.AddDays(CInt(ziNum) - 1)
                        Dim ziLucratoare As Boolean = isid.Este_ZiLucratoare(Zi)
                        Dim totOreFemeiProd As Integer = 0
                        Dim totOreFemeiConco As Integer = 0
                        Dim totOreBarbatiProd As Integer = 0
                        Dim totOreBarbatiConco As Integer = 0
                        If ziLucratoare Then
                            nrBarbAlig = 0
                            nrBarbAligConco = 0
                            nrBarbOblig = 0
                            nrBarbObligConco = 0
                            nrProcOreBarbAlg = 0
                            nrProcOreBarbOblig = 0
                            For Each drp As DataRow In availableData.Rows
                                ' A row counts for the day when its cell holds hours or "CO". Only
                                ' numeric cells add hours.
                                If IsNumeric(drp(col.ColumnName)) Or drp(col.ColumnName).ToString = "CO" Then
                                    ' An 8-hour norm counts as one whole person. Any other norm is
                                    ' counted separately and adds its share of 8 hours.
                                    If drp("MatrixPontaj_NormaOre") = 8 Then
                                        nrBarbAlig += 1
                                        If IsNumeric(drp(col.ColumnName)) Then
                                            totOreFemeiProd += drp(col.ColumnName)
                                        End If
                                    Else
                                        nrBarbOblig += 1
                                        ' For example, a 6-hour norm adds 6 / 8 = 0.75.
                                        nrProcOreBarbAlg += (drp("MatrixPontaj_NormaOre") / 8)
                                        If IsNumeric(drp(col.ColumnName)) Then
                                            totOreBarbatiProd += drp(col.ColumnName)
                                        End If
                                    End If
                                    ' Rows whose CNP starts with "2" are counted again in a second
                                    ' set of counters. A counted row needs a non-empty CNP, since
                                    ' Substring(0, 1) throws on an empty string.
                                    If drp("Salariati_CNP").ToString.Substring(0, 1) = "2" Then
                                        If drp("MatrixPontaj_NormaOre") = 8 Then
                                            nrBarbAligConco += 1
                                            If IsNumeric(drp(col.ColumnName)) Then
                                                totOreFemeiConco += drp(col.ColumnName)
                                            End If
                                        Else
                                            nrBarbObligConco += 1
                                            nrProcOreBarbOblig += (drp("MatrixPontaj_NormaOre") / 8)
                                            If IsNumeric(drp(col.ColumnName)) Then
                                                totOreBarbatiConco += drp(col.ColumnName)
                                            End If
                                        End If
                                    End If

                                End If
                            Next

                        End If

                        totZilePontaj += nrBarbAlig
                        totZileObligBarbati += nrBarbOblig
                        totZileFemei += nrBarbAligConco
                        totCMBarbati += nrBarbObligConco
                        ' These totals are Double, so each day's fractional sum is kept as is when
                        ' added. For example, 2.5 stays 2.5.
                        totMedieSalObl += nrProcOreBarbAlg
                        totOreObligBarbati += nrProcOreBarbOblig
                        totOreFemeiPontaj += totOreFemeiProd
                        totOreFemei += totOreFemeiConco
                        totOreBarbatiPontaj += totOreBarbatiProd
                        totOreBarbati += totOreBarbatiConco

                    End If
                End If
            Next
        Next

        ' The / operator gives a Double even for Integer totals; for example, 3650 / 365 = 10.0. A
        ' zero day count would give infinity or NaN instead of throwing. The last four totals are
        ' integers, so rounding leaves them unchanged.
        Return New Double() {Math.Round(totZilePontaj / nrZile, 1),
                        Math.Round(totZileObligBarbati / nrZile, 1),
                        Math.Round(totZileFemei / nrZile, 1),
                        Math.Round(totCMBarbati / nrZile, 1),
                        Math.Round(totMedieSalObl / nrZile, 1),
                        Math.Round(totOreObligBarbati / nrZile, 1),
                        Math.Round(totOreFemeiPontaj, 1),
                        Math.Round(totOreFemei, 1),
                        Math.Round(totOreBarbatiPontaj, 1),
                        Math.Round(totOreBarbati, 1)}
    End Function

#End Region

End Class
