' Adds a nested data class, detasat, to the partial form; its public fields are read and written
' directly.
Imports torvaTia.eTools
Imports SpreadsheetGear
Imports Microsoft.VisualBasic.FileIO

Partial Public Class D112_2025_02
    Inherits System.Windows.Forms.Form
    Implements Declaratia112

    Public Class detasat
        Public j As Integer
        Public cif_detasat As Long
        ''' <summary>
        ''' Without an initializer, both dates keep Date's default value until assigned.
        ''' </summary>
        Public dataD1, dataD2 As Date
        Public bifa_stat As Integer = 0
        Public stat_detasat As String = ""
        Public acord_stat As Integer = 0
        Public plata34 As Integer = 0
    End Class


End Class
