' Runs a two-chart scheduling form on the PlexityHide GTP Gantt control. The upper chart shows
' dtNave rows as level-1 nodes, with one level-2 child node per dtCatNavPosturi row of that node's
' IdCatNav. Both levels are bound to navGanttNaveTimeItems. Items with IdCatNavStare > 0 form a
' chain through IdPredecesor/IdSuccesor, and their child items (IdParentItem) on the post rows
' follow their edges. The lower chart lists members grouped by function; choosing one writes
' IdSalariat on a post item, and the RowChanged handler mirrors that into
' navGanttNavigatoriTimeItems. The shared flag suspendOnTimeItem_StartChange keeps programmatic
' row changes out of the drag handlers and the mirror.
Imports PlexityHide
Imports PlexityHide.GTP
Imports torvaTia

Public Class frmNavePontaj

#Region " P R O P R I   "
    ''' <summary>
    ''' Pixels per day for both date scalers: StopTime = StartTime + Width / zoom days, so a
    ''' 1000-pixel scaler at zoom 20 spans 50 days. The Ctrl+wheel handlers clamp it to
    ''' zoomMin..zoomMax.
    ''' </summary>
    Private zoom As Integer = 20
    Dim zoomMin As Integer = 7
    Dim zoomMax As Integer = 80
    ''' <summary>
    ''' crrTI_Nave is the item last selected in the upper chart and is read by the double-click
    ''' handler. crrRow_Nave, crrNode_Nave and crrCell are written only by
    ''' GridGanttNave_OnCellSelectChanged.
    ''' </summary>
    Dim crrTI_Nave As TimeItem
    Dim crrNode_Nave As GridNode
    Dim crrRow_Nave As GanttRow
    Dim crrCell As Cell
    ''' <summary>
    ''' Date under the mouse, truncated to midnight by the hover handler. Split uses it as the cut
    ''' point and the context menu uses it as its label.
    ''' </summary>
    Dim dMouse As DateTime
    Dim toolTip As ToolTip
    Dim ist As New torvaTia.IST_PUB.Utile
    Dim dvNoduri As DataView

    Private WithEvents dScalerNave As DateScaler
    Dim dtLinkSalariatiFunctii, dtCatNav, dtCatNavStari, dtCatNavLinkStarePost, dtCatNavPosturi, _
        dtGanttNaveTimeItemsLayout, dtGanttProperty, dtNave, dtFunctiiNavigatori As DataTable
    Dim dtGanttNaveNoduri As dsNave.navGanttNaveNoduriDataTable
    ''' <summary>
    ''' Declared WithEvents so dtGanttTimeItems_RowChanged is attached as soon as ini assigns the
    ''' typed table, before it is filled.
    ''' </summary>
    Private WithEvents dtGanttNaveTimeItems As dsNave.navGanttNaveTimeItemsDataTable
    Dim dtGanttNavigatoriTimeItems As dsNave.navGanttNavigatoriTimeItemsDataTable
    Private WithEvents GridGanttNave As Grid
    ''' <summary>
    ''' Starts True so changes made during binding and loading are ignored. BeforeMouseModeUse
    ''' clears it before a user drag. Code that adds rows sets it around the add, so
    ''' ResetStartStopItem_PostNave and the mirroring in dtGanttTimeItems_RowChanged skip those
    ''' rows.
    ''' </summary>
    Dim suspendOnTimeItem_StartChange As Boolean = True
    Dim MouseX, MouseY As Integer
    Dim showTT As Boolean
    ''' <summary>
    ''' Member Id picked by dropping the "titi" placeholder in the lower chart. It is 0 when the
    ''' drop lands on a function header row, and SetPostOcupat writes it only when it is above 0.
    ''' </summary>
    Public IdNavigator As Integer

#Region " G a n t t   N a v i g a t o r i "
    ''' <summary>
    ''' tiToFill is the upper-chart post item being staffed; SetNavigatori sets it, and
    ''' iniNavigatori and SetPostOcupat read it. tito collects every item bound in the lower chart.
    ''' </summary>
    Dim tiToFill As TimeItem
    Dim tito As New List(Of TimeItem)
    Dim dvNoduriNavigatori As DataView
    Private WithEvents dScalerNavigatori As DateScaler
    Private WithEvents GridGanttNavigatori As Grid
    Dim dtGanttNavigatoriNoduri As dsNave.navGanttNavigatoriNoduriDataTable
    Dim dtGanttNavigatoriPontaj As dsNave.navGanttNavigatoriTimeItemsDataTable
    Dim drNod As dsNave.navGanttNaveNoduriRow

    Dim dtFunctii, dtSalariati As DataTable

#End Region

    Dim dsNave As dsNave

    Dim LayoutList As New List(Of Object)
    ''' <summary>
    ''' Holds one layout per row of dtGanttNaveTimeItemsLayout, named by its IdCorespondent. Items
    ''' look up their layout with GetFromName(IdCatNavStare), so every state Id in use needs a
    ''' matching layout row.
    ''' </summary>
    Public TiLyStariNave As New TimeItemLayouts
    Dim TiLyPost, TiLyPostOcupat, TiLyPostAlocare As TimeItemLayout
    Dim TiTxtLy_Nave As TimeItemTextLayout
    Dim cellLayoutPosturi, cellLayoutNave, cellLayoutPosturiSelected, cellLayoutNaveSelected As CellLayout
    Dim cellLayoutNavigatori, cellLayoutPosturiNavigatori As CellLayout
    Dim TodayBrush As New SolidBrush(Color.Black)
    Dim calWeekLine As New Calendar
    Dim calWeekEntr As New CalendarEntry
#End Region

    ''' <summary>
    ''' Order matters. The catalog tables load before FillGanttNoduri reads dtNave, dtCatNav and
    ''' dtCatNavPosturi. FormatGantt creates the layouts and dScalerNave before SetGantt binds the
    ''' grid, because the DataBound handlers assign those layouts to each node and item.
    ''' </summary>
    Sub ini()
        GanttNave.RegisterRuntimeKey("", "")
        toolTip = New ToolTip
        dsNave = New dsNave
        GanttNave.ContextMenuStrip = Nothing
        dsNave.navGanttNaveTimeItems.Clear()
        dsNave.navGanttNaveNoduri.Clear()

        dtSalariati = ist.GetFilledTable("Salariat", "")
        dtLinkSalariatiFunctii = ist.GetFilledTable("navLinkSalariatiFunctii", "")
        dtCatNav = ist.GetFilledTable("navCatNav", "")
        dtCatNavStari = ist.GetFilledTable("navCatNavStari", "")
        dtCatNavLinkStarePost = ist.GetFilledTable("navLinkCatNavStareCatNavPost", "")
        dtCatNavPosturi = ist.GetFilledTable("navCatNavPosturi", "")
        dtGanttProperty = ist.GetFilledTable("navGanttProperty", "")

        dtGanttNaveNoduri = dsNave.navGanttNaveNoduri
        ' Assigning the WithEvents field attaches the RowChanged handler. Rows that FillTable adds
        ' next arrive as Add actions, and the handler does nothing for those.
        dtGanttNaveTimeItems = dsNave.navGanttNaveTimeItems
        dtGanttNavigatoriTimeItems = dsNave.navGanttNavigatoriTimeItems

        ist.FillTable(dtGanttNaveNoduri, "", True)
        ist.FillTable(dtGanttNaveTimeItems, "", True)
        ist.FillTable(dtGanttNavigatoriTimeItems, "", True)

        dtGanttNaveTimeItemsLayout = ist.GetFilledTable("navGanttNaveTimeItemsLayout", "")
        dtNave = ist.GetFilledTable("navNave", "")
        dtFunctiiNavigatori = ist.GetFilledTable("navxFunctiiNavigatori", "")

        FillGanttNoduri()
        FormatGantt()
        SetGantt()

        ' Replaces the span FormatGantt derived from zoom: one month back to three months ahead of
        ' today.
        dScalerNave.StartTime = Today.AddMonths(-1)
        dScalerNave.StopTime = Today.AddMonths(3)
    End Sub

