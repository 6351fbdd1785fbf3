Imports ActiveDatabaseSoftware.ActiveQueryBuilder
Imports System.Data.SqlClient

''' <summary>
''' Wraps one row of the _Interogari table, looked up by Id. It keeps that row's name, query text
''' and primary-key column, and builds adapters, tables and row counts from that query. The setters
''' write changes back through the shared columnName/columnValue lists.
''' </summary>
Public Class isInterog
    Private denInterogre As String
    Private StringInterogare As String
    Private cnnStr As String
    Private PKName As String
    Private UserRolAllow As String
    Private UserRolDeny As String
    ''' <summary>
    ''' columnName and columnValue are parallel lists passed to UpdateSQLTable. The constructor and
    ''' NewInterogare put the "Id" pair first. Each setter appends one more pair and nothing clears
    ''' them, so every update resends the pairs added before it.
    ''' </summary>
    Private columnName As New List(Of String)
    Private columnValue As New List(Of Object)
    ''' <summary>
    ''' Set to -1 when the requested code has no row in _Interogari.
    ''' </summary>
    Public IdInterog As Integer
    ''' <summary>
    ''' Extra filter, set only by the constructors that take a where argument; read by RowsCount and
    ''' ispDataAdapter.
    ''' </summary>
    Private whereint As String
    Private adp As SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Receives the row loaded by SetParamInterogare; only Rows(0) is read from it.
    ''' </summary>
    Private dt As New DataTable("_Interogari")
    Private ISE As New IST_PUB.Utile
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Me.New runs the lookup first, and whereint is assigned afterwards even if the lookup failed.
    ''' </summary>
    Public Sub New(ByVal codInterogare As Integer, ByVal where As String)
        Me.New(codInterogare)
        whereint = where
    End Sub

    ''' <summary>
    ''' When the lookup fails, the "Id" pair is never added, so later setters would send update
    ''' lists without an Id.
    ''' </summary>
    Public Sub New(ByVal codInterogare As Integer)

        If Not SetParamInterogare(codInterogare) Then
            IdInterog = -1
            Exit Sub
        End If

        IdInterog = codInterogare

        columnName.Add("Id")
        columnValue.Add(IdInterog)

    End Sub

    Public Sub New(ByVal DenumireInterogare As String, ByVal where As String)

        ' Resolves the Id from the cached dtInterogari by Denumire. If no row matches, indexing
        ' (0) on the empty result throws. IIf turns a Nothing filter into "".
        Me.New(CInt(appShared.ISS.dtInterogari.Select("Denumire='" & DenumireInterogare & "'")(0)("Id")), IIf(IsNothing(where), "", where))

    End Sub


    Public Sub New(ByVal DenumireInterogare As String)
        Me.New(CInt(appShared.ISS.dtInterogari.Select("Denumire='" & DenumireInterogare & "'")(0)("Id")))
    End Sub

    ''' <summary>
    ''' Copies Denumire, Valoare and PK from the loaded row. VerificareStringInterogare accepts
    ''' every string, so False comes only from a missing row.
    ''' </summary>
    Public Function SetParamInterogare(ByVal codInterogare As Integer) As Boolean


        adp = ISE.SqlAdapter("SELECT * FROM _Interogari WHERE Id = " & codInterogare, "")
        adp.Fill(dt)

        If dt.Rows.Count = 0 Then
            MsgBox("Interogarea cu codul [" & codInterogare.ToString & "] nu a fost găsită în baza de date")
            Return False
        End If

        IdInterog = codInterogare
        denInterogre = dt.Rows(0)("Denumire").ToString
        StringInterogare = dt.Rows(0)("Valoare").ToString
        PKName = dt.Rows(0)("PK").ToString
        Dim IDServer As String = StringInterogare.Replace(".", " ").Split().ElementAtOrDefault(1)

        If VerificareStringInterogare(StringInterogare) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Reserves a new Id, inserts a row with "x" placeholders and seeds the Id pair. The setters
    ''' that follow then fill in the real Denumire, Valoare and PK of that row.
    ''' </summary>
    Public Function NewInterogare() As Integer

        IdInterog = ISE.GetNewId("Interogari")

        ISE.InsertSQL("_Interogari", _
            {"Id", "Denumire", "Valoare", "PK"}, _
            {IdInterog.ToString, "x", "x", "x"})


        columnName.Add("Id")
        columnValue.Add(IdInterog)

        Return IdInterog

    End Function

    Public Function GetIdInterogare(ByVal DenumireInterogare As String) As Integer
        ' Same lookup by Denumire as the constructors; throws when the name is absent, and the Id
        ' is converted implicitly to Integer.
        Return appShared.ISS.dtInterogari.Select("Denumire='" & DenumireInterogare & "'")(0)("Id")
    End Function

    Public Function VerificareStringInterogare(ByVal interogare As String) As Boolean
        Return True
    End Function

    <System.ComponentModel.Browsable(False)> _
    Public Property ispDenumireInterogare() As String
        Get
            Return denInterogre
        End Get
        Set(ByVal value As String)
            denInterogre = value

            ' Appends the Denumire pair and sends every pair gathered so far, starting with Id.
            columnName.Add("Denumire")
            columnValue.Add(value)
            ISE.UpdateSQLTable("_Interogari", columnName, columnValue)

        End Set

    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property ispStringInterogare() As String
        Get
            ' Stored text keeps apostrophes as "~", so they are restored here; a Nothing value
            ' gives "".
            If Not IsNothing(StringInterogare) Then
                Return StringInterogare.Replace("~", "'")
            Else
                Return ""
            End If

        End Get
        Set(ByVal value As String)
            '
            ' Verificare ca nu cumva sa aiba ' in string !!!
            '
            If value.IndexOf("~") > -1 Then
                MsgBox("Caracterul ""~"" nepermis")
                Exit Property
            End If

            ' Apostrophes are stored as "~", so "a='x'" is saved as "a=~x~". A literal "~" is
            ' rejected above because the getter could not tell it apart from a converted
            ' apostrophe.
            StringInterogare = value.Replace("'", "~")

            columnName.Add("Valoare")
            columnValue.Add(StringInterogare)
            ISE.UpdateSQLTable("_Interogari", columnName, columnValue)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public Property ispPKName() As String
        Get
            Return PKName
        End Get
        Set(ByVal value As String)
            PKName = value

            columnName.Add("PK")
            columnValue.Add(value)
            ISE.UpdateSQLTable("_Interogari", columnName, columnValue)

        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ispColumnNames() As List(Of String)
        Get
            Dim columnList As New List(Of String)
            ' The column list is the text between position 6 (just after "SELECT") and the first
            ' "FROM". If there is no FROM, the length is negative and Substring throws before the
            ' "*" check runs.
            Dim FrominI As Integer = ispStringInterogare.ToUpper.IndexOf("FROM")
            Dim columnNames As String() = ispStringInterogare.Substring(6, FrominI - 6).Split(",")

            If ispStringInterogare.IndexOf("*") > -1 Then
                MsgBox("Stringul de interogare eronat:" & vbCrLf & _
                "Caracterul ""*"" nu este permis.")
                Return columnList
            End If

            ' Example: "SELECT t.A, t.B As Bx FROM t" yields "A" (text after the last dot) and
            ' "Bx" (text after the alias). Only the exact spelling " As " is recognised as an
            ' alias, and a name without a dot is kept whole.
            For Each col As String In columnNames
                col = col.Replace(" As ", "<As>").Replace(" ", "")
                col = col.Substring(If(col.Contains("<As>"), col.IndexOf("<As>") + 4, col.LastIndexOf(".") + 1))
                columnList.Add(col)
            Next

            Return columnList

        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ispCnnStr() As String
        Get
            Return cnnStr
        End Get

    End Property

    Public ReadOnly Property ispMainTableName() As String
        Get
            ' Text before the first dot of PK, e.g. "Tab.Id" gives "Tab".
            Return PKName.Split(".")(0)
        End Get
    End Property

    ''' <summary>
    ''' Swaps the select list for COUNT(PK) and keeps everything from FROM on. An existing WHERE is
    ''' bracketed before whereint is ANDed: "SELECT a FROM t WHERE x=1" with "y=2" becomes "SELECT
    ''' COUNT(t.Id) FROM t WHERE (x=1) AND y=2". A Nothing whereint compares equal to "" in VB and
    ''' adds nothing.
    ''' </summary>
    Default Public ReadOnly Property RowsCount(ByVal where As String) As Integer
        Get
            Dim interogare As String = StringInterogare
            Dim Fromi As Integer = interogare.ToUpper.IndexOf("FROM")
            interogare = "SELECT COUNT(" & PKName & ") " & interogare.Substring(Fromi, interogare.Length - Fromi)
            If whereint <> "" Then
                Dim poz As Integer = interogare.ToUpper.IndexOf("WHERE")
                If poz = -1 Then
                    interogare &= " WHERE " & whereint
                Else
                    interogare = interogare.Insert(poz + 6, "(") & ") AND " & whereint
                End If
            End If

            Dim cnn As New SqlConnection(appShared.ISS.GetCnnStringCALLARO)
            Dim cmd As New SqlCommand(interogare, cnn)

            ' Stays -1 if opening or executing fails; the error is only shown in a message box.
            Dim rowsCountInt As Integer = -1

            Try
                cnn.Open()
                rowsCountInt = cmd.ExecuteScalar
                cnn.Close()
            Catch ex As Exception
                cnn.Close()
                MsgBox(ex.Message)
            End Try

            Return rowsCountInt

        End Get

    End Property


    Public Function ispDataAdapter() As SqlClient.SqlDataAdapter
        ' Also sets cnnStr, so ispCnnStr returns Nothing until this method has run once.
        cnnStr = appShared.ISS.GetCnnStringCALLARO

        Dim dtadp As SqlClient.SqlDataAdapter


        If IsNothing(whereint) OrElse whereint.Trim = "" Then
            dtadp = ISE.SqlAdapter(ispStringInterogare, "")
        Else
            ' A leading space is added so the first underscore of a name is also preceded by a
            ' space. Underscores inside names become dots, while leading ones are kept:
            ' "_Stari_Pozitie=1" turns into " _Stari.Pozitie=1". whereint is changed in place, so
            ' a repeat call only adds another leading space.
            whereint = " " & whereint

            whereint = whereint.Replace(" _", " `")
            whereint = whereint.Replace("_", ".")
            whereint = whereint.Replace(" `", " _")

            dtadp = ISE.SqlAdapter(ispStringInterogare, whereint)
        End If

        Return dtadp

    End Function

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ispDataTable() As DataTable
        Get
            ' The table is named after IdInterog; UpdateDataRowInterogare later reads the query
            ' code back with CInt(TableName).
            Dim dat As New DataTable(IdInterog)
            ispDataAdapter().Fill(dat)

            Try
                ' Result columns name fields as Table_Column, so the PK "Tab.Id" is looked up as
                ' "Tab_Id". If that column is absent, the exception is swallowed and the table has
                ' no primary key.
                dat.PrimaryKey = {dat.Columns(PKName.Replace(".", "_"))}

            Catch ex As Exception


            End Try

            Return dat

        End Get
    End Property

    Friend Function MainTableName(ByVal codInterogare As Integer) As String
        ' Returns the PK text before its first underscore.
        Return PKName.Split("_")(0)
    End Function

    ''' <summary>
    ''' Recovers the query code from the row's table name and loads that query again to find its
    ''' main table. It then collects the row's columns that belong to that table and sends them as
    ''' one update.
    ''' </summary>
    Public Sub UpdateDataRowInterogare(ByVal DataRow As DataRow)
        Dim lstColumnName As New List(Of String)
        Dim lstColumnValue As New List(Of Object)
        Dim mainTableName As String = ""

        '
        'Interogare
        '
        With DataRow.Table

            Dim codInterogare As Integer = CInt(.TableName)
            Dim SetIntefogare As New isInterog(codInterogare)
            ' If the reloaded query was not found, PKName is Nothing and this Split throws.
            mainTableName = SetIntefogare.ispPKName.Split(".")(0)

            For Each dc As DataColumn In .Columns

                ' For a column such as "_Stari_Pozitie", the leading underscore is removed before
                ' splitting, so "_" & "Stari" matches main table "_Stari" and field "Pozitie" is
                ' sent. Only the second segment is kept, so "Tab_Col_X" yields "Col".
                If dc.ColumnName.IndexOf("_") = 0 Then
                    Dim ss As String = dc.ColumnName.Substring(1, dc.ColumnName.Length - 1)

                    If "_" & ss.Split("_")(0) = mainTableName Then
                        lstColumnName.Add(ss.Split("_")(1))
                        lstColumnValue.Add(DataRow(dc.ColumnName))
                    End If
                ElseIf dc.ColumnName.Split("_")(0) = mainTableName Then
                    lstColumnName.Add(dc.ColumnName.Split("_")(1))
                    lstColumnValue.Add(DataRow(dc.ColumnName))
                End If

            Next


        End With

        If ISE.UpdateSQLTable(mainTableName, lstColumnName, lstColumnValue) Then
            lstColumnName.Clear()
            lstColumnValue.Clear()
        End If


    End Sub

