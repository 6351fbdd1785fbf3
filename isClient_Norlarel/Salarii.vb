''' <summary>
''' Varianta de salarizare a clientului cu CIF 1955979: nu are reguli proprii, le ia pe cele generice.
''' </summary>
Public Class Salarii
    Inherits isClient_Generic.Salarii
End Class
