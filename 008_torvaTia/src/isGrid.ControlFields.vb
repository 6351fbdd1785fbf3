Imports PlexityHide.GTP
Imports System.Data.OleDb
Imports System.Management
Imports System.IO.Path
Imports System.Drawing.Color
Imports System.Drawing.Bitmap
Imports Microsoft.Office.Interop

Partial Public Class isGrid
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds the grid control's three tool strips, their buttons, labels and search box, and a
    ''' property grid. Because every field is WithEvents, any Handles clause in the class binds to
    ''' whichever control the field currently holds.
    ''' </summary>
    Public WithEvents btnAdd As ToolStripButton
    Public WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' barProperty is one of three ToolStrip fields, with bara and barJos; a ToolStripItem has one
    ''' owner, so each item shows only in the strip it was added to.
    ''' </summary>
    Public WithEvents barProperty As System.Windows.Forms.ToolStrip
    Public WithEvents btnnOIset As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOISalvare As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOICancel As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOIHideColumn As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOIShowAllColumns As System.Windows.Forms.ToolStripButton
    Public WithEvents sepOI As System.Windows.Forms.ToolStripSeparator
    Public WithEvents bara As System.Windows.Forms.ToolStrip
    Public WithEvents lblDenCol As ToolStripLabel
    Public WithEvents btnOICopy As System.Windows.Forms.ToolStripButton
    Public WithEvents btnOIPaste As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Assigning a new text box here moves WithEvents handlers off the old instance and onto the
    ''' new one.
    ''' </summary>
    Public WithEvents txtFind As ToolStripTextBox
    Public WithEvents barJos As System.Windows.Forms.ToolStrip
    Public WithEvents lblSort As ToolStripLabel
    Public WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents lblMess As ToolStripLabel
    Public WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Public WithEvents btnCancelFind As System.Windows.Forms.ToolStripButton
    Public WithEvents btnGridProp As System.Windows.Forms.ToolStripButton
    Public WithEvents btnShowColumns As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A PropertyGrid displays and edits the public properties of the object set as its
    ''' SelectedObject.
    ''' </summary>
    Public WithEvents propColGrid As System.Windows.Forms.PropertyGrid

End Class
