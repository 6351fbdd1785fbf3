' Edits one tree node's data row in a dialog: its name, icon and access text, plus, for non-folder
' nodes, the query, method name, where text, second panel and pivot settings. It also builds and
' edits that node's toolbar buttons, which are rows of a separate button table. The constructor
' reads the row from the node's Tag and fills the controls, and OK writes them back, gives every
' descendant node the same access text and saves both tables. Adding, editing or deleting a
' toolbar button saves the button table at once, and so does choosing a pivot, whatever OK or
' Cancel does later.
Partial Public Class frmNod
    ''' <summary>
    ''' The node under edit; its Tag holds the DataRow at index 0, and setAccesNodeFii expects the
    ''' same of every child node.
    ''' </summary>
    Dim nod As TreeNode
    Dim drNod As DataRow
    Dim ist As IST_PUB.Utile = New IST_PUB.Utile
    Dim idInterogare As Integer
    Dim interog As isInterog
    ''' <summary>
    ''' Button rows for all nodes, passed in by the caller; each toolbar item's Tag holds "Id#ico"
    ''' to find its row again.
    ''' </summary>
    Dim dtNoduriBTN As DataTable
    Dim cript As New isCriptare("")
    ''' <summary>
    ''' Stored in the tipItem column; GetBTN builds a button for 1 and a separator for 10.
    ''' </summary>
    Public Enum TipToolTipItem
        Button = 1
        Separator = 10
    End Enum

    Public Sub New(ByVal nod As TreeNode, ByVal dtNoduriBTN As DataTable)

        ' Acest apel este cerut de proiectant.
        InitializeComponent()

        ' Adăugați orice inițializare după apelul InitializeComponent().
        Me.nod = nod
        Me.dtNoduriBTN = dtNoduriBTN
        drNod = nod.Tag(0)
        txtDenumire.Text = nod.Text
        btnIcon.Image = ist.GetImageSql(drNod("icon"))
        ' Folder nodes get a short form without the query fields, and panFisier is hidden for them
        ' further down.
        If drNod("tipFolder") Then
            Me.MinimumSize = New Size(0, 200)
            Me.Height = 250
        Else
            setInterog()
            ' DBNull is replaced by "" in the row itself, so the Length check below and the later
            ' writes on OK see a string.
            If IsDBNull(drNod("MethodName")) Then drNod("MethodName") = ""
            txtCallMethode.Text = drNod("MethodName")
            txtWhere.Text = If(IsDBNull(drNod("ispWhere")), "", drNod("ispWhere"))
            txtSecondPan.Text = If(IsDBNull(drNod("secondPan")), "", drNod("secondPan"))
            If IsDBNull(drNod("TabelPivot")) Then
                drNod("TabelPivot") = ""
                txtTabPiv.Text = ""
            End If
            ' A value longer than 10 characters counts as a saved pivot in the form
            ' "type;vertical;horizontal;200", e.g. "Sum;Luna;Tip;200" shows as "Sum;
            ' VERTICAL(Luna); ORIZONTAL:(Tip)"; a shorter non-empty value leaves the box as it
            ' was.
            If drNod("TabelPivot").Length > 10 Then
                Dim vDetTabelPiv() = drNod("TabelPivot").ToString.Split(";")
                txtTabPiv.Text = vDetTabelPiv(0) & "; VERTICAL(" & vDetTabelPiv(1) & "); ORIZONTAL:(" & vDetTabelPiv(2) & ")"
            End If
            Me.Height = 600
        End If
        ' The row's Acces value goes through cript.GetData keyed by the node Id; btnOK_Click
        ' writes it back through SetData with the same Id.
        txtAcces.Text = cript.GetData(drNod("Acces"), drNod("Id"))
        GetBTN()
        btnAddButton.Image = ist.GetImageSql("add.ico")
        panFisier.Visible = Not drNod("tipFolder")
    End Sub

    ''' <summary>
    ''' Loads the query chosen by codSQL and shows its text with each comma followed by a line
    ''' break, so btnTabPiv_Click later works on this displayed text.
    ''' </summary>
    Private Sub setInterog()
        idInterogare = drNod("codSQL")
        interog = New isInterog(idInterogare)
        txtInterogare.Text = interog.ispStringInterogare
        txtSQLDenInterogare.Text = interog.ispDenumireInterogare
        txtInterogare.Text = txtInterogare.Text.Replace(",", "," + vbNewLine)
        ist.ReplaceNoCS(txtInterogare.Text, " from ", vbNewLine + " FROM ")
        ist.ReplaceNoCS(txtInterogare.Text, " left ", vbNewLine + " LEFT ")
    End Sub

    Private Sub btnInterogare_Click(sender As Object, e As EventArgs) Handles btnInterogare.Click
        Dim f As frmAddFromList = New frmAddFromList(IST_PUB.Liste.Interogari)
        If f.ShowDialog = DialogResult.OK Then
            ' Only the row changes here; it reaches the database when OK saves the table.
            drNod("codSQL") = f.drElementDinLista("_Interogari_Id")
            setInterog()
        End If
    End Sub

    Private Sub btnIcon_Click(sender As Object, e As EventArgs) Handles btnIcon.Click
        Dim f As frmAddFromList = New frmAddFromList(IST_PUB.Liste.Icons)
        f.ShowDialog()
        ' The dialog result is not checked, so any exception while reading the selection just
        ' leaves the icon unchanged.
        Try
            drNod("icon") = f.drElementDinLista("_Icons_Ico")
            btnIcon.Image = ist.GetImageSql(drNod("icon"))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        nod.Text = txtDenumire.Text
        drNod("MethodName") = txtCallMethode.Text
        drNod("ispWhere") = txtWhere.Text
        drNod("Denumire") = txtDenumire.Text
        drNod("secondPan") = txtSecondPan.Text
        ' The same access text is applied to all descendants, each encoded with its own Id.
        drNod("Acces") = cript.SetData(txtAcces.Text, drNod("Id"))
        setAccesNodeFii(nod)
        ist.UpdateDataTable(drNod.Table)
        ist.UpdateDataTable(dtNoduriBTN)
        Me.DialogResult = DialogResult.OK
    End Sub
    ''' <summary>
    ''' Walks the subtree depth first; the loop variable hides the form's nod field inside this
    ''' method.
    ''' </summary>
    Public Sub setAccesNodeFii(ByVal nParent As TreeNode)
        For Each nod As TreeNode In nParent.Nodes
            Dim drNode As DataRow = nod.Tag(0)
            drNode("Acces") = cript.SetData(txtAcces.Text, drNode("Id"))
            setAccesNodeFii(nod)
        Next
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' A left click opens the button editor and a middle click deletes the button; both find the
    ''' row through Rows.Find on the Id before "#" in the Tag, so the button table needs a primary
    ''' key.
    ''' </summary>
    Public Sub EditBtn(sender As Object, e As MouseEventArgs)
        Dim tsb As ToolStripButton = sender
        If e.Button = MouseButtons.Left Then
            Dim f As frmNodEditButton = New frmNodEditButton(tsb)
            If f.ShowDialog = DialogResult.OK Then
                Dim drBtn As DataRow = dtNoduriBTN.Rows.Find(tsb.Tag.ToString.Split("#")(0))
                drBtn("ico") = f.txtIcon.Text
                drBtn("MethodName") = tsb.Name
                drBtn("ToolTip") = tsb.ToolTipText
                drBtn("Aliniere") = tsb.Alignment
                ' The Tag is rebuilt so its icon part follows the new icon.
                tsb.Tag = drBtn("Id") & "#" & drBtn("ico")

                ist.UpdateDataTable(dtNoduriBTN)
            End If
        ElseIf e.Button = MouseButtons.Middle Then
            If MsgBox("Șterg Button?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                dtNoduriBTN.Rows.Find(tsb.Tag.ToString.Split("#")(0)).Delete()
                ist.UpdateDataTable(dtNoduriBTN)
                tsb.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new button starts with an empty icon, position 1 and left alignment, and its row is
    ''' saved at once.
    ''' </summary>
    Private Sub btnAddButton_Click(sender As Object, e As EventArgs) Handles btnAddButton.Click
        Dim tsb As New ToolStripButton
        bara.Items.Add(tsb)
        AddHandler tsb.MouseDown, AddressOf EditBtn
        tsb.Image = ist.GetImageSql("emptyBTN.ico")
        Dim drBtn As DataRow = dtNoduriBTN.NewRow
        drBtn("Id") = ist.GetNewId("NoduriBTN")
        drBtn("IdNod") = drNod("Id")
        drBtn("Pozitie") = 1
        drBtn("tipItem") = TipToolTipItem.Button
        drBtn("ico") = "emptyBTN.ico"
        drBtn("MethodName") = ""
        drBtn("ToolTip") = ""
        drBtn("Aliniere") = ToolStripItemAlignment.Left
        tsb.ImageScaling = ToolStripItemImageScaling.SizeToFit
        tsb.Tag = drBtn("Id") & "#" & drBtn("ico")
        dtNoduriBTN.Rows.Add(drBtn)
        ist.UpdateDataTable(dtNoduriBTN)
    End Sub

    Private Sub GetBTN()
        ' Only this node's rows are taken, ordered by Pozitie, so the toolbar order follows that
        ' column.
        For Each drBtN As DataRow In dtNoduriBTN.Select("IdNod=" & drNod("Id"), "Pozitie")
            Dim tsb As ToolStripItem = Nothing
            Select Case drBtN("tipItem")
                Case TipToolTipItem.Button
                    tsb = New ToolStripButton
                    tsb.Image = ist.GetImageSql(drBtN("ico"))
                    tsb.Name = drBtN("MethodName")
                    tsb.ToolTipText = drBtN("ToolTip")
                    AddHandler tsb.MouseDown, AddressOf EditBtn
                Case TipToolTipItem.Separator
                    tsb = New ToolStripSeparator
            End Select
            tsb.Tag = drBtN("Id") & "#" & drBtN("ico")
            tsb.Alignment = drBtN("Aliniere")
            tsb.ImageScaling = ToolStripItemImageScaling.SizeToFit
            bara.Items.Add(tsb)
        Next

    End Sub

    Private Sub btnAcces_Click(sender As Object, e As EventArgs) Handles btnAcces.Click
        Dim f As frmAddFromList = New frmAddFromList(IST_PUB.Liste.Acces)
        If f.ShowDialog = DialogResult.OK Then
            Dim acc As String = ""
            For Each r As DataGridViewRow In f.dgvSelectedRows
                ' Selected role names are joined by single spaces, e.g. roles A and B give "A B".
                acc = If(acc = "", r.Cells("UserRol_Denumire").Value, acc & " " & r.Cells("UserRol_Denumire").Value)

            Next
            txtAcces.Text = acc
        End If
    End Sub

    Private Sub btnSecondPan_Click(sender As Object, e As EventArgs) Handles btnSecondPan.Click
        Dim f As frmAddFromList = New frmAddFromList(IST_PUB.Liste.Interogari)
        If f.ShowDialog = DialogResult.OK Then
            ' The chosen query Id is stored followed by ";", e.g. 42 becomes "42;".
            txtSecondPan.Text = f.drElementDinLista("_Interogari_Id") & ";"
        End If
    End Sub

    Private Sub Button1Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim x As String = "NrInterogare; Fiu.IdParinte = Parinte.Id  " & vbNewLine &
            "(34589; DocAtasat.IdDocumente = Documente.Id)"
        Dim frm As New msgException("vezi detalii", x)
        frm.Show()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim x As String = vbNewLine & "Assembly.NameSpace.Clasa.Metoda, " & vbNewLine &
            "ex:   torvaTia.IST_PUB.Utile.GetCode(""Salarii"")" & vbNewLine &
            "pentru procedurile din instanța frmMain: ""#"" + Nume Procedură" & vbNewLine &
            "ex:   #GetSetCeva"
        Dim frm As New msgException("vezi detalii", x)
        frm.Show()

    End Sub

    Private Sub btnTabPiv_Click(sender As Object, e As EventArgs) Handles btnTabPiv.Click
        ' Strips "&", line breaks, "dbo." and "Select ", turns " As " into ";", keeps only the
        ' part before " FROM ", splits it on spaces and keeps each piece's part before ";", so
        ' "Select t.a As Col1, t.b FROM x" gives "t.a" and "t.b".
        Dim strLinii As String = txtInterogare.Text.Replace("&", "").Replace(vbNewLine, "").Replace("dbo.", "").Replace(" As ", ";").Replace("Select ", "")
        strLinii = strLinii.Substring(0, strLinii.IndexOf(" FROM "))
        Dim vLinii As String() = strLinii.Split(" ")
        Dim listCol As List(Of String) = New List(Of String)
        For Each lin In vLinii
            listCol.Add(lin.Split(";")(0))
        Next
        Dim frm As frmTabelPivot = New frmTabelPivot(listCol)
        If frm.ShowDialog = DialogResult.OK Then
            txtTabPiv.Text = frm.ResultString
            ' The pivot is stored as type;vertical;horizontal with a fixed 200 last and saved at
            ' once, which is the format the constructor later splits.
            drNod("TabelPivot") = frm.ComputeType & ";" & frm.ColVertical & ";" & frm.ColOrizolntal & ";" & 200
            ist.UpdateDataTable(drNod.Table)
        End If
    End Sub
End Class
