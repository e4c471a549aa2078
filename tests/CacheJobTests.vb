Imports System.Messaging
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.Polling.SmartCache
Imports Brinofen.Services.BaseSystem.Queues
Imports Brinofen.Data

' Jobs that go through ServiceCache, on System.Web's HttpRuntime.Cache (the settings they need after it: see the .vbproj).
Public Class CacheJobTests

    <Fact>
    Public Sub EntityLocalTimeTakesItsTimeZoneOffsetOnceReadAndCached()
        ' Entity 300 gets a 5.5 hour offset. ClearCache drops the offsets held so far, so this row
        ' is read.
        Sql("REPLACE INTO TimeZoneOffsets VALUES (300, 5.5)")
        TimeZoneOffsetService.ClearCache()
        Dim expected = Date.UtcNow.AddHours(5.5)
        ' The one-minute window covers the time between computing expected and the call.
        Assert.InRange(EntityService.GetLocalEntityTime(300), expected, expected.AddMinutes(1))
        Sql("UPDATE TimeZoneOffsets SET TimeZoneOffset = 1 WHERE EntityId = 300")
        ' The row now says 1 hour, yet the result is still past UTC + 5 hours, because the 5.5
        ' offset read before is served from the cache.
        Assert.True(EntityService.GetLocalEntityTime(300) > Date.UtcNow.AddHours(5))
    End Sub

    <Fact>
    Public Sub HelpArticlesInsertedThroughTheWrapperAreReadBackUntilRemoved()
        Dim cache As New ServiceCacheWrapper()
        ' The key t338 is used by no other test, and the articles are held for five minutes.
        cache.InsertHelpArticles(New Dictionary(Of String, Boolean) From {{"Banking", True}}, TimeSpan.FromMinutes(5), "t338")
        Assert.True(cache.GetHelpArticles("t338")("Banking"))
        ' A key that was never inserted reads as Nothing.
        Assert.Null(cache.GetHelpArticles("other"))
    End Sub

    <Fact>
    Public Sub ClearAllOnEveryServerClearsHereAndQueuesAControlMessageThatClearsTheOthers()
        Dim cache As New ServiceCacheWrapper()
        cache.InsertHelpArticles(New Dictionary(Of String, Boolean) From {{"Cash", True}}, TimeSpan.FromMinutes(5), "t339")
        ' True clears this server's cache at once and queues a control message on the local
        ' polled-data queue, index 1, for the other servers.
        cache.ClearAll(True)
        Assert.Null(cache.GetHelpArticles("t339"))
        Using received = MessageUtility.OpenQueue(New MxMessageQueue(Of mxPolledData_Message)(MxQueueType.Local, 1).QueueName)
            received.Formatter = New XmlMessageFormatter(New Type() {GetType(mxPolledData_Control_Message)})
            Dim message As mxPolledData_Control_Message
            Do ' the clear messages that earlier removals queued come first
                ' Each Receive waits up to ten seconds. The loop ends at the first message without
                ' a Key, which is the one ClearAll queued.
                message = DirectCast(received.Receive(TimeSpan.FromSeconds(10)).Body, mxPolledData_Control_Message)
            Loop Until message.Key Is Nothing
            ' The article is put back so the received message has something to clear here, as it
            ' would on another server.
            cache.InsertHelpArticles(New Dictionary(Of String, Boolean) From {{"Cash", True}}, TimeSpan.FromMinutes(5), "t339")
            ' Performing the message with no arguments succeeds and empties this cache again.
            Assert.Equal(ActionResult.Succeeded, message.PerformAction(Nothing, Nothing))
            Assert.Null(cache.GetHelpArticles("t339"))
        End Using
    End Sub

    <Fact>
    Public Sub TaxRateIsCachedOnlyForACachedSalesItemAndAStoredNotFoundReadsZero()
        Dim cache As New EntitySalesItemCache()
        ' Sales item 10 is not cached yet, so this tax rate is not kept and GetTaxRate gives
        ' Nothing.
        cache.TryCacheTaxRate(1, 10, 2, 0.1)
        Assert.Null(cache.GetTaxRate(1, 10, 2))
        cache.TryAddDetailInfoToCache(10, 1, New EntitySalesItemInfo(1.5D, 9.95D))
        ' Item 11 is cached with Nothing as its detail info, which the test treats as a stored
        ' not-found.
        cache.TryAddDetailInfoToCache(11, 1, Nothing)
        ' With Nothing as the third argument, the stored rate 0.15 is found when that argument is
        ' 0 but not when it is 2.
        cache.TryCacheTaxRate(1, 10, Nothing, 0.15)
        Assert.Equal({0.15, Nothing}, {cache.GetTaxRate(1, 10, 0), cache.GetTaxRate(1, 10, 2)})
        ' For the item stored as not found, GetTaxRate gives 0.0 rather than Nothing.
        Assert.Equal(0.0, cache.GetTaxRate(1, 11, 2))
    End Sub

End Class
