Imports Xunit
Imports Trace313

' The calendar conversions that the program reaches as calcul (xenter).
Public Class CalendarTests
    <Fact>
    Public Sub DayNumberRoundTrips()
        Dim c As New xenter()
        Dim n As Integer = c.prog1nnj(14, 12, 2026)
        Assert.Equal(2026, c.year2(n))
        Assert.Equal(CShort(12), c.month2(n))
        Assert.Equal(CShort(14), c.day2(n))
        Assert.Equal(1, c.prog1nnj(1, 3, 2024) - c.prog1nnj(29, 2, 2024))
    End Sub
End Class
