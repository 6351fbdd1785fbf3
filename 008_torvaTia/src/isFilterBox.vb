''' <summary>
''' A drop-down filter panel for one grid column: its checked list is bound to dvCkList, the text
''' box narrows that view with a LIKE row filter, and each check or uncheck updates lstCheckedItems
''' and then calls ParentGrid.BuildfiltruCol for this column. Dragging lblMove or lblResize records
''' a start point on mouse-down, then a timer polls the cursor to move or resize the panel until
''' mouse-up. The constructor needs both the column and the grid, and ShowBox lines the panel up
''' under the column before showing it.
''' </summary>
Public Class isFilterBox
    Dim resizeDown As Boolean = False
    Private xPos As Integer
    Private yPos As Integer
    Private xStep As Integer
    Private yStep As Integer
    Private xW As Integer
    Private yH As Integer
    Private WithEvents timerResize As New Timer()
    Private SizeMove As ToolStripLabel
    Public Property ParentGrid As isGrid
    Public Property isCol As isColumn
    Public lstCheckedItems As New List(Of Object)

    Public dvCkList As New DataView()
    Public dtCkList As DataTable
    Public Sub New(ByVal col As isColumn, ByVal isGrid As isGrid)

        ' This call is required by the designer.
        InitializeComponent()
        BorderStyle = BorderStyle.None
        ' Add any initialization after the InitializeComponent() call.
        timerResize.Interval = 1
        Me.MinimumSize = New Size(100, 200)
        isCol = col
        ParentGrid = isGrid
        lblColName.Text = col.ispLabelText
        lblColName.Font = New Font(col.ispFont, FontStyle.Bold)
        cklLista.CheckOnClick = True
        cklLista.DataSource = dvCkList


        txtFind.Text = ""
        Me.Visible = False

    End Sub

    Friend Sub ShowBox(ByVal show As Boolean)
        ' Only the horizontal position and width come from row 0's cell of this column; Top is
        ' left as is, and the width adds 10 pixels of margin.
        isCol.cellRectangle = ParentGrid.Grid.GetCellDisplayRectangle(isCol.Index, 0, True)
        Me.Left = isCol.cellRectangle.Left

        Me.Width = isCol.cellRectangle.Width + 10
        Me.Visible = show
    End Sub
    Friend Sub Close()
        Me.Dispose()
    End Sub
    Private Sub btnCkAll_Click(sender As Object, e As EventArgs)
        ' SetItemCheckState raises ItemCheck for each item, so the filter is rebuilt once per
        ' item.
        For icount As Integer = 0 To cklLista.Items.Count - 1
            cklLista.SetItemCheckState(icount, CheckState.Checked)
        Next
    End Sub

    Private Sub unCkAll_Click(sender As Object, e As EventArgs)

        For icount As Integer = 0 To cklLista.Items.Count - 1
            cklLista.SetItemCheckState(icount, CheckState.Unchecked)
        Next
    End Sub
    Private Sub btnResize_MouseDown(sender As Object, e As MouseEventArgs) Handles lblResize.MouseDown, lblMove.MouseDown
        ' The steps are reset to zero so that the first tick always applies any cursor offset; xW
        ' and yH keep the size or the position from the moment of the press.
        xPos = 0
        yPos = 0
        xStep = 0
        yStep = 0
        xW = 0
        yH = 0
        SizeMove = sender

        Me.xPos = Cursor.Position.X
        Me.yPos = Cursor.Position.Y

        Select Case True
            Case SizeMove Is Me.lblResize

                xW = Me.Width
                yH = Me.Height
            Case SizeMove Is Me.lblMove

                xW = Me.Left
                yH = Me.Top
        End Select
        timerResize.Start()
    End Sub
    Private Sub btnCancelFind_Click(sender As Object, e As EventArgs) Handles btnCancelFind.Click
        Me.txtFind.Text = ""
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Visible = False
    End Sub

    Private Sub btnResize_MouseUp(sender As Object, e As MouseEventArgs) Handles lblMove.MouseUp, lblResize.MouseUp
        resizeDown = False
        SizeMove = Nothing
        timerResize.Stop()
    End Sub

    Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timerResize.Tick
        ' Each offset is measured from the press point and added to the saved base, not to the
        ' current size, so changes do not build up. For example, pressing at X=500 on a 200-wide
        ' box and moving to X=530 gives xStep 30 and Width 230; MinimumSize still limits how small
        ' it can get.
        If Not IsNothing(SizeMove) Then
            Select Case True
                Case SizeMove Is Me.lblResize
                    If xStep <> (Cursor.Position.X - xPos) Then
                        xStep = (Cursor.Position.X - xPos)
                        Me.Width = xW + xStep
                    End If
                    If yStep <> (Cursor.Position.Y - yPos) Then
                        yStep = (Cursor.Position.Y - yPos)
                        Me.Height = yH + yStep
                    End If
                Case SizeMove Is Me.lblMove
                    If xStep <> (Cursor.Position.X - xPos) Then
                        xStep = (Cursor.Position.X - xPos)
                        Me.Left = xW + xStep
                    End If
                    If yStep <> (Cursor.Position.Y - yPos) Then
                        yStep = (Cursor.Position.Y - yPos)
                        Me.Top = yH + yStep
                    End If
            End Select
        End If
    End Sub

    Private Sub cklLista_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles cklLista.ItemCheck
        ' ItemCheck fires before the state changes, so e.NewValue is the state being applied. Each
        ' item is read by this column's name, and Remove drops only the first equal value.
        Dim obValues = cklLista.Items(e.Index)(isCol.Name)

        If e.NewValue = CheckState.Checked Then
            lstCheckedItems.Add(obValues)
        Else
            lstCheckedItems.Remove(obValues)
        End If
        ParentGrid.BuildfiltruCol(False, isCol)

    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles txtFind.TextChanged
        If Not IsNothing(isCol) Then
            ' An empty search clears the filter. Otherwise, in the bracketed name a backslash
            ' becomes \\ and ] becomes \], and the text is matched anywhere in the value.
            dvCkList.RowFilter = If(txtFind.Text = "", "", "[" & isCol.Name.Replace("\", "\\").Replace("]", "\]") & "] like '*" & EscapeLike(txtFind.Text) & "*'")
        End If
    End Sub

    Friend Shared Function EscapeLike(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder()
        ' Wildcard and bracket characters are wrapped in brackets to match literally, and quotes
        ' are doubled: 50%'s becomes 50[%]''s.
        For Each c As Char In s
            Select Case c
                Case "*"c, "%"c, "["c, "]"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

  
    Private Sub txtFind_SizeChanged(sender As Object, e As EventArgs) Handles txtFind.SizeChanged

    End Sub
End Class
