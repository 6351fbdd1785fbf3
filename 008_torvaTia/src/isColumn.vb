' Defines a DataGridView column whose display and input settings are kept in a DataRow of
' ISS.dtFieldProp rather than in the column itself. The constructor picks a text or image cell
' template and names the column. GetIdFieldProp then finds or creates that row, and SetFieldprop
' pushes every stored value back through the matching isp property setters. Finally BuildFilterBox
' may attach a filter box to the parent grid's panel. Each isp setter writes the row first and
' then applies the value to the column or its DefaultCellStyle, which keeps the row and the
' visible column in step; ispOnEditare swaps between stored colours and input-mode colours, and
' RejectChangesOnImp undoes unsaved row edits.
Imports System.Windows.Forms.DataGridViewCell
Imports System.Windows.Forms.DataGridView
Imports System.Drawing
Imports System.ComponentModel
Imports torvaTia.IST_PUB
Imports torvaTia.IST_PUB.Utile
Imports appShared
Public Class isColumn

    Inherits DataGridViewColumn
    'Implicit, una pt text  și una pentru ico

    Private ist As New Utile
    ''' <summary>
    ''' Both templates are created for every column, but the constructor assigns only one of them as
    ''' CellTemplate; ispStrImput later changes icoCell's image layout directly, which works because
    ''' it is the live template of image columns.
    ''' </summary>
    Private txtCell As New DataGridViewTextBoxCell
    Private icoCell As New DataGridViewImageCell
    Public cellRectangle As Rectangle
    ''' <summary>
    ''' Owning grid; it supplies the query id, its name for the settings lookup, its DataTable
    ''' (dtGrid) for read-only checks and the panel that hosts the filter box.
    ''' </summary>
    Private ParentIsGrid As isGrid
    Private drImput As DataRow
    Private ColumnName As String = ""
    Private ValoareaOriginala As String = ""
    Private OnImplementare As Boolean = False
    Private OnEditare As Boolean = False
    Private IdFieldProp As String = ""
    ''' <summary>
    ''' Row with this column's stored settings. It is Nothing until ispIdFieldProp is assigned, and
    ''' most isp properties dereference it without a check.
    ''' </summary>
    Public drFieldProp As DataRow = Nothing
    ''' <summary>
    ''' Query id copied from the parent grid; it is part of the settings lookup key and is passed to
    ''' frmOnImp.
    ''' </summary>
    Private IdStringInterogare As Integer
    Private SuspendTxtEvent As Boolean
    Private txtcolor As Color
    ''' <summary>
    ''' Set by GetIdFieldProp when the settings row was found in Added state, i.e. no saved settings
    ''' existed for this column.
    ''' </summary>
    Public NewInTown As Boolean = False

    ''' <summary>
    ''' Created only by BuildFilterBox, so it stays Nothing for a column that is neither filterable
    ''' nor visible.
    ''' </summary>
    Public FilterBox As isFilterBox
    Public FilterButton As isFilterButtons

    <Browsable(False), Category("isText")> _
    <Description("Dacă suntem în curs implementare a ColProp specifice implementării curente")> _
    Public Property ispOnEditare As Boolean
        Get
            Return OnEditare
        End Get
        Set(value As Boolean)
            ' The flag must be stored before SetOnEditare runs, because that method branches on
            ' it.
            OnEditare = value
            SetOnEditare()
        End Set
    End Property
    <Browsable(False), Category("isText")> _
    <Description("Id-ul PropCol din tabela PropImputControl în care sunt memorate proprietățile câmpului specifice implementării curente")> _
    Public Property ispIdFieldProp As String
        Get
            Return IdFieldProp
        End Get
        Set(value As String)
            IdFieldProp = value
            ' Rows.Find searches by the primary key of dtFieldProp and gives Nothing when no row
            ' matches, which leaves drFieldProp Nothing.
            drFieldProp = ISS.dtFieldProp.Rows.Find(IdFieldProp)
        End Set
    End Property

#Region "Proprietati"
    <Browsable(True), Category("Aspect")> _
       <Description("...")> _
       Public Property ispLabelText As String
        Get
            Return drFieldProp("asLabelText")
        End Get
        Set(value As String)
            drFieldProp("asLabelText") = value
            ' Replaces the HeaderText that the constructor set from the column name.
            HeaderText = drFieldProp("asLabelText")
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
       <Description("...")> _
       Public Property ispFormatare As String '"N2" "0" "p0"
        Get
            Return drFieldProp("asFormatare")
        End Get
        Set(value As String)
            drFieldProp("asFormatare") = value
            DefaultCellStyle.Format = drFieldProp("asFormatare")
            ' Number formats force right alignment, and this also rewrites asAliniere in the row;
            ' "N2" matches "N*" and becomes MiddleRight, while "p0" leaves alignment alone.
            ' Because SetFieldprop applies ispFormatare before it reads asAliniere, a stored left
            ' alignment on an "N2" column is replaced.
            If drFieldProp("asFormatare") Like "N*" Or drFieldProp("asFormatare") = "d" Then ispAliniere = DataGridViewContentAlignment.MiddleRight
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
      <Description("...")> _
      Public Property ispAliniere As DataGridViewContentAlignment
        Get
            Return drFieldProp("asAliniere")
        End Get
        Set(value As DataGridViewContentAlignment)
            drFieldProp("asAliniere") = value
            ' The row holds the alignment as an integer, which is converted back to the enum here.
            DefaultCellStyle.Alignment = drFieldProp("asAliniere") 'Integer->Enum
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
     Public Property ispFont As Font
        Get
            Return DefaultCellStyle.Font
        End Get
        Set(value As Font)
            Dim fc As New FontConverter
            ' The font is kept in the row as FontConverter text. The getter returns the live style
            ' font instead, and SetFieldprop rebuilds the font from the text with
            ' GetFontFromString.
            drFieldProp("asFont") = fc.ConvertToString(value)
            DefaultCellStyle.Font = value
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
    <Description("...")> _
    Public Property ispFontColor As Color
        Get
            Return Color.FromArgb(drFieldProp("asFontColor"))
        End Get
        Set(value As Color)
            ' The colour is stored as an ARGB integer. The selection fore colour is set to the
            ' same value so that selected cells keep the font colour.
            drFieldProp("asFontColor") = value.ToArgb
            DefaultCellStyle.ForeColor = Color.FromArgb(drFieldProp("asFontColor"))
            DefaultCellStyle.SelectionForeColor = Color.FromArgb(drFieldProp("asFontColor"))
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
    Public Property ispBackColor As Color
        Get
            Return Color.FromArgb(drFieldProp("asBackColor"))
        End Get
        Set(value As Color)
            drFieldProp("asBackColor") = value.ToArgb
            ' The selection background is derived from the chosen background through GetNewColor
            ' and ISS.ColorpasContrast, not taken from the grid's default selection colour.
            DefaultCellStyle.SelectionBackColor = ist.GetNewColor(value, ISS.ColorpasContrast)
            DefaultCellStyle.BackColor = value
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
     Public Property ispWidth As Integer
        Get
            Return drFieldProp("asWidth")
        End Get
        Set(value As Integer)
            drFieldProp("asWidth") = value
            Width = drFieldProp("asWidth")
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
    Public Property ispVizibil As Boolean
        Get
            Return drFieldProp("asVizibil")
        End Get
        Set(value As Boolean)
            drFieldProp("asVizibil") = value
            Visible = drFieldProp("asVizibil")
        End Set
    End Property
    <Browsable(False), Category("Aspect")> _
     <Description("...")> _
    Public Property ispPozitie As String
        Get
            Return drFieldProp("asPozitie")
        End Get
        Set(value As String)
            ' "0 0" is normalised to "0", meaning the first column.
            If value = "0 0" Then
                drFieldProp("asPozitie") = "0" 'prima coloana
            Else
                drFieldProp("asPozitie") = value
            End If
            If Not IsNothing(drFieldProp) Then
                ' DisplayIndex is assigned from the stored text. If the conversion or the grid's
                ' range check throws, the last index, Columns.Count - 1, is both stored and
                ' applied; with 5 columns, an invalid "abc" becomes "4".
                Try
                    Me.DisplayIndex = drFieldProp("asPozitie")
                Catch ex As Exception
                    drFieldProp("asPozitie") = CStr(Me.DataGridView.Columns.Count - 1)
                    Me.DisplayIndex = drFieldProp("asPozitie")
                End Try
            End If


        End Set
    End Property
    <Browsable(False), Category("Aspect")> _
     <Description("Ordinea de sortare a coloanelor si directia de sortare: " + vbCrLf + _
                  "propietatea ispStrImput [int1 int2] " + vbCrLf + _
                  "int1(0 pentru ASC, 1 pentru DESC)" + vbCrLf + _
                  "int2(0-n pentru ordinea de sortare" + vbCrLf + _
                  "ex: 0 2")> _
     Public Property ispSort As Boolean
        Get
            ' This value is only kept in the row; this class never applies it to SortMode.
            Return drFieldProp("asSort")
        End Get
        Set(value As Boolean)
            drFieldProp("asSort") = value
        End Set
    End Property
    '---------------------------caracteristici Tool de cautare--------------------
    <Browsable(False), Category("Aspect")> _
   <Description("Dacă se caută în această coloană")> _
   Public Property ispFind As Boolean
        Get
            Return drFieldProp("cmFind")
        End Get
        Set(value As Boolean)
            drFieldProp("cmFind") = value
        End Set
    End Property
    '----------------------------------------------------------------------

    '---------------------------caracteristici Tool de filtrare--------------------
    <Browsable(False), Category("Aspect")> _
   <Description("Dacă apare butonul Filtrare")> _
   Public Property ispFiltru As Boolean
        Get
            ' If cmFiltru cannot be converted, for example when it is DBNull, the getter shows the
            ' exception message and reports False.
            Try 'DBNull (butonul este inclus în filterpanel_header-access)
                Return drFieldProp("cmFiltru")
            Catch ex As Exception : MsgBox(ex.Message) : Return False
            End Try
        End Get
        Set(value As Boolean)
            drFieldProp("cmFiltru") = value
        End Set
    End Property
    '----------------------------------------------------------------------
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
    Public Property ispObligatoriu As Boolean
        Get
            Return drFieldProp("cmObligatoriu")
        End Get
        Set(value As Boolean)
            drFieldProp("cmObligatoriu") = value
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
       <Description("Starea minimă (Integer) pentru care coloana trebuie completată. " & vbCrLf & _
       "Fără obligații [-1]")> _
   Public Property ispObligatoriuStare As Integer
        Get
            ' DBNull maps to -1, which the description defines as "no obligation".
            If IsDBNull(drFieldProp("ispObligatoriuStare")) Then Return -1 Else Return drFieldProp("ispObligatoriuStare")
        End Get
        Set(ByVal value As Integer)
            drFieldProp("ispObligatoriuStare") = value
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
    Public Property ispConstr_1 As Utile._Constrangeri
        Get
            Return drFieldProp("cmConstr_1") 'o constranger este relationata cu o modalitate de aliniere
        End Get
        Set(value As Utile._Constrangeri)
            drFieldProp("cmConstr_1") = value
            ' Numeric-like constraints force right alignment, and other constraints leave it
            ' unchanged. ispConstr_2 and ispConstr_3 follow the same rule, and SetFieldprop
            ' applies all three after ispAliniere, so they can override the stored alignment.
            Select Case value
                Case _Constrangeri.Variab, _Constrangeri.[Integer], _Constrangeri.Decimal, _Constrangeri.Decimal3Zec, _Constrangeri.CNP
                    ispAliniere = DataGridViewContentAlignment.MiddleRight
            End Select
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
     Public Property ispConstr_2 As Utile._Constrangeri
        Get
            Return drFieldProp("cmConstr_2")
        End Get
        Set(value As Utile._Constrangeri)
            drFieldProp("cmConstr_2") = value
            Select Case value
                Case _Constrangeri.Variab, _Constrangeri.[Integer], _Constrangeri.Decimal, _Constrangeri.Decimal3Zec, _Constrangeri.CNP
                    ispAliniere = DataGridViewContentAlignment.MiddleRight
            End Select
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
       <Description("...")> _
       Public Property ispConstr_3 As Utile._Constrangeri
        Get
            Return drFieldProp("cmConstr_3")
        End Get
        Set(value As Utile._Constrangeri)
            drFieldProp("cmConstr_3") = value
            Select Case value
                Case _Constrangeri.Variab, _Constrangeri.[Integer], _Constrangeri.Decimal, _Constrangeri.Decimal3Zec, _Constrangeri.CNP
                    ispAliniere = DataGridViewContentAlignment.MiddleRight
            End Select
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("...")> _
     Public Property ispModImput As Utile._ModImput
        Get
            Try
                ' An unreadable value is reported as NotEditable, so SetOnEditare treats such a
                ' column as locked.
                Return drFieldProp("cmModImput")
            Catch ex As Exception : Return _ModImput.NotEditable : End Try
        End Get
        Set(value As Utile._ModImput)
            drFieldProp("cmModImput") = value
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("codInterogare[;numeTabel_numeColoana='valoare'" & vbCrLf & _
     "ex.: " & vbCrLf & _
     "202;_Tipuri_Obiect='SalCO'" & vbCrLf & _
     "202;_TabelSursa_ColoanaSursa=TabelDestinatie_ColoanaDestinatie")> _
     Public Property ispCodImput As String
        Get
            Return drFieldProp("cmCodImput")
        End Get
        Set(value As String)
            ' "*" opens a list of queries, and the first field of the chosen row is stored as
            ' text. A cancel or an empty selection stores "-1", and so does blank input;
            ' ispStrImput treats "-1" as "not configured".
            If value = "*" Then
                Dim f1 = New frmAddFromList(IST_PUB.Liste.Interogari)
                f1.Text = Me.Name
                If f1.ShowDialog = DialogResult.OK Then 'selectia lui Id e setata in pachetul preluat de la frm
                    If Not IsNothing(f1.drElementDinLista(0)) Then
                        drFieldProp("cmCodImput") = f1.drElementDinLista(0).ToString
                    Else
                        drFieldProp("cmCodImput") = "-1"
                    End If
                Else
                    drFieldProp("cmCodImput") = "-1"
                End If
                f1.Dispose()
            ElseIf value.Trim = "" Then
                drFieldProp("cmCodImput") = "-1"
            Else
                drFieldProp("cmCodImput") = value.ToString
            End If
        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
     <Description("Stringul de lagatura între interogarea sursa si tabelul destinatie. " & vbCrLf & _
     "Forma: ""dTabel_Camp=Tabel_Camp;uTabel_Idp=Tabel_Id; etc"" " & vbCrLf & _
     "d=doar pentru afișare, " & vbCrLf & "u=update")> _
    Public Property ispStrImput As String
        Get
            Return drFieldProp("cmStrImput")
        End Get
        Set(value As String)
            If value = "*" Then
                ' Without a CodImput nothing is stored here, but the image-layout step below still
                ' runs.
                If drFieldProp("cmCodImput") = "-1" Then
                    MsgBox("Configureaza mai întâi CodImput") '!facut pt returnare din lista
                Else
                    Dim IdInterogareSursa As Integer = -1
                    ' The source query id is the plain number when cmCodImput is numeric,
                    ' otherwise the text before the first ';'; "202;_Tipuri_Obiect='SalCO'" gives
                    ' 202.
                    If IsNumeric(drFieldProp("cmCodImput")) Then
                        IdInterogareSursa = drFieldProp("cmCodImput") 'id imput
                    Else
                        IdInterogareSursa = drFieldProp("cmCodImput").Split(";"c)(0) 'original: numar[;interogare]
                    End If

                    ' The dialog receives the grid's query id and the source id. The text of its
                    ' lblString after closing becomes the stored link string, whatever ShowDialog
                    ' returned.
                    Dim f As New frmOnImp(IdStringInterogare, IdInterogareSursa)
                    f.ShowDialog()
                    value = f.lblString.Text
                    f.Dispose()
                    drFieldProp("cmStrImput") = value
                End If

            Else
                drFieldProp("cmStrImput") = value
            End If
            ' Applies only to image columns, whose formatted type is Image. A number from 0 to 3
            ' maps onto DataGridViewImageCellLayout (NotSet, Normal, Stretch, Zoom), so "2" gives
            ' Stretch; other numbers give NotSet and non-numeric text gives Normal.
            If CellTemplate.FormattedValueType.Name = "Image" Then 'Tipul celulei
                If IsNumeric(ispStrImput) Then
                    If ispStrImput >= 0 And ispStrImput <= 3 Then
                        icoCell.ImageLayout = ispStrImput
                    Else
                        icoCell.ImageLayout = DataGridViewImageCellLayout.NotSet
                    End If
                Else : icoCell.ImageLayout = DataGridViewImageCellLayout.Normal
                End If
            End If

        End Set
    End Property
    <Browsable(True), Category("Aspect")> _
       <Description("""#drant""   " & vbCrLf & _
                     "-copiază automat datele de la ultima înregistrare. " & vbCrLf & _
                     "-pentru mod imput Tabel este suficient setarea atributului" & vbCrLf & _
                     "la o singură coloană, alta decât IdParent")> _
       Public Property ispValoarePredefinita As String
        Get
            Return drFieldProp("cmValoarePredefinita")
        End Get
        Set(value As String)
            drFieldProp("cmValoarePredefinita") = value
        End Set
    End Property

#End Region


    Public Sub New(ByVal tipCol As Utile._CellTemplate, ParentIsGrid As isGrid, NumeleColoanei As String)

        Me.ParentIsGrid = ParentIsGrid
        ' The query id has to be read before GetIdFieldProp, which uses it in the lookup key.
        Me.IdStringInterogare = ParentIsGrid.ispIdInterogare

        'Identifica tipul de celula pe care il adopta coloana. 
        Select Case tipCol
            Case Utile._CellTemplate.Text : CellTemplate = txtCell 'Tip Celula text
                DefaultCellStyle.BackColor = Color.White
                DefaultCellStyle.Font = ISS.FontMediu
                SortMode = DataGridViewColumnSortMode.Automatic
            ' Image columns are made not sortable, while text columns sort automatically.
            Case Utile._CellTemplate.Ico : CellTemplate = icoCell : SortMode = DataGridViewColumnSortMode.NotSortable
                icoCell.ImageLayout = DataGridViewImageCellLayout.Normal
            Case Else : MsgBox("No definition for " & tipCol)

        End Select
        'Set implicit Col Prop
        Me.Name = NumeleColoanei
        ColumnName = NumeleColoanei
        HeaderText = NumeleColoanei
        ' The column binds to the data source field that has the same name.
        DataPropertyName = NumeleColoanei 'legaturile se făc cu sursa de date prin numele coloanei
        ' GetIdFieldProp must come first because drFieldProp is Nothing until it runs.
        ' BuildFilterBox comes last because it reads ispFiltru and the Visible value that
        ' SetFieldprop applies.
        GetIdFieldProp()
        SetFieldprop()
        BuildFilterBox()
    End Sub

    Public Sub GetIdFieldProp()
        ' The key is resolved from the grid name, the query id and the column name. Assigning it
        ' through the property also loads drFieldProp.
        ispIdFieldProp = ist.GetIdFieldProp(ParentIsGrid.Name, IdStringInterogare, ColumnName)
        ' Both statements after Then belong to the If. A row still in Added state has just been
        ' created, so it gets a default width of 100 and the column is flagged as new.
        If drFieldProp.RowState = DataRowState.Added Then drFieldProp("asWidth") = 100 : NewInTown = True

    End Sub

    ''' <summary>
    ''' Every stored value is re-applied through its setter so that its side effects happen (header,
    ''' style, width, display index). Order matters, because ispFormatare and the ispConstr setters
    ''' can rewrite asAliniere.
    ''' </summary>
    Private Sub SetFieldprop() 'de alimentat de la dtFieldProp folosind DataPropertyName

        ispLabelText = drFieldProp("asLabelText")
        ispFormatare = drFieldProp("asFormatare")
        ispAliniere = drFieldProp("asAliniere")
        ispFont = ist.GetFontFromString(drFieldProp("asFont"))
        ispFontColor = Color.FromArgb(drFieldProp("asFontColor"))
        ispBackColor = Color.FromArgb(drFieldProp("asBackColor"))
        ispWidth = drFieldProp("asWidth")
        ispVizibil = drFieldProp("asVizibil")
        ispPozitie = drFieldProp("asPozitie")
        ispSort = drFieldProp("asSort")

        ispObligatoriu = drFieldProp("cmObligatoriu")
        'DBNull Error 
        Try
            ' cmCodImput is skipped when it is DBNull, and any exception from its setter is
            ' swallowed so that loading continues.
            If Not IsDBNull(drFieldProp("cmCodImput")) Then ispCodImput = drFieldProp("cmCodImput")
        Catch ex As Exception
        End Try
        ispStrImput = drFieldProp("cmStrImput")
        ispModImput = drFieldProp("cmModImput")
        ispConstr_1 = drFieldProp("cmConstr_1")
        ispConstr_2 = drFieldProp("cmConstr_2")
        ispConstr_3 = drFieldProp("cmConstr_3")
        ispValoarePredefinita = drFieldProp("cmValoarePredefinita")
    End Sub

    Public Sub RejectChangesOnImp() 'popântă la urmăritor setul de proprietăți inițiale
        ' RejectChanges restores the row's original values. A row still in Added state becomes
        ' Detached instead, so nothing is re-applied and the column keeps its current look.
        drFieldProp.RejectChanges()
        If drFieldProp.RowState <> DataRowState.Detached Then SetFieldprop()
    End Sub

    Private Sub SetOnEditare()

        ' In edit mode the background shows the input mode: typed modes are editable, while
        ' NotEditable, Serie and the special picker modes are locked. A mode not listed keeps its
        ' current colours.
        If OnEditare Then
            Select Case ispModImput
                Case _ModImput.Editable, _ModImput.Data, _ModImput.TabelEditabil, _ModImput.MemoText
                    ' The column is unlocked only when the bound DataTable column is writable; for
                    ' a read-only DataTable column, ReadOnly is left untouched.
                    If Not ParentIsGrid.dtGrid.Columns(Name).ReadOnly Then Me.ReadOnly = False
                    DefaultCellStyle.BackColor = ISS.ColorImputEditabil
                Case torvaTia.IST_PUB.Utile._ModImput.NotEditable, _ModImput.Serie
                    DefaultCellStyle.BackColor = ISS.ColorImputNoEditabil
                    If Not ParentIsGrid.dtGrid.Columns(Name).ReadOnly Then Me.ReadOnly = True
                Case _ModImput.Lista, _ModImput.Tabel, _ModImput.Ora, _ModImput.DataOra, _ModImput.Bool, _ModImput.DataLuna, _ModImput.Path, _ModImput.Culoare
                    DefaultCellStyle.BackColor = ISS.ColorImputSpecial
                    If Not ParentIsGrid.dtGrid.Columns(Name).ReadOnly Then Me.ReadOnly = True
            End Select
            DefaultCellStyle.ForeColor = Color.Black
        Else

            ' Leaving edit mode restores the colours stored in the row.
            DefaultCellStyle.BackColor = ispBackColor
            DefaultCellStyle.ForeColor = ispFontColor
        End If
    End Sub

    Private Sub BuildFilterBox()
        ' OrElse evaluates ispFiltru first, so a bad cmFiltru can show a message even for a
        ' visible column. A box is built when the column is filterable or visible.
        If ispFiltru OrElse Me.Visible Then

            FilterBox = New isFilterBox(Me, ParentIsGrid)
            FilterBox.Top = 50
            ' The box goes on the grid's panel at Top 50 and is brought to the front so the grid
            ' does not cover it.
            ParentIsGrid.ParentGridPanel.Controls.Add(FilterBox)
            FilterBox.BringToFront()

        End If

    End Sub

End Class
