' Constructors and shared state for a form deriving from torvaTia.isForm. Both constructors run
' InitializeComponent and then create the isClient.Salarii client in icsal from ISS.CIF. The
' line-bound constructor also hides the liquidation bar and sizes the form from stored properties.
' The fields declared here hold editing flags, timers, colours and current identifiers for the
' form's other partial files.
Imports torvaTia.isFunc
Imports Microsoft.Office.Interop
Imports System.Math
Imports System.Data.OleDb
Imports torvaTia
Imports isClient.Wcf_InterogClient
Imports appShared

' Date generale



Partial Public Class frmFisaStatPlata
    Inherits torvaTia.isForm
    Dim ist As New IST_PUB.Utile
    Dim isi As New torvaTia.isInterog
    Dim iscom As New CALLARO_PUB.isComune
    Dim isDateTime As New torvaTia.isDateTime()
    Dim arrToolItems As New ArrayList
    Dim HideWEnd As Boolean = False
    Friend WithEvents tab As System.Windows.Forms.TabControl = tabMain
    Friend WithEvents btnGenerareStatLich As System.Windows.Forms.ToolStripButton = New System.Windows.Forms.ToolStripButton()


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        icsal = New isClient.Salarii(ISS.CIF)
    End Sub
    Public Sub New(ByVal IdLinie As Integer, icgParent As torvaTia.isGrid)
        ' Forwards IdLinie and the parent grid to the base form, so this form opens tied to that
        ' grid line.
        MyBase.New(3869, IdLinie, icgParent)
        InitializeComponent()
        ' InitializeComponent has to run first, because baraLichidare and the form's controls only
        ' exist after it.
        baraLichidare.Visible = False
        ' Finds the properties row whose key is Me.Name, then hands it to SetDimForm to apply the
        ' stored dimensions.
        drFormProp = ISS.dtFormProp.Rows.Find(Me.Name)
        ist.SetDimForm(Me, (drFormProp))
        icsal = New isClient.Salarii(ISS.CIF)
    End Sub


    Private WithEvents t As New Timer
    Private WithEvents timSavePontaj As New Timer
    Dim AvansDinBrut As Boolean = True
    Dim Editare As Boolean = False
    Dim StatModificat As Boolean = False
    Dim NewSalariat As Integer = -1
    Dim Initializare As Boolean = True
    Dim ShowHelp As Boolean = False
    Dim IdAvans As Integer = 0
    Dim colorBk As Color = Color.Bisque
    Dim colorBkWE As Color = Color.LightPink


    Dim lst As New List(Of Control)
    Dim dvMatrixPontaj As New DataView
    Dim iii As Integer = 1
    Dim StatEditabil As Boolean = False

#Region "Find a spec. themes color"
#End Region

    Dim Constructii As Boolean = False

    Dim nrcrt As Integer = 0
    Dim sumRecCCI As Integer = 0

    Dim idSalariatCur As Integer = 0
    Dim idStatPlataAnt As Integer = 0

End Class
