Imports System.Messaging
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Services.BaseSystem.Queues

''' <summary>The task server's part: takes each message off its queue and calls its PerformAction.</summary>
Public Class QueueTests

    ''' <summary>
    ''' Each queue these tests use is number 1 of its type.
    ''' </summary>
    Private Shared Function OpenQueue(ByVal queueType As MxQueueType) As MessageQueue
        Return MessageUtility.OpenQueue($"{MessageUtility.QueuePath(queueType)}-1")
    End Function

    Private Shared Function Receive(ByVal queueType As MxQueueType, ByVal formatter As IMessageFormatter) As Message
        Using queue = OpenQueue(queueType)
            queue.Formatter = formatter
            ' Waits up to ten seconds; a timeout throws MessageQueueException and fails the test.
            Dim message = queue.Receive(TimeSpan.FromSeconds(10))
            ' Reading Body deserializes it with the formatter just set, so a mismatched formatter
            ' fails here.
            Assert.IsAssignableFrom(Of IMxMessage)(message.Body)
            Return message
        End Using
    End Function

    Private Function Process(ByVal message As Message) As ActionResult
        Return DirectCast(message.Body, IMxMessage).PerformAction(message, New TaskController())
    End Function

    ''' <summary>
    ''' This runs before every test and empties both queues, so Receive gets the message the test
    ''' has just sent.
    ''' </summary>
    Public Sub New()
        For Each queueType In {MxQueueType.IV_Sale, MxQueueType.ElectronicOrderProcessing}
            Using queue = OpenQueue(queueType)
                Try
                    Do
                        queue.Receive(TimeSpan.Zero)
                    Loop
                Catch ex As MessageQueueException
                End Try
            End Using
        Next
    End Sub

    <Fact>
    Public Sub StockCountIsSentThroughItsQueueAndProcessed()
        Dim sent As New StockCountMessage(1, 101, New Date(2026, 12, 14, 6, 0, 0), StockCountProcessType.StockCount)
        Assert.True(sent.Send())
        Dim message = Receive(MxQueueType.IV_Sale, New XmlMessageFormatter(New Type() {GetType(StockCountMessage)}))
        Dim received = DirectCast(message.Body, StockCountMessage)
        ' The message's own Send sets the label and chooses IV_Sale queue 1. EntityId, ItemID and
        ' AdjustDate must survive the XML round trip.
        Assert.Equal("InventoryAdjust", message.Label)
        Assert.Equal({1L, 101L}, {received.EntityId, received.ItemID})
        Assert.Equal(sent.AdjustDate, received.AdjustDate)
        Assert.Equal(ActionResult.Succeeded, Process(message))
    End Sub

    <Fact>
    Public Sub ElectronicOrderThatCannotBeSentFails()
        ' Entity -1 still sends. The failure appears only when processing reports Failure, and the
        ' High priority passed to Send is kept on the received message.
        Assert.True(New ElectronicOrderMessage(-1, 1, New Date(2026, 12, 14)).Send(MessagePriority.High))
        Dim message = Receive(MxQueueType.ElectronicOrderProcessing, New BinaryMessageFormatter())
        Assert.Equal({"ElectronicOrder", "Brinofen"}, {message.Label, DirectCast(message.Body, IMxMessage).DatabaseName})
        Assert.Equal(MessagePriority.High, message.Priority)
        Assert.Equal(ActionResult.Failure, Process(message))
    End Sub

End Class
