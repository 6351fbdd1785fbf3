' Copies records from the con table on the linked SIGRID server into three local tables: con
' filtered by tip and joined to obr, to prv or cli, or to dvf. Each of the three fill methods
' follows the same order. It shows a progress bar and runs a cross-server query through the shared
' Utile helper. It then loads the target table, appends only source rows whose key is not already
' present (each with an id from GetNewId), and saves once with UpdateDataTable. An exception
' inside one method is caught there, so FillSig goes on to the next.
Imports Microsoft.Office.Interop
Imports System.Linq
Imports Microsoft.VisualBasic

Public Class Registratura
  Implements Interfaces.IRegistratura

  ''' <summary>
  ''' Shared helper that every fill method uses to query, load the target table, draw new ids, save
  ''' and report errors.
  ''' </summary>
  Private ist As New torvaTia.IST_PUB.Utile


  ''' <summary>
  ''' Runs the three fills in a fixed order; each one loads, checks and saves its own table on its
  ''' own.
  ''' </summary>
  Public Sub FillSig() Implements Interfaces.IRegistratura.FillSig
    FillSigLucrari()
    FillSigParteneri()
    FillSigFacturi()
  End Sub


  Public Sub FillSigLucrari() Implements Interfaces.IRegistratura.FillSigLucrari
    Dim bar As New torvaTia.frmProgressBar
    bar.LabelText = "Lucrări"
    bar.Show()
    ' A nominal scale of 50 shows fixed stages (10, 20, 30) before the number of source rows is
    ' known.
    bar.Maximum = 50
    bar.Value = 10
    bar.Refresh()

    Dim strSQL As String

    ' Server and database names are concatenated into four-part names, so the query runs against
    ' the linked SIGRID server.
    strSQL = "Select        
                                    con.ide,         
                                    con.tip,         
                                    con.cod,         
                                    con.res
                            FROM        
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS con INNER JOIN        
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.obr AS obr 
                                    ON con.ide = obr.ide
                            WHERE        
                                    (con.tip = 42)"

    Try
      Dim dt As DataTable = ist.GetTableFromSelect(strSQL)

      bar.Value = 20
      bar.Refresh()

      Dim dtNewlist As New DataTable("SigLucrari")
      ' After this call, Select below sees any rows FillTable put into the table, plus rows added
      ' earlier in this loop.
      ist.FillTable(dtNewlist, "", True)

      bar.Value = 30
      bar.Refresh()

      ' The scale switches to one step per source row for the copy loop.
      bar.Maximum = dt.Rows.Count

      For Each dr As DataRow In dt.Rows
        bar.Increment(1)
        bar.Refresh()

        ' Lookup is by cod; apostrophes are doubled to escape them inside the DataTable filter
        ' literal, so O'B is searched as 'O''B'.
        Dim drs() As DataRow = dtNewlist.Select("cod='" & dr("cod").ToString.Replace("'", "''") & "'")
        If drs.Count = 0 Then

          Dim newrw As DataRow = dtNewlist.NewRow
          ' A new id is drawn only for a row that is actually inserted, so skipped duplicates use
          ' none.
          newrw("Id") = ist.GetNewId("SigLucrări")
          newrw("cod") = dr("cod")
          newrw("res") = dr("res")

          dtNewlist.Rows.Add(newrw)
        End If
      Next
      ' A single save after the loop; if anything above throws, this call is never reached.
      ist.UpdateDataTable(dtNewlist)

      bar.Dispose()
    Catch ex As Exception
      ' The bar is disposed on both the success and the error path so the form does not stay open.
      bar.Dispose()
      ist.msgErrEx(ex)
    End Try

  End Sub

  Public Sub FillSigParteneri() Implements Interfaces.IRegistratura.FillSigParteneri

    Dim bar As New torvaTia.frmProgressBar
    bar.LabelText = "Parteneri"
    bar.Show()
    bar.Maximum = 50
    bar.Value = 10
    bar.Refresh()

    Dim strSQL As String

    ' UNION merges tip 5 rows that have a prv match with tip 4 rows that have a cli match, and
    ' drops duplicates across both.
    strSQL = "SELECT
                                    con.ide,
                                    con.res,
                                    con.tip
                            FROM
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS con,
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.prv AS prv
                            WHERE
                                    con.ide = prv.ide AND con.tip = 5
            UNION
                            SELECT
                                    con.ide,
                                    con.res,
                                    con.tip
                            FROM
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS con,
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.cli AS cli
                            WHERE
                                        con.ide = cli.ide AND con.tip = 4"
    Try
      Dim dt As DataTable = ist.GetTableFromSelect(strSQL)

      bar.Value = 20
      bar.Refresh()


      Dim dtNewlist As New DataTable("SigPartener")
      ist.FillTable(dtNewlist, "", True)

      bar.Value = 30
      bar.Refresh()

      bar.Maximum = dt.Rows.Count

      For Each dr As DataRow In dt.Rows
        bar.Increment(1)
        bar.Refresh()

        ' Matching is by res with apostrophes turned into spaces, the same form stored on the next
        ' lines, so O'B is both searched and saved as O B.
        Dim drs() As DataRow = dtNewlist.Select("res='" & dr("res").ToString.Replace("'", " ") & "'")
        If drs.Count = 0 Then

          Dim newrw As DataRow = dtNewlist.NewRow
          newrw("Id") = ist.GetNewId("SigParteneri")
          newrw("res") = dr("res").ToString.Replace("'", " ")
          newrw("tip") = dr("tip")

          dtNewlist.Rows.Add(newrw)
        End If
      Next
      ist.UpdateDataTable(dtNewlist)

      bar.Dispose()
    Catch ex As Exception
      bar.Dispose()
      ist.msgErrEx(ex)
    End Try
  End Sub

  Public Sub FillSigFacturi() Implements Interfaces.IRegistratura.FillSigFacturi

    Dim bar As New torvaTia.frmProgressBar
    bar.LabelText = "Facturi"
    bar.Show()
    bar.Maximum = 50
    bar.Value = 10
    bar.Refresh()


    Dim strSQL As String

    ' The data column rebuilds fec as text, so an eight-character value 12345678 becomes
    ' 1234-56-78. Client is a correlated subquery taking res from the tip 4 con row whose ide
    ' equals dvf.entide.
    strSQL = "							SELECT
                                    con.ide AS Id,
                                    con.cod,
                                    con.res AS denumire,LEFT(
                                    con.fec, 4) + '-' + SUBSTRING(CAST(
                                    con.fec AS varchar(10)), 5, 2) + '-' + RIGHT(
                                    con.fec, 2) AS data, 
                                    dvf.tot AS valoare, 
                                    dvf.entref,
									(
										SELECT res AS client
										FROM
											[" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con AS concli
										WHERE concli.tip = 4 AND concli.ide = dvf.entide
									) AS Client
                            FROM
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.con as con  INNER JOIN
                                    [" & appShared.ISS.ServerNameSIGRID & "].[" & appShared.ISS.DataBaseNameSIGRID & "].dbo.dvf AS dvf
                                                ON con.ide = dvf.ide
                            WHERE ( con.tip = 11)"

    Try
      Dim dt As DataTable = ist.GetTableFromSelect(strSQL)

      bar.Value = 20
      bar.Refresh()


      Dim dtNewlist As New DataTable("SigFacturaVanzare")
      ist.FillTable(dtNewlist, "", True)

      bar.Value = 30
      bar.Refresh()

      bar.Maximum = dt.Rows.Count
      ' Progress restarts at zero here, so the bar fills exactly once across the rows.
      bar.Value = 0

      For Each dr As DataRow In dt.Rows
        bar.Increment(1)
        bar.Refresh()

        ' As with the first fill, duplicates are detected by cod with quotes doubled for the
        ' filter expression.
        Dim drs() As DataRow = dtNewlist.Select("cod='" & dr("cod").ToString.Replace("'", "''") & "'")
        If drs.Count = 0 Then

          Dim newrw As DataRow = dtNewlist.NewRow
          ' Each target table draws its ids from its own key name passed to GetNewId.
          newrw("Id") = ist.GetNewId("Sig Facturi Vanzare")
          newrw("cod") = dr("cod")
          newrw("denumire") = dr("denumire")
          newrw("data") = dr("data")
          newrw("client") = dr("client")
          newrw("valoare") = dr("valoare")
          newrw("entref") = dr("entref")

          dtNewlist.Rows.Add(newrw)
        End If
      Next
      ist.UpdateDataTable(dtNewlist)

      bar.Dispose()
    Catch ex As Exception
      bar.Dispose()
      ist.msgErrEx(ex)
    End Try
  End Sub
End Class
