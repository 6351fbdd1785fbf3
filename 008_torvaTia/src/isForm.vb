' A detail window for one row of a parent isGrid. The constructor stores the query id, row id and
' parent grid, and Load calls Ini to pass them to the main input control iciFisa and set up the
' process button. Back and Next move the parent grid's current row, then point every nested grid's
' where clause and every nested input control at the new row id. Closing the form or changing tabs
' is cancelled while any nested grid or input is being edited. The stored size differences stop
' the form from being smaller than iciFisa.
Imports System.ComponentModel

Public Class isForm
    Dim ist As New torvaTia.IST_PUB.Utile

    Public IdFisa As Integer
    Friend IdInterogare As Integer
    Dim iciH As Integer
    Dim iciW As Integer
    ''' <summary>
    ''' Extra height and width of the form beyond iciFisa. They are set in the three-argument
    ''' constructor and after each user resize, and stay zero with the parameterless constructor.
    ''' </summary>
    Dim difH As Integer
    Dim difW As Integer
    Public icgParinte As isGrid
    Public drFormProp As DataRow
    ''' <summary>
    ''' Stays True until Ini runs. While it is True, closing skips ist.memoDimForm.
    ''' </summary>
    Dim initializare As Boolean = True
    Dim sbtnp As isSetConcept


#Region "Proprietati"
    Dim btAddVizibil As Boolean = True
    Dim btEditVizibil As Boolean = True
    Dim btUpdateVizibil As Boolean = True
    Dim btCancelEditVizibil As Boolean = True


    <Browsable(True), Category("icImput"), Description("Buton Editare vizibil")>
    Public Property btnEditVizibil As Boolean
        Get
            Return btEditVizibil
        End Get
        Set(value As Boolean)
            btEditVizibil = value
            ' The setter forwards the value to iciFisa at once, so it needs the designer-created
            ' control to exist.
            iciFisa.btnEditVizibil = btEditVizibil
        End Set
    End Property

    <Browsable(True), Category("icImput"), Description("Buton CancelEdit vizibil")>
    Public Property btnCancelEditVizibil As Boolean
        Get
            Return btCancelEditVizibil
        End Get
        Set(value As Boolean)
            btCancelEditVizibil = value
            iciFisa.btnCancelEditVizibil = btCancelEditVizibil
        End Set
    End Property


    <Browsable(True), Category("icImput"), Description("Buton Update vizibil")>
    Public Property btnUpdateVizibil As Boolean
        Get
            Return btUpdateVizibil
        End Get
        Set(value As Boolean)
            btUpdateVizibil = value
            iciFisa.btnUpdateVizibil = btUpdateVizibil
        End Set
    End Property
#End Region


    Public Sub New(IdInterogare As Integer, IdLinie As Integer, icgParent As isGrid)
        InitializeComponent()
        ' Example: a form 600 tall holding an iciFisa 500 tall gives difH 100. If iciFisa later
        ' grows to 560, iciFisa_Resize raises the form to 660.
        difH = Height - iciFisa.Height
        difW = Width - iciFisa.Width
        Me.IdFisa = IdLinie
        Me.IdInterogare = IdInterogare
        icgParinte = icgParent
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Sets the query id and row id on iciFisa before isSetConcept reads its TableName and drImput.
    ''' The process button is configured only when EsteConcept is true.
    ''' </summary>
    Public Sub Ini()
        iciFisa.ispIdStringInterogare = IdInterogare
        iciFisa.ispIdLinie = IdFisa
        initializare = False
        sbtnp = New isSetConcept(btnProcese, iciFisa.TableName, iciFisa.drImput)
        If sbtnp.EsteConcept Then sbtnp.SetBtnProcese(Me)
    End Sub
    Public Sub nextBack(ByVal pas As Integer)
        Dim Grid As isGrid
        Dim sir As String
        Dim Imp As isImput
        ' The target row must stay within 0 to Rows.Count-1. For example, on row 0 with pas -1 the
        ' target is -1, so nothing changes.
        If icgParinte.Grid.CurrentRow.Index + pas >= 0 And icgParinte.Grid.CurrentRow.Index + pas <= icgParinte.Grid.Rows.Count - 1 Then
            icgParinte.Grid.CurrentCell = icgParinte.Grid.Rows(icgParinte.Grid.CurrentRow.Index + pas).Cells(icgParinte.Grid.CurrentCell.ColumnIndex)
            ' The new id is read from the parent grid after its current cell has moved.
            IdFisa = icgParinte.IdLinie
            Dim lstControale As New List(Of Control)
            For Each Grid In ist.FindControlRecursive(lstControale, Me, GetType(isGrid))
                If Grid.ispWhereInterogare <> "" Then
                    sir = Grid.ispWhereInterogare
                    ' Keeps the text up to and including the first '=' and appends the new id. For
                    ' example, "IdFisa=12" becomes "IdFisa=13", and the grid is then reloaded.
                    Grid.ispWhereInterogare = sir.Substring(0, sir.IndexOf("="c) + 1) & IdFisa
                    Grid.SetGrid()
                End If
            Next

            Dim lstImp As New List(Of Control)
            For Each Imp In ist.FindControlRecursive(lstImp, Me, GetType(isImput))
                iciFisa.ispIdStringInterogare = IdInterogare
                Imp.ispIdLinie = IdFisa
            Next
        End If
    End Sub

    ''' <summary>
    ''' Grids are checked before input controls. The first grid in edit mode, or the first input
    ''' whose CancelEdit button is enabled, shows the warning and returns True. FormClosing and tab
    ''' Selecting use this result to cancel.
    ''' </summary>
    Public Function OnEditare() As Boolean
        'cautam printre controalele definite pe form, pe orice nivel ierarhic
        Dim lstControale As New List(Of Control)
        For Each icg As isGrid In ist.FindControlRecursive(lstControale, Me, GetType(isGrid))
            If icg.OnEditare Then
                MsgBox("Vă rog salvați sau renunțați la modificăile efectuate", MsgBoxStyle.Exclamation, "Modificări în pagină")
                Return True
            End If
        Next

        Dim lstImp As New List(Of Control)
        For Each ici As isImput In ist.FindControlRecursive(lstImp, Me, GetType(isImput))
            If ici.btnCancelEdit.Enabled Then
                MsgBox("Vă rog salvați sau renunțați la modificăile efectuate", MsgBoxStyle.Exclamation, "Modificări în pagină")
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub isForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = OnEditare()
    End Sub

    Private Sub isForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        If DesignMode Then Exit Sub

        Ini()
    End Sub

    Private Sub iciFisa_Resize(sender As Object, e As EventArgs) Handles iciFisa.Resize

        If DesignMode Then Exit Sub

        ' The form is only ever grown here, never shrunk.
        If Height < iciFisa.Height + difH Then Height = iciFisa.Height + difH
        If Width < iciFisa.Width + difW Then Width = iciFisa.Width + difW
    End Sub

    Private Sub isForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        If DesignMode Then Exit Sub
        ' Records the margins the user chose, so later growth of iciFisa keeps them.
        difH = Height - iciFisa.Height
        difW = Width - iciFisa.Width
    End Sub

    Private Sub isForm_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
        lblMain.Text = "     " & Text
    End Sub

    Private Sub isForm_Disposed(sender As Object, e As EventArgs) Handles Me.Closing
        Try
            ' The parent grid is refilled even when Ini never ran. Any exception from either call
            ' is caught and ignored.
            If Not IsNothing(icgParinte) Then icgParinte.FillGridDataTable()
            If initializare Then Exit Sub
            ist.memoDimForm(Me, drFormProp)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnBack_Click_1(sender As Object, e As EventArgs) Handles btnBack.Click
        nextBack(-1)
    End Sub

    Private Sub prBara_Click(sender As Object, e As EventArgs) Handles prBara.Click

    End Sub

    Private Sub btnNext_Click_1(sender As Object, e As EventArgs) Handles btnNext.Click
        nextBack(1)
    End Sub

    Private Sub btnOK_Click_1(sender As Object, e As EventArgs) Handles btnOK.Click
        Close()
    End Sub

    Private Sub btnCancel4_Click(sender As Object, e As EventArgs) Handles btnCancel4.Click
        Close()
    End Sub

    Private Sub tabMain_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles tabMain.Selecting
        e.Cancel = OnEditare()
    End Sub

    Private Sub isForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

End Class