#Region "Gant Nave"
    ''' <summary>
    ''' Maximizes the form, collapses the setup panel and configures the upper chart, its calendar
    ''' and its date scaler. It builds the state layouts from table rows and creates the free and
    ''' occupied post layouts, the node cell layouts with their selected variants, and the shared
    ''' caption layout. Every object goes into cmbObjects so PropBrowser can edit it at runtime.
    ''' </summary>
    Sub FormatGantt()
        Me.WindowState = FormWindowState.Maximized
        spcMain.Panel2Collapsed = True
        With GanttNave
            .BackColor = Color.White
            .Font = New Font("Calibri", 12)
            .DrawPyjamas = False
            .GridWidth = 300
            .VerticalLinesColor = Color.Black
            .TodayLine = False

            With calWeekLine
                With calWeekEntr
                    .Alpha = 10
                    .BrushKind = CalendarBrushKind.Hatch
                    .Color = Color.Red
                    .DrawInDateScaler = True
                    .DrawInTimeItemArea = True
                    .Start = #11/28/2019#
                    .Stop = #11/30/2019#
                    ' With a weekly Frequency, the two-day hatched entry repeats every seven days
                    ' across both the scale and the item area.
                    .Frequency = New TimeSpan(7, 0, 0, 0)
                End With
                .CalendarEntries.Add(calWeekEntr)
                .Name = "calWeekLine"
            End With
            GanttNave.Calendars.Add(calWeekLine)
            dScalerNave = GanttNave.DateScaler

            With dScalerNave
                .ScrollButtonsVisible = False
                .ResizeType = ResizingType.Proportional
                .StartTime = #1/1/2020#
                .StopTime = .StartTime.AddDays(.Width / zoom)

                .SpanTextColor = Color.Black
                .Font = New Font("Calibri", 12)
                .ScaleMarkerColor = Color.Gray
            End With

            Dim ty As TimeItemLayout
            For Each row As DataRow In dtGanttNaveTimeItemsLayout.Rows
                ty = New TimeItemLayout
                ty.Color = Color.FromArgb(CInt(row("Color")))
                ' This Name is the key GetFromName searches with IdCatNavStare in SetTimeItems and
                ' SetStareNava, so IdCorespondent must hold the state Id.
                ty.Name = row("IdCorespondent")
                ty.TimeItemStyle = CInt(row("Style"))
                ty.AllowMove = False
                ty.SnapStartTime = New TimeSpan(1, 0, 0, 0)
                ty.SnapStopTime = New TimeSpan(1, 0, 0, 0)
                TiLyStariNave.Add(ty)
                cmbObjects.Items.Add(ty)
            Next

            ' SetCMN tells free from occupied posts by object identity (Is TiLyPost), while the
            ' selection and double-click handlers test the Name "PostLiber". Renaming it or
            ' replacing the instance breaks one of the two checks.
            TiLyPost = New TimeItemLayout
            With TiLyPost
                .Color = Color.WhiteSmoke
                .TimeItemStyle = TimeItemStyle.Interval
                .AllowMove = False
                .SnapStartTime = New TimeSpan(1, 0, 0, 0)
                .SnapStopTime = New TimeSpan(1, 0, 0, 0)
                .AllowResizeWest = False
                .AllowResizeEast = False
                .FrameColor = Color.Black
                .Name = "PostLiber"
            End With

            TiLyPostOcupat = New TimeItemLayout
            With TiLyPostOcupat
                .Color = Color.Green
                .TimeItemStyle = TimeItemStyle.Interval
                .AllowMove = False
                .SnapStartTime = New TimeSpan(1, 0, 0, 0)
                .SnapStopTime = New TimeSpan(1, 0, 0, 0)
                .AllowResizeWest = False
                .AllowResizeEast = False
                .FrameColor = Color.Black
                .Name = "PostOcupat"
            End With

            With GanttNave.Grid
                .DrawPyjamas = False
                .BackColor = Color.White
                cellLayoutNave = New CellLayout
                cellLayoutPosturi = New CellLayout
                With cellLayoutNave
                    .Font = New Font("Calibri", 16, FontStyle.Bold)
                    .FontColor = Color.Blue
                    .FontColorSelected = Color.Blue
                    .LineBottom.Color = Color.Gray
                    .LineTop.Color = Color.Gray
                    .LineLeft.Color = Color.Gray
                    .LineRight.Color = Color.Gray
                    ' Selection does not recolor the cell. It is shown instead by swapping in the
                    ' black, 2-pixel bordered clones below.
                    .SelectedColor = .BackgroundColor
                    .MinHeight = 25
                    .Name = "cellLayoutNave"
                End With

                With cellLayoutPosturi
                    .Font = New Font("Calibri", 12, FontStyle.Regular)
                    .FontColor = Color.Black
                    .FontColorSelected = Color.Black
                    .SelectedColor = .BackgroundColor
                    .LineBottom.Color = Color.Gray
                    .LineTop.Color = Color.Gray
                    .LineLeft.Color = Color.Gray
                    .LineRight.Color = Color.Gray
                    .MinHeight = 25
                    .Name = "cellLayoutPosturi"
                End With

                ' The clones share the base fonts and colors. Their Names are what
                ' OnCellSelectChanged and OnBeforeFocusedCellChange switch on to swap layouts back
                ' and forth.
                cellLayoutNaveSelected = cellLayoutNave.Clone
                With cellLayoutNaveSelected
                    .LineBottom.Width = 2
                    .LineLeft.Width = 2
                    .LineRight.Width = 2
                    .LineTop.Width = 2
                    .LineBottom.Color = Color.Black
                    .LineLeft.Color = Color.Black
                    .LineRight.Color = Color.Black
                    .LineTop.Color = Color.Black
                    .Name = "cellLayoutNaveSelected"
                End With
                cellLayoutPosturiSelected = cellLayoutPosturi.Clone
                With cellLayoutPosturiSelected
                    .LineBottom.Width = 2
                    .LineLeft.Width = 2
                    .LineRight.Width = 2
                    .LineTop.Width = 2
                    .LineBottom.Color = Color.Black
                    .LineLeft.Color = Color.Black
                    .LineRight.Color = Color.Black
                    .LineTop.Color = Color.Black
                    .Name = "cellLayoutPosturiSelected"
                End With

                TiTxtLy_Nave = New TimeItemTextLayout
                With TiTxtLy_Nave
                    .VertAlign = StringAlignment.Near
                    .HorzAlign = StringAlignment.Center
                    .Font = New Font("Calibri", 12)
                    .Color = Color.Black
                End With

                cmbObjects.Items.AddRange({TodayBrush, GanttNave, calWeekLine, calWeekEntr, dScalerNave, TiLyPost, TiLyPostOcupat, cellLayoutNave, _
cellLayoutPosturi, cellLayoutNaveSelected, TiTxtLy_Nave})
            End With
        End With
    End Sub

    ''' <summary>
    ''' Upserts the node tree. Each dtNave row becomes a level-1 node with the same Id and a null
    ''' IdParent, captioned "&lt;catalog Denumire&gt;-&lt;own Denumire&gt;". For each post of its
    ''' IdCatNav, in NrOrdine order, a level-2 child is found by parent and IdCatNavPost or created
    ''' with a new Id. Rerunning refreshes captions, function and order without adding duplicates.
    ''' Any exception shows its message and stack trace, ends the loop, and skips the final
    ''' UpdateDataTable.
    ''' </summary>
    Sub FillGanttNoduri()
        Dim drGantt As DataRow
        Dim ida As Integer

        Try
            For Each drVes As DataRow In dtNave.Rows
                ida = drVes("Id")

                If dtGanttNaveNoduri.Rows.Find(ida) Is Nothing Then
                    drGantt = dtGanttNaveNoduri.NewRow
                    drGantt("Id") = ida
                    drGantt("IdParent") = DBNull.Value
                    drGantt("Nivel") = 1
                    dtGanttNaveNoduri.Rows.Add(drGantt)
                Else
                    drGantt = dtGanttNaveNoduri.Rows.Find(ida)
                End If
                ' Rows.Find needs dtCatNav keyed on Id. A missing catalog row makes the indexer
                ' throw, which lands in the Catch.
                drGantt("Denumire") = dtCatNav.Rows.Find(drVes("IdCatNav"))("Denumire") & "-" & drVes("Denumire")
                drGantt("IdCatNav") = drVes("IdCatNav")

                Dim drPost() As DataRow = dtCatNavPosturi.Select("IdCatNav=" & drVes("IdCatNav"), "NrOrdine ASC")
                For Each drPost1 As DataRow In drPost
                    Dim idcp As Integer = drPost1("Id")
                    ' Matching on both parent and post Id lets one post Id appear under several
                    ' level-1 nodes, each with its own child node.
                    Dim gfc() = dtGanttNaveNoduri.Select("IdParent=" & ida & " AND IdCatNavPost = " & idcp, "")
                    If gfc.Count = 0 Then
                        drGantt = dtGanttNaveNoduri.NewRow
                        drGantt("Id") = ist.GetNewId("dtGanttNoduri")
                        drGantt("IdParent") = ida
                        drGantt("IdCatNavPost") = drPost1("Id")
                        drGantt("Nivel") = 2
                        dtGanttNaveNoduri.Rows.Add(drGantt)

                        ' SalvareDtsGantt pushes only the two item tables. The node table is
                        ' written once, by UpdateDataTable after the loop.
                        SalvareDtsGantt()
                    Else
                        drGantt = gfc(0)
                    End If
                    ' Rewritten on every run, for new and existing nodes alike, so changes in
                    ' dtCatNavPosturi reach existing nodes.
                    drGantt("IdFunctieNavigator") = drPost1("IdFunctieNavigator")
                    drGantt("Denumire") = drPost1("Post")
                    drGantt("NrOrdine") = drPost1("NrOrdine")
                Next
            Next
            ist.UpdateDataTable(dtGanttNaveNoduri)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Appends a state item to the selected level-1 node. With a post row selected, it climbs to
    ''' that row's parent. The new item starts where the node's latest item (highest DataStop)
    ''' stops, inherits its IdCatNavStare, and links to it both ways. With no items yet, it takes
    ''' the first catalog state by NrOrd and starts today. Example: the latest item stops on day D,
    ''' so the new one covers D to D+15.
    ''' </summary>
    Sub AddTimeItem_StareNava()
        If GanttNave.Grid.GridStructure.SelectedCells.Count = 0 Then
            MsgBox("Selectați un nod", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim gn As GridNode = GanttNave.Grid.GridStructure.SelectedCells(0).node

        Dim drN As DataRow = gn.ListItemWhenDataBound.row

        ' Nivel 2 marks a post node, so state items are always created on the level-1 row.
        If drN("Nivel") = 2 Then
            gn = gn.ParentNode
            drN = gn.ListItemWhenDataBound.row
        End If

        Dim drTiP = dtGanttNaveTimeItems.NewRow
        drTiP("Id") = ist.GetNewId("navGanttTime")
        drTiP("IdNod") = drN("Id")
        drTiP("IdParentItem") = 0
        drTiP("IdPredecesor") = 0
        drTiP("IdSuccesor") = 0
        drTiP("Denumire") = " "

        Dim ds As Date

        Dim idc As Integer

        Dim drL() = dtGanttNaveTimeItems.Select("IdNod=" & drN("Id"), "DataStop DESC")
        If drL.Count > 0 Then
            idc = drL(0)("IdCatNavStare")
            ds = drL(0)("DataStop")
            drTiP("IdPredecesor") = drL(0)("Id")
            drL(0)("IdSuccesor") = drTiP("Id")
        Else
            ' Needs at least one dtCatNavStari row for this IdCatNav; with none, the (0) index
            ' raises an exception before any row is added.
            idc = dtCatNavStari.Select("IdCatNav=" & drN("IdCatNav"), "NrOrd")(0)("Id")
            ds = Today
        End If
        drTiP("DataStart") = ds
        drTiP("DataStop") = ds.AddDays(15)
        drTiP("IdCatNavStare") = idc
        drTiP("IdSalariat") = 0

        ' Holds the flag through the add and the post-item creation so binding and sub-item adds
        ' are not treated as user drags or mirrored.
        suspendOnTimeItem_StartChange = True
        dtGanttNaveTimeItems.Rows.Add(drTiP)

        ' Binding has already turned the new row into a TimeItem. It is found by its start date,
        ' then SetSubItem_PostNave creates the child items on the post rows for that state.
        Dim ti = GetTimeItemOfNode_FromData(gn, ds)

        If Not ti Is Nothing Then
            SetSubItem_PostNave(ti, ds, ds.AddDays(15), StartStop.DataStart)
            ti.PerformLinkActions()
        End If

        suspendOnTimeItem_StartChange = False
    End Sub

    ''' <summary>
    ''' Runs when the user drags an item's start or stop. After validation, a top-level item
    ''' (IdParentItem 0) pushes the new edge onto its neighbor so the chain stays contiguous: a new
    ''' start becomes the predecessor's DataStop, and a new stop becomes the successor's DataStart.
    ''' The child items are then moved. Because the caller passes a property ByRef, VB copies
    ''' newDate back into it, so a rejected drag hands the old value back to the event.
    ''' </summary>
    Private Sub ResetStartStopItem_PostNave(ti As TimeItem, SS As StartStop, ByRef newDate As Date)
        If suspendOnTimeItem_StartChange Then Exit Sub
        If Not ValidareResetStartStop_PostNave(ti, SS, newDate) Then Exit Sub

        If SS = StartStop.DataStart Then
            If ti.UserReference("IdParentItem") = 0 Then
                Dim idPre As Integer = ti.UserReference("IdPredecesor")
                Dim idSuc As Integer = ti.UserReference("IdSuccesor")
                If idPre > 0 Then
                    dtGanttNaveTimeItems.Rows.Find(idPre)("DataStop") = newDate
                End If
            End If

            ' The year-1000 Date is the "keep current" sentinel. SetSubItem_PostNave swaps it for
            ' the item's own Stop (or Start below), so only the dragged edge is pushed to the
            ' children.
            SetSubItem_PostNave(ti, newDate, New Date(1000, 1, 1), SS)
        ElseIf SS = StartStop.DataStop Then
            If ti.UserReference("IdParentItem") = 0 Then
                Dim idPre As Integer = ti.UserReference("IdPredecesor")
                Dim idSuc As Integer = ti.UserReference("IdSuccesor")
                If idSuc > 0 Then
                    dtGanttNaveTimeItems.Rows.Find(idSuc)("DataStart") = newDate
                End If
            End If
            SetSubItem_PostNave(ti, New Date(1000, 1, 1), newDate, SS)
        End If
    End Sub

    ''' <summary>
    ''' Child items (IdParentItem &gt; 0) always pass. For a new start: it must be after the
    ''' predecessor's start and after the start of each of the predecessor's children, and before
    ''' the stop of each own child. A new stop mirrors this against the successor and the own
    ''' children's starts. Comparisons are strict: with the predecessor starting on day 10, day 10
    ''' is rejected and day 11 passes. A rejection restores newDate to the item's current edge.
    ''' </summary>
    Private Function ValidareResetStartStop_PostNave(ti As TimeItem, sS As StartStop, ByRef newDate As Date) As Boolean
        If ti.UserReference("IdParentItem") > 0 Then
            Return True
        End If

        If sS = StartStop.DataStart Then
            If dtGanttNaveTimeItems.Rows.Find(ti.UserReference("IdPredecesor")) IsNot Nothing Then
                Dim ds As Date = dtGanttNaveTimeItems.Rows.Find(ti.UserReference("IdPredecesor"))("DataStart")

                If newDate <= ds Then
                    newDate = ti.Start
                    MsgBox("Data inițială a succesorului nu poate fi mai mică decât data initială a predecesorului")
                    Return False
                End If

                ' Moving this start also moves the predecessor's stop, so each of the
                ' predecessor's children must still begin before it.
                Dim drgt() = dtGanttNaveTimeItems.Select("IdParentItem=" & ti.UserReference("IdPredecesor"))
                For Each drg As DataRow In drgt
                    If newDate <= drg("DataStart") Then
                        newDate = ti.Start
                        MsgBox("Data initiala a stării navei nu poate fi mai mică decât data inițială a unui post al stării predecesoare")
                        Return False
                    End If
                Next
            End If

            ' Each own child must still stop after the new start; otherwise it would be left with
            ' its stop before its start.
            Dim drgt1() = dtGanttNaveTimeItems.Select("IdParentItem=" & ti.UserReference("Id"))
            For Each drg As DataRow In drgt1
                If newDate >= drg("DataStop") Then
                    newDate = ti.Start
                    MsgBox("Data inițială a stării navei nu poate fi mai mare decât data finală a unui post")
                    Return False
                End If
            Next
        Else
            If dtGanttNaveTimeItems.Rows.Find(ti.UserReference("IdSuccesor")) IsNot Nothing Then
                Dim ds As Date = dtGanttNaveTimeItems.Rows.Find(ti.UserReference("IdSuccesor"))("DataStop")

                If newDate >= ds Then
                    newDate = ti.Stop
                    MsgBox("Data finală a predecesorului nu poate fi mai mare decât data finală a succesorului")
                    Return False
                End If

                ' Moving this stop also moves the successor's start, so each of the successor's
                ' children must still end after it.
                Dim drgt() = dtGanttNaveTimeItems.Select("IdParentItem=" & ti.UserReference("IdSuccesor"))
                For Each drg As DataRow In drgt
                    If newDate >= drg("DataStop") Then
                        newDate = ti.Stop
                        MsgBox("Data finală a stării navei nu poate fi mai mare decât data finală a unui post al stării succesoare")
                        Return False
                    End If
                Next
            End If

            Dim drgt1() = dtGanttNaveTimeItems.Select("IdParentItem=" & ti.UserReference("Id"))
            For Each drg As DataRow In drgt1
                If newDate <= drg("DataStart") Then
                    newDate = ti.Stop
                    MsgBox("Data finală a stării navei nu poate fi mai mică decât data inițială a unui post")
                    Return False
                End If
            Next
        End If

        Return True
    End Function

    ''' <summary>
    ''' Makes the child items of a state item match dtCatNavLinkStarePost for each post row under
    ''' the same level-1 node. Unlinked posts lose all their children for this state. A linked post
    ''' with children gets only the edge named by SS moved: the earliest child's start or the latest
    ''' child's stop, so inner Split pieces stay where they are. A linked post with none gets one
    ''' free item (IdCatNavStare 0, IdSalariat 0) covering dataStart..dataStop. Called for a child
    ''' item, it exits at once.
    ''' </summary>
    Private Sub SetSubItem_PostNave(tiStareNava As TimeItem, Optional dataStart As Date = #1/1/1000#, Optional dataStop As Date = #1/1/1000#, _
                                     Optional SS As StartStop = StartStop.DataStart)
        If dataStart.Year = 1000 Then dataStart = tiStareNava.Start
        If dataStop.Year = 1000 Then dataStop = tiStareNava.Stop

        Dim gnStareNave As GridNode = tiStareNava.GanttRow.GridNode
        Dim drTiStareNave As DataRow = dtGanttNaveTimeItems.Rows.Find(tiStareNava.Identity)

        If drTiStareNave("IdParentItem") > 0 Then Exit Sub

        For Each gnPost As GridNode In gnStareNave.SubNodes
            Dim drPost = gnPost.ListItemWhenDataBound.row

            ' The link counts only when exactly one row matches with a non-null, non-zero Valoare.
            ' Two matching rows give a count of 2, and the post is then treated as unlinked.
            Dim bLinkStarePost As Boolean = (dtCatNavLinkStarePost.Select("IdCatNavStare=" & drTiStareNave("IdCatNavStare") & " AND IdCatNavPost=" _
            & drPost("IdCatNavPost") & " AND  Valoare IS NOT NULL and Valoare <>0").Count = 1)

            ' Sorting by DataStart puts the earliest Split piece at index 0 and the latest at the
            ' end, which the edge updates below depend on.
            Dim drs() = dtGanttNaveTimeItems.Select("IdNod=" & drPost("Id") & " AND IdParentItem=" & drTiStareNave("Id"), "DataStart ASC")

            If Not bLinkStarePost Then
                If drs.Count > 0 Then
                    ' Each Delete raises RowDeleting, which removes the matching mirror row in the
                    ' navigator table.
                    For i = drs.Count - 1 To 0 Step -1
                        drs(i).Delete()
                    Next
                End If
            Else
                If drs.Count > 0 Then
                    ' SetStareNava calls with the default SS, so a state change moves only the
                    ' first child's start here.
                    If SS = StartStop.DataStart Then drs(0)("DataStart") = dataStart
                    If SS = StartStop.DataStop Then drs(drs.Count - 1)("DataStop") = dataStop
                Else
                    Dim drgt = dtGanttNaveTimeItems.NewRow
                    drgt("Id") = ist.GetNewId("navGanttTime")
                    drgt("IdNod") = drPost("Id")
                    drgt("IdParentItem") = drTiStareNave("Id")
                    drgt("Denumire") = " "
                    drgt("IdCatNavStare") = 0

                    drgt("IdSalariat") = 0
                    drgt("DataStart") = dataStart
                    drgt("DataStop") = dataStop

                    suspendOnTimeItem_StartChange = True
                    dtGanttNaveTimeItems.Rows.Add(drgt)
                    SalvareDtsGantt()
                    suspendOnTimeItem_StartChange = False
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies a state chosen from the context menu. It writes the new IdCatNavStare to the bound
    ''' row, swaps the layout and caption, then reruns SetSubItem_PostNave with the item's own
    ''' dates. That removes children of posts no longer linked and creates children for newly linked
    ''' ones.
    ''' </summary>
    Private Sub SetStareNava(tiStareNava As TimeItem, drStare As DataRow)
        CType(tiStareNava.UserReference, DataRow)("IdCatNavStare") = drStare("Id")
        tiStareNava.TimeItemLayout = TiLyStariNave.GetFromName(drStare("Id"))

        SetTextTimeItem(tiStareNava, dtCatNavStari.Rows.Find(tiStareNava.UserReference("IdCatNavStare"))("Denumire"), TiTxtLy_Nave)
        SetSubItem_PostNave(tiStareNava)
    End Sub

    ''' <summary>
    ''' Rebuilds cmnTItem for the item about to be clicked. A state item gets one entry per catalog
    ''' state of its node's IdCatNav, in NrOrd order, each tagged with the item and the state row. A
    ''' post item gets a dMouse date label and a separator, then entries chosen by layout: free
    ''' posts get add, Split and undo-split; occupied posts get remove. cmnPosturi_Click dispatches
    ''' on these captions, so the texts must match there.
    ''' </summary>
    Private Sub SetCMN(e As TimeItemEventArgs)
        If Not e.TimeItem Is Nothing Then
            cmnTItem.Items.Clear()

            Dim drNavaStare = dtGanttNaveTimeItems.Rows.Find(e.TimeItem.Identity)
            Dim drNava As DataRow = e.TimeItem.GanttRow.GridNode.UserReference
            If drNavaStare("IdCatNavStare") > 0 Then
                Dim idNod As Integer = drNavaStare("IdNod")
                Dim idCatNav As Integer = dtGanttNaveNoduri.Rows.Find(idNod)("IdCatNav")

                For Each drs As DataRow In dtCatNavStari.Select("IdCatNav=" & idCatNav, "NrOrd")
                    Dim t As New ToolStripMenuItem(drs("Simbol").ToString)
                    t.Tag = New Object() {e.TimeItem, drs}
                    cmnTItem.Items.Add(t)

                    AddHandler t.Click, AddressOf cmnTimeItems_Click
                Next
            Else
                ' dMouse comes from the last hover event, so the label shows the day under the
                ' cursor, not the item's start.
                Dim L0 As New ToolStripLabel(ist.GetDataText(dMouse, True))
                cmnTItem.Items.Add(L0)

                Dim sep1 As New ToolStripSeparator
                cmnTItem.Items.Add(sep1)

                If e.TimeItem.TimeItemLayout Is TiLyPost Then
                    Dim t1 As New ToolStripMenuItem("Adaugă navigator")
                    t1.Tag = {e.TimeItem}
                    cmnTItem.Items.Add(t1)
                    AddHandler t1.Click, AddressOf cmnTimeItemsPosturi_Click

                    Dim t2 As New ToolStripMenuItem("Split")
                    t2.Tag = {e.TimeItem}
                    cmnTItem.Items.Add(t2)
                    AddHandler t2.Click, AddressOf cmnTimeItemsPosturi_Click

                    Dim t3 As New ToolStripMenuItem("Anulare split")
                    t3.Tag = {e.TimeItem}
                    cmnTItem.Items.Add(t3)
                    AddHandler t3.Click, AddressOf cmnTimeItemsPosturi_Click
                ElseIf e.TimeItem.TimeItemLayout Is TiLyPostOcupat Then
                    Dim t1 As New ToolStripMenuItem("Elimină navigator")
                    t1.Tag = {e.TimeItem}
                    cmnTItem.Items.Add(t1)
                    AddHandler t1.Click, AddressOf cmnTimeItemsPosturi_Click
                End If
            End If
            ' The menu is attached only here. TimeItem_AreaMouseUp detaches it, so it belongs to
            ' one click at a time.
            Me.GanttNave.ContextMenuStrip = cmnTItem
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the clicked menu text, with the item in Tag(0). Split copies every column into
    ''' a new row with a fresh Id, starts the copy at dMouse, ends the original there, and links the
    ''' two through IdPredecesor/IdSuccesor. For example, an item spanning days 1..10 cut on day 4
    ''' becomes 1..4 and 4..10, and the copy has IdSalariat 0. A cursor on or outside either edge is
    ''' refused.
    ''' </summary>
    Private Sub cmnPosturi_Click(sender As Object)
        Dim ti As TimeItem = sender.tag(0)

        Dim shortkey = sender.text
        If shortkey = "Split" Then
            'Split ti
            Dim newTI, ti1 As DataRow
            ti1 = ti.UserReference
            newTI = dtGanttNaveTimeItems.NewRow

            If dMouse <= ti1("DataStart") Or dMouse >= ti1("DataStop") Then
                MsgBox("Interval prea scurt!")
                Exit Sub
            End If

            For Each dc As DataColumn In dtGanttNaveTimeItems.Columns
                If dc.ColumnName = "Id" Then
                    newTI(dc.ColumnName) = ist.GetNewId("navGanttNaveTimeItems")
                Else
                    newTI(dc.ColumnName) = ti1(dc.ColumnName)
                End If
            Next
            newTI("DataStart") = dMouse
            newTI("IdPredecesor") = ti1("Id")
            ti1("IdSuccesor") = newTI("Id")
            newTI("IdSalariat") = 0

            ' With the flag set, the shortened original and the added copy are kept out of the
            ' drag handlers and the mirror.
            suspendOnTimeItem_StartChange = True
            ti1("DataStop") = dMouse
            dtGanttNaveTimeItems.Rows.Add(newTI)
            SalvareDtsGantt()
            suspendOnTimeItem_StartChange = False
        ElseIf shortkey = "Anulare split" Then
            'Merge ti
            suspendOnTimeItem_StartChange = True
            Dim ti1 As DataRow = ti.UserReference
            Dim ds As Date = ti1("DataStop")
            ' Merge finds the post's sibling piece whose start equals this piece's stop, which is how
            ' Split leaves them.
            Dim dr() = dtGanttNaveTimeItems.Select("IdNod=" & ti1("IdNod") & " AND IdParentItem=" & ti1("IdParentItem") & " AND DataStart='" & ist.GetDateForSQL(ds) & "'")
            If dr.Count = 0 Then
                MsgBox("Nu există succesor")
                Exit Sub
            End If
            ' The sibling is deleted first, then the original takes over its stop, so the two
            ' pieces merge back into one span.
            Dim ti2 As DataRow = dr(0)
            Dim ds1 As Date = ti2("DataStop")
            ti2.Delete()
            ti1("DataStop") = ds1
            suspendOnTimeItem_StartChange = False
        ElseIf shortkey = "Elimină navigator" Then
            ' With the flag clear, setting IdSalariat to 0 makes RowChanged delete this item's
            ' mirror row. The lower chart then reopens with the post as the fill target.
            ti.UserReference("IdSalariat") = 0
            ti.TimeItemLayout = TiLyPost
            DelTextTimeItem(ti)
            SetNavigatori(ti)
        End If
    End Sub
#Region " S E T "
    ''' <summary>
    ''' Adds one tree column per node-table column, with only Denumire visible. The root view keeps
    ''' only rows with a null IdParent, so the roots are the level-1 nodes; SetTreeNodes supplies
    ''' the children through the relation. Selecting RootNodes(0) needs at least one dtNave row.
    ''' </summary>
    Sub SetGantt()
        GridGanttNave = GanttNave.Grid
        For Each dc As DataColumn In dtGanttNaveNoduri.Columns
            Dim gc As New GridColumn
            gc.Hide = Not dc.ColumnName = "Denumire"
            gc.DataSourceColumn = dc.ColumnName
            gc.Title = dc.ColumnName
            gc.ReadOnly = True
            gc.Width = 200
            gc.Tree = True
            GridGanttNave.Columns.Add(gc)
        Next

        dvNoduri = New DataView(dtGanttNaveNoduri)
        dvNoduri.RowFilter = "IdParent is null"
        GanttNave.GridProperties.RootNodes_DataSource = dvNoduri

        Me.GridGanttNave.RootNodes(0).RowSelected = True
    End Sub

    ''' <summary>
    ''' Runs for each node as it binds. Children come from the LinkNoduriNave relation of dsNave.
    ''' Level-0 nodes get the bold layout, are expanded and are 50 pixels tall; deeper nodes get the
    ''' post layout. Layer 0 is bound to the node's LinkNodTimeItemNave child rows, with Id as
    ''' identity, so TimeItem.Identity equals the row Id. SetSubItem_PostNave and SetCMN rely on
    ''' that for Rows.Find.
    ''' </summary>
    Private Sub SetTreeNodes(gn As GridNode)
        gn.UserReference = dtGanttNaveNoduri.Rows.Find(gn.ListItemWhenDataBound("Id"))
        gn.SubNodes_DataSource = CType(gn.ListItemWhenDataBound, DataRowView).CreateChildView("LinkNoduriNave")
        If gn.SubLevel = 0 Then
            For Each gcn As GridColumn In GanttNave.Grid.Columns
                gn.GetCell(gcn.Index).Layout = cellLayoutNave
            Next
            gn.Expanded = True
            gn.UserRowHeight = 50
        Else
            For Each gcn As GridColumn In GanttNave.Grid.Columns
                gn.GetCell(gcn.Index).Layout = cellLayoutPosturi
            Next
        End If

        'add and bind layer for this node
        Dim layer = GanttRow.FromGridNode(gn).Layers.Item(0)
        layer.NameInDS_Identity = "Id"
        layer.NameInDS_Start = "DataStart"
        layer.NameInDS_Stop = "DataStop"

        layer.DataSource = gn.ListItemWhenDataBound.CreateChildView("LinkNodTimeItemNave")
    End Sub

    ''' <summary>
    ''' Select Case on True takes the first Case whose condition is True. The order is: a state
    ''' (IdCatNavStare &gt; 0) gets its catalog layout and name; an unstaffed post gets TiLyPost; a
    ''' staffed post gets TiLyPostOcupat and the member's Denumire from dtSalariati. A negative
    ''' IdCatNavStare or IdSalariat matches no case and keeps the default layout.
    ''' </summary>
    Private Sub SetTimeItems(ti As TimeItem)
        Dim tirow As dsNave.navGanttNaveTimeItemsRow = ti.ListItemWhenDataBound.row

        ti.UserReference = tirow

        Dim modAfisNavaScris As Boolean = True
        Select Case modAfisNavaScris
            Case tirow("IdCatNavStare") > 0
                ti.TimeItemLayout = TiLyStariNave.GetFromName(tirow("IdCatNavStare"))
                SetTextTimeItem(ti, dtCatNavStari.Rows.Find(ti.UserReference("IdCatNavStare"))("Denumire"), TiTxtLy_Nave)
            Case tirow("IdCatNavStare") = 0 And tirow("IdSalariat") = 0
                ti.TimeItemLayout = TiLyPost
            Case tirow("IdCatNavStare") = 0 And tirow("IdSalariat") > 0
                ti.TimeItemLayout = TiLyPostOcupat
                Dim idn As Integer = tirow("IdSalariat")
                Dim numeNav As String = dtSalariati.Rows.Find(idn)("Denumire")
                SetTextTimeItem(ti, numeNav, TiTxtLy_Nave)
        End Select
    End Sub
#End Region
    Private Sub DataBound_GridNode(GTPComponent As Object, e As EachListItemWhenDataBoundArgs) Handles GanttNave.OnEachListItemWhenDataBound_GridNode
        Dim gn As GridNode = e.GTPObject
        SetTreeNodes(gn)
    End Sub

    Private Sub DataBound_TimeItem(GTPComponent As Object, e As EachListItemWhenDataBoundArgs) Handles GanttNave.OnEachListItemWhenDataBound_TimeItem
        Dim ti As TimeItem = e.GTPObject
        SetTimeItems(ti)
    End Sub



    Private Sub frmTestGantt_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ini()
    End Sub

    Private Sub frmTestGantt_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        SalvareDtsGantt()
    End Sub

    ''' <summary>
    ''' Ctrl+wheel changes zoom by one per notch within zoomMin..zoomMax and recomputes StopTime.
    ''' Alt+wheel scrolls by one day. A plain wheel scrolls by CInt(200 / zoom) days: 10 at zoom 20,
    ''' and 2 at zoom 80, because CInt rounds 2.5 to the even value. The lower scaler follows if its
    ''' panel is open.
    ''' </summary>
    Private Sub dScalerNave_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dScalerNave.MouseWheel
        Dim Direction As Integer
        If e.Delta < 0 Then Direction = -1 Else Direction = 1
        If Control.ModifierKeys = Keys.Control Then
            zoom += Direction
            If zoom <= zoomMin Then zoom = zoomMin
            If zoom >= zoomMax Then zoom = zoomMax
            dScalerNave.StopTime = dScalerNave.StartTime.AddDays(dScalerNave.Width / zoom)
        ElseIf Control.ModifierKeys = Keys.Alt Then
            dScalerNave.AnimateScaleTransition(dScalerNave.StartTime.AddDays(Direction), dScalerNave.StopTime.AddDays(Direction), 10)
        Else
            dScalerNave.AnimateScaleTransition(dScalerNave.StartTime.AddDays(CInt(Direction * 200 / zoom)), dScalerNave.StopTime.AddDays(CInt(Direction * 200 / zoom)), 10)
        End If
        SincScaler(True)
    End Sub

    ''' <summary>
    ''' Cancels the control's own zoom gesture by keeping the current span, so the span changes only
    ''' through the handlers here.
    ''' </summary>
    Private Sub dScalerNave_OnBeforeScaleOrSpanChange(dateScaler As DateScaler, e As BeforeScaleOrSpanChangeArgs) Handles dScalerNave.OnBeforeScaleOrSpanChange
        If e.DateScalerChangeKind = DateScalerChangeKind.ScaleZoomInOut Then
            e.NewStartTime = dScalerNave.StartTime
            e.NewStopTime = dScalerNave.StopTime
        End If
    End Sub

    ''' <summary>
    ''' Recomputes StopTime on resize so the pixels-per-day ratio stays at zoom.
    ''' </summary>
    Private Sub dScalerNave_Resize(sender As Object, e As EventArgs) Handles dScalerNave.Resize
        dScalerNave.StopTime = dScalerNave.StartTime.AddDays(dScalerNave.Width / zoom)
    End Sub

    ''' <summary>
    ''' Copies the span in one direction, and only while the lower panel is visible.
    ''' </summary>
    Private Sub SincScaler(NaveToNavigatori As Boolean)
        If Not spcNaveNavigatori.Panel2Collapsed Then
            If NaveToNavigatori Then
                dScalerNavigatori.StartTime = dScalerNave.StartTime
                dScalerNavigatori.StopTime = dScalerNave.StopTime
            Else
                dScalerNave.StartTime = dScalerNavigatori.StartTime
                dScalerNave.StopTime = dScalerNavigatori.StopTime
            End If
        End If
    End Sub

    Private Sub btnAddStare_Click(sender As Object, e As EventArgs) Handles btnAddStare.Click
        AddTimeItem_StareNava()
    End Sub

    Private Sub btnSetup_Click(sender As Object, e As EventArgs) Handles btnSetup.Click
        spcMain.Panel2Collapsed = Not spcMain.Panel2Collapsed
    End Sub

    Private Sub btnSalvare_Click(sender As Object, e As EventArgs) Handles btnSalvare.Click
        SalvareDtsGantt()
    End Sub

    Private Sub btnPersonalGantt_Click(sender As Object, e As EventArgs) Handles btnPersonalGantt.Click
        Dim frm As New frmPersonalPontaj(dsNave, Nothing)
        frm.Show()
    End Sub

    Private Sub btnCollapseNodes_Click(sender As Object, e As EventArgs) Handles btnCollapseNodes.Click, btnExpandNodes.Click
        Select Case sender.name
            Case "btnCollapseNodes"
                GanttNave.Grid.RootNodes.ExpandAll(False)
            Case "btnExpandNodes"
                GanttNave.Grid.RootNodes.ExpandAll(True)
        End Select
    End Sub


    Private Sub cmnTimeItems_Click(sender As Object, e As EventArgs)
        SetStareNava(sender.tag(0), sender.tag(1))
    End Sub

    Private Sub cmnTimeItemsPosturi_Click(sender As Object, e As EventArgs)
        cmnPosturi_Click(sender)
    End Sub
    ''' <summary>
    ''' Each mouse action on an item first rebuilds the menu and clears the flag, so that drag's
    ''' start and stop changes reach ResetStartStopItem_PostNave and the mirror.
    ''' </summary>
    Private Sub BeforeMouseModeUse(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNave.OnTimeItem_OnBeforeMouseModeUse
        SetCMN(e)
        suspendOnTimeItem_StartChange = False
    End Sub
    Private Sub TimeItem_StartChange(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNave.OnTimeItem_StartChange
        ResetStartStopItem_PostNave(e.TimeItem, StartStop.DataStart, e.TimeItemPropertyChange_NewValue)
    End Sub

    Private Sub TimeItem_StopChange(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNave.OnTimeItem_StopChange
        ResetStartStopItem_PostNave(e.TimeItem, StartStop.DataStop, e.TimeItemPropertyChange_NewValue)
    End Sub

    ''' <summary>
    ''' dMouse keeps only the date part of the time under the cursor. While showTT is set, the
    ''' tooltip adds the days since the item's start, counted inclusively: a start on day 3 and the
    ''' cursor on day 7 gives 5.
    ''' </summary>
    Private Sub TimeItem_Hoover(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNave.OnTimeItem_Hoover
        MouseX = e.X
        MouseY = e.Y

        dMouse = GanttNave.DateScaler.PixelToTime(MouseX)
        dMouse = dMouse.AddHours(-dMouse.Hour)
        dMouse = dMouse.AddMinutes(-dMouse.Minute)
        dMouse = dMouse.AddSeconds(-dMouse.Second)

        If showTT AndAlso Not IsNothing(e.TimeItem) Then


            Dim ts As TimeSpan = dMouse.Subtract(e.TimeItem.Start)

            toolTip.SetToolTip(GanttNave.TimeItemArea, ist.GetDataText(dMouse, True) & "-" & ts.Days + 1 & " zile")
        End If
    End Sub

    ''' <summary>
    ''' A left press on an item replaces the tooltip and sets showTT, so hover keeps updating it
    ''' until mouse up. MouseX/MouseY come from the last hover event, not from this press.
    ''' </summary>
    Private Sub TimeItem_MouseDown(sender As Object, e As MouseEventArgs) Handles GanttNave.OnTimeItemAreaMouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Not GanttNave.TimeItemFromPoint(MouseX, MouseY) Is Nothing Then
                showTT = True
                If Not IsNothing(toolTip) Then toolTip.Dispose()
                toolTip = New ToolTip
                toolTip.SetToolTip(GanttNave.TimeItemArea, ist.GetDataText(dMouse, True))
            End If
        End If
    End Sub
    Private Sub TimeItem_AreaMouseUp(sender As Object, e As MouseEventArgs) Handles GanttNave.OnTimeItemAreaMouseUp
        Me.GanttNave.ContextMenuStrip = Nothing
        showTT = False
        toolTip.Dispose()
    End Sub

    ''' <summary>
    ''' A double-click on a free post opens the lower chart with that post as the fill target.
    ''' </summary>
    Private Sub OnTimeItemAreaDoubleClick(sender As Object, e As EventArgs) Handles GanttNave.OnTimeItemAreaDoubleClick
        If crrTI_Nave.TimeItemLayout.Name = "PostLiber" Then
            spcNaveNavigatori.Panel2Collapsed = False
            SetNavigatori(crrTI_Nave)
        End If

    End Sub

    ''' <summary>
    ''' Ignores a reselection of the same item. A free post refreshes the lower chart only if it is
    ''' already open; any other layout closes it. The grid row selection then moves to the item's
    ''' row when it differs from crrRow_Nave.
    ''' </summary>
    Private Sub OnTimeItem_SelectionChanged(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNave.OnTimeItem_SelectionChanged
        If (crrTI_Nave Is e.TimeItem) Then Exit Sub    'sare si peste schimbarile de rand daca selectia ramane aceeasi

        crrTI_Nave = e.TimeItem
        crrTI_Nave.TimeItemLayout.Shadow = False

        Select Case e.TimeItem.TimeItemLayout.Name
            Case "PostLiber"
                If Not spcNaveNavigatori.Panel2Collapsed Then SetNavigatori(e.TimeItem)
            Case Else
                spcNaveNavigatori.Panel2Collapsed = True
        End Select

        If Not IsNothing(crrRow_Nave) AndAlso Not crrRow_Nave Is e.TimeItem.GanttRow Then
            crrRow_Nave.GridNode.RowSelected = False
            e.TimeItem.GanttRow.GridNode.RowSelected = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors post intervals that have a crew member into the navigator table, under the same Id.
    ''' A change that sets IdSalariat creates or updates the mirror with the member as its node, and
    ''' clearing it deletes the mirror. Rows that are only added, or changed while the flag is set,
    ''' are not mirrored here; a deleted interval takes its mirror with it.
    ''' </summary>
    Private Sub dtGanttTimeItems_RowChanged(sender As Object, e As DataRowChangeEventArgs) Handles dtGanttNaveTimeItems.RowChanged, dtGanttNaveTimeItems.RowDeleting
        ' RowDeleting still passes while the flag is set, so mirrors follow deletions made by
        ' SetSubItem_PostNave and undo-split. Detached rows are skipped.
        If (suspendOnTimeItem_StartChange AndAlso e.Action <> DataRowAction.Delete) OrElse e.Row.RowState = DataRowState.Detached Then Exit Sub

        Dim id As Integer = e.Row("Id")
        Dim dr As DataRow = dtGanttNavigatoriTimeItems.Rows.Find(id)

        Select Case e.Action
            Case DataRowAction.Change
                If Not IsNothing(dr) Then
                    If e.Row("IdSalariat") > 0 Then
                        dr("IdNod") = e.Row("IdSalariat")
                        dr("DataStart") = e.Row("DataStart")
                        dr("DataStop") = e.Row("DataStop")
                    Else
                        dr.Delete()
                    End If
                Else
                    If Not e.Row("IdSalariat") > 0 Then Exit Sub
                    Dim drt As dsNave.navGanttNavigatoriTimeItemsRow = dtGanttNavigatoriTimeItems.NewRow
                    drt.Id = e.Row("Id")
                    drt.IdNod = e.Row("IdSalariat")
                    drt.IdTipPontaj = 0

                    ' The mirror's caption is the Denumire of the parent state item's level-1
                    ' node, looked up in dtNave. This requires the changed row to have an existing
                    ' IdParentItem.
                    Dim idNave As Integer = dtGanttNaveTimeItems.Rows.Find(e.Row("IdParentItem"))("IdNod")
                    drt("Denumire") = dtNave.Rows.Find(idNave)("Denumire")
                    drt("DataStart") = e.Row("DataStart")
                    drt("DataStop") = e.Row("DataStop")

                    dtGanttNavigatoriTimeItems.Rows.Add(drt)
                    SalvareDtsGantt()
                End If
            Case DataRowAction.Delete
                If Not IsNothing(dr) Then dr.Delete()
        End Select
    End Sub

    ''' <summary>
    ''' Paints on both the item area and the date scaler background. It frames the current row, then
    ''' fills one day-wide column at today with TodayBrush, its width taken from the pixel distance
    ''' between today and tomorrow (about 20 pixels at zoom 20). TodayBrush is listed in cmbObjects,
    ''' so its color can be edited live.
    ''' </summary>
    Private Sub GanttNave_OnTimeItemAreaPaintForeground(aOffscreenDraw As OffscreenDraw, e As OffscreenDrawArgs) Handles GanttNave.OnTimeItemAreaPaintBackground, GanttNave.OnDateScalerPaintBackground
        If Not IsNothing(crrNode_Nave) Then
            e.G.DrawRectangle(Pens.Black, crrRow_Nave.Rect)
        End If

        Dim p As New Point(GanttNave.DateScaler.TimeToPixel_double(Today), 0)
        Dim w As Integer = GanttNave.DateScaler.TimeToPixel_double(Today.AddDays(1)) - GanttNave.DateScaler.TimeToPixel_double(Today)
        Dim r = New Rectangle(p, New Size(w, GanttNave.Height))
        e.G.FillRectangle(TodayBrush, r)
    End Sub

    Private Sub GanttNave_OnDateScalerPaintForeground(aOffscreenDraw As OffscreenDraw, e As OffscreenDrawArgs) Handles GanttNave.OnDateScalerPaintForeground

    End Sub
    Private Sub GridGanttNave_Resize(sender As Object, e As EventArgs) Handles GridGanttNave.Resize
        If Not IsNothing(GridGanttNavigatori) Then GridGanttNavigatori.Width = GridGanttNave.Width

    End Sub

    ''' <summary>
    ''' Fires per cell, but acts only when the cell belongs to a different Gantt row. It stores the
    ''' row, cell and node, then swaps the cell's layout by Name to its selected variant.
    ''' OnBeforeFocusedCellChange swaps the previously focused cell back.
    ''' </summary>
    Private Sub GridGanttNave_OnCellSelectChanged(cell As Cell, cellSelectChanged As CellSelectChangedEventArgs) Handles GridGanttNave.OnCellSelectChanged
        If Not (PlexityHide.GTP.GanttRow.FromGridNode(cell.Node) Is crrRow_Nave) Then
            crrRow_Nave = PlexityHide.GTP.GanttRow.FromGridNode(cell.Node)
            crrCell = cell
            crrNode_Nave = cell.Node

            Select Case cell.Layout.Name
                Case "cellLayoutNave"
                    cell.Layout = cellLayoutNaveSelected
                Case "cellLayoutPosturi"
                    cell.Layout = cellLayoutPosturiSelected
            End Select
        End If
    End Sub

    Private Sub GridGanttNave_OnBeforeFocusedCellChange(grid As Grid, beforeFocusChange As BeforeFocusedCellChangeEventArgs) Handles GridGanttNave.OnBeforeFocusedCellChange
        Dim cell = beforeFocusChange.OldFocusedCell
        If Not IsNothing(cell) Then
            Select Case cell.Layout.Name
                Case "cellLayoutNaveSelected"
                    cell.Layout = cellLayoutNave
                Case "cellLayoutPosturiSelected"
                    cell.Layout = cellLayoutPosturi
            End Select
        End If
    End Sub
#End Region

#Region "Gant Navigatori"
    ''' <summary>
    ''' Rebuilt on every SetNavigatori call. It loads the member tree and the function combo,
    ''' formats and binds the lower chart, and sets its span from zoom. It preselects the function
    ''' of the target post node, which filters the tree through cmbFunctii_SelectedIndexChanged. It
    ''' then places the movable "titi" placeholder on the top row, spanning the target post item
    ''' minus two seconds at each end, and syncs the span from the upper chart.
    ''' </summary>
    Private Sub iniNavigatori()
        spcNaveNavigatori.Orientation = Orientation.Horizontal
        GanttNavigatori.RegisterRuntimeKey("", "")

        GanttNavigatori.DateScaler.StartTime = Today.AddMonths(-1)
        GanttNavigatori.DateScaler.StopTime = Today.AddMonths(1)

        GanttNavigatori.ContextMenuStrip = Nothing

        dtGanttNavigatoriNoduri = dsNave.navGanttNavigatoriNoduri
        dtGanttNavigatoriPontaj = dsNave.navGanttNavigatoriTimeItems

        FillGantNavigatoriNodes()
        FormatGanttNavogatori()
        SetGanttNavigatori()
        Me.ContextMenuStrip = Nothing

        dScalerNavigatori = GanttNavigatori.DateScaler
        dScalerNavigatori.ResizeType = ResizingType.Proportional
        dScalerNavigatori.StartTime = #1/1/2020#
        dScalerNavigatori.StopTime = GanttNavigatori.DateScaler.StartTime.AddDays(GanttNavigatori.DateScaler.Width / zoom)
        dtFunctii = ist.GetFilledTable("navxFunctiiNavigatori", "")
        dtSalariati = ist.GetFilledTable("Salariat", "")

        If Not IsNothing(tiToFill) Then
            drNod = tiToFill.GanttRow.GridNode.UserReference

            ' The combo holds Denumire strings, so assigning the matching string selects it and
            ' raises SelectedIndexChanged.
            cmbFunctii.SelectedItem = dtFunctii.Rows.Find(drNod("IdFunctieNavigator"))("Denumire")
        End If
        Dim myTI As New TimeItem
        Dim gnp As GridNode = GanttNavigatori.Grid.GridStructure.TopNode

        If Not IsNothing(gnp) Then
            myTI = PlexityHide.GTP.GanttRow.FromGridNode(gnp).Layers.Item(0).AddNewTimeItem
            myTI.Start = tiToFill.Start.AddSeconds(2)
            myTI.Stop = tiToFill.Stop.AddSeconds(-2)
            myTI.TimeItemLayout = TiLyPostAlocare
            myTI.Identity = "titi"
            SincScaler(True)
        End If
    End Sub

    Private Sub FormatGanttNavogatori()

        dScalerNavigatori = GanttNavigatori.DateScaler
        With dScalerNavigatori
            .ScrollButtonsVisible = False
            .ResizeType = ResizingType.Proportional
            .StartTime = #1/1/2020#
            .StopTime = .StartTime.AddDays(.Width / zoom)
            .SpanTextColor = Color.White
            .Font = New Font("Calibri", 12)
            .ScaleMarkerColor = Color.Gray
        End With
        Me.WindowState = FormWindowState.Maximized
        With GanttNavigatori
            .BackColor = Color.Black
            .Font = New Font("Calibri", 12)
            .DrawPyjamas = False
            .GridWidth = 200
            With .GridProperties
                .DrawPyjamas = False
                .BackColor = Color.Black
                .CellLayouts.Item(0).HeaderBackgroundColor = Color.Black
                .CellLayouts.Item(0).HeaderBackgroundGradiantColor = Color.Black
                .CellLayouts.Item(0).FontColor = Color.White
                .CellLayouts.Item(0).FontColorSelected = Color.White
            End With

            cellLayoutNavigatori = New CellLayout
            cellLayoutPosturiNavigatori = New CellLayout
            With cellLayoutNavigatori
                .Font = New Font("Calibri", 16, FontStyle.Bold)
                .FontColor = Color.LightBlue
                .FontColorSelected = Color.LightBlue
                .LineBottom.Color = Color.Gray
                .LineTop.Color = Color.Gray
                .LineLeft.Color = Color.Gray
                .LineRight.Color = Color.Gray
                .MinHeight = 25
            End With

            With cellLayoutPosturiNavigatori
                .Font = New Font("Calibri", 12, FontStyle.Regular)
                .FontColor = Color.Black
                .FontColorSelected = Color.White
                .LineBottom.Color = Color.Gray
                .LineTop.Color = Color.Gray
                .LineLeft.Color = Color.Gray
                .LineRight.Color = Color.Gray
                .MinHeight = 25
            End With
            TiLyPostAlocare = New TimeItemLayout
            With TiLyPostAlocare
                .Color = Color.GreenYellow
                .TimeItemStyle = TimeItemStyle.Interval
                .AllowMove = True
                .SnapStartTime = New TimeSpan(1, 0, 0, 0)
                .SnapStopTime = New TimeSpan(1, 0, 0, 0)
                .AllowResizeWest = False
                .AllowResizeEast = False
                .FrameColor = Color.Green
                .Name = "Interval"
            End With
        End With
    End Sub

    ''' <summary>
    ''' Rows come sorted by function order, then by member. A function header is added each time the
    ''' function Id differs from the previous row's, with the function id negated as its Id so that it
    ''' never equals a member's. Members already in the table are skipped.
    ''' </summary>
    Private Sub FillGantNavigatoriNodes()
        ' egal starts at 0, so the first row emits a header whenever its function Id is non-zero.
        Dim egal As Integer
        Dim tabelNoduri As DataTable
        Dim drLinkSalariatFunctie() As DataRow
        drLinkSalariatFunctie = New torvaTia.isInterog("navLinkSalariatiFunctii").ispDataTable.Select("", "navxFunctiiNavigatori_NrOrdine, navLinkSalariatiFunctii_IdSalariat")
        Dim drN As DataRow
        For Each drLinkNav As DataRow In drLinkSalariatFunctie
            Dim idp As Integer = drLinkNav("navLinkSalariatiFunctii_IdSalariat")
            Dim idf As Integer = drLinkNav("navLinkSalariatiFunctii_IdFunctie")
            Dim numeNavigator As String = drLinkNav("Salariat_Denumire")
            Dim numeFunctiuNavigator As String = drLinkNav("navxFunctiiNavigatori_Denumire")

            ' A member listed under several functions gets a node only under the first one in sort
            ' order; later rows find the Id and are skipped.
            If dtGanttNavigatoriNoduri.Rows.Find(idp) Is Nothing Then
                If idf <> egal Then
                    egal = idf
                    drN = dtGanttNavigatoriNoduri.NewRow
                    drN("Id") = -idf
                    drN("Denumire") = numeFunctiuNavigator
                    dtGanttNavigatoriNoduri.Rows.Add(drN)
                End If
                Dim drP As DataRow = dtGanttNavigatoriNoduri.NewRow
                drP("Id") = idp
                drP("IdParent") = -idf
                drP("Denumire") = numeNavigator
                dtGanttNavigatoriNoduri.Rows.Add(drP)
            End If
        Next

        tabelNoduri = ist.GetFilledTable("navxFunctiiNavigatori", "")

        cmbFunctii.Items.Add("Toate Funcțiile")
        For Each drF As DataRow In tabelNoduri.Rows
            cmbFunctii.Items.Add(drF("Denumire"))
        Next

        ' Detaching the handler while setting index 0 keeps the initial selection from changing
        ' the row filter.
        RemoveHandler cmbFunctii.SelectedIndexChanged, AddressOf cmbFunctii_SelectedIndexChanged
        cmbFunctii.SelectedIndex = 0
        AddHandler cmbFunctii.SelectedIndexChanged, AddressOf cmbFunctii_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Same column scheme as SetGantt. Here the null-IdParent roots are the negative-Id function
    ''' headers, and the members hang under them.
    ''' </summary>
    Sub SetGanttNavigatori()
        GridGanttNavigatori = GanttNavigatori.Grid
        For Each dc As DataColumn In dtGanttNavigatoriNoduri.Columns
            Dim gc As New GridColumn
            gc.Hide = Not dc.ColumnName = "Denumire"
            gc.DataSourceColumn = dc.ColumnName
            gc.Title = dc.ColumnName
            gc.ReadOnly = True
            gc.Width = 200
            gc.Tree = True
            GridGanttNavigatori.Columns.Add(gc)
        Next

        dvNoduriNavigatori = New DataView(dtGanttNavigatoriNoduri)
        dvNoduriNavigatori.RowFilter = "IdParent is null"
        GanttNavigatori.GridProperties.RootNodes_DataSource = dvNoduriNavigatori
        GridGanttNavigatori.Columns(0).ReadOnly = True

    End Sub

    ''' <summary>
    ''' Mirror rows carry IdNod = IdSalariat, which is the member node's Id. Binding layer 0 to
    ''' LinkNodTimeItemNavigatori therefore shows each staffed post on that member's row.
    ''' </summary>
    Private Sub SetTreeNodesNavigatori(Node As GridNode)
        Try
            Node.UserReference = dtGanttNavigatoriNoduri.Rows.Find(Node.ListItemWhenDataBound("Id"))
            Node.SubNodes_DataSource = CType(Node.ListItemWhenDataBound, DataRowView).CreateChildView("LinkNoduriNavigatori")
            If Node.SubLevel = 0 Then
                For Each gcn As GridColumn In GanttNavigatori.Grid.Columns
                    Node.GetCell(gcn.Index).Layout = cellLayoutNavigatori
                Next
                Node.Expanded = True
            Else
                For Each gcn As GridColumn In GanttNavigatori.Grid.Columns
                    Node.GetCell(gcn.Index).Layout = cellLayoutPosturiNavigatori
                Next
            End If

            'add and bind layer for this node
            Dim layer = GanttRow.FromGridNode(Node).Layers.Item(0)
            layer.NameInDS_Identity = "Id"
            layer.NameInDS_Start = "DataStart"
            layer.NameInDS_Stop = "DataStop"

            layer.DataSource = Node.ListItemWhenDataBound.CreateChildView("LinkNodTimeItemNavigatori")

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Captions each member item with its row's Denumire, which is the upper chart's level-1 name,
    ''' through the shared TiTxtLy_Nave layout. Rows with Id -1 get the allocation layout.
    ''' </summary>
    Private Sub SetTimeItemsNavigatori(ti As TimeItem)
        Try
            tito.Add(ti)
            Dim txl As dsNave.navGanttNavigatoriTimeItemsRow = ti.ListItemWhenDataBound.row
            SetTextTimeItem(ti, txl("Denumire"), TiTxtLy_Nave)
            If txl("Id") = -1 Then
                ti.TimeItemLayout = TiLyPostAlocare
            End If
            ti.UserReference = txl
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Matching the upper grid's width lines up the two time areas. GridGanttNave_Resize keeps the
    ''' widths equal afterwards.
    ''' </summary>
    Private Sub SetNavigatori(ti As TimeItem)
        spcNaveNavigatori.Panel2Collapsed = False
        tiToFill = ti
        iniNavigatori()
        GridGanttNavigatori.Width = GridGanttNave.Width
    End Sub

    ''' <summary>
    ''' Writing IdSalariat with the flag clear fires RowChanged, which creates or updates this
    ''' item's mirror row. The occupied caption appears when SetTimeItems next binds the item.
    ''' </summary>
    Private Sub SetPostOcupat()
        If IdNavigator > 0 Then
            tiToFill.UserReference("IdSalariat") = IdNavigator
            tiToFill.TimeItemLayout = TiLyPostOcupat
        End If
    End Sub

    Private Sub DataBound_GridNodeNavigatori(GTPComponent As Object, e As EachListItemWhenDataBoundArgs) Handles GanttNavigatori.OnEachListItemWhenDataBound_GridNode
        Dim gn As GridNode = e.GTPObject
        SetTreeNodesNavigatori(gn)
    End Sub

    Private Sub DataBound_TimeItemNavigatori(GTPComponent As Object, e As EachListItemWhenDataBoundArgs) Handles GanttNavigatori.OnEachListItemWhenDataBound_TimeItem
        Dim ti As TimeItem = e.GTPObject
        SetTimeItemsNavigatori(ti)
    End Sub

    Private Sub dScalerNavigatori_OnBeforeScaleOrSpanChange(dateScaler As DateScaler, e As BeforeScaleOrSpanChangeArgs) Handles dScalerNavigatori.OnBeforeScaleOrSpanChange
        If e.DateScalerChangeKind = DateScalerChangeKind.ScaleZoomInOut Then
            e.NewStartTime = dScalerNavigatori.StartTime
            e.NewStopTime = dScalerNavigatori.StopTime
        End If
    End Sub

    Private Sub dScalerNavigatori_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles dScalerNavigatori.MouseWheel
        Dim Direction As Integer
        If e.Delta < 0 Then Direction = -1 Else Direction = 1
        If Control.ModifierKeys = Keys.Control Then
            zoom += Direction
            If zoom <= zoomMin Then zoom = zoomMin
            If zoom >= zoomMax Then zoom = zoomMax
            dScalerNavigatori.StopTime = dScalerNavigatori.StartTime.AddDays(dScalerNavigatori.Width / zoom)
        ElseIf Control.ModifierKeys = Keys.Alt Then
            dScalerNavigatori.AnimateScaleTransition(dScalerNavigatori.StartTime.AddDays(Direction), dScalerNavigatori.StopTime.AddDays(Direction), 10)
        Else
            dScalerNavigatori.AnimateScaleTransition(dScalerNavigatori.StartTime.AddDays(CInt(Direction * 200 / zoom)), dScalerNavigatori.StopTime.AddDays(CInt(Direction * 200 / zoom)), 10)
        End If
        SincScaler(False)
    End Sub

    Private Sub dScalerNavigatori_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles dScalerNavigatori.Resize
        dScalerNavigatori.StopTime = dScalerNavigatori.StartTime.AddDays(dScalerNave.Width / zoom)
    End Sub

    Private Sub GridGanttNavigatori_Resize(sender As Object, e As EventArgs) Handles GridGanttNavigatori.Resize

    End Sub

    Private Sub GanttNavigatori_OnTimeItem_BeforeMove(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNavigatori.OnTimeItem_BeforeMove

    End Sub
    Private Sub GanttNavigatori_OnTimeItem_Move(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNavigatori.OnTimeItem_Move
        e.Allow = False
        e.TimeItem.GanttRow.GridNode.RowSelected = False
    End Sub

    ''' <summary>
    ''' Applies only to the placeholder. It is captioned with the row's first cell and that row is
    ''' selected. The focused node gives IdNavigator: 0 on a function header (IdParent null), the
    ''' member Id otherwise. A double-click then commits it through SetPostOcupat.
    ''' </summary>
    Private Sub GanttPersonal_OnTimeItem_AfterMove(aGantt As Gantt, e As TimeItemEventArgs) Handles GanttNavigatori.OnTimeItem_AfterMove
        If e.TimeItem.Identity = "titi" Then
            SetTextTimeItem(e.TimeItem, e.TimeItem.GanttRow.GridNode.CellValueAsString(0), TiTxtLy_Nave)
            e.TimeItem.GanttRow.GridNode.RowSelected = True
            If GridGanttNavigatori.FocusedCell.Node.ListItemWhenDataBound("IdParent") Is DBNull.Value Then
                IdNavigator = 0
            Else
                IdNavigator = GridGanttNavigatori.FocusedCell.Node.ListItemWhenDataBound("Id")
            End If
        End If
    End Sub

    Private Sub GanttNavigatori_OnTimeItemAreaDoubleClick(sender As Object, e As EventArgs) Handles GanttNavigatori.OnTimeItemAreaDoubleClick
        SetPostOcupat()
    End Sub

    ''' <summary>
    ''' "Toate Funcțiile" restores every header root. Otherwise the root view is narrowed to the
    ''' header whose Denumire matches, with single quotes doubled for RowFilter syntax, so a'b
    ''' becomes 'a''b'.
    ''' </summary>
    Private Sub cmbFunctii_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFunctii.SelectedIndexChanged
        If CType(sender, ToolStripComboBox).SelectedItem.ToString = "Toate Funcțiile" Then
            dvNoduriNavigatori.RowFilter = "IdParent is null"
            Exit Sub
        End If
        dvNoduriNavigatori.RowFilter = "Denumire = '" & CType(sender, ToolStripComboBox).SelectedItem.ToString.Replace("'", "''") & "'"
    End Sub
#End Region
    ''' <summary>
    ''' Pushes both item tables, but not the node table. It runs on close, from the save button, and
    ''' after the programmatic adds above.
    ''' </summary>
    Private Sub SalvareDtsGantt()
        ist.UpdateDataTable(dtGanttNaveTimeItems)
        ist.UpdateDataTable(dtGanttNavigatoriTimeItems)
    End Sub

    ''' <summary>
    ''' Builds a one-off text layout from the given values and hands it to the three-argument
    ''' overload.
    ''' </summary>
    Sub SetTextTimeItem(ti As TimeItem, text As String, color As Color, font As Font, HorizAlign As System.Drawing.StringAlignment, VertAlin As System.Drawing.StringAlignment)
        Dim tily = New TimeItemTextLayout
        tily.Color = color
        tily.Font = font
        tily.HorzAlign = HorizAlign
        tily.VertAlign = VertAlin

        SetTextTimeItem(ti, text, tily)
    End Sub

    ''' <summary>
    ''' Replaces all texts with a single one. Callers pass the shared TiTxtLy_Nave, so editing it in
    ''' PropBrowser restyles every caption that uses it.
    ''' </summary>
    Sub SetTextTimeItem(ti As TimeItem, text As String, txtLy As TimeItemTextLayout)
        ti.TimeItemTexts.Clear()
        ti.TimeItemTexts.Add(New TimeItemText)
        ti.TimeItemTexts(0).TimeItemTextLayout = txtLy
        ti.TimeItemTexts(0).Text = text
    End Sub

    Sub DelTextTimeItem(ti As TimeItem)
        ti.TimeItemTexts.Clear()
    End Sub

    ''' <summary>
    ''' Returns the first item in layer 0 whose Start equals dataStart exactly, or Nothing.
    ''' AddTimeItem_StareNava relies on the new state being the only item on its row that starts at
    ''' that date.
    ''' </summary>
    Private Function GetTimeItemOfNode_FromData(Node As GridNode, dataStart As Date) As TimeItem
        For Each ti As TimeItem In GanttRow.FromGridNode(Node).Layers.Item(0)
            If ti.Start = dataStart Then
                Return ti
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' PropBrowser edits the live object, so changes to layouts, scalers or brushes show on the
    ''' next repaint.
    ''' </summary>
    Private Sub cmbObjects_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbObjects.SelectedIndexChanged
        PropBrowser.SelectedObject = cmbObjects.SelectedItem
    End Sub



End Class
