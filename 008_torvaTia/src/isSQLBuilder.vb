' Lets a user design a SQL query visually with Active Query Builder, keeps it in step with a SQL
' text editor, and previews the query's rows in a grid. The control's Load binds an empty table to
' the grid. The builder's own Load wires its metadata provider and loads the database schema. Each
' change in the builder clears the grid and sets SqlModificat; only the refresh button runs the
' query. Leaving the text editor parses its text back into the builder. Adding a field gives it an
' alias and may record the primary key name.
Imports System.Data.SqlClient

Public Class isSQLBuilder
    Dim strSQL As String
    Dim dt As DataTable = New DataTable
    ''' <summary>
    ''' Holds "Table.Column" for the last added field that is a primary key.
    ''' </summary>
    Public pkName As String

    Dim ise As torvaTia.IST_PUB.Utile = New torvaTia.IST_PUB.Utile
    Public Sub New()
        InitializeComponent()
        ' This must follow InitializeComponent, because SqlConnection1 is created there.
        SqlConnection1.ConnectionString = appShared.ISS.GetCnnStringCALLARO()
    End Sub
    Public Sub Ini()
        DataGridView1.DataSource = dt
        ' Resets the change flag, so SqlModificat only reports edits made after the control
        ' loaded.
        SqlModificat = False
    End Sub
    Public Sub iniBuilder()
        ' The provider and editors are wired before the metadata is loaded, so the schema tree is
        ' built through MssqlMetadataProvider1.
        QueryBuilder_SetupProperties()
        QueryBuilder_SetupMetadata()
    End Sub
    Private showHelpSQLBuilder As Boolean = False
#Region "MODULES"

    Private Sub QueryBuilder_SetupMetadata()
        Try
            QueryBuilder1.MetadataContainer.AddDatabase(appShared.ISS.DataBaseName())
            QueryBuilder1.InitializeDatabaseSchemaTree()

        Catch ex As Exception
            ' Retry calls this method again, with no limit, until the load succeeds or the user
            ' picks Cancel.
            If MsgBox(ex.Message, MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then QueryBuilder_SetupMetadata()
        End Try
    End Sub
    Private Sub QueryBuilder_SetupProperties()
        QueryBuilder1.MetadataProvider = MssqlMetadataProvider1
        QueryBuilder1.ExpressionEditor = ExpressionEditor1
        SqlTextEditor1.QueryBuilder = QueryBuilder1
    End Sub
    Private Sub gridUpdate(ByVal fill As Boolean)
        ' The grid is unbound first. If the builder's SQL is empty, it stays unbound.
        DataGridView1.DataSource = Nothing
        If QueryBuilder1.SQL <> "" Then
            ' A new table is made on every call. With fill False it stays empty, so a stale result
            ' is never shown for changed SQL.
            dt = New DataTable
            Dim dnCmd As New SqlDataAdapter
            Try
                strSQL = QueryBuilder1.SQL
                dnCmd = ise.SqlAdapter(strSQL, "")
                If fill Then
                    dnCmd.Fill(dt)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            ' The table is bound even after an error, so the grid then shows whatever rows were
            ' read before the failure.
            DataGridView1.DataSource = dt
        End If

    End Sub
#End Region

#Region "evenimente"

    Private Sub PlainTextSQLBuilder1_SQLUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlainTextSQLBuilder1.SQLUpdated
        ' Copies the plain-text form of the query into the text editor.
        SqlTextEditor1.Text = PlainTextSQLBuilder1.SQL
    End Sub

    Private Sub QueryBuilder1_DatasourceFieldAdded(ByVal dataSource As ActiveDatabaseSoftware.ActiveQueryBuilder.DataSource, ByVal field As ActiveDatabaseSoftware.ActiveQueryBuilder.MetadataField, ByVal queryColumnListItem As ActiveDatabaseSoftware.ActiveQueryBuilder.QueryColumnListItem) Handles QueryBuilder1.DatasourceFieldAdded
        If IsNothing(field) = False Then
            Dim qC As ActiveDatabaseSoftware.ActiveQueryBuilder.QueryColumnListItem = QueryBuilder1.Query.FirstSelect().QueryColumnList.FindField(dataSource, field.Name)
            If qC.ExpressionString <> "" Then
                Dim strExpressionField As String = qC.ExpressionString
                ' Takes the text after the first dot and splits it on dots. For example,
                ' "dbo.Orders.Customer_Id" gives ["Orders","Customer_Id"].
                Dim o() As String = strExpressionField.Substring(strExpressionField.IndexOf(".") + 1, strExpressionField.Length - 1 - strExpressionField.IndexOf(".")).Split(".")
                Dim c As Integer = o.Length
                If c >= 2 Then
                    If o(c - 2).IndexOf("_") = 0 Then
                        o(c - 2) = o(c - 2).Substring(1, o(c - 2).Length - 1)
                        ' A table part with a leading underscore loses it, and "_" is put before
                        ' the whole alias. "_Tmp" and "Id" give "_Tmp_Id". Inner underscores
                        ' become backticks, so "Orders" with "Customer_Id" gives
                        ' "Orders_Customer`Id".
                        qC.AliasString = "_" & o(c - 2).Replace("_", "`") & "_" & o(c - 1).Replace("_", "`")
                    Else
                        qC.AliasString = o(c - 2).Replace("_", "`") & "_" & o(c - 1).Replace("_", "`")
                    End If
                    ' pkName keeps the raw column name, with the table's leading underscore
                    ' removed, e.g. "Orders.Customer_Id".
                    If qC.ExpressionField.PrimaryKey Then pkName = o(c - 2) & "." & o(c - 1)
                End If
                If Not showHelpSQLBuilder Then
                    showHelpSQLBuilder = True
                End If
            End If
        End If
    End Sub
    Private Sub QueryBuilder_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryBuilder1.Load
        iniBuilder()
    End Sub
    Private Sub SqlTextEditor1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SqlTextEditor1.Leave
        Try
            ' Assigning SQL makes the builder parse the text. A parse failure is shown in a
            ' message box.
            QueryBuilder1.SQL = SqlTextEditor1.Text
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "Parsing error")
        End Try
    End Sub
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshGrid.Click
        gridUpdate(True)
    End Sub
    Private Sub PlainTextSQLBuilder1_SQLUpdated_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlainTextSQLBuilder1.SQLUpdated
        SqlTextEditor1.Text = PlainTextSQLBuilder1.SQL
    End Sub

    Private Sub SqlTextEditor2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SqlTextEditor1.Leave
        Try
            QueryBuilder1.SQL = SqlTextEditor1.Text
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show(ex.Message, "Parsing error")
        End Try
    End Sub
    Private Sub QueryBuilder1_SQLUpdated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryBuilder1.SQLUpdated
        ' The grid is cleared but not filled, so the query runs only when the refresh button is
        ' pressed.
        gridUpdate(False)
        SqlModificat = True
    End Sub

    Private Sub iscSQLBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Ini()
    End Sub
    Private advancedDesign As Boolean

    Public Property SqlModificat As Boolean = False

    Private Sub ToolStripButton1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResetAliases.Click
        Dim displayColList = QueryBuilder1.Query.FirstSelect().QueryColumnList
        For i As Integer = 0 To displayColList.Count - 1
            If displayColList(i).ExpressionString <> "" Then
                Dim listCol() As String = displayColList(i).ExpressionString.Split(".")
                ' Uses the last two dot-separated parts, e.g. "db.dbo.Orders.Id" or "dbo.Orders.Id"
                ' gives "Orders_Id". Underscores are kept as they are.
                If listCol.Length > 1 Then displayColList(i).AliasString = listCol(listCol.Length - 2) & "_" & listCol(listCol.Length - 1)
            End If
        Next
    End Sub

    Private Sub btnAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdvanced.Click
        ' Each click flips subquery tabs and the columns pane together between shown and hidden.
        ' They start hidden.
        advancedDesign = Not advancedDesign
        QueryBuilder1.PanesConfigurationOptions.SubQueryTabsVisible = advancedDesign
        QueryBuilder1.PanesConfigurationOptions.SubQueryTabsVisible = advancedDesign
        QueryBuilder1.PanesConfigurationOptions.QueryColumnsPaneVisible = advancedDesign
    End Sub

    Private Sub SqlTextEditor1_TextChanged(sender As Object, e As System.EventArgs) Handles SqlTextEditor1.TextChanged

    End Sub

#End Region
End Class
