' Runs the application's main window: the constructor shows a splash screen, sets up shared state,
' logs the user in and starts a three-minute timer, and Load then builds a navigation tree from
' the _Noduri table. Each tree node's Tag is an ArrayList. Element 0 is the node's DataRow and the
' rest are toolbar items built from _NoduriBTN. Selecting a node moves those items onto icgMain's
' toolbar. It then fills the grid, either by calling a method named by the node or by setting the
' grid's query id and filter, and may show a linked second grid and a pivot table built from the
' grid's table. Tree edits write to dtNoduri and are saved through ist.UpdateDataTable. Other
' methods, such as the import, the D205 XML and reports, are reached by name from nodes, and grid
' event handlers branch on the grid's table name or query id.
Imports appShared

Partial Public Class frmMain
    ''' <summary>
    ''' Helper instances used throughout: isdt for date text and working days, ist for table
    ''' loading, saving and calls by name, iscom for shared data and calculations, and isint for
    ''' saving single query rows.
    ''' </summary>
    Private isdt As New torvaTia.isDateTime
    Private ist As New torvaTia.IST_PUB.Utile
    Private iscom As New CALLARO.CALLARO_PUB.isComune
    Private isint As New torvaTia.isInterog


    Public versiune As Integer = ISS.VersMajor

    ''' <summary>
    ''' Created in New with a 180000 ms interval, which is three minutes. Its Tick runs time_t, and
    ''' FormClosing stops it.
    ''' </summary>
    Private WithEvents time As Timer
    Private dkTable As New Dictionary(Of Integer, DataTable)
    ''' <summary>
    ''' Tree definition rows with Id, Idp (the parent Id), LevelNod, IndexNod, Denumire, icon, Acces
    ''' and the settings that FillGrid and nodeAferSelect read. Each TreeNode's Name holds its row's
    ''' Id, and Rows.Find looks rows up by that Id.
    ''' </summary>
    Private dtNoduri As New DataTable("_Noduri")
    ''' <summary>
    ''' Toolbar items for each node, matched by IdNod and ordered by Pozitie. AddNodTAG turns them
    ''' into ToolStripItems.
    ''' </summary>
    Private dtNoduriBTN As New DataTable("_NoduriBTN")
    ''' <summary>
    ''' The main grid's current table, set at the end of FillGrid. SetTabelPivot reads it, so the
    ''' pivot can only be built after FillGrid has run.
    ''' </summary>
    Private dtMainTable As DataTable

    ''' <summary>
    ''' Set when the splash is cancelled, shared initialisation fails or login is cancelled. IniForm
    ''' then closes the form, and FormClosing skips its shutdown steps.
    ''' </summary>
    Private StopApp As Boolean = False

    ''' <summary>
    ''' Assigned in IniForm to the DataGridView inside icgMain, so the Grid_* handlers below receive
    ''' that grid's events.
    ''' </summary>
    Private WithEvents Grid As DataGridView

    ''' <summary>
    ''' The selected node's DataRow (its Tag(0)) and the node itself, both set by nodeAferSelect.
    ''' crrNode still holds the previous node when the next selection starts, so its colours can be
    ''' reset.
    ''' </summary>
    Private drcrrNode As DataRow
    Private crrNode As TreeNode
    ''' <summary>
    ''' The query id taken from the node's codSQL in FillGrid. Grid_CellValueChanged branches on it.
    ''' </summary>
    Private crrIdInterogare As Integer

    ''' <summary>
    ''' Stays True until IniForm has bound Grid, so Grid_CellValueChanged ignores value changes
    ''' raised while the first node is loading.
    ''' </summary>
    Private initializare As Boolean = True


    ''' <summary>
    ''' Bound in IniForm to icgMain's own toolbar buttons, so the Click and MouseDown handlers below
    ''' react to that toolbar.
    ''' </summary>
    Friend WithEvents btnAddGrid As ToolStripButton
    Friend WithEvents btnDelGrid As ToolStripButton
    Friend WithEvents btnUpdateGrid As ToolStripButton
    Private WithEvents btnPrintGrid As ToolStripButton
    ''' <summary>
    ''' Set by btnCopyNode to the live node, not a snapshot, so a paste copies the node as it is at
    ''' paste time.
    ''' </summary>
    Private BufferNode As TreeNode

    ''' <summary>
    ''' True while the task dialog is open. The timer keeps ticking during a modal dialog, and this
    ''' stops CkTask from opening a second one.
    ''' </summary>
    Private frmTaskuriVizibil As Boolean
    ''' <summary>
    ''' When True, the next CkTask also re-evaluates the alert button. It is cleared after that
    ''' check and set again after the task dialog closes or the task grid is saved.
    ''' </summary>
    Private ckTaskAlert As Boolean = True

    ''' <summary>
    ''' The current node's pivot definition, with fields separated by ';' and one entry per column
    ''' separated by '|'. An empty string means no pivot, and panTree_SplitterMoved saves only when
    ''' it is not empty.
    ''' </summary>
    Private PivotTableString As String

#Region " //variabile D205"

    ''' <summary>
    ''' State shared by GenerareD205 and its helpers: the dataset being filled, the last new row,
    ''' running totals and the beneficiary count for income type "08", the month padding Z and the
    ''' declaration id written into every row.
    ''' </summary>
    Dim dsD205 As DataSet
    Dim drNew As DataRow = Nothing
    Dim TBaza08 As Integer
    Dim Timp08 As Integer
    Dim nrben08 As Integer
    Dim Z As String
    Dim unicD205 As String
