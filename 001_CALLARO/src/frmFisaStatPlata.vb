Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing
Imports SpreadsheetGear.Data
Imports torvaTia
Imports System.Data
Imports Interfaces
Imports CALLARO.CALLARO_PUB
Imports ts = torvaTia.Traduceri
Imports System.Threading

Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm

    ''' <summary>
    ''' Typed as the Interfaces.ISalarii interface rather than a class, so any implementing object
    ''' can be assigned. It is not WithEvents, so no Handles clause can bind to its events, and it
    ''' stays Nothing until set.
    ''' </summary>
    Dim icsal As Interfaces.ISalarii

    ''' <summary>
    ''' Unlike icgPontaj, icgAvans and icgLichidare, this isGrid field is a plain Dim, so its events
    ''' can only be attached at run time with AddHandler.
    ''' </summary>
    Dim icgStat As isGrid
    ''' <summary>
    ''' In a Visual Basic declaration list the single As clause types every name, so dtCalculStatAnt
    ''' is also a DataTable, not an Object.
    ''' </summary>
    Dim dtCalculStat, dtCalculStatAnt As System.Data.DataTable
    Dim intervalStat As isDateTime
    ''' <summary>
    ''' The same rule applies here: both names are DataRow.
    ''' </summary>
    Dim drStatPlata, drStatPlataAnt As System.Data.DataRow
    ''' <summary>
    ''' Date fields start at DateTime.MinValue, not a null value. Comparing one with Nothing tests
    ''' for MinValue, so an unset date looks like a real one.
    ''' </summary>
    Dim DataStat As DateTime
    Dim LunaStatPlata As String
    ''' <summary>
    ''' An Integer field starts at 0, so any read before it is assigned sees zero working days
    ''' rather than an error.
    ''' </summary>
    Dim nrZileLucratoare As Integer
    Dim dataContract As DateTime
    ''' <summary>
    ''' The unqualified DataTable resolves through Imports System.Data to the same type written in
    ''' full as System.Data.DataTable above.
    ''' </summary>
    Dim dtPontajIS As DataTable
    ''' <summary>
    ''' Starts as Nothing. The VB = operator on strings treats Nothing and an empty string as equal,
    ''' while Is Nothing tells them apart.
    ''' </summary>
    Dim xmlPontaj As String

    Dim btEditCoText As String

    Dim dsD112 As DataSet
    ''' <summary>
    ''' Each DataRow keeps a Table reference to the DataTable that created it, so these fields can
    ''' reach their tables through that link.
    ''' </summary>
    Dim drD112SectAng As DataRow
    Dim drD112New As DataRow
    Dim drSocietate As DataRow
    ''' <summary>
    ''' The ţ in this name is a Unicode letter, which is legal in a VB identifier, and every
    ''' reference must spell it with that character.
    ''' </summary>
    Dim drSecţiunea_Angajator As DataRow
    Dim m As String
    Dim unicD112 As String
    Dim numeangajat As String

    Dim DataStatLunaAnt As DateTime

    ''' <summary>
    ''' WithEvents lets methods in this partial class attach through Handles clauses. Assigning a
    ''' new instance to one of these fields moves those handlers to the new object and detaches them
    ''' from the old one.
    ''' </summary>
    Friend WithEvents pagLichidare As System.Windows.Forms.TabPage
    Friend WithEvents btnCalculStat As System.Windows.Forms.ToolStripButton
    Friend WithEvents GridStat As System.Windows.Forms.DataGridView
    Friend WithEvents baraLichidare As System.Windows.Forms.ToolStrip
    Friend WithEvents btnShowColSporRetinere As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowCMedicale As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowContrA As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnShowDeduceri As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrintLich As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnExportCSVLich As System.Windows.Forms.ToolStripButton
    Friend WithEvents spanStatLich As System.Windows.Forms.SplitContainer
    Friend WithEvents lstDepartamente As System.Windows.Forms.ListBox
    Friend WithEvents btnDepLich As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnD112 As System.Windows.Forms.ToolStripButton
    Friend WithEvents pagPontaj As System.Windows.Forms.TabPage
    Friend WithEvents barPontaje As System.Windows.Forms.ToolStrip
    Friend WithEvents icgPontaj As torvaTia.isGrid
    Friend WithEvents btnCancelPontaj As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSavePontaj As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnEditPontaj As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRefreshPontaj As System.Windows.Forms.ToolStripButton
    Friend WithEvents GridPontaj As System.Windows.Forms.DataGridView
    Friend WithEvents btnPreluarePontajeSIG As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCalculTotalOre As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGenerarePontajBlanck As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAscundeWEnd As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetOreNormat As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnValidatOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnValidatNO As System.Windows.Forms.ToolStripButton
    Friend WithEvents pagAvans As System.Windows.Forms.TabPage
    Friend WithEvents spanStatAvans As System.Windows.Forms.SplitContainer
    Friend WithEvents lstDepAvans As System.Windows.Forms.ListBox
    Friend WithEvents icgAvans As torvaTia.isGrid
    Friend WithEvents barAvans As System.Windows.Forms.ToolStrip
    Friend WithEvents btnDepAva As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGenStatAvans As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRapAvans As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCSVAvans As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' No Imports covers System.DirectoryServices, so the type is named in full, and the project
    ''' needs a reference to that assembly.
    ''' </summary>
    Friend WithEvents DirectoryEntry1 As System.DirectoryServices.DirectoryEntry
    Friend WithEvents icgLichidare As torvaTia.isGrid
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    ''' <summary>
    ''' This is the only Private member among the components. The controls are Friend, so other code
    ''' in the same assembly can reach them but not this container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnAddTichete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnErr As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnErrStat As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripSplitButton raises ButtonClick when its main part is pressed and opens its
    ''' DropDownItems from the arrow, so the two actions are handled separately.
    ''' </summary>
    Friend WithEvents btnView As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents btnViewPontDet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewCO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewVenSup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnGridPontaj As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnEditCo As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A ToolStripDropDownButton opens its drop-down on any click and has no separate button
    ''' action, unlike btnView.
    ''' </summary>
    Friend WithEvents btnAddCo As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnViewPontaj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAddTichAuto As System.Windows.Forms.ToolStripButton

End Class
