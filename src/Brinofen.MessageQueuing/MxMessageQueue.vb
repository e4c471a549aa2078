Imports System.Messaging

Namespace Global.Brinofen.MessageQueuing.Queues

    ''' <summary>
    ''' One private queue of the product, whose messages are XML-formatted: their public read-write
    ''' members travel (a reader names the types it takes).
    ''' </summary>
    Public Class MxMessageQueue(Of T)

        Public Sub New(ByVal queueType As MxQueueType, Optional ByVal queueNumber As Integer = 1)
            Me.New($"{MessageUtility.QueuePath(queueType)}-{queueNumber}")
        End Sub

        Public Sub New(ByVal queueName As String)
            Me.QueueName = queueName
        End Sub

        Public ReadOnly Property QueueName As String

        Public ReadOnly Property Database As String
            Get
                Return MessageUtility.Database
            End Get
        End Property

        Public Function Send(ByVal message As T, ByVal label As String) As Boolean
            Return Send(message, MessagePriority.Normal, label)
        End Function

        Public Function Send(ByVal message As T, ByVal priority As MessagePriority, ByVal label As String) As Boolean
            Return MessageUtility.Send(QueueName, message, New XmlMessageFormatter(), priority, label, Nothing)
        End Function

    End Class

End Namespace
