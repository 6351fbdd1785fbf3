Imports System.Windows.Forms
Imports CALLARO
Imports PlexityHide.GTP
Imports torvaTia.IST_PUB
Imports Xunit

' The vessels module (db/14-nave.sql): the tug category with its states and posts, vessel 1
' "Delta 1", three employees each holding one crew function. Needs the SQL Server stand-in.
Public Class NaveTests
    Private ReadOnly ist As New Utile

    ''' <summary>frmConfigNave: a count typed in the post/state matrix is saved to the link table.</summary>
    <Fact>
    Public Sub ConfigurareNaveSalveazaMatriceaStarePost()
        Pornire.Porneste()
        Dim post As DataRow, idPost As Integer
        Using frm As New frmConfigNave
            frm.Show()
            Application.DoEvents()
            frm.icgNaveCat.Grid.CurrentCell = frm.icgNaveCat.Grid.Rows(0).Cells("navCatNav_Denumire")
            Application.DoEvents()
            ' One count column per state of the category, named by the state's Id.
            Assert.True(frm.icgEchipaj.dtGrid.Columns.Contains("12"))
            frm.icgEchipaj.SetEditare(True)
            frm.icgEchipaj.dtGrid.Select("navCatNavPosturi_Id=22")(0)("12") = 3
            frm.icgEchipaj.dtGrid.Select("navCatNavPosturi_Id=23")(0)("13") = 0
            frm.icgEchipaj.btnUpdate.PerformClick()
            ' A post added since the matrix was filled is saved with the count typed in its row.
            frm.icgEchipaj.btnAdd.PerformClick()
            post = frm.icgEchipaj.dtGrid.Rows.Find(frm.icgEchipaj.arrModifRows(0))
            post("navCatNavPosturi_Post") = "Bucatar"
            post("12") = 2
            idPost = post("navCatNavPosturi_Id")
            frm.icgEchipaj.btnUpdate.PerformClick()
            frm.Close()
        End Using
        Dim link = ist.GetFilledTable("navLinkCatNavStareCatNavPost", "IdCatNavPost IN (22, 23)")
        Assert.Equal(3, CInt(link.Select("IdCatNavStare=12 AND IdCatNavPost=22")(0)("Valoare")))
        ' A zero count is stored as no count: the post is not manned in that state.
        Assert.True(IsDBNull(link.Select("IdCatNavStare=13 AND IdCatNavPost=23")(0)("Valoare")))
        ' Reopened, the new post shows its count.
        Using frm As New frmConfigNave
            frm.Show()
            Application.DoEvents()
            frm.icgNaveCat.Grid.CurrentCell = frm.icgNaveCat.Grid.Rows(0).Cells("navCatNav_Denumire")
            Application.DoEvents()
            Assert.Equal(2, CInt(frm.icgEchipaj.dtGrid.Select("navCatNavPosturi_Id=" & idPost)(0)("12")))
            frm.Close()
        End Using
    End Sub

    ''' <summary>frmNavePontaj shown, a new state added to vessel 1 (its row selected).</summary>
    Private Shared Function GanttCuStareNoua(ByRef nava As GridNode) As frmNavePontaj
        Dim frm As New frmNavePontaj
        frm.Show()
        Application.DoEvents()
        nava = frm.GanttNave.Grid.RootNodes.First(Function(n) CInt(CType(n.ListItemWhenDataBound, DataRowView)("Id")) = 1)
        nava.RowSelected = True
        frm.AddTimeItem_StareNava()
        Return frm
    End Function

    ''' <summary>frmNavePontaj: a new state of vessel 1 follows its latest one, its manned posts get
    ''' intervals under it, and btnSalvare writes them.</summary>
    <Fact>
    Public Sub GanttNaveAdaugaStareCuPosturileEi()
        Pornire.Porneste()
        Dim inainte = ist.GetFilledTable("navGanttNaveTimeItems", "IdNod=1").Select("", "DataStop DESC")
        Dim start As Date = If(inainte.Length > 0, CDate(inainte(0)("DataStop")), Today)
        Using frm = GanttCuStareNoua(Nothing)
            frm.btnSalvare.PerformClick()
            frm.Close()
        End Using
        Dim stari = ist.GetFilledTable("navGanttNaveTimeItems", "IdNod=1").Select("", "DataStop DESC")
        Assert.Equal(inainte.Length + 1, stari.Length)
        Dim stare = stari(0)
        Assert.Equal(start, CDate(stare("DataStart")))
        Assert.Equal(start.AddDays(15), CDate(stare("DataStop")))
        ' The posts manned in that state (a non-zero count in the matrix) get one interval each.
        Dim posturi = ist.GetFilledTable("navGanttNaveTimeItems", "IdParentItem=" & stare("Id"))
        Dim manned = ist.GetFilledTable("navLinkCatNavStareCatNavPost", "IdCatNavStare=" & stare("IdCatNavStare") & " AND Valoare <> 0")
        Assert.Equal(manned.Rows.Count, posturi.Rows.Count)
    End Sub

    ''' <summary>frmNavePontaj, the posts of a new state of vessel 1, with the mouse: two posts split
    ''' on the same day and the split of one undone (the other keeps its two pieces); a double click on
    ''' a free post opens the navigators' chart with the post's function and its crew.</summary>
    <Fact>
    Public Sub GanttNavePosturiSplitSiNavigatori()
        Pornire.Porneste()
        Dim nava As GridNode = Nothing
        Using frm = GanttCuStareNoua(nava)
            Dim stare = ist.GetFilledTable("navGanttNaveTimeItems", "IdNod=1").Select("", "DataStop DESC")(0)
            Dim ziua = CDate(stare("DataStart")).AddDays(5)
            ' The chart scrolled to the state, the form moved onto the tests' X screen (640x480).
            frm.GanttNave.DateScaler.StartTime = ziua.AddDays(-7)
            frm.GanttNave.DateScaler.StopTime = ziua.AddDays(14)
            frm.Location = New Point(0, 0)
            Application.DoEvents()
            Dim piese = Function(post As GridNode) GanttRow.FromGridNode(post).Layers(0).Cast(Of TimeItem).
                Where(Function(t) CInt(t.UserReference("IdParentItem")) = CInt(stare("Id"))).OrderBy(Function(t) t.Start).ToList()
            Dim posturi = nava.SubNodes.Where(Function(p) piese(p).Count = 1).Take(2).ToList()
            ' The middle of a chart's row at noon of a day, on the screen.
            Dim mijloc = Function(g As Gantt, nod As GridNode, zi As Date)
                             Dim rand = GanttRow.FromGridNode(nod).Rect
                             Return g.TimeItemArea.PointToScreen(New Point(CInt(g.DateScaler.TimeToPixel_double(zi.AddHours(12))), rand.Y + rand.Height \ 2))
                         End Function
            Dim apasa = Sub(post As GridNode, zi As Date, pasi As String())
                            Dim punct = mijloc(frm.GanttNave, post, zi)
                            EvenimenteX({"mousemove " & punct.X & " " & punct.Y}.Concat(pasi).ToArray())
                        End Sub
            Dim meniu = Sub(post As GridNode, zi As Date, comanda As String)
                            ' The menu the right click shows.
                            apasa(post, zi, {"click 3"})
                            Assert.True(frm.cmnTItem.Visible)
                            frm.cmnTItem.Items.OfType(Of ToolStripMenuItem).First(Function(m) m.Text = comanda).PerformClick()
                        End Sub
            meniu(posturi(1), ziua, "Split")
            meniu(posturi(0), ziua, "Split")
            Assert.Equal(2, piese(posturi(0)).Count)
            meniu(posturi(0), ziua.AddDays(-2), "Anulare split")
            Assert.Single(piese(posturi(0)))
            Assert.Equal(2, piese(posturi(1)).Count)
            Dim coloane = frm.GanttNave.Grid.Columns.Count
            apasa(posturi(0), ziua, {"click --repeat 2 1"})
            Assert.False(frm.spcNaveNavigatori.Panel2Collapsed)
            ' Its columns are its own: the vessels' chart keeps those it had.
            Assert.Equal(coloane, frm.GanttNave.Grid.Columns.Count)
            Assert.NotEmpty(frm.GanttNavigatori.Grid.Columns)
            ' The post's function (the captain's post) with its crew member.
            Dim functie = frm.GanttNavigatori.Grid.RootNodes.Single()
            Assert.Equal("Capitan", functie.CellValueAsString(0))
            Assert.Equal("Ionescu Maria", functie.SubNodes.Single().CellValueAsString(0))
            ' The other post's second piece gets a navigator (its placeholder dragged onto the crew
            ' member's row, then a double click); its split undone, the piece goes and so does the
            ' navigator's interval.
            Dim piesa = CInt(piese(posturi(1))(1).UserReference("Id"))
            apasa(posturi(1), ziua.AddDays(2), {"click --repeat 2 1"})
            Dim nav = frm.GanttNavigatori
            Dim de = mijloc(nav, nav.Grid.RootNodes.Single(), ziua.AddDays(2)), la = mijloc(nav, nav.Grid.RootNodes.Single().SubNodes.Single(), ziua.AddDays(2))
            EvenimenteX("mousemove " & de.X & " " & de.Y, "mousedown 1", "mousemove " & la.X & " " & la.Y - 5, "mousemove " & la.X & " " & la.Y, "mouseup 1", "click --repeat 2 1")
            Assert.Single(ist.GetFilledTable("navGanttNavigatoriTimeItems", "Id=" & piesa).Rows)
            meniu(posturi(1), ziua.AddDays(-2), "Anulare split")
            frm.btnSalvare.PerformClick()
            Assert.Empty(ist.GetFilledTable("navGanttNavigatoriTimeItems", "Id=" & piesa).Rows)
            frm.Close()
        End Using
    End Sub

    ''' <summary>frmPersonalPontaj: the crew by function, each member with the vessels he serves on
    ''' (the functions' ids are the same numbers as their members').</summary>
    <Fact>
    Public Sub GanttPersonalArataEchipajulPeFunctii()
        Pornire.Porneste()
        Dim ds As New dsNave
        ist.FillTable(ds.navGanttNavigatoriTimeItems, "", True)
        ' Popa Andrei (employee 2, engineer) serves on Delta 1 for ten days.
        Dim ti = ds.navGanttNavigatoriTimeItems.NewRow
        ti("Id") = -2 : ti("IdNod") = 2 : ti("IdTipPontaj") = 0 : ti("Denumire") = "Delta 1"
        ti("DataStart") = Today : ti("DataStop") = Today.AddDays(10)
        ds.navGanttNavigatoriTimeItems.Rows.Add(ti)
        Using frm As New frmPersonalPontaj(ds, Nothing)
            frm.Show()
            Application.DoEvents()
            Dim functii = frm.GanttPersonal.Grid.RootNodes.Select(Function(n) n.CellValueAsString(0)).ToList()
            Assert.Equal({"Capitan", "Mecanic", "Marinar"}, functii)
            Dim mecanic = frm.GanttPersonal.Grid.RootNodes(1).SubNodes.Single()
            Assert.Equal("Popa Andrei", mecanic.CellValueAsString(0))
            Dim bara = GanttRow.FromGridNode(mecanic).Layers(0).Single()
            Assert.Equal("Delta 1", bara.TimeItemTexts(0).Text)
            Assert.Equal(Today.AddDays(10), bara.Stop)
            frm.Close()
        End Using
    End Sub

    ''' <summary>FrmNave, opened from the vessels grid as the main window does: the vessel's fields,
    ''' and its crew on the Echipaj tab; a vessel added afterwards gets its crew added there.</summary>
    <Fact>
    Public Sub FisaNaveiArataEchipajul()
        Pornire.Porneste()
        Using gazda As New Form, icgMain As New torvaTia.isGrid
            icgMain.Name = "icgMain"
            gazda.Controls.Add(icgMain)
            gazda.Show()
            icgMain.ispIdInterogare = 647249
            Application.DoEvents()
            Dim rand = icgMain.Grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Cells("navNave_Id").Value) = 1)
            icgMain.Grid.CurrentCell = rand.Cells("navNave_Denumire")
            Using frm As New FrmNave(icgMain.IdLinie, icgMain)
                frm.Show()
                Application.DoEvents()
                Assert.Equal("Delta 1", frm.iciFisa.drImput("navNave_Denumire"))
                frm.tabMain.SelectedTab = frm.pagEchipaj
                Application.DoEvents()
                Dim echipaj = frm.GridEchipaj.dtGrid.Select("", "navLinkNaveAngajati_IdSalariat")
                Assert.Equal({1, 3}, echipaj.Select(Function(r) CInt(r("navLinkNaveAngajati_IdSalariat"))).ToArray())
                frm.Close()
            End Using
            icgMain.btnAdd.PerformClick()
            icgMain.CurrentDataRow("navNave_Denumire") = "Delta 9"
            icgMain.btnUpdate.PerformClick()
            Dim idNou = icgMain.IdLinie
            Try
                Using frm As New FrmNave(idNou, icgMain)
                    frm.Show()
                    frm.tabMain.SelectedTab = frm.pagEchipaj
                    Application.DoEvents()
                    Assert.True(frm.GridEchipaj.btnAdd.Visible)
                    frm.GridEchipaj.btnAdd.PerformClick()
                    Assert.Equal(1, frm.GridEchipaj.dtGrid.Rows.Count)
                    Dialoguri.Raspunde(Sub() frm.GridEchipaj.btnCancelEdit.PerformClick())
                    frm.Close()
                End Using
            Finally
                Using cnn As New SqlClient.SqlConnection(appShared.ISS.GetCnnStringCALLARO), cmd As New SqlClient.SqlCommand("DELETE FROM navNave WHERE Id = @id", cnn)
                    cmd.Parameters.AddWithValue("@id", idNou)
                    cnn.Open()
                    cmd.ExecuteNonQuery()
                End Using
            End Try
        End Using
    End Sub
End Class
