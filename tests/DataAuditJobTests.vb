Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.Utils

' The data-audit checks, run as their caller runs them (CheckStore for a store over a range); seeded ids: entities 26000-26999, others 260000-269999.
Public Class DataAuditJobTests

    <Fact>
    Public Sub BusinessDayCheckFailsWhenTheRangeEndHasNoBusinessDayAndNamesTheLastOne()
        Sql("DELETE FROM MXDay WHERE EntityID = 26001; INSERT INTO MXDay (MXDayID, EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) VALUES (260001, 26001, '2026-12-10 06:00', '2026-12-11 05:59:59', '2026-12-10', 'Thu', 0)")
        Dim check As New BusinessDayDaCheck With {.Range = New DateTimeRange(#12/10/2026#, #12/11/2026#)}
        Dim result = check.CheckStore(26001)
        Assert.False(result.IsSuccessful)
        Assert.Contains("Last business day is: " & #12/10/2026#.ToString(), result.ActionItem.DialogText)
        check.Range = New DateTimeRange(#12/9/2026#, #12/10/2026#)
        Assert.True(check.CheckStore(26001).IsSuccessful)
    End Sub


    <Fact>
    Public Sub PosCheckFailsWhileAnXReadDayOfTheRangeIsStillActive()
        Sql("DELETE FROM BusinessDay WHERE EntityID = 26002; INSERT INTO BusinessDay (EntityID, BusinessDay, BusinessDayType, BusinessDayStatus) VALUES (26002, '2026-12-08', 1, 0), (26002, '2026-12-20', 1, 1)")
        Dim check As New PosDaCheck With {.Range = New DateTimeRange(#12/7/2026#, #12/13/2026#)}
        Assert.True(check.CheckStore(26002).IsSuccessful)
        Sql("INSERT INTO BusinessDay (EntityID, BusinessDay, BusinessDayType, BusinessDayStatus) VALUES (26002, '2026-12-09', 1, 1)")
        Dim result = check.CheckStore(26002)
        Assert.False(result.IsSuccessful)
        Assert.Equal(DaActionItemEnum.ProcessEndOfDay, result.ActionItem.ActionValue)
    End Sub

    <Fact>
    Public Sub SalesCheckFailsForTradedDaysWithoutSalesAndPassesForARangeNotTradedYet()
        Sql("DELETE FROM TimeZoneOffsets WHERE EntityId = 26003; INSERT INTO TimeZoneOffsets (EntityId, TimeZoneOffset) VALUES (26003, 0)")
        Sql("DELETE FROM MXDay WHERE EntityID = 26003; INSERT INTO MXDay (EntityID, DayOpen, DayClose, CalendarDay, Title, DayType) " &
            "SELECT 26003, DATE(UTC_TIMESTAMP()) - INTERVAL n DAY, DATE(UTC_TIMESTAMP()) - INTERVAL n - 1 DAY - INTERVAL 1 SECOND, DATE(UTC_TIMESTAMP()) - INTERVAL n DAY, 'day', 0 FROM (SELECT 0 n UNION SELECT 1 UNION SELECT 2 UNION SELECT -1) d")
        Sql("UPDATE MXDay SET DayClose = DayOpen + INTERVAL 1 DAY - INTERVAL 1 SECOND WHERE EntityID = 26003")
        Sql("DELETE FROM TransactionSummary WHERE EntityID = 26003")
        Dim traded As New SalesDaCheck With {.Range = New DateTimeRange(Date.UtcNow.Date.AddDays(-2), Date.UtcNow.Date)}
        Dim result = traded.CheckStore(26003)
        Assert.False(result.IsSuccessful)
        Sql("INSERT INTO TransactionSummary (EntityID, TransactionDate, GrossSales) VALUES (26003, DATE(UTC_TIMESTAMP()) - INTERVAL 1 DAY, 120)")
        Assert.True(traded.CheckStore(26003).IsSuccessful)
        Assert.True(New SalesDaCheck With {.Range = New DateTimeRange(Date.UtcNow.Date.AddDays(1), Date.UtcNow.Date.AddDays(1))}.CheckStore(26003).IsSuccessful)
    End Sub

End Class
