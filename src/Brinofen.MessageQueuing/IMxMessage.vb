Imports System.Messaging
Imports RENVATEC.Utilities

Namespace Global.Brinofen.MessageQueuing.Interfaces

    ''' <summary>A message that travels through a queue; the task server calls PerformAction on each one it takes off.</summary>
    Public Interface IMxMessage
        Inherits ITransformableMessage
        Property EntityId As Integer
        Property PolledDate As Date
        Property TransactionId As Long
        ''' <summary>
        ''' MessageUtility.Send replaces the UnknownDatabase marker here with the host's database
        ''' before sending; any other value is kept.
        ''' </summary>
        Property DatabaseName As String
        Property UserInfo As String
        ReadOnly Property DataSource As IList
        ''' <summary>
        ''' MessageUtility.Send uses this text as the queue message's Label.
        ''' </summary>
        ReadOnly Property MessageTypeDescription As String
        ''' <summary>
        ''' MxMessageBase makes this a no-op; ForecastMessage overrides it to pack its payload.
        ''' </summary>
        Sub Compress()
        Function PerformAction(ByVal message As Message, ByVal taskController As ITaskController) As ActionResult
    End Interface

    ''' <summary>
    ''' MxMessageBase implements TransformEntityId by overwriting EntityId with the given value.
    ''' </summary>
    Public Interface ITransformableMessage
        Sub TransformEntityId(ByVal entityId As Integer)
    End Interface

    ''' <summary>What PerformAction reports to the task server.</summary>
    Public Enum ActionResult
        Unknown
        NONE
        Success
        Succeeded
        Completed
        ActionResultSuccess
        Cancel
        RetryMe
        Fail
        Failed
        Failure
        ActionResultFailure
        [Error]
        Exception
        DatabaseFailure
        QUEUE_POLLER_FAILED
    End Enum

    ''' <summary>
    ''' MxMessageUtility implements this by forwarding each call unchanged to MessageUtility.Send.
    ''' </summary>
    Public Interface IMxMessageUtility
        Function Send(ByVal message As IMxMessage, ByVal queueType As Queues.MxQueueType, ByVal queueNumber As Integer, Optional ByVal priority As MessagePriority = MessagePriority.Normal, Optional ByVal transaction As MessageQueueTransaction = Nothing) As Boolean
    End Interface

End Namespace
