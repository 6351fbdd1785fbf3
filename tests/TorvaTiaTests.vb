Imports torvaTia
Imports torvaTia.IST_PUB
Imports Xunit

Public Class TorvaTiaTests
    <Fact>
    Public Sub ZileLucratoareFaraWeekendSiSarbatori()
        Pornire.Porneste()
        ' January 2025: 23 weekdays, five of them public holidays (1, 2, 6, 7 and 24).
        Dim ianuarie As New isDateTime(#1/1/2025#, #1/31/2025#)
        ' 23 weekdays minus the five holidays leaves 18 working days.
        Assert.Equal(18, ianuarie.NrZileLucratoare)
        ' 6 January 2025 is a Monday, so it fails only because it is on the holiday list.
        Assert.False(ianuarie.Este_ZiLucratoare(#1/6/2025#))
        Assert.True(ianuarie.Este_ZiLucratoare(#1/8/2025#))
        Assert.False(ianuarie.Este_ZiLucratoare(CShort(4)))
    End Sub

    <Fact>
    Public Sub LiteraliiSQLDupaTip()
        Dim ist As New Utile
        ' Strings get an N prefix, and each embedded quote is doubled.
        Assert.Equal("N'O''Brien'", ist.GetStringForSQL("O'Brien"))
        ' Dates are quoted in 24-hour form, so 2:05:09 PM becomes 14:05:09.
        Assert.Equal("'2025-03-07 14:05:09'", ist.GetStringForSQL(#3/7/2025 2:05:09 PM#))
        Assert.Equal("2025-03-07", ist.GetDateForSQL(#3/7/2025 2:05:09 PM#, Utile._ReturnDateTime.Data))
        Assert.Equal("14:05:09", ist.GetDateForSQL(#3/7/2025 2:05:09 PM#, Utile._ReturnDateTime.Ora))
        ' A Decimal is quoted with a dot separator, while the Integer 7 below stays unquoted.
        Assert.Equal("'1.5'", ist.GetStringForSQL(1.5D))
        Assert.Equal("7", ist.GetStringForSQL(7))
        Assert.Equal("NULL", ist.GetStringForSQL(DBNull.Value))
    End Sub
End Class
