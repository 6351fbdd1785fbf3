' A WinForms user control that builds one isTextPanel for each column of a single DataRow,
' positions the panels, and lets the user edit, validate and save that row. In a layout mode the
' same panels can also be moved, resized, hidden and aligned. The row arrives in one of two ways.
' Setting ispIdStringInterogare and then ispIdLinie builds a filtered query, loads the row and
' calls Ini; assigning ispFiltruDataRow calls Ini directly. modImput records which path was used,
' and UpdateImput saves only for the first. CurrentPans is the selection shared by focus, lasso
' and Ctrl+A, and it drives every move, resize and align operation.
Imports System.ComponentModel
Public Class isImput
    Inherits System.Windows.Forms.UserControl
    Private ise As New torvaTia.IST_PUB.Utile
    Private isi As New isInterog
    ''' <summary>
    ''' A value of -1 means no query is selected; the ispIdStringInterogare setter clears drImput in
    ''' that case.
    ''' </summary>
    Private IdStringInterogare As Integer = -1
    Public Interogare As isInterog
    Private StringInterogare As String
    Private IdDataRowName As String
    Public TableName As String
    Private IdDataRow As Integer
    ''' <summary>
    ''' Items stay in the order they were added, and alignPanel uses the first one as its reference.
    ''' Nothing prevents the same panel from being added twice.
    ''' </summary>
    Private CurrentPans As New List(Of isTextPanel) ' a lista de selectie a panurilor
    Public drImput As System.Data.DataRow
    ''' <summary>
    ''' Declared WithEvents so that RowChanged on the loaded table can trigger the automatic save.
    ''' </summary>
    Private WithEvents dtImput As DataTable
    ''' <summary>
    ''' ispIdLinie sets this to UpdateInterogre and ispFiltruDataRow sets it to Filtru. UpdateImput
    ''' writes to the database only in the first case.
    ''' </summary>
    Private modImput As torvaTia.IST_PUB.Utile._modGrid
    Private arrCol As New List(Of String)
    Private arrModifCells As New ArrayList
    Private WithEvents panNew As isTextPanel = Nothing
    Private WithEvents btn As Button = Nothing
    Private WithEvents lbl As TextBox = Nothing
    Private EditabilOnStart As Boolean = False
    Private AutoUpdate As Boolean = False
    ''' <summary>
    ''' Re-entrancy guard. UpdateImput copies the reloaded values back into drImput, which raises
    ''' RowChanged again while the first save is still running.
    ''' </summary>
    Private AutoUpdateInCurs As Boolean = False

    ''' <summary>
    ''' True while layout mode is active. It widens the control by the property panel, arms the
    ''' lasso and enables the guide lines drawn by Hashure.
    ''' </summary>
    Private icImplutOnImp As Boolean
    Private panMutat As Boolean = False
    Private MouseIsDown As Boolean
    ''' <summary>
    ''' Holds the furthest right edge and the lowest top of the visible panels; ResetMeDimension
    ''' recomputes it.
    ''' </summary>
    Private pointMax As New Point(0, 0)
    Dim point As New Point
    ''' <summary>
    ''' XM and YM hold the screen mouse position at the start of a drag.
    ''' </summary>
    Private X, Y, XM, YM, Xp, Yp As Integer
    Private WTxt As Integer = 200
    ''' <summary>
    ''' Only a starting value; SetHPan replaces it with the height of the tallest panel.
    ''' </summary>
    Private HPan As Integer = 20
    Private intY As Integer = 2
    Private intX As Integer = 5
    Private WLbl As Integer = 80
    Private WPan As Integer = 0
    Private PasMove_orizontal As Integer = 5
    ''' <summary>
    ''' Minimum height of the control in layout mode, so that the property panel beside the fields
    ''' still fits.
    ''' </summary>
    Private HPanProp As Integer = 400 'pentru redimensionare corecta 
    Private MarginTop As Integer = 50
    Private MarginLeft As Integer = 25
    Private impEdit As Boolean = False
    Private moveIsTrue As Boolean = False
    ''' <summary>
    ''' Endpoints of the last guide lines drawn, kept so that Hashure can erase them by redrawing
    ''' them in white.
    ''' </summary>
    Private sH, fH, sV, fV As Point 'coordonatele liniilor de delimitare a mutarii
    Private sH2, fH2, sV2, fV2 As Point 'x,y
    Private btAddVizibil As Boolean = True 'buton de adaugare (+) vizibil pentru cimpuri formula
    Private btEditVizibil As Boolean = True 'buton de editare vizibil (...)
    Private btUpdateVizibil As Boolean = True 'buton de salvare vizibil
    Private btCancelEditVizibil As Boolean = True 'buton de renuntare vizibil
    Private panMove As isTextPanel
    Private pas As Integer = 0
#Region "lasso"
    ''' <summary>
    ''' startLasso is in control coordinates. wLasso and hLasso become negative when the drag goes
    ''' left or up.
    ''' </summary>
    Private startLasso As Point
    Private drawLasso As Boolean
    Private penLasso As New Pen(Color.Blue)
    Private hLasso, wLasso As Integer
#End Region

    <Browsable(False)> _
    Public Property ispIdStringInterogare As Integer
        Get
            Return IdStringInterogare
        End Get
        Set(ByVal value As Integer)
            ' The id is stored first, so the getter reports even -1.
            IdStringInterogare = value
            If value = -1 Then
                drImput = Nothing
                Exit Property
            End If
            ' Loads the query metadata. The SQL text, key name and main table name are cached for
            ' ispIdLinie, so this property must be set before ispIdLinie, whose setter exits while
            ' StringInterogare is Nothing.
            Interogare = New isInterog(IdStringInterogare)
            If IsNothing(Interogare) Then
                drImput = Nothing
                Exit Property
            End If
            StringInterogare = Interogare.ispStringInterogare
            IdDataRowName = Interogare.ispPKName
            TableName = Interogare.ispMainTableName

        End Set
    End Property
    <Browsable(False)> _
    Public Property ispIdLinie As Integer
        Get
            Return IdDataRow
        End Get
        Set(ByVal value As Integer)
            IdDataRow = value
            If IsNothing(StringInterogare) Then Exit Property
            ' The filter is rebuilt from the query's original text each time, so repeated id
            ' changes do not pile up conditions.
            StringInterogare = Interogare.ispStringInterogare
            ' WHERE is found case-insensitively. For example, "SELECT * FROM T WHERE a=1" with key
            ' Id and row 7 becomes "SELECT * FROM T  WHERE Id=7 AND a=1". Text with no WHERE gets
            ' " WHERE Id=7" appended.
            Dim br As Integer = StringInterogare.ToUpper.IndexOf("WHERE")
            If br > -1 Then
                StringInterogare = StringInterogare.Replace(StringInterogare.Substring(br), " WHERE " & IdDataRowName & "=" & IdDataRow.ToString & " AND" & StringInterogare.Substring(br + 5))
            Else
                StringInterogare = StringInterogare & " WHERE " & IdDataRowName & "=" & IdDataRow.ToString
            End If

            ' The loaded table is named after the query id. The form caption comes from the column
            ' "<main table>_Denumire", so the query must return that column and the control must
            ' sit on a form.
            drImput = ise.GetDataRow(StringInterogare)
            drImput.Table.TableName = Interogare.IdInterog
            Me.ParentForm.Text = drImput.Item(Interogare.ispMainTableName & "_Denumire")
            ' Assigning dtImput hooks RowChanged to this newly loaded table.
            Me.dtImput = drImput.Table
            Call Ini()
            Me.modImput = torvaTia.IST_PUB.Utile._modGrid.UpdateInterogre

        End Set
    End Property
    <Browsable(False)> _
    Public Property ispFiltruDataRow As DataRow
        Get
            Return drImput
        End Get
        Set(ByVal value As DataRow)
            ' A Nothing value is ignored and the previous row stays. dtImput is not reassigned
            ' here, so automatic saving stays tied to whichever table ispIdLinie last loaded.
            If Not IsNothing(value) Then
                drImput = value

                Call Ini()
                Me.modImput = torvaTia.IST_PUB.Utile._modGrid.Filtru
            End If
        End Set
    End Property
    <Browsable(True), Category("icImput"), _
    Description("Proprietatea Editabil a controalelor de imput de la momentul load")> _
    Public Property ispEditabilOnStart As Boolean
        Get
            Return EditabilOnStart

        End Get
        Set(ByVal value As Boolean)
            EditabilOnStart = value

        End Set
    End Property
    <Browsable(True), Category("icImput"), _
    Description("Dacă să apeleze update la fiecare schimbare de valoare in imput")> _
    Public Property ispAutoUpdate As Boolean
        Get
            Return AutoUpdate
        End Get
        Set(ByVal value As Boolean)
            AutoUpdate = value
            ' The toolbar is hidden when every change saves itself.
            bara.Visible = Not AutoUpdate
        End Set
    End Property
    <Browsable(True), Category("icImput"), _
    Description("Buton Editare vizibil")> _
    Public Property btnEditVizibil As Boolean
        Get
            Return Me.btEditVizibil
        End Get
        Set(ByVal value As Boolean)
            Me.btEditVizibil = value
            Me.btnEdit.Visible = Me.btEditVizibil
        End Set
    End Property
    <Browsable(True), Category("icImput"), _
Description("Buton CancelEdit vizibil")> _
    Public Property btnCancelEditVizibil As Boolean
        Get
            Return Me.btCancelEditVizibil
        End Get
        Set(ByVal value As Boolean)
            Me.btCancelEditVizibil = value
            Me.btnCancelEdit.Visible = Me.btCancelEditVizibil
        End Set
    End Property
    <Browsable(True), Category("icImput"), _
   Description("Buton Update vizibil")> _
    Public Property btnUpdateVizibil As Boolean
        Get
            Return Me.btUpdateVizibil
        End Get
        Set(ByVal value As Boolean)
            Me.btUpdateVizibil = value
            Me.btnUpdate.Visible = Me.btUpdateVizibil
        End Set
    End Property
    Public Sub SetCurrentPans(ByVal icPanelText As isTextPanel)
        ' Without Ctrl or Alt held, and outside a lasso, the previous selection has its colours
        ' restored and is dropped. Otherwise the new panel is added to the selection.
        If (Control.ModifierKeys <> Keys.Control) And (Control.ModifierKeys <> Keys.Alt) And Not drawLasso Then
            For Each pan As isTextPanel In CurrentPans
                pan.lbl.BackColor = Color.White
                pan.txt.BackColor = pan.ispBackColor
            Next
            CurrentPans.Clear()
        End If
        CurrentPans.Add(icPanelText)
        ' The property grid receives every selected panel, so one edit there applies to all of
        ' them.
        Dim arr(CurrentPans.Count - 1) As Object
        Dim br As Integer = 0
        For Each pan As isTextPanel In CurrentPans
            pan.lbl.BackColor = Color.AntiqueWhite
            pan.txt.BackColor = Color.AntiqueWhite
            arr(br) = pan
            br += 1
        Next
        propColGrid.SelectedObjects = arr
        lblNume_Col.Text = icPanelText.Name


    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub Ini()
        ' The control is hidden while it rebuilds, so the intermediate states are not drawn. The
        ' order matters: panels must exist before they are positioned, positioned before the
        ' control is sized, and present before the edit state is applied.
        Me.Visible = False
        ' The button that enters layout mode is shown only when the application flag allows it.
        If appShared.ISS.AppOnImplementare Then
            btnnOIset.Visible = True
        Else
            btnnOIset.Visible = False
        End If

        Call ClearImput()
        Call CreateImputControls(False)
        Call ResetMeDimension()
        Call SetEditare(Me.EditabilOnStart)
        Me.Visible = True
    End Sub

    Public Sub ClearImput()
        ' The loop count is fixed before any disposal. Disposing a control removes it from
        ' Controls, so element 0 is always the next remaining panel.
        For br As Integer = 0 To Me.Controls.OfType(Of isTextPanel).Count - 1
            Me.Controls.OfType(Of isTextPanel).ElementAt(0).Dispose()
        Next

    End Sub
    Public Sub CreateImputControls(ByVal reset As Boolean)
        If Not IsNothing(drImput) Then
            For Each col As DataColumn In drImput.Table.Columns
                ' This column never gets a panel.
                If col.ColumnName <> "_Stari_icoimage" Then
                    panNew = New isTextPanel(col.ColumnName, IdStringInterogare)
                    panNew.Name = col.ColumnName
                    Me.Controls.Add(panNew)
                    panNew.ispDrImput = drImput
                End If
            Next
            ' reset is True only from "show all columns", where hidden panels are put back.
            setPosition(reset)

        End If
    End Sub
    ''' <summary>
    ''' ispPozitie is an "X Y" string. Y follows the lowest top among visible panels seen so far,
    ''' and each NewInTown panel is stacked one row below it. For example, with HPan 20 and intY 2,
    ''' a new panel met while Y is 0 gets "0 22".
    ''' </summary>
    Public Sub setPosition(ByVal reset As Boolean)
        Dim Y As Integer
        Dim adauga As Boolean = False
        SetHPan()
        For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)

            If Ctr.NewInTown Then
                Y = Y + HPan + intY
                Ctr.ispPozitie = 0 & " " & Y
                Ctr.ispWidth = 350
                adauga = True
            Else
                If Ctr.ispVizibil Then
                    ' Splitting on whitespace leaves the Y coordinate in element 1.
                    Dim pozitii() As String = Ctr.ispPozitie.Split
                    If CInt(pozitii(1)) > Y Then
                        Y = CInt(pozitii(1))
                    End If
                End If
            End If
            Ctr.ispMargins = MarginLeft & " " & MarginLeft
            ' adauga stays True after the first new panel, so dtFieldProp is saved for that panel
            ' and for every later one in the loop.
            If adauga Then
                ise.UpdateDataTable(appShared.ISS.dtFieldProp)
            End If
        Next
        If reset Then
            For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)
                ' Panels that are hidden, or whose position contains a minus sign, are stacked
                ' below the others and made visible.
                If Not Ctr.ispVizibil Or Ctr.ispPozitie.Contains("-") Then
                    Y = Y + HPan + intY
                    Ctr.ispPozitie = 0 & " " & Y
                    Ctr.ispVizibil = True
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebinds the existing panels to the current drImput without rebuilding them.
    ''' </summary>
    Public Sub ReFillImput()
        For Each ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)
            ctr.ispDrImput = Me.drImput
        Next

    End Sub
    ''' <summary>
    ''' Height uses the lowest top and adds HPan to cover the last panel. For example, with a right
    ''' edge of 400, lowest top 300, HPan 20, MarginTop 50 and MarginLeft 25, the normal size is 470
    ''' by 370. In layout mode the height rises to HPanProp (400) and the width adds the property
    ''' panel's width.
    ''' </summary>
    Public Sub ResetMeDimension()
        With pointMax
            .X = 0
            .Y = 0
        End With

        For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)

            If Ctr.ispVizibil Then
                If Ctr.Location.X + Ctr.Width > pointMax.X Then
                    pointMax.X = Ctr.Location.X + Ctr.Width
                End If
                If Ctr.Location.Y > pointMax.Y Then
                    pointMax.Y = Ctr.Location.Y
                End If
            End If
        Next
        If icImplutOnImp Then
            Dim ne As Integer = pointMax.Y + MarginTop + HPan
            If ne < HPanProp Then
                ne = HPanProp
            End If
            Me.Height = ne
            Me.Width = pointMax.X + (2 * MarginLeft) + HPan + panPropCol.Width
        Else
            Me.Height = pointMax.Y + MarginTop + HPan
            Me.Width = pointMax.X + (2 * MarginLeft) + HPan
        End If

    End Sub
    Private Sub SetHPan()
        ' Starts at 0, so with no panels HPan stays 0.
        HPan = 0
        For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)
            If Ctr.Height > HPan Then
                HPan = Ctr.Height
            End If
        Next
    End Sub
    Private Sub SetEditare(ByVal InEdiare As Boolean)
        ' Save and cancel are enabled only while editing, and the edit button only while not
        ' editing.
        btnCancelEdit.Enabled = InEdiare
        btnUpdate.Enabled = InEdiare
        btnEdit.Enabled = Not InEdiare
        For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)
            Ctr.ispOnEditare = InEdiare
        Next
        arrModifCells.Clear()
    End Sub
    ''' <summary>
    ''' Only visible panels are checked. An empty required field is listed and coloured. Each
    ''' panel's three constraints are checked through VerificareConstrangeri, and the results are
    ''' joined with line breaks once a list is non-empty. Missing required fields are reported on
    ''' their own and take precedence. Otherwise constraint errors are reported. True is returned
    ''' only when neither list has anything.
    ''' </summary>
    Public Function ValidareDateTabel() As Boolean
        Dim obligatoriu As String = ""
        Dim mesaj As String = ""
        Dim constrangere As String = ""
        Dim constrangere_2 As String = ""
        Dim constrangere_3 As String = ""

        For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)

            If Ctr.Visible Then
                If Ctr.ispObligatoriu And Ctr.txt.Text = "" Then
                    obligatoriu = obligatoriu & vbCrLf & "     - " & Ctr.ispLabelText
                    Ctr.txt.BackColor = appShared.ISS.ColorImputErr
                End If
                If constrangere = "" Then
                    constrangere = ise.VerificareConstrangeri(Ctr.ispConstr_1, Ctr.txt.Text, Ctr.ispLabelText)
                Else
                    constrangere = constrangere & vbCrLf & ise.VerificareConstrangeri(Ctr.ispConstr_1, Ctr.txt.Text, Ctr.ispLabelText)
                End If
                If constrangere_2 = "" Then
                    constrangere_2 = ise.VerificareConstrangeri(Ctr.ispConstr_2, Ctr.txt.Text, Ctr.ispLabelText)
                Else
                    constrangere_2 = constrangere_2 & vbCrLf & ise.VerificareConstrangeri(Ctr.ispConstr_2, Ctr.txt.Text, Ctr.ispLabelText)
                End If
                If constrangere_3 = "" Then
                    constrangere_3 = ise.VerificareConstrangeri(Ctr.ispConstr_3, Ctr.txt.Text, Ctr.ispLabelText)
                Else
                    constrangere_3 = constrangere_3 & vbCrLf & ise.VerificareConstrangeri(Ctr.ispConstr_3, Ctr.txt.Text, Ctr.ispLabelText)
                End If
                ' mesaj is rebuilt in full whenever any constraint text exists, so it always holds
                ' the latest combined lists.
                If constrangere & constrangere_2 & constrangere_3 <> "" Then
                    mesaj = obligatoriu & vbCrLf & constrangere & vbCrLf & constrangere_2 & vbCrLf & constrangere_3
                End If

            End If
        Next
        If obligatoriu <> "" Then
            MsgBox("Următoarele casete din tabel sunt obligatorii și trebuie completate:" & obligatoriu, MsgBoxStyle.Information)
            Return False
        ElseIf mesaj <> "" Then
            MsgBox("Următoarele casete din tabel sunt completate eronat :" & mesaj, MsgBoxStyle.Information)
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' Saves nothing in Filtru mode. When validare is False, OrElse skips the validation entirely.
    ''' </summary>
    Public Sub UpdateImput(ByVal validare As Boolean)
        If Me.modImput = torvaTia.IST_PUB.Utile._modGrid.UpdateInterogre Then
            If Not validare OrElse ValidareDateTabel() Then
                ' Row column names use underscores where the key name has dots.
                Dim idnr As Integer = drImput(Me.IdDataRowName.Replace(".", "_"))
                Call isi.UpdateDataRowInterogare(drImput)
                ' After saving, the row is read again with the filtered query and copied back by
                ' column index. This picks up values the database set, and it assumes the reloaded
                ' row has the same column order.
                Dim drIstoric As DataRow = ise.GetDataRow(StringInterogare)
                For br As Integer = 0 To dtImput.Columns.Count - 1
                    drImput(br) = drIstoric(br)
                Next
                ' Accepts the panel values and leaves edit mode.
                Call CancelEdit(False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' True rolls back both the row and the panels; False accepts the panel values. Either way,
    ''' edit mode ends.
    ''' </summary>
    Public Sub CancelEdit(ByVal RejectChanges As Boolean)
        If RejectChanges Then
            drImput.RejectChanges()

            For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)
                Ctr.RejectChanges()
            Next
        Else
            For Each Ctr As isTextPanel In Me.Controls.OfType(Of isTextPanel)
                Ctr.AcceptChanges()
            Next
        End If
        Call SetEditare(False)
    End Sub

    ''' <summary>
    ''' SetOnImplementare calls this for each panel with add equal to the new mode, so dragging, key
    ''' handling and focus selection act only in layout mode.
    ''' </summary>
    Private Sub AddHandlerToPanel(ByVal panel As isTextPanel, ByVal add As Boolean)

        If add Then

            AddHandler panel.MouseDown, AddressOf Me.PAN_MouseDown
            AddHandler panel.MouseMove, AddressOf Me.PAN_MouseMove
            AddHandler panel.MouseUp, AddressOf Me.PAN_MouseUp
            AddHandler panel.PreviewKeyDown, AddressOf Me.PAN_KeyDown
            AddHandler panel.KeyUp, AddressOf Me.PAN_KeyUp
            AddHandler panel.SizeChanged, AddressOf Me.PAN_SizeChanged
            AddHandler panel.GotFocus, AddressOf Me.PAN_GotFocus
            AddHandler panel.LostFocus, AddressOf Me.PAN_LostFocus
            AddHandler panel.Move, AddressOf Me.PAN_Move
            AddHandler panel.Paint, AddressOf Me.PAN_paint

        Else
            RemoveHandler panel.MouseDown, AddressOf Me.PAN_MouseDown
            RemoveHandler panel.MouseMove, AddressOf Me.PAN_MouseMove
            RemoveHandler panel.MouseUp, AddressOf Me.PAN_MouseUp
            RemoveHandler panel.PreviewKeyDown, AddressOf Me.PAN_KeyDown
            RemoveHandler panel.KeyUp, AddressOf Me.PAN_KeyUp
            RemoveHandler panel.SizeChanged, AddressOf Me.PAN_SizeChanged
            RemoveHandler panel.GotFocus, AddressOf Me.PAN_GotFocus
            RemoveHandler panel.LostFocus, AddressOf Me.PAN_LostFocus
            RemoveHandler panel.Move, AddressOf Me.PAN_Move
        End If


    End Sub
    ''' <summary>
    ''' A toolbar item whose name has "OI" at characters 4–5 is shown only in layout mode, and every
    ''' other item only outside it. For example, btnOISalvare gives "OI", while btnnOIset gives "nO"
    ''' and stays visible outside layout mode. Every item name needs at least five characters.
    ''' </summary>
    Private Sub SetOnImplementare(ByVal OnImp As Boolean, ByVal salvare As Boolean)
        Me.Visible = False
        panPropCol.Visible = OnImp
        For Each Itm As ToolStripItem In Me.bara.Items
            If Itm.Name.Substring(3, 2) = "OI" Then
                Itm.Visible = OnImp
            Else
                Itm.Visible = Not OnImp
            End If
        Next
        btnnOIset.Enabled = Not OnImp
        btnOISalvare.Enabled = OnImp
        btnOICancel.Enabled = OnImp
        btnOIHideColumn.Enabled = OnImp
        btnOIShowAllColumns.Enabled = OnImp
        btnOIAlintLeft.Enabled = OnImp
        btnOIAlintTop.Enabled = OnImp
        If OnImp Then
            Me.icImplutOnImp = True
            For Each pan As isTextPanel In Me.Controls.OfType(Of isTextPanel)
                pan.ispOnImplementare = icImplutOnImp
                Call AddHandlerToPanel(pan, OnImp)
            Next
            ' The property grid shows only attributes in the "Aspect" category while in layout
            ' mode.
            propColGrid.BrowsableAttributes = New AttributeCollection(New Attribute() {New CategoryAttribute("Aspect")})
        Else
            Me.icImplutOnImp = False
            For Each pan As isTextPanel In Me.Controls.OfType(Of isTextPanel)
                pan.ispOnImplementare = OnImp
                Call AddHandlerToPanel(pan, OnImp)
            Next
            ' On leaving, the field properties are saved or rolled back, and Ini then rebuilds the
            ' panels from them.
            If salvare Then
                ise.UpdateDataTable(appShared.ISS.dtFieldProp)
            Else
                appShared.ISS.dtFieldProp.RejectChanges()
            End If
            propColGrid.SelectedObjects = Nothing
            Call Ini()

        End If
        ' Resizing runs in both directions so that the property panel's width is added or removed.
        Call ResetMeDimension()
        Me.Visible = True
    End Sub

    Private Sub icImput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If Me.icImplutOnImp AndAlso (Not Me.icImplutOnImp And Not IsNothing(CurrentPans)) Then
            If e.KeyCode = Keys.F2 Then
                Call SetOnImplementare(True, False)
            End If
        End If
    End Sub
    Private Sub dtImput_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles dtImput.RowChanged
        ' Only a Change action counts, and only while AutoUpdate is on and no save is already
        ' running.
        If Not AutoUpdate OrElse AutoUpdateInCurs OrElse e.Action <> DataRowAction.Change Then Exit Sub
        AutoUpdateInCurs = True
        Try
            Call UpdateImput(True)
        Finally
            AutoUpdateInCurs = False
        End Try
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Call SetEditare(True)
    End Sub
    Private Sub btnCancelEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelEdit.Click
        Call CancelEdit(True)
    End Sub
    Private Sub btnSalvare_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Call UpdateImput(True)
    End Sub
    Private Sub btnSetOnImp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnnOIset.Click
        Call SetOnImplementare(True, False)
    End Sub

    Private Sub btnSalvareOnImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOISalvare.Click
        Call SetOnImplementare(False, True)
    End Sub

    Private Sub btnCancelOnImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOICancel.Click
        Call SetOnImplementare(False, False)
    End Sub
    Private Sub btnHideColumn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOIHideColumn.Click
        ' The loop works on a fixed copy, so it is not disturbed if CurrentPans changes while the
        ' panels are being hidden.
        Dim arr(CurrentPans.Count - 1) As isTextPanel
        CurrentPans.CopyTo(arr)
        For Each pan As isTextPanel In arr
            pan.ispVizibil = False
        Next
    End Sub
    Private Sub btnShowAllColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOIShowAllColumns.Click
        ' Rebuilds with reset so hidden panels reappear, then re-enters layout mode so the new
        ' panels get their handlers.
        Call Me.ClearImput()
        Call Me.CreateImputControls(True)
        Call SetOnImplementare(True, False)

    End Sub
    ''' <summary>
    ''' The left button records the screen mouse position and stores each selected panel's start
    ''' location in its Tag. The middle button hides the panel that was clicked.
    ''' </summary>
    Private Sub PAN_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            XM = MousePosition.X
            YM = MousePosition.Y
            For Each pan As isTextPanel In CurrentPans
                Dim tag As New Point(pan.Left, pan.Top)
                pan.Tag = tag
                Call Hashure(pan)
            Next
            MouseIsDown = True
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            CType(sender, isTextPanel).ispVizibil = False
        End If
    End Sub
    Private Sub PAN_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If MouseIsDown Then
            For Each pan As isTextPanel In CurrentPans
                ' The new location is the start location plus the mouse delta in screen
                ' coordinates. For example, a start of (100,40) with the mouse moved 15 right and
                ' 5 down gives (115,45), whichever panel raised the event.
                Dim pt As Point = CType(pan.Tag, Point)
                pan.Top = pt.Y + (MousePosition.Y - YM)
                pan.Left = pt.X + (MousePosition.X - XM)
            Next
        End If
    End Sub
    Private Sub PAN_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If MouseIsDown Then
            Call ResetMeDimension()
            Cursor = Cursors.Default
            MouseIsDown = False
            moveIsTrue = False
        End If
        ' Clears the guide lines by painting the whole surface white.
        Me.CreateGraphics.Clear(Color.White)
    End Sub

    ''' <summary>
    ''' Steps are 1 pixel. Delete hides the panel, Alt+Left or Alt+Right changes the width of every
    ''' selected panel, Ctrl+arrows move them, and Ctrl+A selects all visible panels. Any other Ctrl
    ''' key exits without refreshing.
    ''' </summary>
    Private Sub PAN_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)
        Dim sgn As Integer = 0
        Dim leftRight As Boolean = False
        pas = 1
        If e.KeyCode = Keys.Delete Then
            CType(sender, isTextPanel).ispVizibil = False
        End If
        'REdimensionare panel folosind Tastatura
        'Alt+Rigt/left
        If Control.ModifierKeys = Keys.Alt Then
            Call Hashure(sender)
            Select Case e.KeyCode
                Case Keys.Right
                    sgn = 1
                    For Each pan As isTextPanel In CurrentPans
                        pan.ispWidth = pan.ispWidth + (pas * sgn)
                    Next
                Case Keys.Left
                    sgn = -1
                    For Each pan As isTextPanel In CurrentPans
                        pan.ispWidth = pan.ispWidth + (pas * sgn)
                    Next
            End Select
        End If
        'miscare panel Folosind tastatura
        'CONTROL+SAGEATA..
        If Control.ModifierKeys = Keys.Control Then
            Call Hashure(sender)
            Select Case e.KeyCode
                Case Keys.Right
                    sgn = 1
                    leftRight = True
                Case Keys.Left
                    sgn = -1
                    leftRight = True
                Case Keys.Up
                    sgn = -1
                Case Keys.Down
                    sgn = 1
                Case Keys.A
                    ' Ctrl is held here, so each SetCurrentPans call adds to the selection instead
                    ' of replacing it.
                    CurrentPans.Clear()
                    For Each pan As isTextPanel In Me.Controls.OfType(Of isTextPanel)
                        If pan.Visible Then
                            Call SetCurrentPans(pan)
                        End If
                    Next
                Case Else
                    Exit Sub
            End Select
            For Each pan As isTextPanel In CurrentPans
                If leftRight Then
                    pan.Left = pan.Left + (pas * sgn)
                Else
                    pan.Top = pan.Top + (pas * sgn)
                End If
            Next

        End If
        propColGrid.Refresh()
        Call ResetMeDimension()
    End Sub
    Private Sub PAN_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        ' Releasing Ctrl or Alt repaints the control.
        If e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Menu Then
            Me.Invalidate()

        End If

    End Sub
    Private Sub btnIOAlintLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOIAlintLeft.Click
        Me.alignPanel(TabAlignment.Left)
    End Sub
    Private Sub btnIOAlintTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOIAlintTop.Click
        Me.alignPanel(TabAlignment.Top)
    End Sub
    Public Sub alignPanel(ByVal align As TabAlignment)
        ' The first selected panel is the reference. Nothing is done when no panel is selected.
        If CurrentPans.Count = 0 Then Exit Sub
        Dim pt As Point = CurrentPans(0).Location
        For Each pan As isTextPanel In CurrentPans
            ' Bottom behaves like Top, and Right like Left.
            Select Case align
                Case TabAlignment.Top
                    pan.Top = pt.Y
                Case TabAlignment.Bottom
                    pan.Top = pt.Y
                Case TabAlignment.Right
                    pan.Left = pt.X
                Case TabAlignment.Left
                    pan.Left = pt.X
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Runs only in layout mode. The previous four guide lines are erased by drawing them in white,
    ''' and then blue lines are drawn across the whole control along the panel's left, right, top
    ''' and bottom edges. Lines drawn with CreateGraphics are lost at the next repaint.
    ''' </summary>
    Private Sub Hashure(ByVal pan As isTextPanel)
        If Not icImplutOnImp Then Exit Sub
        Dim pen As New Pen(Color.Blue, 1)
        Dim surface As Graphics = Me.CreateGraphics
        pen.Color = Color.White
        surface.DrawLine(pen, sV, fV)
        surface.DrawLine(pen, sV2, fV2)
        surface.DrawLine(pen, sH, fH)
        surface.DrawLine(pen, sH2, fH2)
        pen.Color = Color.Blue
        sV.Y = 0 : fV.Y = Me.Height
        sV.X = pan.Left : fV.X = pan.Left
        surface.DrawLine(pen, sV, fV)
        sV2.Y = 0 : fV2.Y = Me.Height
        sV2.X = pan.Left + pan.Width - 1 : fV2.X = pan.Left + pan.Width - 1
        surface.DrawLine(pen, sV2, fV2)

        sH.X = 0 : fH.X = Me.Width
        sH.Y = pan.Top : fH.Y = pan.Top
        surface.DrawLine(pen, sH, fH)
        sH2.X = 0 : fH2.X = Me.Width
        sH2.Y = pan.Top + pan.Height - 3 : fH2.Y = pan.Top + pan.Height - 3
        surface.DrawLine(pen, sH2, fH2)
        surface.Dispose()
        pen.Dispose()

    End Sub

    Private Sub PAN_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        SetCurrentPans(sender)
    End Sub
    Private Sub PAN_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub PAN_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call SetHPan()
        Call Hashure(sender)
    End Sub
    Private Sub PAN_Move(ByVal sender As Object, ByVal e As System.EventArgs)
        Call Hashure(sender)
    End Sub
    Private Sub PAN_paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub
    Private Sub icImput_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        startLasso.X = e.X
        startLasso.Y = e.Y
        ' The lasso is armed only in layout mode.
        drawLasso = icImplutOnImp
    End Sub
    ''' <summary>
    ''' Each step erases the previous rectangle in white before drawing the new one in blue.
    ''' </summary>
    Private Sub icImput_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If drawLasso Then
            penLasso.Width = 1
            penLasso.Color = Color.White
            Dim g As Graphics = CreateGraphics()
            g.DrawRectangle(penLasso, startLasso.X, startLasso.Y, wLasso, hLasso)
            hLasso = e.Y - startLasso.Y
            wLasso = e.X - startLasso.X
            penLasso.Color = Color.Blue
            g.DrawRectangle(penLasso, startLasso.X, startLasso.Y, wLasso, hLasso)
            g.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' A panel is selected when its vertical span overlaps the lasso and its left edge lies within
    ''' the lasso's columns. For example, a lasso from (10,10) of size 200 by 100 selects a panel
    ''' with left 50, top 90 and height 20. drawLasso is still True here, so each match is added to
    ''' the selection.
    ''' </summary>
    Private Sub icImput_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If drawLasso Then
            For Each pan As isTextPanel In Me.Controls.OfType(Of isTextPanel)
                If pan.Top + pan.Height >= startLasso.Y And pan.Top <= startLasso.Y + hLasso And pan.Left >= startLasso.X And pan.Left <= startLasso.X + wLasso Then
                    Call SetCurrentPans(pan)
                End If
            Next
        End If
        penLasso.Color = Color.White
        CreateGraphics.DrawRectangle(penLasso, startLasso.X, startLasso.Y, wLasso, hLasso)
        drawLasso = False
    End Sub
End Class
