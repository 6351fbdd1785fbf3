' Declares the designer-managed fields, data state and events of a Windows Forms user control that
' presents a DataTable in a grid. The control also holds a SqlDataAdapter, row references and sort
' and edit state. Dispose releases the designer component container before the base control cleans
' up.
Imports System.Data.SqlClient

Partial Public Class isGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose still runs if disposing the component
        ' container throws, so the control's own resources are always released.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True). During
            ' finalization other managed objects may already be gone, so they are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' The progress bar is a ToolStrip item, so it has to be hosted by a ToolStrip to appear.
    ''' </summary>
    Friend WithEvents prb As System.Windows.Forms.ToolStripProgressBar

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmnGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmnFindReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GlassPanel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnProcese As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents txtMemoText As System.Windows.Forms.RichTextBox
    Friend WithEvents panMem As System.Windows.Forms.Panel
    Friend WithEvents txtMem As System.Windows.Forms.RichTextBox
    Friend WithEvents lblDenumireGrid As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents panShowColumn As System.Windows.Forms.Panel
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents barPontaje As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnCkAll As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtSearch As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents panFiltreGrid As System.Windows.Forms.Panel

#Region "Variabile"
    ''' <summary>
    ''' dtGrid is public, so code outside the control can read or replace the table directly.
    ''' </summary>
    Public dtGrid As DataTable
    Private dtGridProp As System.Data.DataTable
    Public drFiltru As DataRow
    Public CurrentDataRow As DataRow 'randul curent din grid
    Public NumePKint As String
    Public DataTableName As String
    Public drAdded As DataRow
    Private crRow As DataGridViewRow 'randul curent din dataGridView
    Public icColCrr As isColumn

    Public Event OnEditareChange As OnEditareChangeEventHandler
    Private _OnEditare As Boolean
    Public Event CurrentRowChanged As CurrentRowChangedEventHandler
    Public Event ChangeStare As ChangeStareEventHandler
    Public Event DubluClick As DubluClickEventHandler

    Public Event Saving As SavingEventHandler
    Public Event Saved As SavedEventHandler
    Public Event Canceled As CanceledEventHandler
    Public Event Refreshed As RefreshedEventHandler

    Public dataGridRowAdded As DataGridViewRow

    Public ParentGridPanel As SplitterPanel

    ''' <summary>
    ''' This holds a reference to another instance of this same control type.
    ''' </summary>
    Private icgParinte As isGrid

    ''' <summary>
    ''' A SqlDataAdapter pairs a select command with insert, update and delete commands. Its Fill
    ''' and Update calls move rows between a DataTable and SQL Server.
    ''' </summary>
    Private adpGrid As SqlClient.SqlDataAdapter
    Private drFictivOnImplementare As DataRow
    Private FiltruAfisare As Boolean
    Private WhereTotal As String
    Public EditValidatOK As Boolean

#End Region

#Region "Variabile pt Implementare"

    Private frmPropCol As frmImputInterogare

#End Region

#Region "Timere"
#End Region

#Region "Variabile pt Event valueChanged"
    Private cellDGV As DataGridViewCell

    ''' <summary>
    ''' These are two separate strings kept side by side for the grid's sort state.
    ''' </summary>
    Private GridSort As String
    Private GridSortText As String

    Private OnEditingCell As Boolean 'sa verific daca editez o celula(e true) sau o adaug sau o golesc(false)
    ''' <summary>
    ''' A column and a SortOrder together are the two arguments DataGridView.Sort needs to sort by a
    ''' single column.
    ''' </summary>
    Private colSortAnteAdd As DataGridViewColumn
    Private colOrderAnteAdd As System.Windows.Forms.SortOrder

#End Region

#Region "variabile COVI"
    Public nrRowsImported As Integer
    Private icgInterogare As isInterog

#End Region

#Region "Variabile de customizare a gridului"
    ''' <summary>
    ''' This private backing value is separate from the RowTemplate height that the DataGridView
    ''' itself keeps.
    ''' </summary>
    Private _RowHeight As Integer
#End Region

    ''' <summary>
    ''' This flag is private, so only this class can set or read it.
    ''' </summary>
    Private colVizSet As Boolean

#Region "Interzicerea modificarii celulelelor pe coloane ne modificabile"

#End Region

End Class
