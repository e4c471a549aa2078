''' <summary>
''' Pins two named intervals of GetDateInterval: "Previous Month" from 14 January 2026 covers all of
''' December 2025, and "This Week" from Wednesday 16 December 2026 runs from Monday the 14th to
''' Sunday the 20th, each end carrying no time of day.
''' </summary>
Public Class DateTimeServiceTests

    <Fact>
    Public Sub PreviousMonthFromJanuaryIsDecemberOfTheYearBefore()
        Dim startTime, endTime As DateTime
        DateTimeService.GetDateInterval(New DateTime(2026, 1, 14, 9, 30, 0), "Previous Month", startTime, endTime)
        Assert.Equal(New DateTime(2025, 12, 1), startTime)
        Assert.Equal(New DateTime(2025, 12, 31), endTime)
    End Sub

    <Fact>
    Public Sub ThisWeekRunsMondayToSunday()
        Dim startTime, endTime As DateTime
        DateTimeService.GetDateInterval(New DateTime(2026, 12, 16), "This Week", startTime, endTime)
        Assert.Equal(New DateTime(2026, 12, 14), startTime)
        Assert.Equal(New DateTime(2026, 12, 20), endTime)
    End Sub

End Class