End Class

''' <summary>
''' Fills a split button with the processes allowed from a row's current state and runs the one
''' clicked. Running a process checks role and required columns, raises ChangeStare, optionally
''' calls a configured method, then writes the new state into the row and rebuilds the menu.
''' </summary>
Public Class isSetConcept
    Private ist As New IST_PUB.Utile
    Private TableName As String
    Private btnProcese As ToolStripSplitButton
    Private drImput As DataRow

    Public EsteConcept As Boolean = False

    Public Event ChangeStare(ByVal StariFinal As Integer, ByRef CancelSetStare As Boolean)

    Public Sub New(ByVal btnProcese As ToolStripSplitButton, ByVal TableName As String, ByVal drImput As DataRow)
        Me.TableName = TableName

        If appShared.ISS.dtConcepte.Rows.Count = 0 Then
            EsteConcept = False
        Else
            ' True only when dtConcepte has a row whose Tabel equals TableName.
            EsteConcept = (appShared.ISS.dtConcepte.Select("Tabel='" & TableName & "'").Length > 0)

            If EsteConcept Then
                Me.btnProcese = btnProcese
                Me.drImput = drImput
            End If
        End If

        ' Uses the parameter rather than the field, because the field stays Nothing when the table
        ' has no concept.
        btnProcese.Visible = EsteConcept

    End Sub

    Sub SetBtnProcese(ByVal ControlParinte As Object)

        Try
            btnProcese.DropDownItems.Clear()

            ' A row without a state position is given the initial state before processes are
            ' filtered by it.
            If IsDBNull(drImput("_Stari_Pozitie")) Then
                ist.SetStareIni(drImput, TableName)
            End If

            ' Keeps processes whose start position equals the row's current position, ordered by
            ' target position.
            Dim conditieSql As String = "_Concepte_tabel='" & TableName & "' AND StariIni_Pozitie=" & drImput("_Stari_Pozitie")

            For Each drprocese As DataRow In appShared.ISS.dtProcese.Select(conditieSql, "StariFinal_Pozitie ASC")

                Dim MnProces As New ToolStripButtonProcese

                ' Tag carries the process row and ControlParinte the grid or form; ExecutareProces
                ' reads both back from the sender.
                MnProces.Tag = drprocese
                MnProces.ControlParinte = ControlParinte
                MnProces.Text = drprocese("_Procese_Denumire")
                btnProcese.DropDownItems.Add(MnProces)

                ' A missing icon defaults to ball.ico, both in memory and in the _Procese table.
                If IsDBNull(drprocese("_Procese_ico")) Then
                    drprocese("_Procese_ico") = "ball.ico"
                    ist.UpdateSQLTable("_Procese", {"Id", "ico"}, {drprocese("_Procese_Id"), "ball.ico"})
                End If

                MnProces.Image = ist.GetImageSql(drprocese("_Procese_ico"))
                MnProces.Width = MnProces.Width + 30

                AddHandler MnProces.Click, AddressOf ExecutareProces

            Next

            btnProcese.Text = drImput("_Stari_Pozitie") & "." & drImput("_Stari_Denumire")

            btnProcese.Visible = EsteConcept

        Catch ex As Exception
            ist.msgErrEx(ex, System.Reflection.MethodBase.GetCurrentMethod)


        End Try

    End Sub

    ''' <summary>
    ''' Order matters: role check, required columns (grid only), the ChangeStare event, the
    ''' configured method, and only then the state change and the menu rebuild.
    ''' </summary>
    Public Sub ExecutareProces(ByVal sender As Object, ByVal e As EventArgs)

        Dim drRules As DataRow = sender.tag

        '
        'Test Rol
        '
        If Not ProcessRol(drRules) Then
            MsgBox("Procesul nu poate fi apelat de rolul & " & appShared.ISS.RolName)
            Exit Sub
        End If

        Dim thisForm As Form = Nothing
        Dim thisdrMain As DataRow = Nothing
        Dim thisGrid As isGrid = Nothing

        ' sender is used late-bound. Any parent type other than isGrid or isForm leaves thisForm
        ' and thisGrid as Nothing.
        Select Case sender.ControlParinte.GetType.Name
            Case "isGrid"

                thisGrid = sender.ControlParinte

                thisdrMain = thisGrid.CurrentDataRow

                '
                'Test obligatoriu
                '

                Dim mesOblig As String = ""

                For Each cl As isColumn In thisGrid.Grid.Columns

                    ' A column is required once the target position reaches its
                    ' ispObligatoriuStare. A column marked 3 is checked when moving to position 4,
                    ' not to 2. Empty means DBNull, numeric zero, or "" for values that are
                    ' neither numeric nor dates.
                    If cl.ispObligatoriuStare > -1 And drRules("StariFinal_Pozitie") >= cl.ispObligatoriuStare Then

                        If IsDBNull(thisdrMain(cl.Name)) Then
                            mesOblig = mesOblig & vbCrLf & cl.HeaderText

                        ElseIf IsNumeric(thisdrMain(cl.Name)) AndAlso thisdrMain(cl.Name) = 0 Then
                            mesOblig = mesOblig & vbCrLf & cl.HeaderText

                        ElseIf Not (IsNumeric(thisdrMain(cl.Name)) Or IsDate(thisdrMain(cl.Name))) Then
                            If thisdrMain(cl.Name) = "" Then
                                mesOblig = mesOblig & vbCrLf & cl.HeaderText
                            End If


                        End If
                    End If

                Next

                If mesOblig <> "" Then

                    MsgBox("Pentru a trece în starea [" & drRules("StariFinal_Denumire") & _
                           "] următoarele coloane sunt obligatorii:" & vbCrLf & _
                           mesOblig)

                    Exit Sub
                End If


                '
                'Daca am ajuns aici erecisabila Rulare
                '
                thisForm = CType(sender.ControlParinte, isGrid).ParentForm

            Case "isForm"

                thisForm = CType(sender.ControlParinte, isForm).ParentForm
                thisGrid = CType(sender.ControlParinte, isForm).icgParinte
        End Select

        Dim CancaelStare As Boolean
        ' A handler can set the ByRef flag to True to stop the transition before anything is
        ' called or written.
        RaiseEvent ChangeStare(drRules("StariFinal_Pozitie"), CancaelStare)

        If CancaelStare Then
            Exit Sub
        End If

        '
        'Apel ProcesMethod din sql
        '
        If Not IsDBNull(drRules("_Procese_MethodName")) AndAlso drRules("_Procese_MethodName") <> "" Then

            Dim MName As String = drRules("_Procese_MethodName")
            Dim methName As String = ""
            Dim argums() As Object = {}


            ' "Calc(#Grid, 5)" gives methName "Calc" and argument text "#Grid, 5"; the length
            ' MName.Length - parentesisI - 2 drops the closing parenthesis.
            Dim parentesisI As Integer = MName.IndexOf("(")
            If parentesisI > -1 Then

                methName = MName.Substring(0, parentesisI)

                Dim stringArgums As String = MName.Substring(parentesisI + 1, MName.Length - parentesisI - 2)

                Dim iArgums As Integer = 0
                For Each argum As String In stringArgums.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                    argum = argum.Trim
                    ReDim Preserve argums(iArgums)

                    ' "#Grid" passes the grid and "#GridRow" its current row. Any other "#"
                    ' argument, such as "#GridRow(Suma)", is stripped to a column name ("Suma") of
                    ' the current row. Arguments without "#" are passed as strings.
                    If argum.Substring(0, 1) = "#" Then
                        Select Case argum
                            Case "#Grid"
                                argums(iArgums) = thisGrid
                            Case "#GridRow"
                                argums(iArgums) = thisGrid.CurrentDataRow
                            Case Else

                                argums(iArgums) = thisGrid.CurrentDataRow(argum.Replace("#GridRow(", "").Replace(")", ""))

                        End Select
                    Else
                        argums(iArgums) = argum
                    End If
                    iArgums += 1
                Next
            Else
                methName = MName
            End If

            ' Names starting with "#" go to the CallMet overload that takes the form; all others
            ' go to the overload without one.
            If methName.Substring(0, 1) = "#" Then
                ist.CallMet(thisForm, methName, argums)
            Else
                ist.CallMet(methName, argums)
            End If
        End If

        ' B.2    Insert drRules into drImput
        drImput(TableName & "_IdStare") = drRules("_Procese_IdStareFinal")

        ' The new state is copied into the row so the SetBtnProcese call below lists the processes
        ' starting from the new position.
        drImput("_Stari_Pozitie") = drRules("StariFinal_Pozitie")
        drImput("_Stari_Denumire") = drRules("StariFinal_Denumire")
        drImput("_Stari_icoimage") = drRules("StariFinal_icoimage")

        ist.UpdateDataRowInterogare(drImput)

        SetBtnProcese(sender.ControlParinte)

    End Sub

    ''' <summary>
    ''' Allows the process when no role rows mention it, or when idRol is -1. Otherwise it requires
    ''' a row pairing this process with the current role.
    ''' </summary>
    Private Function ProcessRol(ByVal dr As DataRow) As Boolean
        Dim IdProces As Integer
        IdProces = dr("_Procese_Id")

        If appShared.ISS.dtUserRolKeyProces.Select("UserRolKeyProces_IdProces=" & IdProces).Length = 0 OrElse appShared.ISS.idRol = -1 Then

            Return True
        ElseIf appShared.ISS.dtUserRolKeyProces.Select("UserRolKeyProces_IdProces=" & IdProces & " AND UserRolKeyProces_IdRol=" & appShared.ISS.idRol).Length = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

End Class
