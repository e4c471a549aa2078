Imports System.Messaging
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Services.BaseSystem.Queues

''' <summary>The task server's part: takes each message off its queue and calls its PerformAction.</summary>
Public Class QueueTests
    Implements RENVATEC.Utilities.ITaskController

    Private Shared Function ReceiveStockCount() As Message
        Using queue = MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.IV_Sale)}-1")
            queue.Formatter = New XmlMessageFormatter(New Type() {GetType(StockCountMessage)})
            Dim message = queue.Receive(TimeSpan.FromSeconds(10))
            Assert.IsType(Of StockCountMessage)(message.Body)
            Return message
        End Using
    End Function

    Private Function Process(ByVal message As Message) As ActionResult
        Return DirectCast(message.Body, IMxMessage).PerformAction(message, Me)
    End Function

    Public Sub New()
        MessageUtility.OpenQueue($"{MessageUtility.QueuePath(MxQueueType.IV_Sale)}-1").Purge()
    End Sub

    <Fact>
    Public Sub StockCountIsSentThroughItsQueueAndProcessed()
        Dim sent As New StockCountMessage(1, 101, New Date(2026, 12, 14, 6, 0, 0), StockCountProcessType.StockCount)
        Assert.True(sent.Send())
        Dim message = ReceiveStockCount()
        Dim received = DirectCast(message.Body, StockCountMessage)
        Assert.Equal("InventoryAdjust", message.Label)
        Assert.Equal({1L, 101L}, {received.EntityId, received.ItemID})
        Assert.Equal(sent.AdjustDate, received.AdjustDate)
        Assert.Equal("Brinofen", received.DatabaseName)
        Assert.Equal(ActionResult.Succeeded, Process(message))
    End Sub

    <Fact>
    Public Sub StockCountOfAnUnknownEntityFails()
        Assert.True(New StockCountMessage(-1, 101, New Date(2026, 12, 14), StockCountProcessType.StockCount).Send())
        Assert.Equal(ActionResult.Error, Process(ReceiveStockCount()))
    End Sub

    Public Sub SetStatusMsg(ByVal message As String) Implements RENVATEC.Utilities.ITaskController.SetStatusMsg
    End Sub

    Public Function IsCancelled() As Boolean Implements RENVATEC.Utilities.ITaskController.IsCancelled
        Return False
    End Function

End Class
