''' <summary>
''' Declares a single parameterless Fill_D112 procedure that implementing classes must provide.
''' </summary>
Public Interface Declaratia112
    Sub Fill_D112()
End Interface
