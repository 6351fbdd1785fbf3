' Copies records from the source database named by appShared.ISS.ServerNameSIGRID and
' DataBaseNameSIGRID into local registry tables, in three passes: works, partners and sales
' invoices. Each pass builds a company filter when auxemp holds more than one row, then reads the
' source rows with one query and loads the local table through ist.FillTable. It appends only
' source rows whose key is not yet in that table, taking ids from ist.GetNewId, and saves once
' with ist.UpdateDataTable. Rows already in the local table are left as they are. Each pass shows
' its own progress form, disposes it on success and on error, and reports failures through
' ist.msgErrEx instead of rethrowing them.
Imports System.Data.SqlClient
Imports torvaTia.jocuri.Find

Public Class Registratura

    Implements Interfaces.IRegistratura
    ''' <summary>
    ''' Shared helper used by all three passes for scalar queries, table loading, id allocation,
    ''' saving and error display.
    ''' </summary>
    Private ist As New torvaTia.IST_PUB.Utile

    ''' <summary>
    ''' Runs the passes in sequence. Each one catches its own exceptions, so a failure in works or
    ''' partners does not stop the later passes.
    ''' </summary>
    Public Sub FillSig() Implements Interfaces.IRegistratura.FillSig
        FillSigLucrari()
        FillSigParteneri()
        FillSigFacturi()
    End Sub

    Public Sub FillSigLucrari() Implements Interfaces.IRegistratura.FillSigLucrari

        ' The bar starts with a Maximum of 50 and moves to 10, 20 and 30 across the setup phases.
        ' Before the row loop, Maximum is switched to the source row count.
        Dim frmBarProgress As New torvaTia.frmProgressBar
        frmBarProgress.LabelText = "Lucrări"
        frmBarProgress.Show()

        frmBarProgress.Maximum = 50
        frmBarProgress.Value = 10
        frmBarProgress.Refresh()

        Dim FilterEmp As String = ""
        Dim query As String
        Dim idEmp As Integer

        Try

        ' The filter is applied only when auxemp has more than one row. The company id comes from
        ' cab, where cod is 'dirfis_cif' and dat equals the configured CIF with an RO prefix. For
        ' example, "12345" is looked up as "RO12345", while "ro12345" already starts with RO after
        ' ToUpper and is used unchanged.
        If CInt(ist.executeScalar("SELECT count(*) FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxemp")) > 1 Then
            idEmp = CInt(ist.executeScalar("SELECT emp FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cab WHERE cod='dirfis_cif' AND dat = '" & IIf(appShared.ISS.CIF.ToUpper.StartsWith("RO"), appShared.ISS.CIF, "RO" & appShared.ISS.CIF).ToString.Replace("'", "''") & "'"))
            FilterEmp = " AND con.emp=" & CStr(idEmp)
        End If

        ' Selects con rows of tip 42 that have a matching obr row by ide. Server and database
        ' names are spliced into bracketed four-part names, and FilterEmp is appended to the WHERE
        ' clause.
        query = "Select        " & vbCrLf &
                "                                    con.ide,         " & vbCrLf &
                "                                    con.tip,         " & vbCrLf &
                "                                    con.cod,         " & vbCrLf &
                "                                    con.res" & vbCrLf &
                "                            FROM        " & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS con INNER JOIN        " & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.obr AS obr " & vbCrLf &
                "                                    ON con.ide = obr.ide" & vbCrLf &
                "                            WHERE        " & vbCrLf &
                "                                    (con.tip = 42)" & FilterEmp

            Dim dtSigLucrari As DataTable = ist.GetTableFromSelect(query)
            frmBarProgress.Value = 20
            frmBarProgress.Refresh()

            Dim dtRegLucrari As New DataTable("SigLucrari")
            ' Loads the current local rows into a table named "SigLucrari", which the loop below
            ' uses to check for duplicates.
            ist.FillTable(dtRegLucrari, , True)
            frmBarProgress.Value = 30
            frmBarProgress.Refresh()

            frmBarProgress.Maximum = dtSigLucrari.Rows.Count

            For Each rwLucrare As DataRow In dtSigLucrari.Rows
                frmBarProgress.Increment(1)
                frmBarProgress.Refresh()

                ' Lookup is by cod, with quotes doubled for DataTable.Select syntax, so O'Neil
                ' becomes 'O''Neil'. New rows are added to this same table, so a cod that repeats
                ' in the source matches the row added earlier and is inserted only once.
                Dim rwRegLucrare() As DataRow = dtRegLucrari.Select("cod='" & rwLucrare("cod").ToString.Replace("'", "''") & "'")

                If rwRegLucrare.Count = 0 Then
                    Dim NewRw As DataRow
                    NewRw = dtRegLucrari.NewRow
                    ' Only cod and res are copied. The source ide and tip are not kept, and the
                    ' local Id comes from the "SigLucrări" sequence.
                    NewRw("Id") = ist.GetNewId("SigLucrări")
                    NewRw("cod") = rwLucrare("cod")
                    NewRw("res") = rwLucrare("res")
                    dtRegLucrari.Rows.Add(NewRw)
                End If
            Next

            ' The save happens once, after the loop. An exception anywhere before this point jumps
            ' to Catch, so nothing from this pass is written.
            ist.UpdateDataTable(dtRegLucrari)

            frmBarProgress.Dispose()

        Catch ex As Exception
            frmBarProgress.Dispose()
            ist.msgErrEx(ex)
        End Try

    End Sub

    Public Sub FillSigParteneri() Implements Interfaces.IRegistratura.FillSigParteneri
        Dim frmBarProgress As New torvaTia.frmProgressBar
        frmBarProgress.LabelText = "Parteneri"
        frmBarProgress.Show()

        frmBarProgress.Maximum = 50
        frmBarProgress.Value = 10
        frmBarProgress.Refresh()

        Dim FilterEmp As String = ""
        Dim query As String
        Dim idEmp As Integer

        Try

        If CInt(ist.executeScalar("SELECT count(*) FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxemp")) > 1 Then
            idEmp = CInt(ist.executeScalar("SELECT emp FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cab WHERE cod='dirfis_cif' AND dat = '" & IIf(appShared.ISS.CIF.ToUpper.StartsWith("RO"), appShared.ISS.CIF, "RO" & appShared.ISS.CIF).ToString.Replace("'", "''") & "'"))
            FilterEmp = " AND con.emp=" & CStr(idEmp)
        End If

        ' Combines con rows of tip 5 that join prv with con rows of tip 4 that join cli. FilterEmp
        ' is appended to both branches. UNION removes identical (ide, res, tip) rows returned by
        ' both branches.
        query = "SELECT" & vbCrLf &
                "                                    con.ide," & vbCrLf &
                "                                    con.res," & vbCrLf &
                "                                    con.tip" & vbCrLf &
                "                            FROM" & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS con," & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.prv AS prv" & vbCrLf &
                "                            WHERE" & vbCrLf &
                "                                    con.ide = prv.ide AND con.tip = 5 " & FilterEmp & vbCrLf &
                "            UNION" & vbCrLf &
                "                            SELECT" & vbCrLf &
                "                                    con.ide," & vbCrLf &
                "                                    con.res," & vbCrLf &
                "                                    con.tip" & vbCrLf &
                "                            FROM" & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS con," & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cli AS cli" & vbCrLf &
                "                            WHERE" & vbCrLf &
                "                                        con.ide = cli.ide AND con.tip = 4" & FilterEmp

            Dim dtSigParteneri As DataTable = ist.GetTableFromSelect(query)
            frmBarProgress.Value = 20
            frmBarProgress.Refresh()

            Dim dtRegParteneri As New DataTable("SigPartener")
            ist.FillTable(dtRegParteneri, , True)
            frmBarProgress.Value = 30
            frmBarProgress.Refresh()

            frmBarProgress.Maximum = dtSigParteneri.Rows.Count

            For Each rwPartener As DataRow In dtSigParteneri.Rows
                frmBarProgress.Increment(1)
                frmBarProgress.Refresh()

                ' Partners are matched by res, not by cod. Apostrophes are replaced with a space
                ' here and in the stored value, so lookups and stored names stay consistent:
                ' "D'Arc" is stored and matched as "D Arc". Two source rows with the same res but
                ' different tip produce only one local row.
                Dim rwRegPartener() As DataRow = dtRegParteneri.Select("res='" & rwPartener("res").ToString.Replace("'", " ") & "'")

                If rwRegPartener.Count = 0 Then
                    Dim NewRw As DataRow
                    NewRw = dtRegParteneri.NewRow
                    ' Stores the source tip, either 4 or 5, so the two kinds of partner stay
                    ' distinguishable in the local table.
                    NewRw("Id") = ist.GetNewId("SigParteneri")
                    NewRw("res") = rwPartener("res").ToString.Replace("'", " ")
                    NewRw("tip") = rwPartener("tip")
                    dtRegParteneri.Rows.Add(NewRw)
                End If
            Next

            ist.UpdateDataTable(dtRegParteneri)

            frmBarProgress.Dispose()

        Catch ex As Exception
            frmBarProgress.Dispose()
            ist.msgErrEx(ex)
        End Try

    End Sub

    Public Sub FillSigFacturi() Implements Interfaces.IRegistratura.FillSigFacturi
        Dim frmBarProgress As New torvaTia.frmProgressBar
        frmBarProgress.LabelText = "Facturi"
        frmBarProgress.Show()

        frmBarProgress.Maximum = 50
        frmBarProgress.Value = 10
        frmBarProgress.Refresh()

        Dim FilterEmp As String = ""
        Dim query As String
        Dim idEmp As Integer

        Try

        If CInt(ist.executeScalar("SELECT count(*) FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.auxemp")) > 1 Then
            idEmp = CInt(ist.executeScalar("SELECT emp FROM [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cab WHERE cod='dirfis_cif' AND dat = '" & IIf(appShared.ISS.CIF.ToUpper.StartsWith("RO"), appShared.ISS.CIF, "RO" & appShared.ISS.CIF).ToString.Replace("'", "''") & "'"))
            FilterEmp = " AND con.emp=" & CStr(idEmp)
        End If

        ' Selects con rows of tip 11 joined to dvf. The digit value fec is reformatted by
        ' splitting positions 1–4, 5–6 and the last two, so 12345678 becomes "1234-56-78". Client
        ' is the res of the tip 4 con row whose ide equals dvf.entide, and it is NULL when no such
        ' row exists.
        query = StrDup(7, vbTab) & "SELECT" & vbCrLf &
                "                                    con.ide AS Id," & vbCrLf &
                "                                    con.cod," & vbCrLf &
                "                                    con.res AS denumire,LEFT(" & vbCrLf &
                "                                    con.fec, 4) + '-' + SUBSTRING(CAST(" & vbCrLf &
                "                                    con.fec AS varchar(10)), 5, 2) + '-' + RIGHT(" & vbCrLf &
                "                                    con.fec, 2) AS data, " & vbCrLf &
                "                                    dvf.tot AS valoare, " & vbCrLf &
                "                                    dvf.entref," & vbCrLf &
                StrDup(9, vbTab) & "(" & vbCrLf &
                StrDup(10, vbTab) & "SELECT res AS client" & vbCrLf &
                StrDup(10, vbTab) & "FROM" & vbCrLf &
                StrDup(11, vbTab) & "[" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS concli" & vbCrLf &
                StrDup(10, vbTab) & "WHERE concli.tip = 4 AND concli.ide = dvf.entide" & vbCrLf &
                StrDup(9, vbTab) & ") AS Client" & vbCrLf &
                "                            FROM" & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con as con  INNER JOIN" & vbCrLf &
                "                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.dvf AS dvf" & vbCrLf &
                "                                                ON con.ide = dvf.ide" & vbCrLf &
                "                            WHERE ( con.tip = 11)" & FilterEmp

            Dim dtSig As DataTable = ist.GetTableFromSelect(query)
            frmBarProgress.Value = 20
            frmBarProgress.Refresh()

            Dim dtRegFacturaVanzare As New DataTable("SigFacturaVanzare")
            ist.FillTable(dtRegFacturaVanzare, , True)
            frmBarProgress.Value = 30
            frmBarProgress.Refresh()

            frmBarProgress.Maximum = dtSig.Rows.Count
            ' Value is reset to 0 here, so the bar counts source rows from the start of the loop.
            frmBarProgress.Value = 0

            For Each rwSigFactura As DataRow In dtSig.Rows
                frmBarProgress.Increment(1)
                frmBarProgress.Refresh()

                ' Invoices are matched by cod with doubled quotes. As in the works pass, a cod
                ' repeated in the source is inserted only once, because the first copy is already
                ' in the table.
                Dim rwRegFactura() As DataRow = dtRegFacturaVanzare.Select("cod='" & rwSigFactura("cod").ToString.Replace("'", "''") & "'")

                If rwRegFactura.Count = 0 Then
                    Dim NewRw As DataRow
                    NewRw = dtRegFacturaVanzare.NewRow
                    ' Copies the derived columns from the query (denumire, formatted data, client,
                    ' valoare, entref) under ids from the "Sig Facturi Vanzare" sequence.
                    NewRw("Id") = ist.GetNewId("Sig Facturi Vanzare")
                    NewRw("cod") = rwSigFactura("cod")
                    NewRw("denumire") = rwSigFactura("denumire")
                    NewRw("data") = rwSigFactura("data")
                    NewRw("client") = rwSigFactura("client")
                    NewRw("valoare") = rwSigFactura("valoare")
                    NewRw("entref") = rwSigFactura("entref")

                    dtRegFacturaVanzare.Rows.Add(NewRw)
                End If
            Next

            ' The whole invoice table is written back in a single call after all new rows are
            ' added.
            ist.UpdateDataTable(dtRegFacturaVanzare)

            frmBarProgress.Dispose()

        Catch ex As Exception
            ' Disposing the form here as well keeps the progress window from staying open after an
            ' error. The error is then shown and not rethrown.
            frmBarProgress.Dispose()
            ist.msgErrEx(ex)
        End Try

    End Sub

End Class
