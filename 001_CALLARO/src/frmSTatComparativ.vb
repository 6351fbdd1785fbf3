' Compares each row of CalculStatPlata in the current database with the row that has the same ID
' in another database, whose name is typed in txtDBază. Load fills cmbState with state names. The
' first comparison builds one checkbox per column. SetSelect turns the checked boxes into extra
' SELECT columns and a WHERE clause. Compare then runs the join and binds the result to the grid.
' Changing the state, the filter box or any column box reruns Compare.
Imports torvaTia
Imports CALLARO.CALLARO_PUB
Public Class frmSTatComparativ


    Dim isDateTime As New isDateTime
    Dim ist As New IST_PUB.Utile
    Dim isCom As New CALLARO_PUB.isComune
    Dim isiInterog As New isInterog
    Dim dtComparativ As DataTable
    Dim s1, s2 As String

    Private Sub Compare()

        If txtDBază.Text = "" Then
            MsgBox("Completează numele DB de bază")
            Exit Sub
        End If
        If panColoane.Controls.Count = 0 Then
            fillColoane()
        End If
        Dim s1, s2 As String

        dgvCompara.DataSource = Nothing
        Try
            ' The field is reset here because SetSelect appends to it; without the reset, columns
            ' would pile up across calls.
            txtSelect = "SELECT SP.Denumire AS Stat, S1.Denumire AS Nume"
            SetSelect()
            ' S1 is the local table and S2 is the same table in the named database, joined on ID;
            ' doubling ] keeps the name one bracketed identifier.
            s1 = txtSelect & "   FROM dbo.StatePlata AS SP INNER JOIN dbo.CalculStatPlata AS S1 ON SP.ID=S1.idStatPlata INNER JOIN [" + txtDBază.Text.Replace("]", "]]") + "].dbo.CalculStatPlata  AS S2 ON S1.ID=S2.ID " & txWhere & " ORDER BY SP.dataStat, S1.Denumire"

            Dim dt As DataTable = ist.GetTableFromSelect(s1)
            dgvCompara.DataSource = dt

            For Each c As DataGridViewColumn In dgvCompara.Columns
                ' Grid columns carry the DataTable column names, so each column's data type can be
                ' looked up to format numbers with two decimals.
                If {"Int32", "Double", "Decimal"}.Contains(dt.Columns(c.Name).DataType.Name) Then
                    c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.BottomRight
                    c.DefaultCellStyle.Format = "N2"
                End If
            Next

            Me.Text = "BAZA locala - " & txtDBază.Text

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub


    Private Sub fillColoane()
        panColoane.Controls.Clear()
        Dim dtCalcul As New DataTable
        ' FillSchema reads only the column names and types, with no rows.
        ist.SqlAdapter("SELECT * FROM CalculStatPlata", "").FillSchema(dtCalcul, SchemaType.Source)

        For Each c As DataColumn In dtCalcul.Columns
            If c.ColumnName <> "Denumire" Then
                ckCol = New CheckBox
                ckCol.Text = c.ColumnName
                ' SetSelect reads this type name to choose between a difference and a plain value.
                ckCol.Tag = c.DataType.Name
                ckCol.Dock = DockStyle.Top
                AddHandler ckCol.CheckedChanged, AddressOf ckColCk
                panColoane.Controls.Add(ckCol)
            End If
        Next
    End Sub

    Dim txtSelect As String = ""
    Dim txWhere As String = ""
    Private Sub SetSelect()
        txWhere = ""
        For Each rd As CheckBox In panColoane.Controls
            Dim cmp As String = ""


            ' Amounts stored as numeric(18,2) come as Decimal.
            If rd.Tag = "Int32" Or rd.Tag = "Double" Or rd.Tag = "Decimal" Then
                cmp = "S1." & rd.Text & " - S2." & rd.Text
            ElseIf rd.Tag = "String" Or rd.Tag = "Boolean" Then
                ' Text and boolean columns show the local value only.
                cmp = "S1." & rd.Text
            Else
                MsgBox("Nu e tip = " & rd.Tag)
            End If

            If rd.Checked Then
                txtSelect = txtSelect & ", " & cmp & " AS " & rd.Text
                ' With the filter on, only the difference expressions join with OR, so a row
                ' appears when any checked numeric column differs.
                If ckbWhere.Checked And cmp.Contains(" - ") Then
                    If txWhere = "" Then txWhere = " " & cmp & " <> 0" Else txWhere = txWhere & " OR " & cmp & " <> 0"
                End If

            End If
        Next
        If txWhere = "" Then
            ' For state Ian with Net checked and the filter on, this gives WHERE SP.Denumire like
            ' 'Ian' AND ( S1.Net - S2.Net <> 0).
            txWhere = " WHERE SP.Denumire like '" & cmbState.Text.Replace("'", "''") & "'"
        Else
            txWhere = " WHERE SP.Denumire like '" & cmbState.Text.Replace("'", "''") & "' AND (" & txWhere & ")"
        End If

    End Sub

    Private Sub btnColoanePanel_Click(sender As Object, e As EventArgs) Handles btnColoanePanel.Click
        panColoane.VerticalScroll.Visible = True
    End Sub

    Private Sub btnCompare_Click(sender As Object, e As EventArgs) Handles btnGo.Click
        Compare()
    End Sub

    Private Sub ckbWhere_CheckedChanged(sender As Object, e As EventArgs) Handles ckbWhere.CheckedChanged
        Compare()
    End Sub

    Private Sub frmSTatComparativ_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sorting by Id descending lists the newest states first.
        For Each r As DataRow In New isDataTable("StatePlata", "", "").DataTable.Select("", "Id DESC")
            cmbState.Items.Add(r("Denumire"))
        Next
    End Sub

    Private WithEvents ckCol As CheckBox

    Private Sub ckColCk(sender As Object, e As EventArgs) Handles ckCol.CheckedChanged
        Compare()
    End Sub

    ''' <summary>
    ''' Every edit of the combo text reruns the query.
    ''' </summary>
    Private Sub cmbState_TextChanged(sender As Object, e As EventArgs) Handles cmbState.TextChanged
        Compare()
    End Sub
End Class
