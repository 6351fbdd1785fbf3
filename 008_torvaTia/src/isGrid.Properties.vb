Imports System.ComponentModel
Imports appShared

''' <summary>
''' Grid control
''' </summary>
''' <remarks></remarks>
Partial Class isGrid
    Inherits UserControl


#Region "Membri privati"

    ''' <summary>
    ''' Buton filtru
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents btnFiltru As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Buton refresh
    ''' </summary>
    ''' <remarks></remarks>
    Public WithEvents btnRefresh As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Clasa Utile
    ''' </summary>
    ''' <remarks></remarks>
    Private ist As New torvaTia.IST_PUB.Utile
    ''' <summary>
    ''' Clasa Interhog
    ''' </summary>
    ''' <remarks></remarks>
    Private isi As New isInterog
    ''' <summary>
    ''' Vizualizeare du Table
    ''' </summary>
    ''' <remarks></remarks>
    Public dvGrid As New DataView
    ''' <summary>
    ''' Numarul total de randuri in gridul curent, fara filtru
    ''' </summary>
    ''' <remarks></remarks>
    Private NrRows As Integer = 0
    ''' <summary>
    ''' Id-ul liniei curente
    ''' </summary>
    ''' <remarks></remarks>
    Public IdLinie As Integer = -1
    ''' <summary>
    ''' Gridul este on implementare
    ''' </summary>
    ''' <remarks></remarks>
    Public GridOnImplementare As Boolean = False
    ''' <summary>
    ''' Flag pentru autoUpdate 
    ''' </summary>
    ''' <remarks></remarks>
    Private AutoUpdate As Boolean = False
    ''' <summary>
    ''' ColumnProperties setate?
    ''' </summary>
    ''' <remarks></remarks>
    Private ConfigPropCol As Boolean = False
    ''' <summary>
    ''' Mesaj validat de user in exterior
    ''' </summary>
    ''' <remarks></remarks>
    Public MesajValidareExterior As String = ""
    ''' <summary>
    ''' Open Getrow
    ''' </summary>
    ''' <remarks></remarks>
    Public OpenGetRow As Boolean = False
    ''' <summary>
    ''' Data startului
    ''' </summary>
    ''' <remarks></remarks>
    Private dataini As Date = Today

    ''' <summary>
    ''' Filtru Coloane
    ''' </summary>
    ''' <remarks></remarks>
    Private filtruCol As String = ""
    ''' <summary>
    ''' Filtru search
    ''' </summary>
    ''' <remarks></remarks>
    Private filtruSearch As String = ""

    ''' <summary>
    ''' Id-ul stringului de interogare din baza de date tabela _Interogari
    ''' </summary>
    ''' <remarks></remarks>
    Private IdStringInterogare As Integer = -1
    ''' <summary>
    ''' Stringul de interogare construit pentru fill grid
    ''' </summary>
    ''' <remarks></remarks>
    Private StringInterogare As String = ""
    ''' <summary>
    ''' Filtrul initial aplicat interogarii incapsulat in claus Where
    ''' </summary>
    ''' <remarks></remarks>
    Private FiltruGrid As String = ""
    ''' <summary>
    ''' Tras rezultat la fill grid
    ''' </summary>
    ''' <remarks></remarks>
    Private sqlTop As Integer = 100

    ''' <summary>
    ''' Crr Row Index
    ''' </summary>
    ''' <remarks></remarks>
    Private crrRowIndex As Integer = -1
    ''' <summary>
    ''' Crr Column Index
    ''' </summary>
    ''' <remarks></remarks>
    Private crrColumnIndex As Integer = -1

    ''' <summary>
    ''' DataView filtru de coloana
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents dtFiltru As DataTable
    ''' <summary>
    ''' Lista noilor randuri adaugate
    ''' </summary>
    ''' <remarks></remarks>
    Private idNewAdded As New List(Of Integer)

    ''' <summary>
    ''' Timer
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents Timer As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Timer pentru Memo
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents timMemo As New System.Windows.Forms.Timer

    ''' <summary>
    ''' Panel bara Salwst
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents b As System.Windows.Forms.Button

    ''' <summary>
    ''' Combo
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents cmbDGV As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Date
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents dtpkDGV As System.Windows.Forms.DateTimePicker

    ''' <summary>
    ''' Suspend Events
    ''' </summary>
    ''' <remarks></remarks>
    Private SuspentEvent As Boolean = False
    ''' <summary>
    ''' Suspend Delete Events
    ''' </summary>
    ''' <remarks></remarks>
    Public SuspendDel As Boolean = False
    ''' <summary>
    ''' Suspend Add Events
    ''' </summary>
    ''' <remarks></remarks>
    Public SuspendAdd As Boolean = False


    ''' <summary>
    ''' CheckBox TopParent Grid
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents ckbCol As CheckBox

    ''' <summary>
    ''' Valoarea prin double clic
    ''' </summary>
    ''' <remarks></remarks>
    Private cellOriginalValue As String = ""

    ''' <summary>
    ''' Nr rows updated
    ''' </summary>
    ''' <remarks></remarks>
    Private arrModifCells As New ArrayList
    ''' <summary>
    ''' Nr de randuri care au suferit modificari
    ''' </summary>
    ''' <remarks></remarks>
    Public arrModifRows As New List(Of Integer)

    ''' <summary>
    ''' Multiple rows editing instance
    ''' </summary>
    ''' <remarks></remarks>
    Private MultipleCellsEditing As New List(Of DataGridViewCell)
    ''' <summary>
    ''' Stop AddMultipleCellsEditing
    ''' </summary>
    ''' <remarks></remarks>
    Private StopAddMultipleCellsEditing As Boolean = False

    ''' <summary>
    ''' Grid editabil
    ''' </summary>
    ''' <remarks></remarks>
    Private icgeditabil As Boolean = True

    ''' <summary>
    ''' DataTable to store most recent DataTable for current field properties
    ''' </summary>
    ''' <remarks></remarks>
    Private dtFieldPropBuffer As New DataTable

    ''' <summary>
    ''' SetStare
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents SetStare As isSetConcept

    ''' <summary>
    ''' _Interogari.Nume
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Value is set before actual use during execution to compose Fill/Refresh SQL StringQuery. It can also be used in design time (each component separately)</remarks>
    <Browsable(False)> _
    <Category("By Code")> _
    <Description("Id-ul Stringului de interogare din baza de date tabela _Interogari")> _
    Public Property ispIdInterogare() As Integer
        Get
            Return Me.IdStringInterogare
        End Get
        Set(ByVal Value As Integer)
            Me.IdStringInterogare = Value
            ' Every assignment calls ResetGrid, even when the same id is assigned again.
            Me.ResetGrid()
        End Set
    End Property


    ''' <summary>
    ''' _Interogari.Denumire
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Value is used alternately to ispIdInterogare during design time to set Fill Grid SQLString</remarks>
    <Browsable(False)> _
    <Category("By Code")> _
    <Description("Nume interogare pentru fill grid, se utilizeaza alternativ la ispIdInterogare")> _
    Public Property ispDenInterogare() As String
        Get
            Try
                ' Any exception while reading the name is swallowed and reported as an empty
                ' string.
                Return icgInterogare.ispDenumireInterogare
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                ' An empty name leaves the current id untouched and does not reset the grid.
                If Value <> "" Then
                    ' Single quotes are doubled so the name cannot break the DataTable.Select
                    ' filter expression. When several rows share the name, the first row returned
                    ' wins. Going through ispIdInterogare means the grid is reset as well.
                    Me.ispIdInterogare = CInt(ISS.dtInterogari.Select("Denumire='" + Value.Replace("'", "''") + "'")(0)("Id"))
                End If
            Catch ex As Exception
                ' With no matching name, Select returns an empty array and indexing it throws. The
                ' error is shown to the user and not rethrown, so the previous id stays in effect.
                MsgBox("DenumireInterogare='" & Value & "'" & vbNewLine & ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' _Interogari.FiltruGrid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("By Code")> _
    <Description("Filtrul atașat inițial interogării")> _
   Public Property ispWhereInterogare() As String
        Get
            Return FiltruGrid
        End Get
        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, so the filter text is never Nothing.
            ' SetWhereTotal runs after every assignment.
            FiltruGrid = If(IsNothing(Value), "", Value)
            SetWhereTotal()
        End Set
    End Property


    ''' <summary>
    ''' Top results in FillGrid SQLQuery
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Value is set before actual use during execution. It can also be used in design time (each component separately)</remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Top rezultat la interogare SQL")> _
    Public Property ispSqlTop() As Integer
        Get
            Return sqlTop
        End Get
        Set(ByVal Value As Integer)
            ' Only negative values are replaced, and they become 100, the field's initial value.
            ' Zero is kept as given.
            If Value < 0 Then
                Value = 100
            End If
            Me.sqlTop = Value
        End Set
    End Property

    ''' <summary>
    ''' Dacă Gridul se află în curs de editare
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(False)> _
    <Category("By Code")> _
    <Description("Dacă Gridul se află în curs de editare")> _
    Public Property OnEditare() As Boolean
        Get
            Return _OnEditare
        End Get
        Set(ByVal Value As Boolean)
            _OnEditare = Value
            ' The field is set before raising, so handlers that read OnEditare see the new value.
            ' The event fires on every assignment, even when the value does not change.
            RaiseEvent _OnEditareChange(OnEditare)
        End Set
    End Property
#End Region

#Region "Tabel"
    ''' <summary>
    ''' Tabel-ul returnat pe Baza interogarii
    ''' </summary>
    ''' <remarks></remarks>
    <Browsable(False)> _
            <Category("By Code")> _
    <Description("Tabel")> _
    Public ReadOnly Property Tabel() As DataTable
        Get
            Return dtGrid
        End Get
    End Property


#End Region



#Region "Grid Design Time Properties"

    ''' <summary>
    ''' Denumire grid
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
        <Category("GridProp")> _
        <Description("Numele tabelului")> _
        Public Property DenumireTabel() As String
        Get
            Return lblDenumireGrid.Text
        End Get
        Set(ByVal Value As String)
            lblDenumireGrid.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Permite editarea gridului
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Dacă gridul este editabil")> _
    Public Property isGridEditabil() As Boolean
        Get
            Return icgeditabil
        End Get
        Set(ByVal Value As Boolean)
            ' This overrides any earlier per-button visibility. Turning editing on shows all six
            ' buttons, and turning it off hides them all, including btnShowColumns.
            icgeditabil = value
            btnAdd.Visible = value
            btnUpdate.Visible = value
            btnEdit.Visible = value
            btnDelete.Visible = value
            btnCancelEdit.Visible = value
            btnShowColumns.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Vizibilitate BaraSus
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("BaraSus de sus vizibil")> _
    Public Property BaraSusVizibil() As Boolean
        Get
            Return bara.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' As Windows Forms does: a value equal to what the bar shows now (False while the form
            ' is still hidden, as in InitializeComponent) leaves the bar's own state as it is.
            If bara.Visible <> Value Then bara.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Buton Add vizibil
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Buton Adăugare vizibil")> _
    Public Property btnAddVizibil() As Boolean
        Get
            Return btnAdd.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' While the grid is not editable this setter does nothing, so the button cannot be
            ' shown. Set isGridEditabil before the per-button visibility properties, because a
            ' later isGridEditabil assignment resets them.
            If icgeditabil Then
                btnAdd.Visible = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Buton editare vizibil
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Buton Editare vizibil")> _
    Public Property btnEditVizibil() As Boolean
        Get
            Return btnEdit.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Same rule as btnAddVizibil: ignored while the grid is not editable.
            If icgeditabil Then
                btnEdit.Visible = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Buton delete vizibil
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Buton Delete vizibil")> _
    Public Property btnDeleteVizibil() As Boolean
        Get
            Return btnDelete.Visible
        End Get
        Set(ByVal Value As Boolean)
            ' Same rule as btnAddVizibil: ignored while the grid is not editable.
            If icgeditabil Then
                btnDelete.Visible = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' buton print vizibil
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Buton Print vizibil")> _
    Public Property btnPrintVizibil() As Boolean
        Get
            Return btnPrint.Visible
        End Get
        Set(ByVal Value As Boolean)
            btnPrint.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Vizibil txt find
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Caseta Find vizibil")> _
    Public Property txtFindVizibil() As Boolean
        Get
            Return txtFind.Visible
        End Get
        Set(ByVal Value As Boolean)
            txtFind.Visible = Value
            ' The cancel-find button is always shown or hidden together with the find box.
            btnCancelFind.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Vizibil buton ShowHide Columns
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Buton ShowHide Columns vizibil")> _
    Public Property btnShowColumnsVizibil() As Boolean
        Get
            Return btnShowColumns.Visible
        End Get
        Set(ByVal Value As Boolean)
            btnShowColumns.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Bara Jos vizibila
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("BaraJos vizibil")> _
    Public Property BaraJosVizibil() As Boolean
        Get
            Return barJos.Visible
        End Get
        Set(ByVal Value As Boolean)
            barJos.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Count vizibil
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("BaraJos Count vizibil")> _
    Public Property BaraJosCountVizibil() As Boolean
        Get
            Return lblCount.Visible
        End Get
        Set(ByVal Value As Boolean)
            lblCount.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Sort vizibil
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("BaraJos Sort vizibil")> _
    Public Property BaraJosSortVizibil() As Boolean
        Get
            Return lblSort.Visible
        End Get
        Set(ByVal Value As Boolean)
            lblSort.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' labelButoaneVizibil
    ''' </summary>
    ''' <remarks></remarks>
    Dim _LabelButoaneVizibil As Boolean = True
    ''' <summary>
    ''' Vizibilitate Etichete Butoane
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Etichete la butoane")> _
    Public Property LabelButoaneVizibil() As Boolean
        Get
            Return _LabelButoaneVizibil
        End Get
        Set(ByVal Value As Boolean)
            _LabelButoaneVizibil = Value
            ' This local b hides the Button field of the same name inside this setter.
            Dim b As ToolStripButton
            ' Only ToolStripButton items change style. Text boxes, labels and other item types on
            ' the bar keep their display style.
            For Each b In Me.bara.Items.OfType(Of ToolStripButton)
                If Value Then
                    b.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
                Else
                    b.DisplayStyle = ToolStripItemDisplayStyle.Image
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' Default Grid Row height
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Default 25</remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Default Row Height")> _
    Public Property RowHeight() As Integer
        Get
            ' The stored value 0, which is also the unset state, is reported as 25. Any other
            ' value, including a negative one, is returned as stored.
            Return CInt(IIf(_RowHeight = 0, 25, _RowHeight))
        End Get
        Set(ByVal Value As Integer)
            _RowHeight = Value
        End Set
    End Property

    ''' <summary>
    ''' Appear filtru buttons
    ''' </summary>
    ''' <remarks></remarks>
    Dim _BtnFiltruShow As Boolean = True

    ''' <summary>
    ''' Butoane filtre la coloane
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Browsable(True)> _
    <Category("GridProp")> _
    <Description("Butoane filtre la coloane")> _
    Public Property BtnFiltruShow() As Boolean
        Get
            Return _BtnFiltruShow
        End Get
        Set(ByVal Value As Boolean)
            ' The value is only stored here. Setting it has no immediate effect on the grid.
            _BtnFiltruShow = Value
        End Set
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' On EditareChange Event
    ''' </summary>
    ''' <remarks></remarks>
    Public Event _OnEditareChange As _OnEditareChangeEventHandler
    ''' <summary>
    ''' Eveniment schimbare row
    ''' </summary>
    ''' <remarks></remarks>
    <Description("La schimbare Row in Grid dacă linia nu este Nothing")> _
    Public Event _CurrentRowChanged As _CurrentRowChangedEventHandler

    ''' <summary>
    ''' Evenimentul de schimbare stare setConcept
    ''' </summary>
    ''' <remarks></remarks>
    <Description("La schimbare Stare. Dacă Cancel = True, nu se produce schimbarea")> _
    Public Event _ChangeStare As _ChangeStareEventHandler

    ''' <summary>
    ''' Eveniment cu dbcku pe randul in DataGridView
    ''' </summary>
    ''' <remarks></remarks>
    <Description("DckPe linie")> _
    Public Event _DubluClick As _DubluClickEventHandler

    ''' <summary>
    ''' Eveniment înainte de salvare
    ''' </summary>
    ''' <remarks></remarks>
    <Description("Inainte de Salvare")> _
    Public Event _Saving As _SavingEventHandler


    ''' <summary>
    ''' Eveniment dupa save
    ''' </summary>
    ''' <remarks></remarks>
    <Description("După Salvare")> _
    Public Event _Saved As _SavedEventHandler
    ''' <summary>
    ''' Eveniment dupa cancel
    ''' </summary>
    ''' <remarks></remarks>
    <Description("La Cancel update")> _
    Public Event _Canceled As _CanceledEventHandler
    ''' <summary>
    ''' Eveniment după refresh
    ''' </summary>
    ''' <remarks></remarks>
    <Description("După Refresh Grid")> _
    Public Event _Refreshed As _RefreshedEventHandler

#End Region


#Region "OnImplementare"
    ''' <summary>
    ''' BackgroundWorker for OnImplemmentare
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bkw As New System.ComponentModel.BackgroundWorker


#End Region


#Region "Initializare"
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Holds the event-suspend flag True while the designer-built controls are created, and
        ' clears it only after the binding setup below has run.
        SuspentEvent = True
        InitializeComponent()
        ' The DataGridView will not create columns from the data source, so every displayed column
        ' has to be defined on the grid itself.
        Grid.AutoGenerateColumns = False
        ' This must come after InitializeComponent, because spcGrid only exists once the designer
        ' code has run.
        ParentGridPanel = spcGrid.Panel1
        SuspentEvent = False
    End Sub
#End Region

#Region "DataGrid Events"


#End Region

#Region "Icc"

#End Region


#Region "Panel controls on the grid"


#Region "ckbCol"

#End Region

#End Region

    ''' <summary>
    ''' Bind data la grid
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Ini()
        ' The suspend flag covers the setup and binding steps below and is cleared before the
        ' layout changes at the end.
        SuspentEvent = True
        'Init Grid;
        ist.FastingGrid(Grid, True)
        ' The OI button and its separator both follow ISS.AppOnImplementare as read when Ini runs.
        ' They do not track later changes of that flag.
        btnnOIset.Visible = ISS.AppOnImplementare
        ' The find/replace menu takes the OnEditare state at the moment Ini is called and is not
        ' updated here afterwards.
        cmnFindReplace.Visible = OnEditare
        sepOI.Visible = ISS.AppOnImplementare
        ' The grid is bound to the DataView rather than the table, so the view's RowFilter and
        ' Sort decide which rows are shown and in what order.
        Grid.DataSource = dvGrid
        ' DataView rejects a table whose TableName is empty, so dtGrid must be named before Ini
        ' runs.
        dvGrid.Table = dtGrid

        lblCount.Alignment = ToolStripItemAlignment.Right
        lblSort.Alignment = ToolStripItemAlignment.Right
        ' The layout changes that follow run with events no longer suspended.
        SuspentEvent = False
        ' The second panel of the split container starts hidden.
        spcGrid.Panel2Collapsed = True
        Grid.Dock = DockStyle.Fill
        GlassPanel1.Dock = DockStyle.Fill
    End Sub

End Class
