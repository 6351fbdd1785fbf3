''' <summary>
''' Toolstrip button with an untyped, settable ControlParinte property.
''' </summary>
Public Class ToolStripButtonProcese : Inherits System.Windows.Forms.ToolStripButton
#Region "ToolStripProcese"
  Public Property ControlParinte() As Object
#End Region
End Class
