' Loads D112 declaration XML files that the user picks, merges the selected ones into one DataSet,
' and shows that data as grids filtered by the insured person chosen in icgAsigurat. fillD112Files
' lists the chosen files in DataGridView1. btnLoad runs FillD112, which builds the merged tables
' through FormatareSchema and FillTabelXML and then assigns dsD112. That setter rebuilds the
' panAsigurat and pan2 grids through SetGrid and then calls filtrareGriduri. iniGrids stops
' filtering while grids are being rebuilt, and every later current-cell change in icgAsigurat
' filters the grids again.
Imports System.Data.OleDb
Public Class icViewer_D112
  ''' <summary>
  ''' Set to True while the dsD112 setter builds grids, so filtrareGriduri does nothing until every
  ''' grid is bound.
  ''' </summary>
  Dim iniGrids As Boolean
  Private WithEvents icgAsiguratGrid As DataGridView
  Dim _dsD112 As DataSet
  Dim dtFormatD112 As DataTable
  Dim ist As New torvaTia.IST_PUB.Utile

  ''' <summary>
  ''' Per-file counters that FillTabelXML writes into copied rows so that keys from different files
  ''' do not collide.
  ''' </summary>
  Dim declaratieUnica_Id As Int32
  Dim angajator_Id As Int32
  Dim asigurat_Id As Int32

  ''' <summary>
  ''' maxFile is the number of selected files and crrFile is the one being read; both feed the
  ''' progress label, and maxFile also sizes the pan2 grids.
  ''' </summary>
  Dim maxFile As Int32
  Dim crrFile As Int32

  Public Property dsD112 As Data.DataSet
    Get
      Return _dsD112
    End Get
    Set(ByVal value As Data.DataSet)
      pan2.Visible = False
      ' The previous DataSet is emptied before the new one takes its place.
      If Not IsNothing(_dsD112) Then _dsD112.Clear()
      _dsD112 = value
      If Not IsNothing(value) Then
        iniGrids = True
        dtFormatD112 = New DataTable("xD112Format") : ist.FillTable(dtFormatD112, "", True)
        For Each dgv As DataGridView In panAsigurat.Panel1.Controls.OfType(Of DataGridView)
          SetGrid(dgv)
          For Each col As DataGridViewColumn In dgv.Columns
            ' In the panAsigurat grids, only columns whose names match the nume or pren patterns
            ' stay visible.
            If Not col.Name Like "*nume*" And Not col.Name Like "*pren*" Then col.Visible = False
          Next
        Next
        icgAsigurat.ispIdInterogare = 2020
        icgAsiguratGrid = icgAsigurat.Grid

        ' Old grids and header panels are disposed before the rebuild, together with the fonts
        ' created for their labels and cells.
        For Each c As Control In pan2.Controls.OfType(Of Control).ToList()
          Dim lbls = c.Controls.OfType(Of Label).ToList()
          c.Dispose()
          For Each l As Label In lbls : l.Font.Dispose() : Next
          If TypeOf c Is DataGridView Then DirectCast(c, DataGridView).DefaultCellStyle.Font.Dispose()
        Next
        pan2.Controls.Clear()
        ' Docked controls added later sit higher under Dock Top, so adding rows in descending ID
        ' puts the lowest ID on top. Each header panel is added after its grid, so it sits above
        ' that grid.
        For Each ltr As DataRow In dtFormatD112.Select("tabel=1 and Id >=193", "ID DESC")
          ' Only format entries whose IdX ends in ">" describe a whole table; the grid name
          ' without brackets must equal a table name in dsD112 for SetGrid to bind it.
          If ltr("IdX").ToString().Substring(ltr("IdX").ToString().Length - 1, 1) = ">" Then
            Dim cg As New DataGridView
            cg.Name = ltr("IdX").ToString().Replace("<", "").Replace(">", "")
            cg.AllowUserToAddRows = False
            cg.AllowUserToDeleteRows = False
            cg.AllowUserToResizeRows = False
            cg.Dock = DockStyle.Top
            cg.EditMode = DataGridViewEditMode.EditProgrammatically
            cg.RowHeadersVisible = False

            Dim ds = cg.DefaultCellStyle
            ds.Font = New Font("Verdana", 9, FontStyle.Bold)
            ds.SelectionBackColor = Color.WhiteSmoke
            ds.SelectionForeColor = Color.Black


            cg.BackgroundColor = Color.White
            cg.BorderStyle = BorderStyle.None
            ' Gives room for about one row per loaded file, for example 3 files give 30 + 75 = 105
            ' pixels.
            cg.Height = 30 + 25 * maxFile
            cg.ReadOnly = True
            cg.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ist.FastingGrid(cg, True)
            SetGrid(cg)
            pan2.Controls.Add(cg)
            ' Mono binds a grid added to a hidden panel only once it is shown (Windows Forms when it is
            ' added); filtrareGriduri reads its rows before pan2 is shown.
            cg.BindingContext = pan2.BindingContext
            Dim pht As New Panel
            pht.Height = 28
            pan2.Controls.Add(pht)
            pht.Dock = DockStyle.Top
            pht.BorderStyle = BorderStyle.FixedSingle


            Dim lbl As New Label
            cg.Tag = lbl
            lbl.Dock = DockStyle.Fill
            lbl.Font = New Font("Verdana", 8.25)
            lbl.ForeColor = Color.Gray
            lbl.Text = ltr("denumire").ToString()
            pht.Controls.Add(lbl)

            Dim lblId As New Label
            ' This final Tag is the header panel, which filtrareGriduri hides or shows together
            ' with the grid.
            cg.Tag = pht
            lblId.Dock = DockStyle.Left
            lblId.Width = 150
            lblId.Font = New Font("Verdana", 10, FontStyle.Bold)
            lblId.ForeColor = Color.Red
            lblId.Text = ltr("IdX").ToString()
            pht.Controls.Add(lblId)
          End If
        Next
        iniGrids = False
        ' Runs only after iniGrids is reset, so the new grids are filtered once before pan2 is
        ' shown.
        filtrareGriduri()

        pan2.Visible = True
      End If
    End Set
  End Property

  Public Sub FillD112()
    Dim dsxD112 As New DataSet
    ' The merged DataSet takes its schema from the first selected file. Every file is then read
    ' into its own buffer and copied in.
    With DataGridView1.SelectedRows(0).Cells("xmlPath")
      dsxD112.ReadXmlSchema(.Value)
    End With
    declaratieUnica_Id = 0
    angajator_Id = 0
    asigurat_Id = 0

    crrFile = 0
    barXML.Visible = True
    lblBar.Visible = True
    maxFile = DataGridView1.SelectedRows.Count
    For Each drx As DataGridViewRow In DataGridView1.SelectedRows
      Dim xmlPath As String = drx.Cells("xmlPath").Value
      Dim dsBuffer As New DataSet
      dsBuffer.ReadXmlSchema(xmlPath)
      dsBuffer.ReadXml(xmlPath)
      barXML.Maximum = dsBuffer.Tables.Count
      barXML.Value = 0
      crrFile += 1
      Me.Refresh()
      For Each dtx As DataTable In dsBuffer.Tables
        ' Shows progress as file number over total, for example 2\3.
        lblBar.Text = crrFile & "\" & maxFile
        ' Column types come from a table's first row, so an empty table does not reshape the
        ' merged schema.
        If dtx.Rows.Count > 0 Then FormatareSchema(dsxD112, dtx)
        FillTabelXML(dsxD112, dtx, dsBuffer, drx.Cells("data").Value)
        barXML.Increment(1)
        Me.Refresh()
      Next

      ' The first file keeps the original ids (counter 0), and each later file gets the next
      ' number.
      declaratieUnica_Id += 1
      angajator_Id += 1
    Next

    barXML.Visible = False
    lblBar.Visible = False
    dsD112 = dsxD112

  End Sub
  ''' <summary>
  ''' Copies every row of one buffer table into the same-named merged table, matching columns by
  ''' name, then adds the CNP, month and renumbered keys.
  ''' </summary>
  Private Sub FillTabelXML(ByVal dsD112x As DataSet, ByVal dtBuffer As DataTable, ByVal dsBuffer As DataSet, ByVal dataXml As String)

    For Each dr As DataRow In dtBuffer.Rows
      Dim drBuffer As DataRow = dsD112x.Tables(dtBuffer.TableName).NewRow()
      For Each col As DataColumn In dtBuffer.Columns
        drBuffer(col.ColumnName) = dr(col.ColumnName)
      Next
      If dtBuffer.TableName Like "*sigurat*" And dtBuffer.TableName <> "asigurat" Then
        drBuffer("cnpAsig") = dsBuffer.Tables("asigurat").Rows.Find(drBuffer("asigurat_Id"))("cnpAsig")
      End If
      If dtBuffer.TableName Like "*sigurat*" Then drBuffer("data") = dataXml
      If Not IsNothing(dtBuffer.Columns("declaratieUnica_Id")) Then drBuffer("declaratieUnica_Id") = declaratieUnica_Id
      If Not IsNothing(dtBuffer.Columns("angajator_Id")) Then drBuffer("angajator_Id") = angajator_Id
      ' For example, insured 7 from the second file (counter 1) becomes 1007, so its rows stay
      ' apart from insured 7 of the first file.
      If Not IsNothing(dtBuffer.Columns("asigurat_Id")) Then drBuffer("asigurat_Id") = (declaratieUnica_Id * 1000) + drBuffer("asigurat_Id")

      dsD112x.Tables(dtBuffer.TableName).Rows.Add(drBuffer)
    Next
  End Sub
  Private Sub FormatareSchema(ByVal dsD112x As DataSet, ByVal dtBuffer As DataTable)
    'creare tabela
    If IsNothing(dsD112x.Tables(dtBuffer.TableName)) Then dsD112x.Tables.Add(New DataTable(dtBuffer.TableName))
    For Each col As DataColumn In dtBuffer.Columns
      If IsNothing(dsD112x.Tables(dtBuffer.TableName).Columns(col.ColumnName)) Then dsD112x.Tables(dtBuffer.TableName).Columns.Add(New DataColumn(col.ColumnName))
      Try
        ' A value with a dot, or one that is not numeric, makes the column String. A numeric value
        ' that CInt cannot hold, such as a 13-digit code, falls to String in the inner Catch.
        If (dtBuffer.Rows(0)(col.ColumnName).ToString.Contains(".")) OrElse Not IsNumeric(dtBuffer.Rows(0)(col.ColumnName)) Then
          dsD112x.Tables(dtBuffer.TableName).Columns(col.ColumnName).DataType = GetType(String)
        Else
          Try
            Dim valoare As Integer = CInt(dtBuffer.Rows(0)(col.ColumnName))
            dsD112x.Tables(dtBuffer.TableName).Columns(col.ColumnName).DataType = GetType(Int32)
          Catch ex As Exception
            dsD112x.Tables(dtBuffer.TableName).Columns(col.ColumnName).DataType = GetType(String)
          End Try
        End If

      Catch ex As Exception

      End Try
    Next
    ' Tables named like *sigurat* get a data column for the month, and all of them except asigurat
    ' itself also get cnpAsig; filtrareGriduri filters on that column.
    If dtBuffer.TableName Like "*sigurat*" And dtBuffer.TableName <> "asigurat" Then If IsNothing(dsD112x.Tables(dtBuffer.TableName).Columns("cnpAsig")) Then dsD112x.Tables(dtBuffer.TableName).Columns.Add(New DataColumn("cnpAsig"))

    If dtBuffer.TableName Like "*sigurat*" Then If IsNothing(dsD112x.Tables(dtBuffer.TableName).Columns("data")) Then dsD112x.Tables(dtBuffer.TableName).Columns.Add(New DataColumn("data"))
  End Sub
  Public Sub fillD112Files()
    Dim [of] As New OpenFileDialog
    [of].Multiselect = True
    [of].Filter = "(*.xml)|*.xml;*.XML"
    If [of].ShowDialog = Windows.Forms.DialogResult.Cancel Then Return
    Dim dtAfiss As New DataTable
    dtAfiss.Columns.AddRange({New DataColumn("data"), New DataColumn("xmlName"), New DataColumn("xmlPath")})
    For Each fName In [of].FileNames
      Dim drx As DataRow = dtAfiss.NewRow
      ' The name without its folder, whatever the system's separator.
      Dim numeFisier As String = IO.Path.GetFileName(fName)
      ' The month the file is for, as the declarations name their files: D112_<company>_2024.05.XML,
      ' D112_2020.03.XML (a rectifying one goes on with _REC ...) give 2024-05, 2020-03.
      Dim luna = System.Text.RegularExpressions.Regex.Match(numeFisier, "(\d{4})\.?(\d{2})")
      ' If the name has no such digits, both groups are empty and the month becomes "-".
      drx("data") = luna.Groups(1).Value & "-" & luna.Groups(2).Value
      drx("xmlName") = numeFisier
      drx("xmlPath") = fName
      dtAfiss.Rows.Add(drx)
    Next
    DataGridView1.DataSource = dtAfiss
  End Sub
  Private Sub filtrareGriduri()
    If Not IsNothing(icgAsigurat.Grid.CurrentCell) And Not iniGrids Then

      Dim cnpA As String = icgAsigurat.Grid.CurrentRow.Cells("Salariat_CNP").Value
      For Each drf As DataGridView In pan2.Controls.OfType(Of DataGridView)
        ' Single quotes in the CNP are doubled so the RowFilter expression stays valid.
        If Not IsNothing(drf.DataSource) Then DirectCast(drf.DataSource, DataView).RowFilter = "cnpAsig='" & Replace(cnpA, "'", "''") & "'"
        ' A grid with no rows for this person is hidden together with its header panel.
        drf.Visible = Not drf.Rows.Count = 0
        DirectCast(drf.Tag, Panel).Visible = Not drf.Rows.Count = 0
      Next

    End If

  End Sub
  
  ''' <summary>
  ''' Builds one text column for each column of the table that has the grid's name, then binds the
  ''' grid through a DataView so that RowFilter can apply later.
  ''' </summary>
  Private Sub SetGrid(ByVal dgv As DataGridView)
    Dim dt = dsD112.Tables(dgv.Name)
    If Not IsNothing(dt) Then
      For Each col As DataColumn In dt.Columns
        Dim dgvColumn As New DataGridViewTextBoxColumn
        dgv.Columns.Add(dgvColumn)
        dgvColumn.Name = col.ColumnName
        Try
          ' Header text comes from the format entry whose IdX is "<table>column", and falls back
          ' to the column name.
          Dim ss = dtFormatD112.Select("IdX = '<" & dgv.Name & ">" & col.ColumnName & "'")
          If ss.Count > 0 Then
            dgvColumn.HeaderText = ss(0)("denumire")
          Else
            dgvColumn.HeaderText = col.ColumnName
          End If
        Catch ex As Exception
          ' If the Select expression cannot be parsed, the expression is shown and the header
          ' keeps its default.
          MsgBox("IdX = '<" & dgv.Name & ">" & col.ColumnName & "'")
        End Try
        dgvColumn.DataPropertyName = col.ColumnName
        If col.DataType() Is GetType(Int32) Then
          dgvColumn.DefaultCellStyle.Format = "N0"
          dgvColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        End If

        ' Key and CNP columns stay bound for filtering but are not shown.
        If {"asigurat_Id", "declaratieUnica_Id", "cnpAsig"}.Contains(dgvColumn.Name) Then dgvColumn.Visible = False

      Next
      dgv.DataSource = New DataView(dt)

    End If
  End Sub
  ''' <summary>
  ''' Raised through icgAsiguratGrid, which the dsD112 setter points at icgAsigurat.Grid.
  ''' </summary>
  Private Sub asigurat_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles icgAsiguratGrid.CurrentCellChanged
    filtrareGriduri()
  End Sub

  Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
    ' FillD112 reads SelectedRows(0), so loading only starts when at least one file row is
    ' selected.
    If DataGridView1.SelectedRows.Count > 0 Then FillD112()
  End Sub

  Private Sub btnFillListaFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillListaFiles.Click
    fillD112Files()
  End Sub


End Class
