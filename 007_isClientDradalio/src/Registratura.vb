''' <summary>
''' Listele de registratură ale clientului: nu are reguli proprii, le ia pe cele generice.
''' </summary>
Public Class Registratura
    Inherits isClient_Generic.Registratura
End Class
