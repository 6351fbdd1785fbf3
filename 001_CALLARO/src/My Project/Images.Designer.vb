' My.Resources.Images: typed access to the pictures of My Project/Images.resx, in the shape Visual Basic's
' My resources generator gives a resource file (a module in the My.Resources namespace, one read-only
' property per picture). Embedded as CALLARO.Images.resources.
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Images

        Private resourceMan As Global.System.Resources.ResourceManager

        Private ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("CALLARO.Images", GetType(Images).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Fileico() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Fileico"), Global.System.Drawing.Bitmap)
            End Get
        End Property

    End Module

End Namespace