#End Region

    Public Sub New()

        Me.Cursor = Cursors.WaitCursor
        ' Sets the Romanian culture for this thread before anything else, so every later parse and
        ' format of dates and numbers (CInt of text, date text in filters) uses Romanian
        ' separators.
        Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("ro-RO")
        Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("ro-RO")


        Dim frmSplash As New SplashScreen

        ' If the splash is cancelled, shared initialisation, the controls and login are all
        ' skipped, and StopApp makes IniForm close the form on Load.
        If frmSplash.ShowDialog = DialogResult.Cancel Then
            StopApp = True
            Return
        End If

        ' Shared state must be ready before the controls are built and the login runs. LoginApp
        ' fills the ISS user fields that IniForm and SetDrepturiUser read.
        If iscom.IniAppShared() Then
            InitializeComponent()
            LoginApp()
        Else
            StopApp = True
            Return
        End If

        ' Added to components so it is disposed with the form. Because it is created only after
        ' splash and shared initialisation succeed, StopApp False guarantees it exists.
        time = New Timer(components)
        time.Interval = 180000
        time.Start()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Maps the login dialog's result. OK logs in a real user, Yes enters setup mode with user and
    ''' role -1, and Cancel sets StopApp. Any other result leaves ISS and StopApp unchanged.
    ''' lblUser_Click calls this again to switch user.
    ''' </summary>
    Private Sub LoginApp()
        Dim frm As New torvaTia.frmLogin
        Select Case frm.ShowDialog
            Case Windows.Forms.DialogResult.OK
                StopApp = False

                ISS.idUser = frm.idUser
                ISS.UserName = frm.UserName
                ISS.idRol = frm.idRol
                ISS.RolName = frm.RolName
                ISS.userDenumire = frm.userDenumire
                ISS.AppOnImplementare = False

            Case Windows.Forms.DialogResult.Cancel
                StopApp = True

            ' Setup mode's idUser -1 is the value that AreDrepturiNod (which shows every node),
            ' importTasks (which allows only ids below 0) and the middle-click node editor test
            ' for.
            Case Windows.Forms.DialogResult.Yes
                ISS.AppOnImplementare = True
                ISS.idUser = -1
                ISS.idRol = -1
                ISS.RolName = "Implementare"
                ISS.userDenumire = "Implementare"
                StopApp = False
        End Select
        ' Disposed here: left to the finalizer, the closed form crashes Mono's GDI+.
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Runs on Load and again after a user switch. SetTreeView ends by selecting a root node, which
    ''' raises AfterSelect, so the first node's grid is filled inside this call, before Grid is
    ''' bound.
    ''' </summary>
    Private Sub IniForm()

        ' StopApp can only be set here by the constructor, because lblUser_Click calls this only
        ' when login succeeded.
        If StopApp Then
            Me.Close()
            Return
        End If

        ISS.DefaultImage = My.Resources.Images.Fileico

        timeMain.Start()

        SetTreeView()

        'set informatii nume calificative user si icon pe app form
        If ISS.AppOnImplementare Then
            lblUser.Text = "OnImp"
        Else
            lblUser.Text = ISS.userDenumire & " (" & ISS.RolName & ")"
        End If


        Me.Text = ISS.VersText

        ' Grid is declared WithEvents, so this assignment attaches the Grid_* handlers to the grid
        ' inside icgMain.
        Grid = icgMain.Grid

        initializare = False

        ' Assigning these WithEvents fields hooks btnAdd_Click, btnUpdateGrid_Click and the
        ' MouseDown handlers to the grid's own buttons.
        btnAddGrid = icgMain.btnAdd
        btnDelGrid = icgMain.btnDelete
        btnUpdateGrid = icgMain.btnUpdate
        btnPrintGrid = icgMain.btnPrint

        SetDrepturiUser()

        lblServer.Text = ISS.ServerName & ":"
        lblDataBase.Text = ISS.DataBaseName
        lblMesaj.Text = ""
    End Sub

    ''' <summary>
    ''' Toolbar items whose Name contains "_Imp" are shown only in setup mode, and so is the
    ''' tree-editing toolbar. This is the only place tree editing is offered, and in that mode
    ''' AreDrepturiNod admits every node.
    ''' </summary>
    Private Sub SetDrepturiUser()
        For Each itm As ToolStripItem In Me.barCALLARO.Items
            If itm.Name Like "*_Imp*" Then
                itm.Visible = ISS.AppOnImplementare
            End If
        Next
        barTree.Visible = ISS.AppOnImplementare
        ' Set after the loop, so for btn_ImpOptiuni this rule (role id 1 or setup mode) wins over
        ' whatever the "_Imp" pattern gave it.
        btn_ImpOptiuni.Visible = (ISS.idRol = 1 Or ISS.AppOnImplementare)
    End Sub

    ''' <summary>
    ''' Recomputes the days until due for every row of the main grid's table. Rows with no state, or
    ''' state 5, get DBNull. Rows with a due date get the due date minus today: due in 3 days gives
    ''' 3, and due yesterday gives -1. Rows that have a state but no due date keep their old value.
    ''' </summary>
    Public Sub SetZileDoc()
        If IsNothing(My.Settings.DatAzi) OrElse Not Today = My.Settings.DatAzi Then
            My.Settings.DatAzi = Today
        End If

        Dim dtDoc = icgMain.Tabel

        For Each dr As DataRow In dtDoc.Rows
            If IsDBNull(dr.Item("Documente_idStare")) OrElse dr.Item("Documente_idStare") = 5 Then
                dr.Item("Documente_ZileScadent") = DBNull.Value
            ElseIf Not IsDBNull(dr.Item("Documente_Scadent")) Then
                Dim diff As TimeSpan = Today.Subtract(dr.Item("Documente_Scadent"))
                dr.Item("Documente_ZileScadent") = -diff.TotalDays
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the tree level by level, from LevelNod 0 to the highest, so each parent already
    ''' exists when Nodes.Find (which searches every level by Name, that is by Id) attaches its
    ''' children. Inside a level, rows come in IndexNod order, so siblings follow IndexNod.
    ''' </summary>
    Private Sub SetTreeView()
        Dim nodTag As ArrayList

        trvCALLARO.Nodes.Clear()
        ist.FillTable(dtNoduri, "", True)
        ist.FillTable(dtNoduriBTN, "", True)

        ' Needs at least one node row. With an empty table, Compute returns DBNull and this
        ' conversion throws.
        Dim maxLevel As Integer = dtNoduri.Compute("MAX(LevelNod)", "")

        ' A new ImageList on every rebuild. SetTreeNode adds each node's image, keyed by icon
        ' name, at 24x24.
        Dim lst As New ImageList
        trvCALLARO.ImageList = lst
        trvCALLARO.ImageList.ImageSize = New System.Drawing.Size(24, 24)

        Dim nodTree As TreeNode = Nothing
        Dim drsel As DataRow

        For i As Integer = 0 To maxLevel
            If i = 0 Then

                For Each drsel In dtNoduri.Select("LevelNod=" & 0, "indexNod ASC")

                    Dim nod As TreeNode = SetTreeNode(drsel("Denumire"), drsel("icon"))
                    nod.Name = drsel("Id").ToString
                    AddNodTAG(nod, drsel)

                    nod.Expand()
                    ' After the loop this holds the last root in IndexNod order. Selecting it
                    ' below raises AfterSelect, so at least one level-0 row is required.
                    nodTree = nod
                    trvCALLARO.Nodes.Add(nod)
                Next
            Else

                For Each drsel In dtNoduri.Select("LevelNod=" & i, "indexNod ASC")
                    Try
                        ' Root rows skip this check. A deeper row the user may not see is skipped,
                        ' and so are all its descendants, because their parent Id is never found
                        ' in the tree.
                        If Not AreDrepturiNod(drsel) Then
                            Continue For ' go to next row
                        End If

                        Dim nod As TreeNode = SetTreeNode(drsel("Denumire"), drsel("icon"))
                        nodTag = New ArrayList
                        nod.Tag = nodTag
                        nodTag.Add(drsel)

                        AddNodTAG(nod, drsel)

                        nod.Name = drsel("Id").ToString
                        nod.Text = drsel("Denumire").ToString
                        ' A row whose Idp is -1 or lower, or whose parent was skipped or is
                        ' missing, is not attached. For example, a child of a hidden folder never
                        ' appears.
                        If CInt(drsel("Idp")) > -1 AndAlso trvCALLARO.Nodes.Find(drsel("Idp").ToString, True).Length > 0 Then
                            trvCALLARO.Nodes.Find(drsel("Idp").ToString, True)(0).Nodes.Add(nod)
                        End If
                    Catch ex As Exception
                        ist.msgErrEx(ex)
                    End Try
                Next
            End If
        Next
        trvCALLARO.SelectedNode = nodTree
        nodTree.Expand()
    End Sub

    ''' <summary>
    ''' Registers the icon's image under its name and uses the index found for that name as both the
    ''' normal and the selected image of the new node.
    ''' </summary>
    Private Function SetTreeNode(ByVal nodeName As String, ByVal icoName As String) As TreeNode
        '//seteaza nod tree usingimage list
        Dim theImg As Image = ist.GetImageSql(icoName)
        trvCALLARO.ImageList.Images.Add(icoName, theImg)

        Dim imgIndex As Integer = trvCALLARO.ImageList.Images.IndexOfKey(icoName)
        Dim nod As New TreeNode(nodeName, imgIndex, imgIndex)

        Return nod
    End Function

    ''' <summary>
    ''' Acces is passed through isCriptare, created with the node's own Id, and the result is split
    ''' on spaces into role names. The first true case wins. Setup user: allowed. Empty list: every
    ''' user allowed. Otherwise RolName must equal one entry exactly, so "Admin HR" admits "HR" but
    ''' not "hr".
    ''' </summary>
    Private Function AreDrepturiNod(ByVal drNodUL As DataRow) As Boolean
        Dim acces As String = New torvaTia.isCriptare(drNodUL("Id")).GetData(drNodUL.Item("Acces")).ToString
        Dim rolAcces() As String = acces.Split(" "c)

        Select Case True
            Case ISS.idUser = -1 '//pt user de impplementare
                Return True

            Case acces = "" '//Daca nu selectat nici un rol se permite accesul user-ilor normali
                Return True

            Case rolAcces.Contains(ISS.RolName) '//daca user-ul e in membru al rolului
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Builds the node's Tag list. Element 0 is the node's DataRow, followed by one ToolStripItem
    ''' per button row of this node in Pozitie order. nodeAferSelect and BeforeSelect skip element 0
    ''' and move the remaining items onto and off icgMain's toolbar.
    ''' </summary>
    Private Sub AddNodTAG(ByVal nod As TreeNode, ByVal drNodUL As DataRow)
        Dim nodTag As New ArrayList
        nod.Tag = nodTag
        nodTag.Add(drNodUL)
        For Each dr As DataRow In dtNoduriBTN.Select("IdNod=" & drNodUL("Id"), "Pozitie")

            Dim itm As ToolStripItem = Nothing
            Select Case dr("tipItem")
                Case torvaTia.frmNod.TipToolTipItem.Button
                    itm = New ToolStripButton
                    itm.ImageScaling = ToolStripItemImageScaling.SizeToFit
                    itm.AutoSize = True
                    itm.Image = ist.GetImageSql(dr("ico"))
                    ' The button's Name is the method NodBTN calls by name, and its Tag records
                    ' the row Id and the icon as "Id#ico".
                    itm.Name = dr("MethodName")
                    itm.ToolTipText = dr("ToolTip")
                    itm.Tag = dr("Id") & "#" & dr("ico")
                    itm.Alignment = ToolStripItemAlignment.Right
                    AddHandler itm.MouseDown, AddressOf NodBTN
                Case torvaTia.frmNod.TipToolTipItem.Separator
                    itm = New ToolStripSeparator
            End Select
            ' Aliniere from the row replaces the Right alignment set above, and it applies to
            ' separators too.
            itm.Alignment = dr("Aliniere")
            nodTag.Add(itm)
        Next
    End Sub

    ''' <summary>
    ''' Runs the method named by the pressed button. One fixed name builds a Registratura client
    ''' with ISS.CIF and calls FillSig. A name starting with "#" is passed whole, "#" included, to
    ''' CallMet together with this form. Any other non-empty name is passed alone. An empty name
    ''' does nothing.
    ''' </summary>
    Private Sub NodBTN(sender As Object, e As MouseEventArgs)
        Me.Cursor = Cursors.WaitCursor
        If sender.name.indexof("isClient.Registratura.FillSig") = 0 Then
            Dim clRg As New isClient.Registratura(ISS.CIF)
            clRg.FillSig()

        ElseIf sender.name <> "" Then

            If sender.name.ToString.Substring(0, 1) = "#" Then
                ist.CallMet(Me, sender.name)
            Else
                ist.CallMet(sender.name)
            End If


        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds a child under the selected node. The new row gets an Id from ist.GetNewId, an IndexNod
    ''' one past the last child (0 when there are none) and a level one deeper. For example,
    ''' children at indexes 0 to 2 give IndexNod 3. Folder and file differ only in Denumire and
    ''' tipFolder.
    ''' </summary>
    Private Sub NodAdd(ByVal tipFolder As Boolean)

        Dim nodCrr As TreeNode = trvCALLARO.SelectedNode
        Dim dr As DataRow = dtNoduri.NewRow

        dr("Id") = ist.GetNewId("Noduri")
        dr("idp") = CInt(nodCrr.Name) '//mai e nevoie...daca se bazeaza pe ierahia in tree

        If IsNothing(nodCrr.LastNode) Then
            dr("IndexNod") = 0
        Else
            dr("IndexNod") = nodCrr.LastNode.Index + 1
        End If

        dr("LevelNod") = nodCrr.Level + 1


        If tipFolder Then
            dr("icon") = "32 Folder.png"
            dr("icoNodSelectat") = "32 Folder.png"
            dr("Denumire") = "Folder nou"
        Else
            dr("icon") = "32 Folder.png"
            dr("icoNodSelectat") = "32 Folder.png"
            dr("Denumire") = "Fisier nou"

        End If


        ' With codSQL 0, FillGrid gives a new folder query 0 filtered on its children.
        ' Grid_MouseDoubleClick treats query 0 as such a child listing.
        dr("codSQL") = 0
        dr("ispWhere") = ""
        Dim cript As New torvaTia.isCriptare("")
        ' The parent's Acces goes through GetData with the parent's Id and then SetData with the
        ' new Id. This matches AreDrepturiNod, which reads each node's Acces with that node's own
        ' Id.
        dr("Acces") = cript.SetData(cript.GetData(nodCrr.Tag(0)("Acces"), nodCrr.Name), dr("Id"))
        dr("tipFolder") = tipFolder

        dtNoduri.Rows.Add(dr)
        ' Saved at once. The TreeNode below then takes its Name and Tag from the same row, and
        ' selecting it fills the grid for the new node.
        ist.UpdateDataTable(dtNoduri)

        Dim nod As TreeNode = SetTreeNode(dr("Denumire"), dr("icon"))
        nod.Name = dr("Id").ToString
        AddNodTAG(nod, dr)

        nodCrr.Nodes.Add(nod)
        nodCrr.Expand()

        trvCALLARO.SelectedNode = nod


    End Sub

    ''' <summary>
    ''' Ids below 1000 are refused as predefined folders: the Name is converted to a number, so
    ''' "999" is refused and "1005" is accepted. A node with children is refused too, so a subtree
    ''' has to be deleted bottom-up.
    ''' </summary>
    Private Sub DelNod()

        If crrNode.Name < 1000 Then
            MsgBox("Folderul predefinit, nu poate fi șters!")
            Exit Sub
        End If

        If crrNode.Nodes.Count > 0 Then
            MsgBox("Folderul nu poate fișters. Trebuie să ștergeți fișierele și folderele conținute")
            Exit Sub
        End If

        ' Rows.Find needs dtNoduri to have a primary key. The row is deleted and saved before the
        ' TreeNode is removed.
        dtNoduri.Rows.Find(CInt(crrNode.Name)).Delete()
        ist.UpdateDataTable(dtNoduri)

        crrNode.Remove()


    End Sub

    ''' <summary>
    ''' Moves the selected node by inserting a clone and removing the original, then rewrites every
    ''' sibling's IndexNod from its tree position and saves. For down, the clone goes two places
    ''' ahead, because the original still occupies its slot. Siblings A, B, C with B moving down:
    ''' the clone is inserted at 3, giving A, B, C, B', and removing B leaves A, C, B'.
    ''' </summary>
    Private Sub NodMove(ByVal directie As torvaTia.IST_PUB.Utile.UpDown)
        '//modifica pozitia in tree+  modifica indexNodul
        Dim nodCrr As TreeNode = trvCALLARO.SelectedNode
        Dim nodTree As TreeNode = trvCALLARO.SelectedNode.Clone
        If nodCrr.Index > 0 And directie = -1 Then
            nodCrr.Parent.Nodes.Insert(nodCrr.Index + directie, nodTree)
        ElseIf nodCrr.Index < nodCrr.Parent.LastNode.Index And directie = 1 Then
            nodCrr.Parent.Nodes.Insert(nodCrr.Index + directie + 1, nodTree)
        End If
        trvCALLARO.SelectedNode = nodTree
        nodTree.Tag = nodCrr.Tag
        nodCrr.Remove()

        '//modifica Index nod pt toate noduri din acelasi level
        For Each nod As TreeNode In trvCALLARO.SelectedNode.Parent.Nodes
            CType(nod.Tag(0), DataRow)("IndexNod") = nod.Index
        Next


        ist.UpdateDataTable(dtNoduri)


    End Sub

    ''' <summary>
    ''' Swaps the selected node with its neighbour by removing it and reinserting it at the
    ''' neighbour's old index. Only the two nodes' IndexNod values change. Up with C selected in A,
    ''' B, C gives A, C, B. Down with A selected removes A (B becomes 0) and inserts A at 1, giving
    ''' B, A, C. A node with no parent is not supported.
    ''' </summary>
    Private Sub UpDownNodManual(ByVal Up As Boolean)

        Dim crrNodTrv, prevNodTrv, NxtNodTrv, parentNodTrv As TreeNode
        crrNodTrv = trvCALLARO.SelectedNode
        parentNodTrv = crrNodTrv.Parent
        If Up Then
            If crrNodTrv Is crrNodTrv.Parent.FirstNode Then Exit Sub
            prevNodTrv = trvCALLARO.SelectedNode.PrevNode
            Dim prevIndex As Integer = prevNodTrv.Index
            crrNodTrv.Remove()

            parentNodTrv.Nodes.Insert(prevIndex, crrNodTrv)

            crrNodTrv.Tag(0)("IndexNod") = crrNodTrv.Index
            prevNodTrv.Tag(0)("IndexNod") = prevNodTrv.Index
        Else
            If crrNodTrv Is crrNodTrv.Parent.LastNode Then Exit Sub
            NxtNodTrv = trvCALLARO.SelectedNode.NextNode
            Dim NxtIndex As Integer = NxtNodTrv.Index
            crrNodTrv.Remove()
            parentNodTrv.Nodes.Insert(NxtIndex, crrNodTrv)
            crrNodTrv.Tag(0)("IndexNod") = crrNodTrv.Index
            NxtNodTrv.Tag(0)("IndexNod") = NxtNodTrv.Index
        End If

        ' Selecting it again raises BeforeSelect and AfterSelect, so the toolbar and the grid are
        ' reloaded for the moved node.
        trvCALLARO.SelectedNode = crrNodTrv
        ist.UpdateDataTable(dtNoduri)

    End Sub
    ''' <summary>
    ''' Runs after each selection: it resets the old node's colours, highlights the new one, adds
    ''' its toolbar items, fills the grid, and then sets up the second grid and the pivot from the
    ''' node's row. The order matters, because SetSecondPanWhere reads Grid.CurrentRow and
    ''' SetTabelPivot reads dtMainTable, and FillGrid sets both.
    ''' </summary>
    Private Sub nodeAferSelect()
        '//completare actiuni dupa selec nod
        If Not IsNothing(crrNode) Then
            crrNode.BackColor = trvCALLARO.BackColor
            crrNode.ForeColor = trvCALLARO.ForeColor
        End If

        crrNode = trvCALLARO.SelectedNode
        crrNode.BackColor = Color.DodgerBlue
        crrNode.ForeColor = Color.White

        drcrrNode = crrNode.Tag(0)

        ' Files can be added only under folder nodes.
        btnAddFisier.Enabled = drcrrNode("tipFolder")

        Dim ckfirst As Integer = 0
        For Each objItm In CType(crrNode.Tag, ArrayList)
            If ckfirst = 0 Then
                ckfirst += 1
                Continue For
            End If
            icgMain.bara.Items.Add(objItm)
        Next

        Me.Refresh()
        FillGrid()

        Me.Refresh()

        If IsDBNull(drcrrNode("secondPan")) OrElse drcrrNode("secondPan") = "" Then

            panGrids.Panel2Collapsed = True
        Else
            SetSecondPanWhere(drcrrNode("secondPan"), Grid.CurrentRow)
            ' Restores the splitter position that panGrids_SplitterMoved stores in the settings.
            panGrids.SplitterDistance = My.Settings.panGrids
            panGrids.Panel2Collapsed = False
        End If


        If IsDBNull(drcrrNode("TabelPivot")) OrElse drcrrNode("TabelPivot") = "" Then
            panTree.Panel2Collapsed = True
            PivotTableString = ""
        Else
            PivotTableString = drcrrNode("TabelPivot")
            SetTabelPivot()
        End If

        ' For the Documente query, the due-day column is recoloured for the rows on screen.
        ' Grid_Scroll repeats this as other rows come into view.
        Select Case icgMain.ispDenInterogare
            Case "Documente"
                SetColorZileDoc()
        End Select

    End Sub

    ''' <summary>
    ''' Builds a cross table from dtMainTable. The first column holds each distinct pivot value, one
    ''' more column is added per distinct source value (both sorted), and each cell holds the
    ''' field-0 aggregate over the matching rows. For example, COUNT with rows (A,Ian), (A,Ian),
    ''' (B,Feb) gives columns Feb and Ian, with row A showing "" and 2 and row B showing 1 and "".
    ''' </summary>
    Public Sub SetTabelPivot()
        ' PivotTablestring = NumeTabelMaster;ColoanaDupaCeSeFace PIVOT;ColoanaSursa;InaltimeSplitter

        '//daca nu sunt suficiente parametrii(nou) se actualizeaza
        Dim arrPivot = PivotTableString.Split(";")
        ' A string with fewer than 7 fields (the node editor saves 4) has no entries yet: its
        ' columns get the plain look, and the string is completed from them and saved below.
        Dim nrIntrari As Integer = If(arrPivot.Length < 7, 0, arrPivot(5).Split("|").Length)

        Dim tbMaster = arrPivot(0)
        ' Dots become underscores, the same rewrite SetSecondPanWhere applies to grid column
        ' names, so "Salariat.Nume" becomes "Salariat_Nume".
        Dim pivotCol As String = arrPivot(1).Replace(".", "_")
        Dim sursaCol As String = arrPivot(2).Replace(".", "_")
        ' A string with only three fields keeps the current splitter position.
        Dim splitterDist As Integer = If(arrPivot.Length < 4, panTree.SplitterDistance, arrPivot(3))
        Dim colCulori = If(nrIntrari = 0, "", arrPivot(4))
        Dim headersText = If(nrIntrari = 0, "", arrPivot(5))
        Dim fontulItem = If(nrIntrari = 0, "", arrPivot(6))
        Dim dtnou As New DataTable

        '//adauga prima coloana:cea dupa care se face pivot
        Dim nwCol As New DataColumn(pivotCol)
        dtnou.Columns.Add(nwCol)

        '//adauga coloanele :dupa valoaile din coloana sursa
        For Each dr As DataRow In dtMainTable.DefaultView.ToTable(True, sursaCol).Select("", sursaCol)
            nwCol = New DataColumn(dr(sursaCol))
            dtnou.Columns.Add(nwCol)
        Next

        Try
            Dim drVal As DataRow
            For Each dr As DataRow In dtMainTable.DefaultView.ToTable(True, pivotCol).Select("", pivotCol)
                drVal = dtnou.NewRow
                drVal(0) = dr(0)
                dtnou.Rows.Add(drVal)
            Next

            For Each objDrVal In dtnou.Rows
                For Each anCol As DataColumn In dtnou.Columns
                    If anCol.Ordinal = 0 Then Continue For
                    ' Example: with field 0 "COUNT" this evaluates COUNT(Src) over rows where Src
                    ' = '<column name>' AND Pivot = '<row value>'. A cell with no rows (DBNull for
                    ' SUM, AVG, MIN, MAX) counts as zero, and a zero is shown as an empty cell.
                    Dim medCol As Integer = ist.getIntegerValue(dtMainTable.Compute(tbMaster & "(" & sursaCol & ")", sursaCol & " = '" & anCol.ColumnName & "' AND " & pivotCol & "='" & objDrVal(0) & "'"))
                    objDrVal(anCol.ColumnName) = If(medCol = 0, "", medCol)
                Next

            Next

            dgvPivot.Columns.Clear()

            dgvPivot.DataSource = dtnou

            ' The handler is detached while the distance is set, so this change doesn't call
            ' UpdatePivotTableString and save a half-built string.
            RemoveHandler panTree.SplitterMoved, AddressOf panTree_SplitterMoved
            ' Shown first: Mono ignores a distance given while the pane is collapsed.
            panTree.Panel2Collapsed = False
            panTree.SplitterDistance = splitterDist
            AddHandler panTree.SplitterMoved, AddressOf panTree_SplitterMoved

            dgvPivot.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            dgvPivot.RowTemplate.Height = 25
            dgvPivot.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            dgvPivot.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            For Each col As DataGridViewColumn In dgvPivot.Columns
                ' Colours, headers and fonts are read by DisplayIndex. A column with no entry yet
                ' (a new string, or a value added later to the source column) keeps the plain look.
                If col.DisplayIndex >= nrIntrari Then Continue For
                ' The stored colour is an ARGB integer. The text turns white when the background's
                ' brightness is below 0.6, as in FormatPivotTable. Navy (0,0,128) has brightness
                ' 0.25, so its text is white.
                col.DefaultCellStyle.BackColor = Color.FromArgb(colCulori.Split("|")(col.DisplayIndex))
                col.DefaultCellStyle.ForeColor = If(Color.FromArgb(colCulori.Split("|")(col.DisplayIndex)).GetBrightness < 0.6, Color.White, Color.Black)
                col.HeaderCell.Style.BackColor = Color.FromArgb(colCulori.Split("|")(col.DisplayIndex))
                col.HeaderText = headersText.Split("|")(col.DisplayIndex)

                '//Seteaza fontul cell si header: fontulItem string = 'nume/marime/Style'
                Dim fntitem As String = fontulItem.Split("|")(col.DisplayIndex)
                Dim rfontF As New FontFamily(fntitem.Split("/")(0))

                col.HeaderCell.Style.Font = New Font(rfontF, CInt(fntitem.Split("/")(1)), CType(fntitem.Split("/")(2), FontStyle))
                col.DefaultCellStyle.Font = New Font(rfontF, CInt(fntitem.Split("/")(1)), CType(fntitem.Split("/")(2), FontStyle))

            Next
            '//verifica daca nu cumva a fost adaugat un camp la grid si nu exista in pivot table string ->se actualizeaza(adauga)
            If nrIntrari < dgvPivot.Columns.Count Then UpdatePivotTableString()

        Catch ex As Exception
            ' Any failure reports the error and hides the pivot pane. Clearing PivotTableString
            ' also stops panTree_SplitterMoved from saving.
            Dim fre As New torvaTia.msgException(ex.Message, ex.StackTrace)
            fre.ShowDialog()
            panTree.Panel2Collapsed = True
            PivotTableString = ""
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the string from what is on screen. Fields 0 to 2 are kept, field 3 becomes the
    ''' current splitter distance, and fields 4 to 6 hold each column's colour, header and font in
    ''' column order. For example: "...;320;-1|-16776961;Dept|Ian;Verdana/8/0|Verdana/8/0".
    ''' </summary>
    Public Sub UpdatePivotTableString()
        'PivotTablestring = NumeTabelMaster;ColoanaDupaCeSeFace PIVOT;ColoanaSursa;InaltimeSplitter; Format ;Maparea coloanelor

        Dim strNou As String = ""

        ' Case 4 appends fields 4, 5 and 6 in one step, so counting to 5 still gives seven fields.
        For i As Integer = 0 To 5
            Select Case i
                Case 0
                    strNou = PivotTableString.Split(";")(i)


                Case 1, 2
                    strNou &= ";" & PivotTableString.Split(";")(i)

                Case 3
                    strNou &= ";" & panTree.SplitterDistance
                Case 4
                    '//color string
                    Dim SrColoare As String = ""

                    Dim fontulItem As String = ""

                    Dim SrCaption As String = ""
                    For Each col As DataGridViewColumn In dgvPivot.Columns
                        ' A column with no font yet gets Verdana 8, so every entry has a font to
                        ' record.
                        If IsNothing(col.HeaderCell.Style.Font) Then
                            col.HeaderCell.Style.Font = New Font("Verdana", 8)
                        End If
                        If IsNothing(col.DefaultCellStyle.Font) Then
                            col.DefaultCellStyle.Font = New Font("Verdana", 8)
                        End If

                        If col.Index = 0 Then
                            SrCaption = col.HeaderText
                            ' ToArgb 0 is Color.Empty, meaning no colour was set. -1 is stored
                            ' instead, and SetTabelPivot reads it back as opaque white.
                            SrColoare = If(col.DefaultCellStyle.BackColor.ToArgb = 0, -1, col.DefaultCellStyle.BackColor.ToArgb)
                            With col.DefaultCellStyle.Font
                                fontulItem = .Name & "/" & .Size & "/" & .Style
                            End With

                        Else
                            SrCaption &= "|" & col.HeaderText
                            SrColoare &= "|" & If(col.DefaultCellStyle.BackColor.ToArgb = 0, -1, col.DefaultCellStyle.BackColor.ToArgb)
                            With col.DefaultCellStyle.Font
                                fontulItem &= "|" & .Name & "/" & .Size & "/" & .Style
                            End With
                        End If
                    Next
                    strNou &= ";" & SrColoare.Trim & ";" & SrCaption.Trim & ";" & fontulItem.Trim
            End Select
        Next

        PivotTableString = strNou
        ' Written into the node's own row and saved through that row's table, so the next
        ' selection of this node rebuilds the same look.
        drcrrNode("TabelPivot") = PivotTableString
        ist.UpdateDataTable(drcrrNode.Table)
    End Sub

    ''' <summary>
    ''' Applies one context-menu action to each column that has a selected cell: rename, colour or
    ''' font. A column is listed once per selected cell, so two selected cells in one column mean
    ''' two prompts. Before each prompt the whole column is selected, to show which column is being
    ''' asked about.
    ''' </summary>
    Public Sub FormatPivotTable(ByVal sender As Object)
        Dim newColorPickerPivot As New ColorDialog

        Dim getImput As torvaTia.frmImput = Nothing

        Dim colsSel As New List(Of DataGridViewColumn)
        For Each cel In dgvPivot.SelectedCells
            colsSel.Add(dgvPivot.Columns.Item(cel.ColumnIndex))
        Next
        colsSel.Reverse()

        For Each col In colsSel
            dgvPivot.ClearSelection()
            For Each rw As DataGridViewRow In dgvPivot.Rows
                rw.Cells(col.Index).Selected = True
            Next
            Select Case True
                Case sender Is cmnPivRename
                    getImput = New torvaTia.frmImput("Introduceti numele", {"Denumire"}, {GetType(String)}, {col.HeaderText})
                    ' Returns before UpdatePivotTableString. The SetTabelPivot that follows in
                    ' cmnPivot_Click rebuilds from the stored string, so any changes made earlier
                    ' in the same run are not kept.
                    If getImput.ShowDialog = DialogResult.Cancel Then Exit Sub
                    col.HeaderText = getImput.ListaValorilorIntroduse(0)
                Case sender Is cmnPivColor

                    If newColorPickerPivot.ShowDialog = DialogResult.OK Then
                        col.DefaultCellStyle.BackColor = newColorPickerPivot.Color
                        col.DefaultCellStyle.ForeColor = If(newColorPickerPivot.Color.GetBrightness < 0.6, Color.White, Color.Black)
                        col.HeaderCell.Style.BackColor = newColorPickerPivot.Color
                    End If
                Case sender Is cmnFont
                    Dim fontPicker As New FontDialog
                    fontPicker.Font = col.DefaultCellStyle.Font

                    If fontPicker.ShowDialog = DialogResult.OK Then
                        col.DefaultCellStyle.Font = fontPicker.Font
                        col.HeaderCell.Style.Font = fontPicker.Font
                    End If

            End Select
        Next
        dgvPivot.Refresh()
        UpdatePivotTableString()
    End Sub
    ''' <summary>
    ''' Returns a colour that stands out against clr. ToWin32 puts red in the low byte, then green,
    ''' then blue. White, 0xFFFFFF, is 127 away from 0x80 in each channel, so it is inverted to
    ''' black. Mid grey, 0x808080, is within range, and adding 0x7F7F7F gives 0xFFFFFF, which is
    ''' white.
    ''' </summary>
    Private Function GetContrastColor(ByVal clr As Color) As Color


        Dim value As Integer = ColorTranslator.ToWin32(clr)
        Dim dr As Integer = CInt(Math.Abs(CInt(value And &HFF) - &H80))         '(partea rosie)
        Dim dg As Integer = CInt(Math.Abs(CInt((value >> 8) And &HFF) - &H80))  '(partea green)
        Dim db As Integer = CInt(Math.Abs(CInt((value >> 16) And &HFF) - &H80)) '(partea albastra)
        ' // If the RGB-tripplet represents a shade of gray (each component within 64 of the middle value)...
        If (dr <= 8 * 8 AndAlso dg <= 8 * 8 AndAlso db <= 8 * 8) Then

            ' // ...shift it by almost half of the range to make it stick
            ' // out as much as possible from shades of gray.
            Dim fixedValue As Integer = &H7F7F7F + value

            Return ColorTranslator.FromWin32(fixedValue And &HFFFFFF)
        End If

        '// Invert rest of colors to get the color-wheel's opposite (negative) color
        Return ColorTranslator.FromWin32(value Xor &HFFFFFF)
    End Function


    ''' <summary>
    ''' v has the form "queryId;Field = GridColumn". The second grid gets that query and the filter
    ''' "Field=&lt;value of GridColumn in dr&gt;". For example, "649984; DocAtasate.CodDoc =
    ''' Documente.Id" with Id 17 gives "DocAtasate.CodDoc=17". The value is written without quotes.
    ''' Nothing happens when dr is Nothing or v is empty.
    ''' </summary>
    Private Sub SetSecondPanWhere(ByVal v As String, ByVal dr As DataGridViewRow)
        If Not IsNothing(dr) And v <> "" Then
            Dim arrWhere = v.ToString.Split(";")
            Dim spWhere = arrWhere(1).Trim
            icgSecondPan.ispWhereInterogare = spWhere.Split("=")(0).Trim & "=" & dr.Cells(spWhere.Split("=")(1).Trim.Replace(".", "_")).Value
            icgSecondPan.ispIdInterogare = arrWhere(0).Trim
        End If
    End Sub

    ''' <summary>
    ''' Takes the outgoing node's toolbar items off icgMain's bar, skipping the DataRow at index 0,
    ''' so the bar then carries only the next node's items. The items stay in that node's Tag and
    ''' are added back when it is selected again.
    ''' </summary>
    Private Sub BeforeSelect()
        Dim ckfirst As Integer = 0
        If crrNode IsNot Nothing Then
            For Each objItm In CType(crrNode.Tag, ArrayList)
                If ckfirst = 0 Then
                    ckfirst += 1
                    Continue For
                End If
                icgMain.bara.Items.Remove(objItm)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Reloads the node tables and rebuilds the tree. Selecting the first root again refills the
    ''' grid.
    ''' </summary>
    Private Sub RefreshTree()
        ist.FillTable(dtNoduri, "", True)
        ist.FillTable(dtNoduriBTN, "", True)
        SetTreeView()
    End Sub

    ''' <summary>
    ''' Reloads shared data through iscom.FillAll, rebuilds the tree and shows the database name
    ''' again. OpenOpApp calls this after the options dialog, whose database page can be opened from
    ''' lblServer.
    ''' </summary>
    Private Sub RefreshMain()
        iscom.FillAll()
        SetTreeView()
        lblDataBase.Text = ISS.DataBaseName
    End Sub

    ''' <summary>
    ''' A node with a MethodName hands over to that method, with the same "#" rule as the node
    ''' buttons, and leaves the query id and filter unchanged. Otherwise the filter and the query id
    ''' come from the node's row. In both cases the grid title and dtMainTable are set afterwards.
    ''' </summary>
    Private Sub FillGrid()
        'Se populeaza gridul cf drepturilor nodului
        icgMain.btnFiltru.Checked = False

        If Not IsDBNull(drcrrNode("MethodName")) AndAlso Not drcrrNode("MethodName") = "" Then
            If drcrrNode("MethodName").Substring(0, 1) = "#" Then
                ist.CallMet(Me, drcrrNode("MethodName"))
            Else
                ist.CallMet(drcrrNode("MethodName"))
            End If
        Else

            '//Seteaza where pt tree interogare
            If drcrrNode("tipFolder") Then
                ' A folder lists its child nodes: Id 1005 gives the filter _Noduri_Idp='1005'.
                icgMain.ispWhereInterogare = "_Noduri_Idp='" & crrNode.Name & "'"
            Else
                icgMain.ispWhereInterogare = _
                    If(IsDBNull(drcrrNode("ispWhere")) OrElse drcrrNode("ispWhere") = "", "", drcrrNode("ispWhere"))

                '//Exceptii
                If Not crrNode.Parent Is Nothing AndAlso crrNode.Parent.Text = "Registratura" Then
                    icgMain.ispWhereInterogare = drcrrNode("ispWhere").ToString()
                ElseIf CInt(drcrrNode("codSQL")) = 3977 Then
                    icgMain.ispWhereInterogare = drcrrNode("ispWhere")
                ElseIf CInt(drcrrNode("codSQL")) = 2005 Then
                    ' Keeps rows with IdTipClauzaCM other than 63 whose final date is empty or
                    ' later than today, in the date format from GetDateForSQL.
                    icgMain.ispWhereInterogare = "IdTipClauzaCM <> 63 and (ContractM_DataFinal is null or ContractM_DataFinal > '" & ist.GetDateForSQL(Today) & "')"
                ElseIf drcrrNode("codSQL") = 503127 Then
                    ' Tasks owned or created by the current user, plus the tasks whose owner is
                    ' -1.
                    Dim strWhere As String = "Taskuri_idUserOwner =" & ISS.idUser & " OR Taskuri_idUserCreator =" & ISS.idUser & " OR Taskuri_idUserOwner =-1"
                    icgMain.ispWhereInterogare = strWhere
                End If
            End If

            '//seteaza id interogare tree
            crrIdInterogare = drcrrNode("codSQL")

            '//seteaza codsql grid
            icgMain.ispIdInterogare = crrIdInterogare
        End If

        '//set copy id nod
        icgMain.DenumireTabel = crrNode.Text

        '//testa dtGridMain apartine dtGridModific
        dtMainTable = icgMain.Grid.DataSource.table

    End Sub

    ''' <summary>
    ''' Only the Admin role or setup mode opens the options dialog. Page "DB" preselects its
    ''' database tab. After the modal dialog closes, RefreshMain reloads shared data and the tree.
    ''' </summary>
    Private Sub OpenOpApp(ByVal page As String)
        If ISS.RolName = "Admin" Or ISS.AppOnImplementare Then
            Dim crFrmOpApp As New frmOpApp(Me)
            Select Case page
                Case "DB"
                    crFrmOpApp.tabListeAnexe.SelectedTab = crFrmOpApp.pagDBase
            End Select
            crFrmOpApp.ShowDialog()
            RefreshMain()
        End If
    End Sub

    ''' <summary>
    ''' For each row on screen with a due date, writes the days left and colours them: more than 5
    ''' is green, 1 to 5 is blue, and 0 or less is red. Due tomorrow gives 1 (blue), and due today
    ''' gives 0 (red).
    ''' </summary>
    Private Sub SetColorZileDoc()
        '//setare culoare zile ramase 
        For Each row As DataGridViewRow In Grid.Rows
            If row.Displayed AndAlso Not IsDBNull(row.Cells("Documente_Scadent").Value) Then
                Dim dataScad As Date = row.Cells("Documente_Scadent").Value
                Dim Diff As TimeSpan = dataScad.Subtract(Today)
                Dim zileramase As Integer = Diff.TotalDays
                row.Cells("Documente_ZileScadent").Value = zileramase

                Dim culoare As New Color
                Select Case True
                    Case zileramase > 0 And zileramase <= 5
                        culoare = Color.Blue
                    Case zileramase > 5
                        culoare = Color.Green
                    Case zileramase <= 0
                        culoare = Color.Red
                End Select
                row.Cells("Documente_ZileScadent").Style.ForeColor = culoare
                row.Cells("Documente_ZileScadent").Style.SelectionForeColor = culoare
            End If
        Next
    End Sub

    Public Sub ImportSalariatiXLS()
        Dim frm As New torvaTia.frmMappingColumns
        frm.Show()
    End Sub

    Public Sub GetCAR()
    End Sub

    ''' <summary>
    ''' Opens the report form for the current row only when the node's codSQL is 2020 or 3869. Other
    ''' codes do nothing.
    ''' </summary>
    Public Sub PrintRapoarte()
        If Grid.CurrentRow Is Nothing Then
            MsgBox("Selectează o linie din tabel!")
            Exit Sub
        End If
        Select Case CInt(drcrrNode("codSQL"))
            Case 2020
                Dim frm As New frmFastReport(Grid.CurrentRow)
                frm.Show()
            Case 3869
                Dim frm As New frmFastReport(Grid.CurrentRow)
                frm.Show()
        End Select
    End Sub

    ''' <summary>
    ''' Only setup mode (idUser below 0) may run this. It replaces Parteneri, Departamente,
    ''' Documente and DocAtasate with data from TManager.mdb. Partners and departments come first,
    ''' because each document looks up their new Ids by name. Attached files are inserted last, from
    ''' ARHIVA under the startup folder.
    ''' </summary>
    Public Sub importTasks()
        If ISS.idUser >= 0 Then
            MsgBox("NU aveți drept de utilizare")
            Exit Sub
        End If

        If MsgBox("Sunteti sigur că reimportati documentele? importul va sterge baza de date actuala si o va reinstaura pe cea de la versiunea anterioara!", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Exit Sub
        End If

        ' |DataDirectory| is replaced by the application's data directory when the connection
        ' opens.
        Dim strConnection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=|DataDirectory|\TManager.mdb"


        Dim conn As New OleDb.OleDbConnection(strConnection)
        Dim cmd As New OleDb.OleDbCommand

        Dim strSql As String = ""

        Dim dtSql As DataTable
        Dim dtNew As DataTable = Nothing
        Dim drSql As DataRow
        Dim drNew As DataRow = Nothing
        Dim dcNew As DataColumn = Nothing

        cmd.CommandType = CommandType.Text
        cmd.Connection = conn
        cmd.CommandText = strSql

        strSql = "SELECT *  FROM Expeditori"
        Dim adp As New OleDb.OleDbDataAdapter(strSql, conn)
        dtSql = New DataTable
        ' Fill opens and closes the connection itself, so it is never opened explicitly here.
        adp.Fill(dtSql)

        ' Each target table is emptied before its rows are added, and the new rows keep the Ids
        ' from the source.
        ist.ExecuteNQ("DELETE  FROM Parteneri")
        Dim dtParteneri As DataTable = ist.GetFilledTable("Parteneri", "")
        For Each dr As DataRow In dtSql.Rows
            drNew = dtParteneri.NewRow
            drNew("Id") = dr("ID")
            drNew("Denumire") = dr("Expeditor")
            dtParteneri.Rows.Add(drNew)
        Next
        ist.UpdateDataTable(dtParteneri)

        strSql = "SELECT *  FROM Responsabili"
        adp = New OleDb.OleDbDataAdapter(strSql, conn)
        dtSql = New DataTable
        adp.Fill(dtSql)

        ist.ExecuteNQ("DELETE  FROM Departamente")

        Dim dtDepartamente As DataTable = ist.GetFilledTable("Departamente", "")
        For Each dr As DataRow In dtSql.Rows
            drNew = dtDepartamente.NewRow
            drNew("Id") = dr("ID")
            drNew("Denumire") = dr("Responsabil")
            dtDepartamente.Rows.Add(drNew)
        Next
        ist.UpdateDataTable(dtDepartamente)

        strSql = "SELECT *  FROM Documente"
        adp = New OleDb.OleDbDataAdapter(strSql, conn)
        dtSql = New DataTable
        adp.Fill(dtSql)
        ist.ExecuteNQ("DELETE  FROM Documente")
        dtNew = ist.GetFilledTable("Documente", "")

        For Each dr As DataRow In dtSql.Rows
            drNew = dtNew.NewRow

            For Each dc As DataColumn In dtSql.Columns
                Select Case True
                    ' The file path and the colour have no column of their own.
                    Case {"CaleDoc", "Color"}.Contains(dc.ColumnName)
                        'nu face nimic, doar skipp

                    Case dc.ColumnName = "Expeditor"
                        ' The first partner with exactly this name supplies IdPartener. A name
                        ' with no match leaves the Select empty, indexing it throws, and the
                        ' import stops there.
                        drNew("IdPartener") = dtParteneri.Select("Denumire='" & dr(dc.ColumnName) & "'")(0)("Id")

                    Case dc.ColumnName = "Responsabil"
                        drNew("IdDepartament") = dtDepartamente.Select("Denumire='" & dr(dc.ColumnName) & "'")(0)("Id")

                    Case dc.ColumnName = "Stare"
                        ' Only the first character is kept as the state id: a value starting with
                        ' "2" gives 2.
                        drNew("IdStare") = dr(dc.ColumnName).Substring(0, 1)

                    Case dc.ColumnName = "DataDoc"
                        ' Rebuilding the date from year, month and day drops the time of day.
                        drNew("DataDoc") = New Date(dr(dc.ColumnName).year, dr(dc.ColumnName).month, dr(dc.ColumnName).day)

                    Case dc.ColumnName = "Scadent"
                        drNew("Scadent") = New Date(dr(dc.ColumnName).year, dr(dc.ColumnName).month, dr(dc.ColumnName).day)
                    Case Else
                        drNew(dc.ColumnName) = dr(dc.ColumnName)
                End Select
            Next
            dtNew.Rows.Add(drNew)
        Next
        ist.UpdateDataTable(dtNew)

        strSql = "SELECT *  FROM DocAtasate"
        adp = New OleDb.OleDbDataAdapter(strSql, conn)
        dtSql = New DataTable
        adp.Fill(dtSql)
        ist.ExecuteNQ("DELETE  FROM DocAtasate")
        dtNew = ist.GetFilledTable("DocAtasate", "")

        Dim Lista As New List(Of String)

        For Each dr As DataRow In dtSql.Rows
            drNew = dtNew.NewRow

            For Each dc As DataColumn In dtSql.Columns
                Select Case True
                    Case dc.ColumnName = "Tip"
                        'nu face nimic, doar skipp

                    Case dc.ColumnName = "CaleDoc"
                        ' Stored as "Id*path" and split on "*" below. "12*\docs\a.pdf" becomes Id
                        ' 12 and the path StartupPath\ARHIVA\docs\a.pdf, so the stored path needs
                        ' a leading backslash.
                        Lista.Add(dr("Id") & "*" & dr(dc.ColumnName).ToString)
                    Case dc.ColumnName = "Data"
                        drNew("Data") = New Date(dr(dc.ColumnName).year, dr(dc.ColumnName).month, dr(dc.ColumnName).day)

                    Case Else
                        drNew(dc.ColumnName) = dr(dc.ColumnName)
                End Select
            Next
            dtNew.Rows.Add(drNew)
        Next
        ist.UpdateDataTable(dtNew)

        Dim errFiles As String = ""

        prBar.Value = 0
        ' The maximum is one more than the file count and the bar is advanced once at the start,
        ' so it is full exactly after the last file.
        prBar.Maximum = Lista.Count + 1
        prBar.Visible = True
        prBar.Increment(1)
        Me.Refresh()

        '//update documente
        For Each fisier As String In Lista
            Dim pth = Application.StartupPath & "\ARHIVA" & fisier.Split("*")(1)
            Dim msgEr As String = ""
            ' A failed insert adds its message and path to the details shown at the end, and the
            ' loop goes on.
            If Not ist.InsertFileToSQL("DocAtasate", fisier.Split("*")(0), pth, False, msgEr) _
                Then errFiles &= ": " & msgEr & vbNewLine & pth
            prBar.Increment(1)
        Next
        If errFiles = "" Then
            MsgBox("Import finalizat cu succes")
        Else
            ist.msgErrEx("Unul sau mai multe fisiere nu au fost găsite la adresa specificată. Pentru detalii click pe Detalii", errFiles)
        End If
        prBar.Visible = False
    End Sub

    ''' <summary>
    ''' Creates and saves an attachment row for the current document, then asks InsertFileToSQL for
    ''' the file. If that returns False, the row is deleted and the deletion saved, so no attachment
    ''' without a file remains.
    ''' </summary>
    Public Sub AddDoc()
        Dim dtDocatasate As DataTable = ist.GetSchema("DocAtasate")

        Dim drdoc As DataRow = dtDocatasate.NewRow
        drdoc("Id") = ist.GetNewId("DocAtasate")
        drdoc("CodDoc") = icgMain.CurrentDataRow("Documente_Id")
        drdoc("Data") = Today
        dtDocatasate.Rows.Add(drdoc)
        ist.UpdateDataTable(dtDocatasate)
        icgSecondPan.Refresh()
        If ist.InsertFileToSQL("DocAtasate", drdoc("Id"), True) Then
            icgSecondPan.ResetGrid()
        Else
            drdoc.Delete()
            ist.UpdateDataTable(dtDocatasate)
        End If
    End Sub

    ''' <summary>
    ''' Builds in masterCode the source lines that fill a dataset from the D000Schema rows with
    ''' Declaratia=205. A "dt" row starts a table with a NewRow line. Every other row adds an
    ''' assignment, preceded by a comment giving obligation (NU when empty), type and text. A nr
    ''' containing "#" closes the row with Rows.Add.
    ''' </summary>
    Private Sub D112GenerareMasterCode()
        Dim dtSchema As New DataTable("D000Schema")
        ist.FillTable(dtSchema, "", True)
        Dim masterCode As String = ""
        Dim sectBLIST As New List(Of String)
        Dim dtName As String = ""
        For Each dr As DataRow In dtSchema.Select("Declaratia=205")
            Dim nr As String = dr("nr").ToString.Trim
            Dim colName As String = dr("colname").ToString.Replace("<", "").Replace(">", "").Trim
            Dim commnt As String = dr("comment").ToString.Trim
            Dim tip As String = dr("tip").ToString.Trim
            Dim oblij As String = dr("oblij").ToString.Trim
            If oblij = "" Then oblij = "NU"
            Select Case nr
                Case "dt"
                    dtName = colName
                    If masterCode = "" Then
                        masterCode = "'  " & dtName & " - " & commnt & """" & vbNewLine & _
                        "drNew = dsD112.Tables(""" & dtName & """).NewRow"
                    Else
                        masterCode &= vbNewLine & vbNewLine & "'  " & dtName & " - " & commnt & """" & vbNewLine & _
                        "drNew = dsD112.Tables(""" & dtName & """).NewRow"
                    End If
                Case Else
                    Dim numeCol As String = colName
                    masterCode &= vbNewLine & "'" & oblij & "-" & tip & "-" & commnt & vbNewLine & _
                    "drNew(""" & numeCol & """) = """""

                    If dr("nr").ToString.Contains("#") Then
                        masterCode &= vbNewLine & "dsD112.Tables(""" & dtName & """).Rows.Add(drnew)"
                    End If
            End Select
        Next

    End Sub

#Region " //generare D205"

    ''' <summary>
    ''' Builds the D205 declaration for the previous year. It reads the XSD into the dataset, fills
    ''' the header from the main company, merges that year's Dividende rows into beneficiaries, adds
    ''' a section II total for type "08", writes the XML with the root's attributes moved onto
    ''' declaratie205, and offers to open the folder.
    ''' </summary>
    Public Sub GenerareD205()

        '//set dataD205 (prima zi din luna decembrie a anului precedent)
        Dim dataD205 As Date = Today
        ' Gives 1 December of the previous year: in March of year Y, AddMonths(-3) lands in
        ' December of Y-1, and AddDays(-day+1) moves to the 1st.
        dataD205 = dataD205.AddMonths(-dataD205.Month).AddDays(-dataD205.Day + 1)

        dsD205 = New DataSet("DeclaratieUnicaDS")
        Dim dsTmp As New DataSet
        Dim sFname As String = Application.StartupPath & "\Referinte\DeclaratiiXSD\D205.xsd"

        dsD205.Clear()


        TBaza08 = 0
        Timp08 = 0
        nrben08 = 0
        ' The month is always 12 here, so Z is empty and the id is the year followed by 12, for
        ' example "Y12", or "Y12_REC" for a rectification.
        If dataD205.Month < 10 Then Z = "0" Else Z = ""
        Dim rectif As Boolean = MsgBox("Este rectificativă?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes
        If rectif Then
            unicD205 = dataD205.Year & Z & dataD205.Month & "_REC"
        Else
            unicD205 = dataD205.Year & Z & dataD205.Month
        End If
        ' The tables filled below come from this schema. Every row gets declaratie205_Id =
        ' unicD205 to link it to the header row.
        dsD205.ReadXmlSchema(sFname)



        Dim rowD205 As DataRow = dsD205.Tables("declaratie205").NewRow
        rowD205("luna") = 12
        rowD205("an") = dataD205.Year
        rowD205("d_rec") = rectif
        ' The declarant and the payer: the main company (type 20), as the D112 takes them.
        Dim drSoc As DataRow = ISS.dtSocietati.Select("Societati_IdObiectTipuri=20")(0)
        rowD205("nume_declar") = drSoc("Societati_Nume")
        rowD205("prenume_declar") = drSoc("Societati_Prenume")
        rowD205("functie_declar") = drSoc("Societati_Functie")
        rowD205("cui") = drSoc("Societati_CIF")
        rowD205("den") = drSoc("Societati_Denumire")
        rowD205("adresa") = drSoc("Societati_AdresaSediuSocial")
        rowD205("telefon") = drSoc("Societati_TelSS")
        rowD205("fax") = drSoc("Societati_FaxSS")
        rowD205("mail") = drSoc("Societati_EmailSS")
        rowD205("totalPlata_A") = 0
        rowD205("declaratie205_Id") = unicD205

        dsD205.Tables("declaratie205").Rows.Add(rowD205)

        GetD205benef(dataD205)
        Dim tip_venit1 As String
        ' Only type "08" beneficiaries feed section II. CInt rounds each amount before it is
        ' added.
        For Each drBen As DataRow In dsD205.Tables("benef").Rows
            tip_venit1 = drBen("tip_venit1").ToString
            Select Case tip_venit1
                Case "08"
                    nrben08 += 1
                    TBaza08 += CInt(drBen("baza1"))
                    Timp08 += CInt(drBen("imp1"))
            End Select
        Next
        ' The total to pay is the tax withheld on the "08" incomes.
        rowD205("totalPlata_A") = Timp08


        ' No section II row is written when no beneficiary has type "08".
        If nrben08 > 0 Then
            drNew = dsD205.Tables("sect_II").NewRow
            drNew("tip_venit") = "08"
            drNew("nrben") = nrben08
            drNew("Tcastig") = 0
            drNew("Tpierd") = 0
            drNew("Tbaza") = TBaza08
            drNew("Timp") = Timp08
            drNew("declaratie205_Id") = unicD205
            dsD205.Tables("sect_II").Rows.Add(drNew)
        End If


        Dim Folder_D205 As String = ISS.FolderGarneTo_Date & "\XML\D205"
        If Not IO.Directory.Exists(Folder_D205) Then IO.Directory.CreateDirectory(Folder_D205)

        Dim FileName As String = Folder_D205 & "\D205_" & unicD205 & ".XML"

        Dim strXML As String = ""
        Dim srtxmlheader As String = ""
        Dim Linie As String

        Dim lista As New List(Of String)

        ' Line endings are made uniform as CRLF and then split on CR, so every piece after the
        ' first starts with an LF, which the rebuild below removes.
        strXML = dsD205.GetXml.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        Dim AllLines() As String = strXML.Split(ControlChars.Cr)
        Dim SrDeclarColumns As String = ""

        Dim newXml As String = ""
        For Each Linie In AllLines
            ' The line opening the root element with its xmlns is not written. What follows
            ' "<NewDataSet " (its attributes and the closing ">") is kept for the declaratie205
            ' tag.
            If Linie Like "*<NewDataSet xmlns=*" Then
                SrDeclarColumns = Linie.Replace("<NewDataSet ", "")
            Else

                If Linie Like "*<declaratie205 luna=*" Then
                    ' Each ">" in the trimmed declaratie205 opening tag is replaced by a space and
                    ' the saved root attributes, so the namespace moves onto declaratie205, which
                    ' becomes the file's root.
                    Linie = Linie.Trim.Replace(">", " " & SrDeclarColumns)
                ElseIf Linie Like "*</NewDataSet>" Then
                    Continue For
                End If
                newXml &= vbNewLine & Linie.Replace(vbLf, "")
            End If
        Next
        ' StreamWriter writes UTF-8 without a byte-order mark and overwrites a file with the same
        ' name.
        Dim wrtr As New IO.StreamWriter(FileName)
        wrtr.Write(newXml)
        wrtr.Close()

        If MsgBox("D205 generat cu succes. Deschid locația în care am salvat fișierul? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' A folder that can't be opened (no explorer.exe outside Windows) is told; the file stays.
            Try
                Process.Start("explorer.exe", Folder_D205)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If


    End Sub

    ''' <summary>
    ''' Merges that year's Dividende rows by cifR and income type. The first row of a pair adds a
    ''' beneficiary with the next id_inreg, and later rows add their baza1 and imp1 to it. Three
    ''' rows for one CIF with type 08 and amounts 100, 200 and 50 give one beneficiary with baza1
    ''' 350.
    ''' </summary>
    Private Sub GetD205benef(ByVal dataD205 As Date)
        Dim dtveniti As New DataTable("Dividende")

        ist.FillTable(dtveniti, "Year(Data) =" & dataD205.Year, True)
        Dim nrBen As Integer = 0
        For Each dr As DataRow In dtveniti.Rows
            ' Searches only the beneficiaries added for earlier rows, and both cifR and the type
            ' have to match.
            Dim drD205beners = dsD205.Tables("benef").Select("cifR='" & dr("cifR").ToString & "' AND tip_venit1 ='" & dr("tipvenit1").ToString & "'")

            Select Case drD205beners.Length
                Case 0 'beneficiarul nu exista inca in declaratie; creare beneficiar
                    nrBen += 1
                    AddD2052beneRow(dr, nrBen)
                Case Else 'beneficiarul exista in declaratie; modificare beneficiar
                    CompletareD205beneRow(dr, drD205beners(0))
            End Select
        Next

    End Sub

    Private Sub CompletareD205beneRow(ByVal dr As DataRow, ByVal drD205benef As DataRow)
        drD205benef("baza1") = CInt(drD205benef("baza1")) + CInt(dr("baza1"))
        drD205benef("imp1") = CInt(drD205benef("imp1")) + CInt(dr("imp1"))
    End Sub

    ''' <summary>
    ''' Rezid 1 and tip_plata 2 are fixed for every beneficiary, and the amounts are rounded to
    ''' integers.
    ''' </summary>
    Private Sub AddD2052beneRow(ByVal dr As DataRow, ByVal id As Integer)
        drNew = dsD205.Tables("benef").NewRow

        drNew("id_inreg") = id
        drNew("tip_venit1") = dr("tipvenit1")
        drNew("den1") = dr("den1")
        drNew("Rezid") = 1
        drNew("cifR") = dr("cifR")
        drNew("tip_plata") = 2
        drNew("baza1") = CInt(dr("baza1"))
        drNew("imp1") = CInt(dr("imp1"))
        drNew("declaratie205_Id") = unicD205
        dsD205.Tables("benef").Rows.Add(drNew)

    End Sub
#End Region


    Public Sub ConfigurareNave()
        Dim frm As New frmConfigNave
        frm.Show()
    End Sub

    Public Sub GenerareVenituriNav()
        Dim dtfNavPont = ist.GetFilledTable("navPontajNaveMatrix", "")
        ' The 1st of the current month, and dataFin is that month's last day, for example the 30th
        ' in a 30-day month.
        Dim dataStart = Today.AddDays(-Today.Day + 1)
        Dim dataFin = dataStart.AddMonths(1).AddDays(-1)

        Dim criteriu = String.Concat("DataImbarcare < ", ist.GetDateForSQL(dataFin), " and DataDebarcare")
        Dim dtfNavLink = ist.GetFilledTable("navLinkNaveAngajati", "")
    End Sub

    Public Sub Gantt()
        Dim frm As New frmNavePontaj
        frm.Show()
    End Sub

    ''' <summary>
    ''' ISS.PreventClosig cancels closing with a message. When start-up completed, the three-minute
    ''' timer is stopped and a seldaza.valloch is built with this window and a new INFO, which is
    ''' stored in ISS.INFO before a half-second pause.
    ''' </summary>
    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If ISS.PreventClosig Then
            MsgBox("Închideti procesul de editare pentru a putea părăsi aplicatia")
            e.Cancel = True
        End If
        '//Inchidere aplicatie
        If Not StopApp Then
            time.Stop()
            Dim theInfo As New INFO()
            Dim chlNew As New seldaza.valloch(Me.Handle, Me, True, True, Nothing, theInfo)
            ISS.INFO = theInfo
            Threading.Thread.Sleep(500)
        End If
    End Sub

    Private Sub frmCALLARO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        IniForm()
    End Sub

    Private Sub AddFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        NodAdd(True)
    End Sub

    Private Sub AddNod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        NodAdd(False)
    End Sub

    Private Sub EditNod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        trvCALLARO.LabelEdit = True
        btnEditNod.Enabled = False
    End Sub

    Private Sub DeleteNod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DelNod()
    End Sub

    Private Sub UpNod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpDownNodManual(True)
    End Sub

    Private Sub DownNod_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpDownNodManual(False)
    End Sub


    ''' <summary>
    ''' Finds the row by the node's Name (its Id) and saves the new label. A node whose row isn't
    ''' found is left unchanged.
    ''' </summary>
    Private Sub trvCALLARO_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles trvCALLARO.AfterLabelEdit
        '//noduri redenumite se uodateaza in treenode si dt noduri
        Dim dr As DataRow = dtNoduri.Rows.Find(CInt(e.Node.Name))
        If Not IsNothing(dr) Then
            dr("Denumire") = e.Label
            ist.UpdateDataTable(dtNoduri)
        End If
    End Sub

    Private Sub trvCALLARO_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvCALLARO.AfterSelect
        nodeAferSelect()
        ' Label editing is switched off after every selection, so btnEditNod has to be pressed for
        ' each rename.
        trvCALLARO.LabelEdit = False
        btnEditNod.Enabled = True
    End Sub

    Private Sub trvCALLARO_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trvCALLARO.MouseDown

        Select Case True
            ' A middle-click in setup mode opens the node editor for crrNode, the node selected
            ' before this click, together with the button table. The tree is not rebuilt here;
            ' btnRefresh does that.
            Case e.Button = MouseButtons.Middle AndAlso ISS.idUser <= -1
                Dim frmAddImg As New torvaTia.frmNod(crrNode, dtNoduriBTN)
                frmAddImg.ShowDialog()
        End Select
    End Sub

    Private Sub trvCALLARO_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvCALLARO.BeforeSelect
        BeforeSelect()
    End Sub

    Private Sub btnOp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImpOptiuni.Click
        OpenOpApp("")
    End Sub

    Private Sub lblServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblServer.Click
        OpenOpApp("DB")
    End Sub

    Private Sub btnShowSQL_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ImpShowSQL.Click
        Dim frmShowSQL As New torvaTia.frmSQLBuilder
        frmShowSQL.Show()
    End Sub

    ''' <summary>
    ''' For query 3869, a change to StatePlata_dataStat recomputes, in the row found by
    ''' StatePlata_Id, the month text, the name "&lt;month text&gt;-&lt;year&gt;" and the working
    ''' days from that date to one day before the same day next month. From the 1st, that runs to
    ''' the last day of the month.
    ''' </summary>
    Private Sub Grid_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid.CellValueChanged
        If initializare Then Exit Sub
        Select Case crrIdInterogare
            Case 3869

                Dim dr = icgMain.dtGrid.Rows.Find(Grid.CurrentRow.Cells("StatePlata_Id").Value)
                If e.ColumnIndex = Grid.Columns.Item("StatePlata_dataStat").Index Then
                    Dim dataStat As Date = dr("StatePlata_dataStat")
                    dr.Item("StatePlata_LunaStatPlata") = isdt.DataText(dataStat)
                    dr.Item("StatePlata_Denumire") = isdt.DataText(dataStat) & "-" & dataStat.Year
                    dr.Item("StatePlata_ZileLuna") = New torvaTia.isDateTime(dataStat, dataStat.AddMonths(1).AddDays(-1)).NrZileLucratoare.ToString
                End If
                Grid.Refresh()
        End Select
    End Sub

    Private Sub Grid_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Grid.MouseDoubleClick
        ' In a folder listing (query 0), the row's _Noduri_Id is a child node's Name. Selecting
        ' that child opens it and reloads the grid for it.
        If icgMain.ispIdInterogare = 0 Then trvCALLARO.SelectedNode = trvCALLARO.SelectedNode.Nodes(CStr(Grid.CurrentRow.Cells("_Noduri_Id").Value))

    End Sub
    Private Sub btnPrint_Click_(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintGrid.Click

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefreshTree()
    End Sub

    Private Sub btnGetCO_Click(sender As Object, e As EventArgs)
        GetCO()
    End Sub

    ''' <summary>
    ''' Recalculates with the progress bar and then reloads the grid's data, so the new values are
    ''' shown.
    ''' </summary>
    Public Sub GetCO()
        iscom.CalculSalCoDrepturi(prBar)
        icgMain.FillGridDataTable()
        MsgBox("OK", MsgBoxStyle.Information)

    End Sub

    Private Sub btn_ImpRefDataTable_Click(sender As Object, e As EventArgs) Handles btn_ImpRefDataTable.Click
        RefreshMain()
    End Sub

    Private Sub btnStatCompare_Click(sender As Object, e As EventArgs) Handles btn_ImpStatCompare.Click
        Dim frm As New frmSTatComparativ
        frm.Show()
    End Sub

    Private Sub lblDataBase_Click(sender As Object, e As EventArgs) Handles lblDataBase.Click
        Process.Start("explorer.exe", ISS.FolderGarneTo_Date & "\SQL_CALLARO")

    End Sub

    Private Sub lblUser_Click(sender As Object, e As EventArgs) Handles lblUser.Click
        ' Logs in again. On success the form is re-initialised and the current node reopened. A
        ' cancel sets StopApp, leaves the form open as it is, and makes FormClosing skip its
        ' shutdown steps later.
        LoginApp()
        If StopApp = False Then
            IniForm()
            nodeAferSelect()
        End If
    End Sub

    ''' <summary>
    ''' The first tick uses the designer's interval, then one tick every 30 s. A message starting
    ''' with "*" has been dismissed by a double-click on lblMesaj and is not shown again.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub timeMain_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timeMain.Tick
        lblOra.Text = Now.ToShortTimeString
        lblData.Text = Today.ToShortDateString
        If ISS.MesajEroare <> "" AndAlso ISS.MesajEroare.Substring(0, 1) <> "*" Then lblMesaj.Text = ISS.MesajEroare
        timeMain.Interval = 30000
        CkTask()
    End Sub

    ''' <summary>
    ''' Two checks on ISS.dtTaskuri with the same owner filter. The alert button, formatted with
    ''' _ReturnDateTime.Data, is checked only when ckTaskAlert is set. The modal task dialog,
    ''' formatted with DataOra, is checked on every tick. After the dialog, the tasks are reloaded
    ''' and the alert is re-armed.
    ''' </summary>
    <DebuggerStepThrough()> _
    Private Sub CkTask()
        '//Verifica taskurile ne-executate la pornirea aplicatiei
        If Not frmTaskuriVizibil Then

            Dim strWhere As String
            If ckTaskAlert Then

                strWhere = "Taskuri_Scadent <= '" & ist.GetDateForSQL(Now, torvaTia.IST_PUB.Utile._ReturnDateTime.Data) & _
                                    "' AND Taskuri_Deschis=1 AND (Taskuri_idUserOwner =" & ISS.idUser & " OR Taskuri_idUserOwner =-1)"


                If ISS.dtTaskuri.Select(strWhere).Length > 0 Then
                    btnTaskAkert.Visible = True
                    pboxTaskAlert.BringToFront()
                Else
                    btnTaskAkert.Visible = False
                End If
                ckTaskAlert = False
            End If

            '//Deschide fomul de taskuri
            strWhere = "Taskuri_Scadent <= '" & ist.GetDateForSQL(Now, torvaTia.IST_PUB.Utile._ReturnDateTime.DataOra) & _
                                "' AND Taskuri_Deschis=1 AND (Taskuri_idUserOwner =" & ISS.idUser & " OR Taskuri_idUserOwner =-1)"
            If ISS.dtTaskuri.Select(strWhere).Length > 0 Then
                Dim frm As New torvaTia.frmTask(strWhere)
                frmTaskuriVizibil = True
                frm.ShowDialog()
                frm.Dispose()
                frmTaskuriVizibil = False
                ist.FillTableInterogare(ISS.dtTaskuri)
                ckTaskAlert = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Recomputes working and calendar days for every SalCO row from DataIni to DataFinal, saves
    ''' them, and then runs iscom.CalculSalCoDrepturi with the progress bar.
    ''' </summary>
    Private Sub CalculDrepturiCO()

        Dim dtCO As New DataTable("SalCO")
        ist.FillTable(dtCO, "", True)
        Dim isd As torvaTia.isDateTime
        For Each dr As DataRow In dtCO.Rows
            Dim startDate As Date = dr("DataIni")
            Dim endDate As Date = dr("DataFinal")

            isd = New torvaTia.isDateTime(startDate, endDate)
            dr("nrZileLucr") = isd.NrZileLucratoare
            dr("nrZileCalen") = isd.NrZileCalendaristice
        Next

        ist.UpdateDataTable(dtCO)

        iscom.CalculSalCoDrepturi(prBar)
    End Sub

    ''' <summary>
    ''' Prefills the row icgMain has just added, by table name. For 3869: a new advance id and the
    ''' date one month after the latest StatePlata_dataStat. With only the new row present, this is
    ''' the 1st of the current month, with that month's working days and texts. For 503127: creator
    ''' and owner are both the current user.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddGrid.Click
        Select Case icgMain.dtGrid.TableName
            Case "3869"
                Dim idA As Integer = ist.GetNewId("IdAvansStatPlata")
                icgMain.drAdded.Item("StatePlata_IdAvans") = idA
                Dim maxdataStat As Date
                If icgMain.Grid.Rows.Count > 1 Then
                    maxdataStat = icgMain.dtGrid.Compute("MAX(StatePlata_dataStat)", "")
                Else
                    Dim dataStat As Date = Today.AddDays(-Today.Day + 1).AddMonths(-1)
                    maxdataStat = dataStat
                End If

                icgMain.drAdded.Item("StatePlata_dataStat") = maxdataStat.AddMonths(1)
                Dim ddd As New torvaTia.isDateTime(maxdataStat.AddMonths(1), maxdataStat.AddMonths(2).AddDays(-1))
                icgMain.drAdded.Item("StatePlata_ZileLuna") = ddd.NrZileLucratoare

                icgMain.drAdded.Item("StatePlata_Denumire") = isdt.DataText(maxdataStat.AddMonths(1), True, False)
                icgMain.drAdded.Item("StatePlata_LunaStatPlata") = isdt.DataText(maxdataStat.AddMonths(1), True, True)

            Case "2020" '//Adaugare contract
                icgMain.UpdateGrid(False, False)

            Case "503127"
                icgMain.drAdded.Item("Taskuri_idUserCreator") = ISS.idUser
                icgMain.drAdded.Item("Users_NumePrenume") = ISS.userDenumire
                icgMain.drAdded.Item("Users_username") = ISS.UserName

                icgMain.drAdded.Item("Taskuri_idUserOwner") = ISS.idUser
                icgMain.drAdded.Item("Users1_NumePrenume") = ISS.userDenumire
                icgMain.drAdded.Item("Users1_username") = ISS.UserName


        End Select

    End Sub

    Private Sub btn_ImpD112Comparativ_Click(sender As Object, e As EventArgs) Handles btn_ImpD112Comparativ.Click
        Dim nwfrm As New frmComparD112

        nwfrm.WindowState = FormWindowState.Maximized
        nwfrm.Show()

    End Sub

    ''' <summary>
    ''' MouseDown comes before Click. For 3869, if any pay statement is still editable, the user
    ''' either closes them all, each row being saved through isint, or sets icgMain.SuspendAdd.
    ''' </summary>
    Private Sub btnAddGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles btnAddGrid.MouseDown
        Select Case icgMain.dtGrid.TableName
            Case "3869"
                If icgMain.dtGrid.Select("StatePlata_Editabil=True").Length > 0 Then
                    If MsgBox("State de plată anterioare editabile,  închideți state de plată anterioare?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        For Each dr As DataRow In icgMain.dtGrid.Select("StatePlata_Editabil=True")
                            dr.Item("StatePlata_Editabil") = False
                            Call isint.UpdateDataRowInterogare(dr)
                        Next
                    Else
                        icgMain.SuspendAdd = True
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' The CIF comes from query 4194's row whose _Tipuri_Tip is "Principală". SyncOP runs only when
    ''' SyncSalariti does not return -1, and the cursor is restored on both paths.
    ''' </summary>
    Private Sub btnSyncSIG_Click(sender As Object, e As EventArgs) Handles btnSyncSIG.Click
        Cursor = Cursors.WaitCursor

        Dim clA As New isClient.Salarii(ISS.CIF)

        Dim intr As New torvaTia.isInterog(4194)
        Dim dtInr = intr.ispDataTable
        Dim CIF As String = dtInr.Select("_Tipuri_Tip='Principală'")(0)("Societati_CIF")
        Dim sync As Integer = clA.SyncSalariti(CIF)
        If sync = -1 Then
            Cursor = Cursors.Default
            Exit Sub
        Else
            clA.SyncOP(CIF)
        End If

        Cursor = Cursors.Default
    End Sub

    Private Sub btnImport_Click(sender As Object, e As EventArgs) Handles btnImport.Click
        Select Case True
            ' Opens the import/export dialog only for the Admin, HR and MNG roles or in setup
            ' mode. Other users get no response.
            Case {"Admin", "HR", "MNG"}.Contains(ISS.RolName) Or ISS.AppOnImplementare
                Dim frm As New frmImportExport
                frm.ShowDialog()
        End Select
    End Sub

    ''' <summary>
    ''' MouseDown comes before Click, so SuspendDel is set from the row's StatePlata_Editabil flag
    ''' first. A closed statement also gets a message.
    ''' </summary>
    Private Sub btnDelGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles btnDelGrid.MouseDown
        Select Case icgMain.dtGrid.TableName
            Case "3869"
                icgMain.SuspendDel = Not Grid.CurrentRow.Cells("StatePlata_Editabil").Value
                If Not Grid.CurrentRow.Cells("StatePlata_Editabil").Value Then
                    MsgBox("NU puteți șterge state de plată închise!")
                    Exit Sub
                End If

        End Select

    End Sub
    ''' <summary>
    ''' Runs after the Click save. Salariat recalculates through GetCO when validation passed.
    ''' Taskuri reloads ISS.dtTaskuri and re-arms the alert check.
    ''' </summary>
    Private Sub btnUpdateGrid_Click(sender As Object, e As EventArgs) Handles btnUpdateGrid.Click
        Select Case icgMain.ispDenInterogare
            Case "Salariat"
                If Not icgMain.EditValidatOK Then Exit Sub
                GetCO()

            Case "Taskuri"
                ist.FillTableInterogare(ISS.dtTaskuri)
                ckTaskAlert = True

            Case "Stat plata"


        End Select

    End Sub
    ''' <summary>
    ''' Opens a detail form chosen by the grid's table name (the query id as text), except in setup
    ''' or edit mode. Numeric Case values are compared to that text through VB conversion. Any grid
    ''' with a Registratura_DocPath column also opens that path through the shell, and errors are
    ''' shown.
    ''' </summary>
    Private Sub Grid_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Grid.DoubleClick
        If Not IsNothing(Grid.CurrentRow) AndAlso Not (icgMain.GridOnImplementare Or icgMain.OnEditare) Then
            Dim frm As System.Windows.Forms.Form = Nothing
            Select Case icgMain.dtGrid.TableName
                Case "4054"
                    frm = New frmFisaSalariat(icgMain.CurrentDataRow("ConcediiMedicale_IdSalariat"), icgMain)
                Case "512370"
                    frm = New frmFisaSalariat(icgMain.CurrentDataRow("SalariatDatorii_IdSalariat"), icgMain)
                Case "2020" '//investitii
                    frm = New frmFisaSalariat(icgMain.IdLinie, icgMain)
                Case "3977", "4063", "145262", "112833" '//plan ore angajati
                    For Each clmn As DataGridViewColumn In Grid.Columns
                        ' The first column whose name ends in _IDSALARIAT, in any case, supplies
                        ' the employee id, for example ConcediiMedicale_IdSalariat.
                        If clmn.Name.ToUpper Like "*_IDSALARIAT" Then
                            '//Se asigura ca id corespunde salariatului
                            frm = New frmFisaSalariat(Grid.CurrentRow.Cells(clmn.Name).Value, icgMain)
                            Exit For
                        End If
                    Next
                Case "3869"
                    frm = New frmFisaStatPlata(icgMain.IdLinie, icgMain)
                Case 2005
                    frm = New frmFisaContractM(icgMain.IdLinie, icgMain)
                Case 521750
                Case 647249
                    frm = New FrmNave(icgMain.IdLinie, icgMain)
                Case "649856"
                    Dim frmDoc As New frmDocument(icgMain.CurrentDataRow("Documente_Id"), icgMain)
                    frmDoc.ShowDialog()
            End Select
            If Not IsNothing(Grid.Columns.Item("Registratura_DocPath")) Then
                Dim docpath = Grid.CurrentRow.Cells("Registratura_DocPath").Value.ToString
                If docpath <> "" Then
                    Try
                        Process.Start(docpath)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try
                End If
            End If

            If Not IsNothing(frm) Then frm.Show()
        End If
    End Sub

    Private Sub icgMain__Saved(ByVal Sender As torvaTia.isGrid) Handles icgMain._Saved
        Select Case icgMain.ispDenInterogare
            Case "Documente"
        End Select

    End Sub
    ''' <summary>
    ''' MouseDown comes before the Click save, so derived columns are filled first. For 2020,
    ''' Salariat_Denumire becomes "Nume Prenume". For 3869, the construction share is a percentage
    ''' rounded to 2 decimals, or 0 when either figure is not positive: a total of 2000 with 500 for
    ''' construction gives 25.00.
    ''' </summary>
    Private Sub btnUpdateGrid_MouseDown(sender As Object, e As MouseEventArgs) Handles btnUpdateGrid.MouseDown
        Select Case icgMain.dtGrid.TableName
            Case "2020"
                For Each i As Integer In icgMain.arrModifRows
                    Dim drsel As DataRow = icgMain.dtGrid.Rows.Find(i)
                    drsel.Item("Salariat_Denumire") = drsel.Item("Salariat_Nume") & " " & drsel.Item("Salariat_Prenume")
                Next
            Case "3869"
                '//setare procent  pondere constructii stat plata
                For Each i As Integer In icgMain.arrModifRows
                    Dim drsel As DataRow = icgMain.dtGrid.Rows.Find(i)
                    If ist.getIntegerValue(drsel.Item("StatePlata_CifraAfTotal")) > 0 And _
                            ist.getIntegerValue(drsel.Item("StatePlata_CifraAfConstructii")) > 0 Then
                        Dim val1 As Integer = ist.getIntegerValue(drsel.Item("StatePlata_CifraAfTotal"))
                        Dim val2 As Integer = ist.getIntegerValue(drsel.Item("StatePlata_CifraAfConstructii"))
                        Dim ponderConstructii As Decimal = Math.Round(val2 / val1 * 100, 2)
                        drsel.Item("StatePlata_PondereConstructii") = ponderConstructii
                    Else
                        drsel.Item("StatePlata_PondereConstructii") = 0
                    End If

                    If ist.getIntegerValue(drsel.Item("StatePlata_CifraAfTotalAnAnt")) > 0 And _
                           ist.getIntegerValue(drsel.Item("StatePlata_CifraAfConstructiiAnAnt")) > 0 Then
                        Dim val1 As Integer = drsel.Item("StatePlata_CifraAfTotalAnAnt")
                        Dim val2 As Integer = drsel.Item("StatePlata_CifraAfConstructiiAnAnt")
                        Dim ponderConstructiiAnAnt As Decimal = Math.Round(val2 / val1 * 100, 2)
                        drsel.Item("StatePlata_PondereConstructiiAnAnt") = ponderConstructiiAnAnt
                    Else

                        drsel.Item("StatePlata_PondereConstructiiAnAnt") = 0
                    End If
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Every three minutes, builds a seldaza.valloch with this window and a new INFO and stores
    ''' that INFO in ISS.INFO. Exceptions are thrown again. The form closes when ist.CkRagnar
    ''' returns False.
    ''' </summary>
    Private Sub time_t(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles time.Tick
        Try
            Dim theInfo As New INFO()
            Dim chlNew As New seldaza.valloch(Me.Handle, Me, True, Nothing, theInfo)
            ISS.INFO = theInfo
        Catch ex As Exception
            Throw ex
        End Try

        If Not ist.CkRagnar Then Me.Close()

    End Sub

    Private Sub ManualDeUtilizareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ManualDeUtilizareToolStripMenuItem.Click
        Process.Start(Application.StartupPath & "\Referinte\Help\manual.pdf")
    End Sub

    Private Sub DespreProgramToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DespreProgramToolStripMenuItem.Click
        Dim frm As New AboutCALLARO
        frm.ShowDialog()
    End Sub

    Private Sub lblLicenta_Click(sender As Object, e As EventArgs) Handles lblLicenta.Click
        Dim frm As New AboutCALLARO
        frm.ShowDialog()
    End Sub

    Private Sub btnTaskAkert_MouseEnter(sender As Object, e As EventArgs) Handles btnTaskAkert.MouseEnter
        pboxTaskAlert.Visible = True
    End Sub

    Private Sub btnTaskAkert_MouseLeave(sender As Object, e As EventArgs) Handles btnTaskAkert.MouseLeave
        pboxTaskAlert.Visible = False
    End Sub

    Private Sub btnCopyNode_Click(sender As Object, e As EventArgs) Handles btnCopyNode.Click
        ' Keeps a reference, so a later paste copies the node as it is then.
        BufferNode = crrNode
    End Sub

    Private Sub btnAddFolder_Click(sender As Object, e As EventArgs) Handles btnAddFolder.Click
        NodAdd(True)
    End Sub

    Private Sub btnAddFisier_Click(sender As Object, e As EventArgs) Handles btnAddFisier.Click
        NodAdd(False)
    End Sub

    Private Sub btnEditNod_Click(sender As Object, e As EventArgs) Handles btnEditNod.Click
        trvCALLARO.LabelEdit = True
        btnEditNod.Enabled = False
    End Sub

    Private Sub btnDeleteNod_Click(sender As Object, e As EventArgs) Handles btnDeleteNod.Click
        DelNod()
    End Sub

    Private Sub btnUpNod_Click(sender As Object, e As EventArgs) Handles btnUpNod.Click
        UpDownNodManual(True)
    End Sub

    Private Sub btnDownNod_Click(sender As Object, e As EventArgs) Handles btnDownNod.Click
        UpDownNodManual(False)
    End Sub


    Private Sub panGrids_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles panGrids.SplitterMoved
        ' Only an open pane's position is stored; this is the value nodeAferSelect restores.
        If Not panGrids.Panel2Collapsed Then My.Settings.panGrids = panGrids.SplitterDistance

    End Sub

    Private Sub btnRefresh_Click_1(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshTree()

    End Sub

    ''' <summary>
    ''' Pastes a clone of the copied node and its subtree under the selected node. CopyNode gives
    ''' every cloned node its own row, and one save writes them all. A copy must have been made
    ''' first.
    ''' </summary>
    Private Sub btnPasteNode_Click(sender As Object, e As EventArgs) Handles btnPasteNode.Click
        Dim nod As TreeNode = BufferNode.Clone
        crrNode.Nodes.Add(nod)

        CopyNode(nod)
        ist.UpdateDataTable(dtNoduri)
    End Sub

    ''' <summary>
    ''' Works top-down: a parent is handled before its children, so each child reads its parent's
    ''' replaced row and links to the copy. Each copy gets idp, a level one below its parent and an
    ''' empty Acces. IndexNod is kept from the original, and the toolbar items in the Tag list stay
    ''' shared with the original.
    ''' </summary>
    Private Sub CopyNode(ByVal nodCopy As TreeNode)
        Dim drNodeDuplicat As DataRow = nodCopy.Tag(0)
        Dim drNodeTata As DataRow = nodCopy.Parent.Tag(0)
        Dim drNodCopy As DataRow = ist.DuplicateDataRow(drNodeDuplicat)
        drNodCopy("idp") = drNodeTata("id")
        drNodCopy("LevelNod") = drNodeTata("LevelNod") + 1
        drNodCopy("Acces") = ""

        dtNoduri.Rows.Add(drNodCopy)

        ' The clone shares the original's Tag list and Name: the copy gets its own.
        nodCopy.Tag = New ArrayList(CType(nodCopy.Tag, ArrayList))
        nodCopy.Name = drNodCopy("Id").ToString
        nodCopy.Tag(0) = drNodCopy

        For Each nod As TreeNode In nodCopy.Nodes
            CopyNode(nod)
        Next

    End Sub

    Private Sub lblMesaj_Click(sender As Object, e As EventArgs) Handles lblMesaj.DoubleClick
        ' The "*" prefix marks the message as dismissed, so timeMain_Tick stops showing it until a
        ' new message without "*" is set.
        lblMesaj.Text = ""
        ISS.MesajEroare = "*" & ISS.MesajEroare
    End Sub

    Private Sub cmnPivot_Click(sender As Object, e As EventArgs) Handles cmnPivRename.Click, cmnPivColor.Click, cmnFont.Click
        ' Formatting is saved into the string first, then the pivot is rebuilt from it.
        FormatPivotTable(sender)
        SetTabelPivot()
    End Sub

    ''' <summary>
    ''' Deletes the temp folder under the user's local application data, with all its contents. Any
    ''' error, such as a file in use, is ignored.
    ''' </summary>
    Private Sub frmMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        'sterge folderul temp

        Try
            Dim strUserTemp As String = String.Join("\", { _
                                        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), _
                                        "temp"})
            If IO.Directory.Exists(strUserTemp) Then IO.Directory.Delete(strUserTemp, True)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub icgMain__CurrentRowChanged(ByRef dgvRow As System.Windows.Forms.DataGridViewRow) Handles icgMain._CurrentRowChanged
        ' Keeps the second grid on the main grid's current row, unless the grid is in setup mode,
        ' the second pane is hidden or the node has no secondPan.
        If Not icgMain.GridOnImplementare Then
            If Not panGrids.Panel2Collapsed AndAlso Not IsDBNull(crrNode.Tag(0)("secondPan")) Then SetSecondPanWhere(crrNode.Tag(0)("secondPan"), dgvRow)
        End If
    End Sub

    Private Sub icgSecondPan__DubluClick(ByVal drGrid As System.Data.DataRow, ByRef Cancel As Boolean) Handles icgSecondPan._DubluClick
        Dim ids As Integer = icgSecondPan.ispIdInterogare

        Select Case ids
            Case 649984
                '//Deschidere fisier atasat contract investitii
                ist.OpenFileFromSql("DocAtasate", icgSecondPan.CurrentDataRow("DocAtasate_Id"))

        End Select
    End Sub

    ''' <summary>
    ''' Restores the grid title from the selected node after each refresh.
    ''' </summary>
    Private Sub icgMain__Refreshed() Handles icgMain._Refreshed
        If IsNothing(crrNode) Then Exit Sub
        icgMain.DenumireTabel = crrNode.Text
    End Sub

    Private Sub panTree_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles panTree.SplitterMoved
        ' Each splitter move is saved, except the one SetTabelPivot makes itself, during which
        ' this handler is detached.
        If PivotTableString <> "" Then UpdatePivotTableString()

    End Sub

    ''' <summary>
    ''' Recolours the due-day cells of rows that have just come into view, because SetColorZileDoc
    ''' handles only displayed rows.
    ''' </summary>
    Private Sub Grid_Scroll(sender As Object, e As ScrollEventArgs) Handles Grid.Scroll
        Select Case icgMain.ispDenInterogare
            Case "Documente"
                SetColorZileDoc()
        End Select

    End Sub
End Class
