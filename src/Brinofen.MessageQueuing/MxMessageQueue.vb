Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Messaging

Namespace Global.Brinofen.MessageQueuing.Queues

    ''' <summary>One private queue of the product; its messages are binary-formatted objects.</summary>
    Public Class MxMessageQueue(Of T)

        Public Sub New(ByVal queueType As MxQueueType, Optional ByVal queueNumber As Integer = 1)
            Me.New($"{MessageUtility.QueuePath(queueType)}-{queueNumber}")
        End Sub

        Public Sub New(ByVal queueName As String)
            Me.QueueName = queueName
        End Sub

        Public ReadOnly Property QueueName As String

        ''' <summary>The database of the host's connection string, which the messages sent from here belong to.</summary>
        Public ReadOnly Property Database As String
            Get
                Dim setting = ConfigurationManager.ConnectionStrings(Brinofen.Data.DataUtility.ConnectionStringName)
                Return If(setting Is Nothing, Brinofen.Services.BaseSystem.Queues.MxMessageConstants.UnknownDatabase, New SqlConnectionStringBuilder(setting.ConnectionString).InitialCatalog)
            End Get
        End Property

        Public Function Send(ByVal message As T, ByVal label As String) As Boolean
            Return Send(message, MessagePriority.Normal, label)
        End Function

        Public Function Send(ByVal message As T, ByVal priority As MessagePriority, ByVal label As String, Optional ByVal transaction As MessageQueueTransaction = Nothing) As Boolean
            Using queue = MessageUtility.OpenQueue(QueueName)
                Dim queueMessage As New Message(message, New BinaryMessageFormatter()) With {.Label = label, .Priority = priority}
                If transaction Is Nothing Then
                    queue.Send(queueMessage)
                Else
                    queue.Send(queueMessage, transaction)
                End If
            End Using
            Return True
        End Function

    End Class

End Namespace
