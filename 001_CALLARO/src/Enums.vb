''' <summary>
''' Declares two internal enumerations; StartStop pins DataStart to 0 and DataStop to 1.
''' </summary>
Friend Enum StartStop
    DataStart = 0
    DataStop = 1
End Enum

Friend Enum TipPontajNavigatori
    Imbarcat
    CO
    CM
    CFS
    ANM
End Enum
