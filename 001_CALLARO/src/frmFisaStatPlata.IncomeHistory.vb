' Writes one employee's income-history record for the month starting at dataStat. It loads the
' history rows whose date equals dataStat, then picks the row for this employee. If there is none,
' it inserts a new record. If there is exactly one, it overwrites it. If there are several, it
' shows a message and stops. Both the insert and the update fill the same fields: a day count and
' daily averages over the month's working days.
#Region " Imports "
Imports torvaTia.IST_PUB
Imports appSh = appShared.Shared
Imports System.Data.SqlClient
#End Region

Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm



#Region "UpdateIstVenituri"
    Private Function UpdateIstVenituri(ByVal IdSalariat As Integer, ByVal dataStat As Date, ByVal nume As String, _
                                       ByVal orePontaj As Integer, ByVal oreNormat As Integer, ByVal ZileCO As Integer, _
                                       ByVal ZileCP As Integer, ByVal ZileSTC As Integer, ByVal ZileLSC As Integer, _
                                       ByVal ZileDetD1 As Integer, ByVal zileCM As Integer, _
                                       ByVal SalIncadrare As Integer, ByVal VenitTotal As Integer) As Boolean
        Dim sqlSelect As String
        Dim dtIstVenituriSalariat As DataTable
        Dim drIstVenituriSalariat() As DataRow
        sqlSelect = "SalVenituriIstoric_Data = " & ist.GetStringForSQL(dataStat)
        dtIstVenituriSalariat = New torvaTia.isInterog(4063, sqlSelect).ispDataTable
        'verific daca exista date istorice
        drIstVenituriSalariat = dtIstVenituriSalariat.Select("SalVenituriIstoric_IdSalariat = " & IdSalariat)
        ' A duplicate history row for the same employee and date blocks any write, and the
        ' function returns False so the caller can react.
        If drIstVenituriSalariat.Length > 1 Then
            MsgBox("Inregistrare multipla istoric Venituri - " & nume)
            Return False
        ElseIf drIstVenituriSalariat.Length = 0 Then
            'inseamna nu exista - salvez
            Dim Id As Integer = ist.GetNewId("IstoricVenituri")
            ' The database row is created first holding only the new Id. The other columns are set
            ' on the in-memory row and passed to UpdateDataRowInterogare.
            ist.InsertSQL("SalVenituriIstoric", _
                          New String() {"Id"}, _
                          New String() {Id.ToString})
            Dim newRow As DataRow = dtIstVenituriSalariat.NewRow
            newRow("SalVenituriIstoric_Id") = Id
            dtIstVenituriSalariat.Rows.Add(newRow)
            ' The period runs from dataStat to the day before the same date next month. For
            ' example, 1 March gives 1–31 March.
            Dim isDateTimeDataStat As New torvaTia.isDateTime(dataStat, dataStat.AddMonths(1).AddDays(-1))
            newRow("SalVenituriIstoric_IdSalariat") = IdSalariat
            newRow("SalVenituriIstoric_Denumire") = isDateTime.DataText(dataStat, True, False)
            newRow("SalVenituriIstoric_Data") = dataStat
            ' With `/`, the Integer division yields a Double, so 160 hours over 8 gives 20 worked
            ' days; adding 2 CO days makes 22. A zero oreNormat yields Infinity instead of raising
            ' an error.
            newRow("SalVenituriIstoric_NrZile") = (orePontaj / oreNormat) + ZileCO + ZileCP + zileCM + ZileSTC + ZileLSC + ZileDetD1
            newRow("SalVenituriIstoric_SalTarifar") = SalIncadrare
            ' This is the daily rate, rounded to two decimals. For example, 4400 over 22 working
            ' days gives 200.
            newRow("SalVenituriIstoric_MedTarifar") = Math.Round(SalIncadrare / isDateTimeDataStat.NrZileLucratoare, 2)
            newRow("SalVenituriIstoric_VenitTotal") = VenitTotal
            newRow("SalVenituriIstoric_MediVenit") = Math.Round(VenitTotal / isDateTimeDataStat.NrZileLucratoare, 2)
            isi.UpdateDataRowInterogare(newRow)
        Else
            'actualizez datele pe aceasta linie
            Dim isDateTimeDataStat As New torvaTia.isDateTime(dataStat, dataStat.AddMonths(1).AddDays(-1))
            ' Exactly one row matched, so its fields are recomputed with the same formulas as in
            ' the insert branch.
            With drIstVenituriSalariat(0)
                .Item("SalVenituriIstoric_IdSalariat") = IdSalariat
                .Item("SalVenituriIstoric_Denumire") = isDateTime.DataText(dataStat, True, False)
                .Item("SalVenituriIstoric_Data") = dataStat
                .Item("SalVenituriIstoric_NrZile") = (orePontaj / oreNormat) + ZileCO + ZileCP + zileCM + ZileSTC + ZileLSC + ZileDetD1
                .Item("SalVenituriIstoric_SalTarifar") = SalIncadrare
                .Item("SalVenituriIstoric_MedTarifar") = Math.Round(SalIncadrare / isDateTimeDataStat.NrZileLucratoare, 2)
                .Item("SalVenituriIstoric_VenitTotal") = VenitTotal
                .Item("SalVenituriIstoric_MediVenit") = Math.Round(VenitTotal / isDateTimeDataStat.NrZileLucratoare, 2)
                isi.UpdateDataRowInterogare(drIstVenituriSalariat(0))
            End With
        End If
        ' True is returned after both the insert and the update.
        Return True
    End Function
#End Region


End Class
