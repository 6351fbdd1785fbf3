' A user control that binds one column of a DataRow to a labelled text box and keeps that column's
' display and input settings in a row of ISS.dtFieldProp. Setting ispDrImput finds or creates the
' settings row, pushes each stored setting through its property setter onto the controls, then
' shows the formatted value. Typing flows through txtEditing into the data row and is compared
' with the original value to recolor the box and show the revert button. A middle click in edit
' mode runs SetImput, which picks an input method by ModImput. The Parent must be set before
' ispDrImput, because the settings id is built from the parent's name.
Imports appShared
Imports torvaTia.IST_PUB.Utile

Public Class isTextPanel

    ''' <summary>
    ''' Helper used for loading settings rows, resolving the settings id, parsing fonts and getting
    ''' a month's first day.
    ''' </summary>
    Dim ise As New IST_PUB.Utile
    ''' <summary>
    ''' Row whose ColumnName value is displayed. When it is Nothing, SetText clears and disables the
    ''' text box.
    ''' </summary>
    Private drImput As DataRow
    Private ColumnName As String = ""
    ''' <summary>
    ''' Formatted value captured on load or accept. txtEditing compares against it, and btn_Click
    ''' and RejectChanges restore it.
    ''' </summary>
    Private ValoareaOriginala As String = ""
    ''' <summary>
    ''' While true, pan is disabled and middle clicks are ignored.
    ''' </summary>
    Private OnImplementare As Boolean = False
    Private OnEditare As Boolean = False
    Private IdFieldProp As String = ""
    ''' <summary>
    ''' Settings row in ISS.dtFieldProp. Most isp properties read and write it directly, so it must
    ''' be located before they are used.
    ''' </summary>
    Private drFieldProp As DataRow
    Private Formatare As String = ""
    ''' <summary>
    ''' Two numbers separated by a space, "X Y", added to Margins in SetPozitie to place the
    ''' control.
    ''' </summary>
    Private Pozitie As String = "0 0"
    ''' <summary>
    ''' Offset "X Y" kept only in this field, not in drFieldProp.
    ''' </summary>
    Private Margins As String = "0 0"
    Private Obligatoriu As Boolean = False
    Private Constr_1 As _Constrangeri = _Constrangeri.NoConstr
    Private Constr_2 As _Constrangeri = _Constrangeri.NoConstr
    Private Constr_3 As _Constrangeri = _Constrangeri.NoConstr
    Private ModImput As _ModImput = _ModImput.Editable
    ''' <summary>
    ''' "-1" means not configured. The value may hold several parts separated by ";", and only the
    ''' first part is used as a number.
    ''' </summary>
    Private CodImput As String = "-1"
    Private StrImput As String = ""
    Private ValoarePredefinita As String
    ''' <summary>
    ''' Query id that forms part of the settings id prefix and is passed to frmOnImp.
    ''' </summary>
    Private IdStringInterogare As Integer
    ''' <summary>
    ''' Set around programmatic writes to txt.Text so txtEditing neither writes back into drImput
    ''' nor recolors the box.
    ''' </summary>
    Public SuspendTxtEvent As Boolean

    Private txtcolor As Color

    ''' <summary>
    ''' Set by GetIdFieldProp when the settings row was newly added, so the caller can tell a
    ''' first-time column.
    ''' </summary>
    Public NewInTown As Boolean = False


    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("isText")> _
    <System.ComponentModel.Description("DataRow este sursa drImput din care face parte câmpul ColumnNme. La inițializare se fișează valoarea câmpului în caseta text")> _
    Public Property ispDrImput() As DataRow
        Get
            Return drImput
        End Get
        Set(ByVal Value As DataRow)
            ' The order of these calls matters. The settings row must be found before SetFieldprop
            ' reads it. SetText runs after the format is known, and SetFormat runs last so Bool
            ' mode can replace the displayed text.
            drImput = Value
            Me.GetIdFieldProp()
            Me.SetFieldprop()
            Me.SetText()
            Me.SetFormat()

        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("isText")> _
    <System.ComponentModel.Description("ValoareaOriginală, înainte de update")> _
    Public Property ispValoareaOriginala() As String
        Get
            Return ValoareaOriginala
        End Get
        Set(ByVal Value As String)
            ValoareaOriginala = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("isText")> _
    <System.ComponentModel.Description("Dacă suntem în curs implementare a ColProp specifice implementării curente")> _
    Public Property ispOnImplementare() As Boolean
        Get
            Return OnImplementare
        End Get
        Set(ByVal Value As Boolean)
            OnImplementare = Value
            ' The inner panel is disabled for as long as implementation mode lasts.
            Me.pan.Enabled = Not OnImplementare
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("isText")> _
    <System.ComponentModel.Description("Dacă suntem în curs implementare a ColProp specifice implementării curente")> _
    Public Property ispOnEditare() As Boolean
        Get
            Return OnEditare
        End Get
        Set(ByVal Value As Boolean)
            OnEditare = Value
            ' The edit colors are applied first. SetFormat then re-renders Bool values.
            Me.SetOnEditare()
            Me.SetFormat()
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("isText")> _
    <System.ComponentModel.Description("Id-ul PropCol din tabela PropImputControl în care sunt memorate proprietățile câmpului specifice implementării curente")> _
Public Property ispIdFieldProp() As String
        Get
            Return IdFieldProp
        End Get
        Set(ByVal Value As String)
            IdFieldProp = Value
            ' DataRowCollection.Find searches by the table's primary key and yields Nothing when
            ' no row matches.
            drFieldProp = ISS.dtFieldProp.Rows.Find(IdFieldProp)
        End Set
    End Property

#Region "Proprietati FieldProp"
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispLabelText() As String
        Get
            Return CStr(drFieldProp("asLabelText"))
        End Get
        Set(ByVal Value As String)
            ' Without a settings row, only the label text changes and nothing is stored.
            If Not IsNothing(drFieldProp) Then
                drFieldProp("asLabelText") = Value
                lbl.Text = CStr(drFieldProp("asLabelText"))
            Else
                lbl.Text = Value
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispLabelBorder() As BorderStyle
        Get
            Return CInt(drFieldProp("asLabelBorder"))
        End Get
        Set(ByVal Value As BorderStyle)
            drFieldProp("asLabelBorder") = Value
            lbl.BorderStyle = CInt(drFieldProp("asLabelBorder"))
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispLabelWidth() As Integer
        Get
            Return CInt(drFieldProp("asLabelWidth"))
        End Get
        Set(ByVal Value As Integer)
            drFieldProp("asLabelWidth") = Value
            lbl.Width = CInt(drFieldProp("asLabelWidth"))
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispFormatare() As String
        Get
            Return CStr(drFieldProp("asFormatare"))
        End Get
        Set(ByVal Value As String)
            drFieldProp("asFormatare") = Value
            Formatare = CStr(drFieldProp("asFormatare"))
            ' The flag stops SetText's text assignment from running txtEditing through an already
            ' attached handler and writing the reformatted text back into drImput.
            Me.SuspendTxtEvent = True
            Me.SetText()
            Me.SuspendTxtEvent = False
            ' ModImput is refreshed from the row so the cached field matches the stored one.
            ModImput = CInt(drFieldProp("cmModImput"))
            ' Alignment is derived from the format. "N2" and "d" align right, while "" or any
            ' other format aligns left.
            If (Formatare Like "N*") Or (Formatare = "d") Then
                ispAliniere = HorizontalAlignment.Right
            Else
                ispAliniere = HorizontalAlignment.Left
            End If

        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispAliniere() As HorizontalAlignment
        Get
            Return CInt(drFieldProp("asAliniere"))
        End Get
        Set(ByVal Value As HorizontalAlignment)
            drFieldProp("asAliniere") = Value
            txt.TextAlign = CInt(drFieldProp("asAliniere"))
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispFont() As Font
        Get
            Return Me.txt.Font
        End Get
        Set(ByVal Value As Font)
            ' If a larger font grows txt from 20 to 26 pixels, the control grows by 6 and pan
            ' matches txt's new height.
            Dim itx As Integer = txt.Height
            txt.Font = Value
            If txt.Height <> itx Then
                Me.Height += txt.Height - itx
                Me.pan.Height = txt.Height
            End If
            Dim fc As New FontConverter
            ' The font is stored as a FontConverter string, and SetFieldprop parses it back
            ' through ise.GetFontFromString.
            drFieldProp("asFont") = fc.ConvertToString(Value)
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispFontColor() As Color
        Get
            Return Color.FromArgb(CInt(drFieldProp("asFontColor")))
        End Get
        Set(ByVal Value As Color)
            ' Colors are stored as ARGB integers.
            drFieldProp("asFontColor") = Value.ToArgb
            txt.ForeColor = Color.FromArgb(CInt(drFieldProp("asFontColor")))
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispBackColor() As Color
        Get
            Return Color.FromArgb(CInt(drFieldProp("asBackColor")))
        End Get
        Set(ByVal Value As Color)
            drFieldProp("asBackColor") = Value.ToArgb
            txt.BackColor = Color.FromArgb(CInt(drFieldProp("asBackColor")))
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispWidth() As Integer
        Get
            Return CInt(drFieldProp("asWidth"))
        End Get
        Set(ByVal Value As Integer)
            drFieldProp("asWidth") = Value
            Me.Width = CInt(drFieldProp("asWidth"))
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispVizibil() As Boolean
        Get
            Return CBool(drFieldProp("asVizibil"))
        End Get
        Set(ByVal Value As Boolean)
            drFieldProp("asVizibil") = Value
            Me.Visible = CBool(drFieldProp("asVizibil"))
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispPozitie() As String
        Get
            Return CStr(drFieldProp("asPozitie"))
        End Get
        Set(ByVal Value As String)
            drFieldProp("asPozitie") = Value
            ' The cached field is updated before SetPozitie reads the position back through
            ' ispPozitie.
            Pozitie = CStr(drFieldProp("asPozitie"))
            Me.SetPozitie()
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispMargins() As String
        Get
            Return Margins
        End Get
        Set(ByVal Value As String)
            Margins = Value
            Me.SetPozitie()
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
   <System.ComponentModel.Category("Aspect")> _
   <System.ComponentModel.Description("...")> _
   Public Property ispObligatoriu() As Boolean
        Get
            Return Obligatoriu
        End Get
        Set(ByVal Value As Boolean)
            Obligatoriu = Value
            drFieldProp("cmObligatoriu") = Value
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
   <System.ComponentModel.Category("Aspect")> _
   <System.ComponentModel.Description("...")> _
   Public Property ispConstr_1() As _Constrangeri
        Get
            Return Constr_1
        End Get
        Set(ByVal Value As _Constrangeri)
            Constr_1 = Value
            drFieldProp("cmConstr_1") = Value

            ' Postal code, CUI, CNP, bank account and IBAN constraints force right alignment.
            ' Other values leave the alignment unchanged. The same rule applies in ispConstr_2 and
            ' ispConstr_3.
            Select Case Value
                Case _Constrangeri.CodPostal, _Constrangeri.CUI, _Constrangeri.CNP, _Constrangeri.ContBanca, _Constrangeri.IBAN
                    Me.ispAliniere = HorizontalAlignment.Right
            End Select
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
   <System.ComponentModel.Category("Aspect")> _
   <System.ComponentModel.Description("...")> _
   Public Property ispConstr_2() As _Constrangeri
        Get
            Return Constr_2
        End Get
        Set(ByVal Value As _Constrangeri)
            Constr_2 = Value
            drFieldProp("cmConstr_2") = Value
            Select Case Value
                Case _Constrangeri.CodPostal, _Constrangeri.CUI, _Constrangeri.CNP, _Constrangeri.ContBanca, _Constrangeri.IBAN
                    Me.ispAliniere = HorizontalAlignment.Right
            End Select

        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
   <System.ComponentModel.Category("Aspect")> _
   <System.ComponentModel.Description("...")> _
   Public Property ispConstr_3() As _Constrangeri
        Get
            Return Constr_3
        End Get
        Set(ByVal Value As _Constrangeri)
            Constr_3 = Value
            drFieldProp("cmConstr_3") = Value
            Select Case Value
                Case _Constrangeri.CodPostal, _Constrangeri.CUI, _Constrangeri.CNP, _Constrangeri.ContBanca, _Constrangeri.IBAN
                    Me.ispAliniere = HorizontalAlignment.Right
            End Select

        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispModImput() As _ModImput
        Get
            Return ModImput
        End Get
        Set(ByVal Value As _ModImput)
            drFieldProp("cmModImput") = Value
            ' The date modes force right alignment and format "d". Going through ispFormatare also
            ' re-renders the text and resets alignment from the format.
            ModImput = CInt(drFieldProp("cmModImput"))
            Select Case ModImput
                Case _ModImput.Data, _ModImput.DataOra, _ModImput.DataLuna
                    Me.ispAliniere = HorizontalAlignment.Right
                    Me.ispFormatare = "d"
            End Select

        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispCodImput() As String
        Get
            Return CodImput
        End Get
        Set(ByVal Value As String)

            '6. Definire CodImput pentru ModImput = Tabel sau Lista
            If Value = "*" Then
                Dim fCodImput As New frmAddFromList(IST_PUB.Liste.Interogari)
                fCodImput.Text = Me.Name
                If fCodImput.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    CodImput = "-1"
                    fCodImput.Dispose()
                    ' Leaving here skips the write to cmCodImput below, so on cancel the row keeps
                    ' its previous value while the field is "-1".
                    Exit Property
                End If
                If Not IsNothing(fCodImput.drElementDinLista(0)) Then
                    CodImput = fCodImput.drElementDinLista(0).ToString
                Else
                    CodImput = "-1"
                End If
                fCodImput.Dispose()
            Else
                CodImput = Value
            End If
            drFieldProp("cmCodImput") = CodImput
        End Set

    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispStrImput() As String
        Get
            Return drFieldProp("cmStrImput")
        End Get
        Set(ByVal Value As String)
            ' "*" requires CodImput to be configured. The first number of cmCodImput is used, so
            ' "12;3" gives 12, which is passed to frmOnImp. The dialog's lblString text becomes
            ' the new StrImput.
            If Value = "*" Then
                If CodImput = "-1" Then
                    MsgBox("Configureaza mai întâi CodImpu")
                    Exit Property
                End If

                Dim CodImputCentral As Integer = -1
                If IsNumeric(drFieldProp("cmCodImput")) Then
                    CodImputCentral = CInt(drFieldProp("cmCodImput"))
                Else
                    CodImputCentral = CInt(drFieldProp("cmCodImput").Split(";"c)(0))
                End If

                Dim frmString As New frmOnImp(IdStringInterogare, CodImputCentral)
                frmString.ShowDialog()
                Value = frmString.lblString.Text
                frmString.Dispose()
                drFieldProp("cmStrImput") = Value
                StrImput = drFieldProp("cmStrImput")
            Else
                ' Only the row is updated on this path. The getter reads the row, so it still
                ' reflects the value.
                drFieldProp("cmStrImput") = Value
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.Category("Aspect")> _
    <System.ComponentModel.Description("...")> _
    Public Property ispValoarePredefinita() As String
        Get
            Return ValoarePredefinita
        End Get
        Set(ByVal Value As String)
            ValoarePredefinita = Value
            drFieldProp("cmValoarePredefinita") = Value
        End Set
    End Property


#End Region

    Public Sub GetIdFieldProp()
        ' With parent "frmA" and query 7, the LIKE pattern is "frmA.7.%". Rows for that prefix are
        ' loaded only when none are already cached.
        Dim ParentContextID As String = CStr(Me.Parent.Name + "." + CStr(IdStringInterogare) + ".%")
        If ISS.dtFieldProp.Select("Id Like '" + ParentContextID + "'", "").Length = 0 Then
            ise.FillTable(ISS.dtFieldProp, "Id Like '" + ParentContextID + "'", False)
        End If
        ' Assigning the property also looks up drFieldProp by the returned id.
        Me.ispIdFieldProp = ise.GetIdFieldProp(Me.Parent.Name, IdStringInterogare, Me.ColumnName)
        ' A newly added settings row gets defaults: a single-border label 100 wide, a control 350
        ' wide and hidden. It is then saved and flagged through NewInTown.
        If drFieldProp.RowState = DataRowState.Added Then
            Me.drFieldProp("asLabelBorder") = BorderStyle.FixedSingle
            Me.drFieldProp("asLabelWidth") = 100
            Me.drFieldProp("asWidth") = 350
            Me.drFieldProp("asVizibil") = False
            ise.UpdateDataTable(ISS.dtFieldProp)
            Me.NewInTown = True
        End If
    End Sub
    ''' <summary>
    ''' Every stored setting is pushed through its setter so the controls match the row, and each
    ''' setter writes the same value back. Later setters can override earlier ones: the stored
    ''' alignment follows ispFormatare, date modes force format "d", and constraints may force right
    ''' alignment again.
    ''' </summary>
    Private Sub SetFieldprop()
        Me.ispLabelText = drFieldProp("asLabelText")
        Me.ispLabelBorder = CInt(drFieldProp("asLabelBorder"))
        Me.ispLabelWidth = CInt(drFieldProp("asLabelWidth"))
        Me.ispFormatare = CStr(drFieldProp("asFormatare"))
        Me.ispAliniere = CInt(drFieldProp("asAliniere"))
        Me.ispFont = ise.GetFontFromString(drFieldProp("asFont"))
        Me.ispFontColor = Color.FromArgb(CInt(drFieldProp("asFontColor")))
        Me.ispBackColor = Color.FromArgb(CInt(drFieldProp("asBackColor")))
        Me.ispWidth = CInt(drFieldProp("asWidth"))
        Me.ispVizibil = CBool(drFieldProp("asVizibil"))
        Me.ispPozitie = CStr(drFieldProp("asPozitie"))
        Me.ispObligatoriu = CBool(drFieldProp("cmObligatoriu"))
        ' A DBNull code is skipped and CodImput keeps its current value.
        If Not IsDBNull(drFieldProp("cmCodImput")) Then
            Me.ispCodImput = CStr(drFieldProp("cmCodImput"))
        End If
        Me.ispModImput = CInt(drFieldProp("cmModImput"))
        Me.ispConstr_1 = CInt(drFieldProp("cmConstr_1"))
        Me.ispConstr_2 = CInt(drFieldProp("cmConstr_2"))
        Me.ispConstr_3 = CInt(drFieldProp("cmConstr_3"))
        Me.ispStrImput = CStr(drFieldProp("cmStrImput"))
        Me.ispValoarePredefinita = CStr(drFieldProp("cmValoarePredefinita"))
    End Sub

    ''' <summary>
    ''' The column name also becomes the control's Name. SetImput in Tabel mode finds sibling panels
    ''' by that name in Parent.Controls.
    ''' </summary>
    Public Sub New(ByVal NumeleColoanei As String, ByVal IdulStringInterogare As Integer)
        IdStringInterogare = IdulStringInterogare
        Me.Name = NumeleColoanei
        Me.ColumnName = NumeleColoanei
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Leaves ColumnName empty and the query id 0, so the binding members are unusable until these
    ''' are set.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on Load. The label takes the parent's background and the text box's starting color is
    ''' kept in txtcolor.
    ''' </summary>
    Public Sub Ini()
        lbl.BackColor = Me.Parent.BackColor
        txtcolor = Me.txt.BackColor
    End Sub

    ''' <summary>
    ''' With no row, the box is blank and disabled, and the handler is detached so typing writes
    ''' nothing. A DBNull value shows blank and leaves ValoareaOriginala as it was.
    ''' </summary>
    Private Sub SetText()
        If IsNothing(drImput) Then
            txt.Text = ""
            txt.Enabled = False
            RemoveHandler txt.TextChanged, AddressOf txtEditing
            Exit Sub
        End If
        If IsDBNull(drImput(ColumnName)) Then
            txt.Text = ""

        Else
            txt.Text = Format(drImput(ColumnName), ispFormatare)
            Me.ispValoareaOriginala = Format(drImput(ColumnName), ispFormatare)
        End If
        txt.Enabled = True
        ' Removing the handler before adding it keeps exactly one attachment, even when ispDrImput
        ' is set many times.
        RemoveHandler txt.TextChanged, AddressOf txtEditing
        AddHandler txt.TextChanged, AddressOf txtEditing
    End Sub
    ''' <summary>
    ''' Restores the displayed text with the event suspended, so drImput is not touched.
    ''' </summary>
    Public Sub RejectChanges()
        Me.SuspendTxtEvent = True
        txt.Text = Me.ispValoareaOriginala
        Me.SuspendTxtEvent = False
    End Sub
    ''' <summary>
    ''' Makes the row's current formatted value the new baseline. A DBNull value leaves both the
    ''' text and the baseline unchanged.
    ''' </summary>
    Public Sub AcceptChanges()
        If Not IsDBNull(drImput(ColumnName)) Then
            Me.ispValoareaOriginala = Format(drImput(ColumnName), ispFormatare)
            Me.SuspendTxtEvent = True
            txt.Text = Format(drImput(ColumnName), ispFormatare)
            Me.SuspendTxtEvent = False
        End If

    End Sub

    ''' <summary>
    ''' Split with no arguments splits on whitespace. With Margins "10 5" and Pozitie "100 40", the
    ''' control goes to Left 110 and Top 45.
    ''' </summary>
    Private Sub SetPozitie()
        Dim itemp() As String
        itemp = ispMargins.Split
        Dim itemp1() As String
        itemp1 = ispPozitie.Split

        'COL PANEL
        Me.Left = CInt(itemp(0)) + CInt(itemp1(0))
        Me.Top = CInt(itemp(1)) + CInt(itemp1(1))
    End Sub
    ''' <summary>
    ''' In edit mode the background comes from the input mode, and only Editable clears ReadOnly.
    ''' Outside edit mode the stored back color returns, the box becomes read-only and the revert
    ''' button hides.
    ''' </summary>
    Private Sub SetOnEditare()
        If Me.OnEditare Then
            Select Case ispModImput
                Case _ModImput.Editable
                    Me.txt.ReadOnly = False
                    Me.txt.BackColor = ISS.ColorImputEditabil
                Case _ModImput.BoolReadOnly, _ModImput.NotEditable
                    Me.txt.BackColor = ISS.ColorImputNoEditabil
                Case _ModImput.Data
                    Me.txt.BackColor = ISS.ColorImputSpecial
                Case _ModImput.Tabel
                    Me.txt.BackColor = ISS.ColorImputSpecial
                Case _ModImput.Lista
                    Me.txt.BackColor = ISS.ColorImputSpecial
                Case _ModImput.Culoare, _ModImput.Bool
                    Me.txt.BackColor = ISS.ColorImputSpecial
            End Select
        Else
            Me.txt.BackColor = Me.ispBackColor
            Me.txt.ReadOnly = True
            btn.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' In Bool mode StrImput holds two captions separated by "/". CInt(True) is -1, so True shows
    ''' part 0 and False shows part 1; with "Yes/No", True shows "Yes". Any exception, such as
    ''' DBNull or a missing part, leaves the text as it was.
    ''' </summary>
    Public Sub SetFormat()
        Try
            If Me.ispModImput = _ModImput.Bool Then
                Dim Bvl As Boolean = drImput(ColumnName)
                Dim vStrImput() As String = Me.ispStrImput.Split("/"c)
                Me.SuspendTxtEvent = True
                txt.Text = vStrImput(CInt(Bvl) + 1)
                Me.SuspendTxtEvent = False

            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Sub SetImput()
        ' The display rectangle offset plus Location gives parent coordinates, so a picker placed
        ' there covers this control.
        Dim Area1 As Rectangle = Me.DisplayRectangle
        Dim iX As Integer = Area1.X
        Dim iY As Integer = Area1.Y
        Dim iHe As Integer = Area1.Height
        Dim iWi As Integer = Area1.Width

        Dim imp1, imp2 As Integer
        imp1 = Me.Location.X
        imp2 = Me.Location.Y

        '3. Selectie ModImput
        Select Case Me.ispModImput
            Case _ModImput.Bool


            Case _ModImput.Data
                ' The picker is added to the parent, starts from the text or today, and F4 drops
                ' its calendar open. Closing it is handled by dtpkDGV_CloseUp.
                dtpkDGV = New System.Windows.Forms.DateTimePicker()
                dtpkDGV.Location = New Point(iX + imp1, iY + imp2)
                dtpkDGV.Name = "MyControl"
                dtpkDGV.Size = New System.Drawing.Size(iWi, iHe)
                dtpkDGV.Font = txt.Font
                dtpkDGV.Format = DateTimePickerFormat.Custom
                dtpkDGV.CustomFormat = ispFormatare
                If txt.Text = "" Then
                    dtpkDGV.Value = Today
                Else
                    dtpkDGV.Value = CType(txt.Text, Date)
                End If
                Me.Parent.Controls.Add(dtpkDGV)
                Me.dtpkDGV.BringToFront()
                Me.dtpkDGV.Focus()
                SendKeys.Send("{F4}")


            Case _ModImput.Culoare
                MsgBox("neimlementat")


            Case _ModImput.Tabel
                ' The first number of CodImput must convert to an integer here.
                Dim fAddFLst As New frmAddFromList(CInt(Me.ispCodImput.Split(";"c)(0)))
                ' StrImput lists ";"-separated entries such as "uPret=PretUnitar": the first
                ' character is the type, then the target panel name, "=", and the source column in
                ' the chosen row.
                Dim sStrImput As String = Me.ispStrImput

                Select Case sStrImput
                    Case ""
                        MsgBox("caseta de imput nu are definitie pentru Update (ispStrImput). Luati legatura cu implementatorul.")
                        fAddFLst.Dispose()
                        Exit Sub
                    Case Else
                        If fAddFLst.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
                            Dim drElement As DataRow = fAddFLst.drElementDinLista

                            For Each s As String In sStrImput.Split(";"c)

                                '1. procesare element imput
                                If s.Trim <> "" Then
                                    Dim Tip As String = s.Substring(0, 1)
                                    s = s.Substring(1, s.Length - 1)

                                    Dim IdColImp As String = s.Split("="c)(0)
                                    Dim IdCol As String = s.Split("="c)(1)

                                    '2. Stabilim CtrlImp
                                    Dim CtrlImp As isTextPanel = CType(Me.Parent.Controls.Item(IdColImp), isTextPanel)

                                    '3. Selectie tip de input (dialog / user)
                                    Select Case Tip
                                        ' The "d" type writes with the event suspended, so the
                                        ' target's own row is not updated, and marks the target as
                                        ' edited.
                                        Case "d"
                                            CtrlImp.SuspendTxtEvent = True
                                            CtrlImp.txt.Text = Format(CStr(drElement(IdCol)), ispFormatare)
                                            CtrlImp.SuspendTxtEvent = False
                                            CtrlImp.txt.BackColor = ISS.ColorImputEditat

                                        ' The "u" type writes normally, so the target's txtEditing
                                        ' stores the value in its row. This panel's format is
                                        ' used, not the target's.
                                        Case "u"
                                            If ispFormatare <> "" Then
                                                CtrlImp.txt.Text = Format(CStr(drElement(IdCol)), ispFormatare)
                                            Else
                                                CtrlImp.txt.Text = CStr(drElement(IdCol))
                                            End If

                                    End Select
                                End If

                            Next
                        End If
                End Select
                fAddFLst.Dispose()

            ' Lista, Ora, DataOra and DataLuna take no action here.
            Case _ModImput.Lista

            Case _ModImput.Ora
            Case _ModImput.DataOra
            Case _ModImput.DataLuna
            Case _ModImput.BoolReadOnly

                ' DBNull counts as False before toggling. False becomes True, which then shows the
                ' first StrImput caption. The row is written directly and the text change is
                ' suspended.
                If IsDBNull(drImput(ColumnName)) Then drImput(ColumnName) = False

                Dim b As Boolean = Not CBool(drImput(ColumnName))
                drImput(ColumnName) = b

                Dim vStrImput() As String = Me.ispStrImput.Split("/"c)
                Me.SuspendTxtEvent = True
                Me.txt.Text = vStrImput(CInt(b) + 1)
                Me.SuspendTxtEvent = False
                Me.txt.BackColor = ISS.ColorImputEditat
        End Select
    End Sub



    Private Sub icText_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Ini()
    End Sub

    ''' <summary>
    ''' Writes the text into the row. If the value cannot be stored, for example letters into a
    ''' numeric column, the error is shown and the text is reset from the row's value.
    ''' </summary>
    Private Sub txtEditing(sender As Object, e As EventArgs)
        If SuspendTxtEvent Then Exit Sub
        Try
            drImput(ColumnName) = txt.Text
        Catch ex As Exception
            MsgBox(ex.Message)
            txt.Text = Format(drImput(ColumnName).ToString, ispFormatare)
        End Try

        ' If the row's value differs from the baseline, the box is marked edited and the revert
        ' button appears. If it matches, the editable color returns and the button hides.
        If drImput(ColumnName).ToString <> Me.ispValoareaOriginala Then
            txt.BackColor = ISS.ColorImputEditat
            btn.Visible = True
        Else
            txt.BackColor = ISS.ColorImputEditabil
            btn.Visible = False
        End If
    End Sub

    Private Sub txt_MouseDown(sender As Object, e As MouseEventArgs) Handles txt.MouseDown
        ' A middle click opens special input only outside implementation mode and only while
        ' editing.
        If Not Me.OnImplementare Then
            Select Case e.Button
                Case Windows.Forms.MouseButtons.Middle
                    If Me.OnEditare Then
                        Me.SetImput()
                    End If
            End Select
        End If
    End Sub
    Private Sub btn_Click(sender As Object, e As EventArgs) Handles btn.Click
        ' This assignment is not suspended, so txtEditing writes the original back into the row
        ' and hides the button. SetOnEditare then reapplies the mode colors.
        txt.Text = Me.ispValoareaOriginala
        Me.SetOnEditare()
    End Sub

    Private Sub icTextPanel_Move(sender As Object, e As EventArgs) Handles MyBase.Move
        ' Keeps Pozitie in step with dragging. At location 110,45 with Margins "10 5", Pozitie
        ' becomes "100 40", which the setter stores and applies again.
        Dim itemp() As String = ispPozitie.Split
        Dim itemp1() As String = ispMargins.Split
        ispPozitie = CStr(Me.Location.X - CDbl(itemp1(0))) + " " + CStr(Me.Location.Y - CDbl(itemp1(1)))
    End Sub

    ''' <summary>
    ''' Declared WithEvents so CloseUp is handled for whichever picker SetImput creates.
    ''' </summary>
    Private WithEvents dtpkDGV As System.Windows.Forms.DateTimePicker
    Private Sub dtpkDGV_CloseUp(sender As Object, e As EventArgs) Handles dtpkDGV.CloseUp
        ' Data writes the picked date. DataLuna writes the first day of the picked month. Either
        ' write goes through txtEditing, and the picker is then disposed and cleared.
        Select Case Me.ispModImput
            Case _ModImput.Data
                txt.Text = Format(dtpkDGV.Value, ispFormatare)
            Case _ModImput.DataLuna
                txt.Text = Format(ise.GetDataFirstDay(dtpkDGV.Value), ispFormatare)
        End Select
        dtpkDGV.Dispose()
        dtpkDGV = Nothing
        Me.Focus()
    End Sub

End Class
