' Holds, inside this form, a record type for one entry: an integer, a long, two dates, three
' integer flags and a string.
Partial Public Class D112_2024_04
    Inherits System.Windows.Forms.Form
    Implements Declaratia112


    Public Class detasat
        Public k As Integer
        Public cif_detasat As Long
        Public dataD1 As Date
        Public dataD2 As Date
        Public bifa_stat As Integer
        Public stat_detasat As String
        Public acord_stat As Integer
        Public plata34 As Integer
        ''' <summary>
        ''' Only the flags and string are set here; k, cif_detasat and both dates keep their
        ''' defaults of zero and Date.MinValue.
        ''' </summary>
        Public Sub New()
            bifa_stat = 0
            stat_detasat = ""
            acord_stat = 0
            plata34 = 0
        End Sub
    End Class


End Class
