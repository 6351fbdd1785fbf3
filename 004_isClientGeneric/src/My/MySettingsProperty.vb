Namespace My
    
    ''' <summary>
    ''' HideModuleName lets callers write My.Settings without naming MySettingsProperty.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.isClient_Generic.My.MySettings
            Get
                ' Every My.Settings access goes through this getter and returns the shared Default
                ' property rather than a new MySettings.
                Return Global.isClient_Generic.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
