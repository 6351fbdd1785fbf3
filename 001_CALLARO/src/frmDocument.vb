''' <summary>
''' Shows a record's attached documents in a tabbed form. When the form is shown or a tab is
''' selected, the page name is stored and a 5 ms timer started; its Tick then sets up that page
''' through MyIni. For the documents page, this links the grid to the record's IdFisa. Grid
''' double-clicks and the add button then read or store files for the current row.
''' </summary>
Public Class frmDocument
    Inherits torvaTia.isForm

    Private ist As New torvaTia.IST_PUB.Utile
    Private isdt As New torvaTia.isDateTime
#Region " Interface "
    Friend WithEvents tab As System.Windows.Forms.TabControl = tabMain
#End Region
    Private WithEvents t As New Timer
    Private crrTabPageName As String

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The form properties are looked up by the form's Name only after InitializeComponent has run.
    ''' They are then used to size the form.
    ''' </summary>
    Public Sub New(ByVal IdLinie As Integer, ByVal icgParent As torvaTia.isGrid)
        MyBase.New(649856, IdLinie, icgParent)
        Me.InitializeComponent()
        drFormProp = appShared.ISS.dtFormProp.Rows.Find(Me.Name)
        ist.SetDimForm(Me, drFormProp)
    End Sub

    Private Sub MyIni(ByVal PageName As String)
        If PageName = pagDocumente.Name Then
            bara.Visible = False
            Me.icgDoc.bara.Items.Add(btnAddDoc)
            btnAddDoc.Visible = True
            ' Only the documents page is set up. For example, IdFisa 12 gives the filter
            ' "DocAtasate_codDoc=12".
            Me.icgDoc.ispWhereInterogare = "DocAtasate_codDoc=" & Me.IdFisa
            Me.icgDoc.ispIdInterogare = 649984
        End If
    End Sub

    Private Sub AttachDoc()
        Try
            ist.InsertFileToSQL("DocAtasate", CInt(icgDoc.CurrentDataRow.Item("DocAtasate_Id")), True)
            ' The grid is reloaded only when the insert does not throw. Any error is shown as a
            ' message instead.
            icgDoc.ResetGrid()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub tab_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tab.Selected
        ' A second selection before Tick overwrites the stored name, so only the last selected
        ' page is set up.
        crrTabPageName = e.TabPage.Name
        t.Interval = 5
        t.Start()
    End Sub

    Private Sub t_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles t.Tick
        ' Stopped first: the page is filled once, even when filling it fails.
        t.Stop()
        Call MyIni(crrTabPageName)
    End Sub

    ''' <summary>
    ''' The tab selected when the form opens raises no Selected event: it is set up here.
    ''' </summary>
    Private Sub frmDocument_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        crrTabPageName = tab.SelectedTab.Name
        t.Interval = 5
        t.Start()
    End Sub

    Private Sub icgDoc__DubluClick(ByVal drGrid As System.Data.DataRow, ByRef Cancel As Boolean) Handles icgDoc._DubluClick
        ' The file is found by the row's DocAtasate_Id and opened.
        ist.OpenFileFromSql("DocAtasate", CInt(drGrid("DocAtasate_Id")))
    End Sub

    Private Sub btnAddDoc_Click(sender As Object, e As EventArgs) Handles btnAddDoc.Click
        ' AttachDoc reads the current row's id, so it is not called while the grid is editing or
        ' implementing, or when no row is selected.
        If (Me.icgDoc.OnEditare Or Me.icgDoc.GridOnImplementare Or IsNothing(icgDoc.CurrentDataRow)) Then Exit Sub
        AttachDoc()
    End Sub


End Class
