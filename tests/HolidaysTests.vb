''' <summary>
''' Checks Easter and the feasts derived from it, Good Friday two days before and Pentecost 49 days
''' after.
''' </summary>
Public Class HolidaysTests

    <Fact>
    Public Sub EasterGoodFridayAndPentecost()
        Assert.Equal(New DateTime(2024, 3, 31), Holidays.Easter(2024))
        Assert.Equal(New DateTime(2024, 3, 29), Holidays.GoodFriday(2024))
        Assert.Equal(New DateTime(2024, 5, 19), Holidays.Pentecost(2024))
    End Sub

    <Fact>
    Public Sub EasterKeepsToTheGregorianRulesInTheirEdgeYears()
        ' These years put Easter on its earliest and latest possible days, and on two years whose
        ' late result the Gregorian rules pull back one week.
        Assert.Equal(New DateTime(1818, 3, 22), Holidays.Easter(1818))
        Assert.Equal(New DateTime(1954, 4, 18), Holidays.Easter(1954))
        Assert.Equal(New DateTime(1981, 4, 19), Holidays.Easter(1981))
        Assert.Equal(New DateTime(2038, 4, 25), Holidays.Easter(2038))
    End Sub

End Class
