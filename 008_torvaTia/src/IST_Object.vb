' Wraps a DataTable together with its table name and row filter, and adds Romanian calendar
' helpers for a fixed span of days. isDataTable fills its table in the constructor, either through
' IST_PUB.Utile or through an isInterog query, and every later method works on that same table.
' Each change it makes (insert, delete, update) goes back through Utile.UpdateDataTable on the
' whole table. isDateTime holds a first and last day, lists each day between them, and sorts dates
' and other spans against that range. Its working-day checks query the xZileLibereOficial table as
' well as skipping weekends.
Imports System
Imports System.Data
Imports System.Runtime.InteropServices
Public Class isDataTable

    Private ist As New IST_PUB.Utile

    Private dt As DataTable
    Private dtName As String = ""
    Private sWhere As String = ""
    ''' <summary>
    ''' Set only when a named query is given, and kept after the constructor has read its table.
    ''' </summary>
    Private interogare As isInterog


    Public Property DataTable() As DataTable
        Get
            Return dt
        End Get
        Set(ByVal value As DataTable)
            dt = value
        End Set
    End Property

    Public Property TableName() As String
        Get
            Return dtName
        End Get
        Set(ByVal value As String)
            dtName = value
        End Set
    End Property

    Public Property strWHERE() As String
        Get
            Return sWhere
        End Get
        Set(ByVal value As String)
            sWhere = value
        End Set
    End Property

    Public ReadOnly Property RowsCount As Integer
        Get
            Return dt.Rows.Count
        End Get
    End Property

    Public ReadOnly Property Rows() As DataRowCollection
        Get
            Return dt.Rows
        End Get
    End Property


    ''' <summary>
    ''' With no query name the table is filled by name and filter; otherwise the query's table is
    ''' used and renamed to TableName, so later updates act on that name.
    ''' </summary>
    Public Sub New(ByVal TableName As String,
                   Optional ByVal strWHERE As String = "",
                   Optional ByVal DenumireInterogare As String = "")
        dtName = TableName
        sWhere = strWHERE
        If DenumireInterogare = "" Then
            dt = ist.GetFilledTable(dtName, sWhere)
        Else
            interogare = New isInterog(DenumireInterogare, strWHERE)
            dt = interogare.ispDataTable
            dt.TableName = dtName
        End If
    End Sub

    Public Function SortRows(Sort As String) As DataRow()
        ' An empty filter selects every row, so the result is the whole table in the given sort
        ' order.
        Return dt.Select("", Sort)
    End Function

    ''' <summary>
    ''' An empty argument keeps the filter saved earlier, so the table is refilled with the last
    ''' condition used.
    ''' </summary>
    Public Sub ReFill(Optional ByVal strWhere As String = "")
        If strWhere <> "" Then sWhere = strWhere
        ist.FillTable(dt, sWhere, True)
    End Sub

    Public Sub UpdateTable(Optional ByVal strWhere As String = "")
        ist.UpdateDataTable(dt)
    End Sub

    ''' <summary>
    ''' With the default empty filter, Select returns every row, so every row is deleted; the
    ''' deletions reach the store through one UpdateDataTable call after the loop.
    ''' </summary>
    Public Sub DeleteRows(Optional ByVal strWHERE As String = "")
        Dim rowsToDelete() As DataRow = dt.Select(strWHERE)
        For Each delRow In rowsToDelete
            delRow.Delete()
        Next
        ist.UpdateDataTable(dt)
    End Sub

    Public Function NewRow(Optional ByVal ColumnsName() As String = Nothing,
                           Optional ByVal Valori() As Object = Nothing,
                           Optional ByVal ScopGetCode As String = "",
                           Optional ByVal IdColumnName As String = "Id") As DataRow
        ' The key scope defaults to the table name, so each table gets its own ids unless another
        ' scope is given.
        If ScopGetCode = "" Then ScopGetCode = dtName
        Dim xRow As DataRow = dt.NewRow()
        If Not IsNothing(ColumnsName) Then
            If Not IsNothing(Valori) Then
                ' Names and values pair by position; if the counts differ, a message is shown and
                ' no value is copied, yet the row still gets an id and is added and saved below.
                If ColumnsName.Count <> Valori.Count Then
                    MsgBox("Numărul de coloane diferit de numărul de valori", MsgBoxStyle.Critical)
                Else
                    Dim i As Integer = 0
                    For Each colname In ColumnsName
                        xRow(colname) = Valori(i)
                        i += 1
                    Next
                End If
            End If
        End If
        ' The id column is set after the copied values, so an id passed in Valori is replaced.
        xRow(IdColumnName) = ist.GetNewId(ScopGetCode)
        dt.Rows.Add(xRow)
        ist.UpdateDataTable(dt)
        Return xRow
    End Function

    Public Function Row(ByVal Id As Object) As Object
        ' Rows.Find searches by the primary key; it returns Nothing when no row matches and throws
        ' if the table has no primary key.
        Return dt.Rows.Find(Id)
    End Function

End Class


Public Class isDateTime
    ''' <summary>
    ''' Both bounds stay at Date.MinValue when the parameterless constructor is used or the range is
    ''' rejected.
    ''' </summary>
    Private dIni As Date = Date.MinValue
    Private dFin As Date = Date.MinValue
    Private int As New List(Of Date)
    Private ISE As New IST_PUB.Utile
    Public Sub New()

    End Sub

    ''' <summary>
    ''' For a span of days 1 to 3, nrzile is 2, so the list holds three dates, both ends included;
    ''' Days drops any part of a day.
    ''' </summary>
    Public Sub New(ByVal PrimZi As Date, ByVal UltimZi As Date)
        If PrimZi > UltimZi Then
            MsgBox("Prima zi trebuie sa fie anterioară")
            Exit Sub
        End If
        dIni = PrimZi
        dFin = UltimZi
        int.Add(dIni)
        Dim nrzile As Integer = dFin.Subtract(dIni).Days
        For i = 1 To nrzile
            int.Add(dIni.AddDays(i))
        Next
    End Sub


    Enum DataInInterval
        Anterioara
        Ulterioara
        Inclusa
        err
    End Enum

    Enum IntervalInInterval
        Anterior
        Ulterior
        IntersectatAnterior
        IntersectatUlterior
        Include
        Inclus
        Egale
        err
    End Enum
#Region "Properties"

    Public ReadOnly Property Interval As List(Of Date)
        Get
            Return int
        End Get
    End Property
    Public ReadOnly Property NrZileWeekEnd As Integer
        Get
            Dim i As Integer = 0
            Dim d As Date = dIni
            ' Counts the days that are neither Saturday nor Sunday, over the same day count as
            ' NrZileCalendaristice.
            For z As Integer = 0 To NrZileCalendaristice - 1
                If d.AddDays(z).DayOfWeek <> DayOfWeek.Sunday And d.AddDays(z).DayOfWeek <> DayOfWeek.Saturday Then
                    'nu e duminica nu e sambata
                    i += 1
                End If
            Next
            Return i
        End Get
    End Property

    Public ReadOnly Property NrZileCalendaristice As Integer
        Get
            ' The plus one counts both ends: a Monday to the next Sunday gives 6 + 1 = 7.
            Return dFin.Subtract(dIni).Days + 1
        End Get
    End Property

    Public ReadOnly Property PrimaZi As Date
        Get
            Return dIni
        End Get
    End Property

    Public ReadOnly Property UltimaZi As Date
        Get
            Return dFin
        End Get
    End Property

#End Region

#Region "Functions"
    ''' <summary>
    ''' Testează dacă ziua specificată este în intervalul de lucru sau nu
    ''' </summary>
    ''' <param name="data"> Data de interes</param>
    Public Function DataInterval(ByVal data As Date) As DataInInterval
        If data < dIni Then Return DataInInterval.Anterioara
        If data > dFin Then Return DataInInterval.Ulterioara
        ' A date with a time of day after dFin's time falls past the end, since the comparison
        ' uses full date and time.
        If data >= dIni And data <= dFin Then Return DataInInterval.Inclusa
        Return DataInInterval.err
    End Function

    ''' <summary>
    ''' The cases are tested in order; equal spans are both inside the range, so Egale is checked
    ''' before Inclus to win, and spans with only one end in the range come out as the Intersectat
    ''' cases.
    ''' </summary>
    Public Function IntervalInterval(ByVal Intervalul As isDateTime) As IntervalInInterval
        Dim inceput As Date = Intervalul.dIni
        Dim sfarsit As Date = Intervalul.dFin
        If DataInterval(inceput) = DataInInterval.Anterioara And DataInterval(sfarsit) = DataInInterval.Anterioara Then
            Return IntervalInInterval.Anterior
        End If
        If DataInterval(inceput) = DataInInterval.Ulterioara And DataInterval(sfarsit) = DataInInterval.Ulterioara Then
            Return IntervalInInterval.Ulterior
        End If
        If DataInterval(inceput) = DataInInterval.Anterioara And DataInterval(sfarsit) = DataInInterval.Inclusa Then
            Return IntervalInInterval.IntersectatAnterior
        End If
        If DataInterval(inceput) = DataInInterval.Inclusa And DataInterval(sfarsit) = DataInInterval.Ulterioara Then
            Return IntervalInInterval.IntersectatUlterior
        End If
        If DataInterval(inceput) = DataInInterval.Anterioara And DataInterval(sfarsit) = DataInInterval.Ulterioara Then
            Return IntervalInInterval.Include
        End If
        If dIni = inceput And dFin = sfarsit Then
            Return IntervalInInterval.Egale
        End If
        If DataInterval(inceput) = DataInInterval.Inclusa And DataInterval(sfarsit) = DataInInterval.Inclusa Then
            Return IntervalInInterval.Inclus
        End If
        Return IntervalInInterval.err
    End Function

    Public Function NumeZiLong(ByVal data As Date) As String
        Select Case data.DayOfWeek
            Case DayOfWeek.Monday : Return "Luni"
            Case DayOfWeek.Tuesday : Return "Marți"
            Case DayOfWeek.Wednesday : Return "Miercuri"
            Case DayOfWeek.Thursday : Return "Joi"
            Case DayOfWeek.Friday : Return "Vineri"
            Case DayOfWeek.Saturday : Return "Sâmbătă"
            Case DayOfWeek.Sunday : Return "Duminică"
        End Select
        Return ""
    End Function

    Public Function NumeZiShort(ByVal data As Date) As String
        Select Case data.DayOfWeek
            Case DayOfWeek.Monday : Return "L"
            Case DayOfWeek.Tuesday : Return "Ma"
            Case DayOfWeek.Wednesday : Return "Mi"
            Case DayOfWeek.Thursday : Return "J"
            Case DayOfWeek.Friday : Return "V"
            Case DayOfWeek.Saturday : Return "S"
            Case DayOfWeek.Sunday : Return "D"
        End Select
        Return ""
    End Function

    Public Function DataText(ByVal data As Date,
                             Optional ByVal IncludeAn As Boolean = False,
                             Optional ByVal Luna_An As Boolean = False) As String
        'Luna_An true pentru format luna-an
        'false pentru an-luna
        Dim s As String = ""
        Select Case data.Month
            Case 1 : s = "Ianuarie"
            Case 2 : s = "Februarie"
            Case 3 : s = "Martie"
            Case 4 : s = "Aprilie"
            Case 5 : s = "Mai"
            Case 6 : s = "Iunie"
            Case 7 : s = "Iulie"
            Case 8 : s = "August"
            Case 9 : s = "Septembrie"
            Case 10 : s = "Octombrie"
            Case 11 : s = "Noiembrie"
            Case 12 : s = "Decembrie"
        End Select
        ' For month 3, IncludeAn with Luna_An gives "Martie-Y" and without it "Y-Martie", where Y
        ' is the year.
        If IncludeAn = True Then
            If Luna_An = True Then
                s &= "-" & data.Year
            Else
                s = data.Year & "-" & s
            End If
        End If
        Return s
    End Function

    Public Function Este_ZiLucratoare(ByVal ziua As Date) As Boolean

        If ziua.DayOfWeek = DayOfWeek.Sunday Or ziua.DayOfWeek = DayOfWeek.Saturday Then ' dacă e duminica sau sambata
            Return False
        Else
            Dim libere As New DataTable("xZileLibereOficial")
            ' A weekday counts as free when the holiday table returns exactly one row for that
            ' date.
            ISE.FillTable(libere, "Data = '" & ISE.GetDateForSQL(ziua, IST_PUB.Utile._ReturnDateTime.Data) & "'", True)
            If libere.Rows.Count = 1 Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    Public Function Este_ZiLucratoare(ByVal nrZilei As Short) As Boolean
        ' nrZilei counts from 1, so 1 gives PrimaZi and 2 the day after.
        Dim dataZilei As Date = PrimaZi.AddDays(nrZilei - 1)
        If dataZilei.DayOfWeek = DayOfWeek.Sunday Or dataZilei.DayOfWeek = DayOfWeek.Saturday Then ' dacă e duminica sau sambata
            Return False
        Else
            Dim libere As New DataTable("xZileLibereOficial")
            ISE.FillTable(libere, "Data = '" & ISE.GetDateForSQL(dataZilei, IST_PUB.Utile._ReturnDateTime.Data) & "'", True)
            If libere.Rows.Count = 1 Then
                Return False
            Else
                Return True
            End If
        End If

    End Function

    Public ReadOnly Property NrZileLucratoare As Integer
        Get
            Dim nrZLucratoare As Integer = 0
            Dim lsdIni As Date = dIni
            Dim listaZileLibere As New List(Of Date)
            Dim libere As New DataTable("xZileLibereOficial")
            ' Reads the holidays for the whole range in one call, then looks each day up in memory
            ' instead of querying once per day.
            ISE.FillTable(libere, "Data >= '" & ISE.GetDateForSQL(dIni, IST_PUB.Utile._ReturnDateTime.Data) & "' AND Data <= '" & ISE.GetDateForSQL(dFin, IST_PUB.Utile._ReturnDateTime.Data) & "'", True)
            For i = 0 To NrZileCalendaristice - 1

                Dim zile() As DataRow = libere.Select("Data = '" & ISE.GetDateForSQL(lsdIni.AddDays(i), IST_PUB.Utile._ReturnDateTime.Data) & "'")

                ' A day counts when it is not Saturday or Sunday and has no matching row in the
                ' holiday list.
                If Not (lsdIni.AddDays(i).DayOfWeek = DayOfWeek.Sunday Or lsdIni.AddDays(i).DayOfWeek = DayOfWeek.Saturday Or zile.Count > 0) Then
                    'nu e duminica nu e sambata Or e libera
                    nrZLucratoare += 1
                End If
            Next
            Return nrZLucratoare
        End Get
    End Property
#End Region

End Class
