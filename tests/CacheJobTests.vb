Imports Brinofen.Data

' Jobs that go through ServiceCache, on System.Web's HttpRuntime.Cache (the settings they need after it: see the .vbproj).
Public Class CacheJobTests

    <Fact>
    Public Sub EntityLocalTimeTakesItsTimeZoneOffsetOnceReadAndCached()
        Sql("REPLACE INTO TimeZoneOffsets VALUES (300, 5.5)")
        TimeZoneOffsetService.ClearCache()
        Dim expected = Date.UtcNow.AddHours(5.5)
        Assert.InRange(EntityService.GetLocalEntityTime(300), expected, expected.AddMinutes(1))
        Sql("UPDATE TimeZoneOffsets SET TimeZoneOffset = 1 WHERE EntityId = 300")
        Assert.True(EntityService.GetLocalEntityTime(300) > Date.UtcNow.AddHours(5))
    End Sub

End Class
