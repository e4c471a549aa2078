Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Messaging
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues

Namespace Global.Brinofen.MessageQueuing

    Public Class MessageUtility

        ''' <summary>Sends the message, binary-formatted and labelled with its type description, to queue queueNumber of its type.</summary>
        Public Shared Function Send(ByVal message As IMxMessage, ByVal queueType As MxQueueType, ByVal queueNumber As Integer, Optional ByVal priority As MessagePriority = MessagePriority.Normal, Optional ByVal transaction As MessageQueueTransaction = Nothing) As Boolean
            ' MxMessageBase starts DatabaseName at the UnknownDatabase marker, so only messages
            ' whose creator set no database get the host's. Database can itself return the marker
            ' when no connection string is configured.
            If message.DatabaseName = Brinofen.Services.BaseSystem.Queues.MxMessageConstants.UnknownDatabase Then message.DatabaseName = Database
            ' Example: for the Task type with no appSettings entry and queueNumber 2, the path is
            ' ".\private$\task-2".
            Return Send($"{QueuePath(queueType)}-{queueNumber}", message, New BinaryMessageFormatter(), priority, message.MessageTypeDescription, transaction)
        End Function

        ''' <summary>
        ''' The queue is opened (or created) per call and disposed afterwards. True is returned
        ''' whenever no exception is thrown, so send failures surface as exceptions, not as False.
        ''' </summary>
        Friend Shared Function Send(ByVal path As String, ByVal body As Object, ByVal formatter As IMessageFormatter, ByVal priority As MessagePriority, ByVal label As String, ByVal transaction As MessageQueueTransaction) As Boolean
            Using queue = OpenQueue(path)
                Dim message As New Message(body, formatter) With {.Label = label, .Priority = priority}
                ' Given a transaction, the message joins the caller's MessageQueueTransaction, and
                ' the caller owns committing or aborting it.
                If transaction Is Nothing Then
                    queue.Send(message)
                Else
                    queue.Send(message, transaction)
                End If
            End Using
            Return True
        End Function

        ''' <summary>The database of the host's connection string, which the messages sent from here belong to.</summary>
        Public Shared ReadOnly Property Database As String
            Get
                ' The ConnectionStrings indexer gives Nothing for an unknown name, which leads to
                ' the UnknownDatabase marker.
                Dim setting = ConfigurationManager.ConnectionStrings(Brinofen.Data.DataUtility.ConnectionStringName)
                ' Example: a connection string with "Initial Catalog=Sales" yields "Sales".
                Return If(setting Is Nothing, Brinofen.Services.BaseSystem.Queues.MxMessageConstants.UnknownDatabase, New SqlConnectionStringBuilder(setting.ConnectionString).InitialCatalog)
            End Get
        End Property

        Public Shared Function QueuePath(ByVal queueType As MxQueueType) As String
            ' AppSettings returns Nothing when the key is absent, which selects the default. For
            ' example, ForecastAdjustment with no entry gives ".\private$\forecastadjustment".
            Return If(ConfigurationManager.AppSettings($"MxQueue:{queueType}"), $".\private$\{queueType.ToString().ToLowerInvariant()}")
        End Function

        ''' <summary>Opens the queue at path, creating it (not transactional) when it does not exist yet.</summary>
        Public Shared Function OpenQueue(ByVal path As String) As MessageQueue
            If Not MessageQueue.Exists(path) Then MessageQueue.Create(path)
            Return New MessageQueue(path)
        End Function

        ''' <summary>The number (1 to queueCount) of the queue baseQueueName-n holding fewest messages (one not made yet holds none).</summary>
        Public Shared Function GetSmallestQueue(ByVal baseQueueName As String, ByVal queueCount As Integer) As Integer
            ' Starting fewest at Integer.MaxValue makes queue 1 the first candidate. If queueCount
            ' is below 1, the loop does not run and 1 is returned.
            Dim smallest As Integer = 1
            Dim fewest As Integer = Integer.MaxValue
            For number As Integer = 1 To queueCount
                Dim count As Integer = 0
                Try
                    ' Each queue is counted by walking its messages, waiting up to 100 ms for each
                    ' next one. A MessageQueueException leaves count at 0, so an unreachable or
                    ' missing queue is picked like an empty one.
                    count = ArrivedTimes($"{baseQueueName}-{number}", 100).Count
                Catch ex As MessageQueueException
                End Try
                ' Strict less-than keeps the lower number on ties: counts 3, 0, 0 for queues 1 to
                ' 3 give 2.
                If count < fewest Then
                    fewest = count
                    smallest = number
                End If
            Next
            Return smallest
        End Function

        ''' <summary>When the oldest message still waiting in the private queue arrived; DateTime.MaxValue for none.</summary>
        Public Shared Function GetOldestMessageInQueue(ByVal queueName As String, ByVal machineName As String, ByVal timeout As Integer) As DateTime
            ' Builds a path of the form machine\private$\name, so only private queues are
            ' reachable this way.
            Dim times = ArrivedTimes($"{machineName}\private$\{queueName}", timeout)
            ' DateTime.MaxValue sorts after any real arrival time, so an empty queue never looks
            ' older than a non-empty one.
            Return If(times.Count = 0, DateTime.MaxValue, times.Min())
        End Function

        ''' <summary>
        ''' Peeks through the queue with a MessageEnumerator, which leaves the messages in place.
        ''' Each MoveNext waits up to the timeout for a further message, so a call lasts at least
        ''' one timeout after the last message.
        ''' </summary>
        Private Shared Function ArrivedTimes(ByVal path As String, ByVal timeoutMilliseconds As Integer) As List(Of DateTime)
            Dim times As New List(Of DateTime)
            Using queue As New MessageQueue(path)
                ' Without this filter flag, ArrivedTime would not be read from the queue and
                ' Current.ArrivedTime could not be used.
                queue.MessageReadPropertyFilter.ArrivedTime = True
                Using messages = queue.GetMessageEnumerator()
                    While messages.MoveNext(TimeSpan.FromMilliseconds(timeoutMilliseconds))
                        times.Add(messages.Current.ArrivedTime)
                    End While
                End Using
            End Using
            Return times
        End Function

        ''' <summary>The message's data source: a list holding the message itself, whose properties a viewer shows.</summary>
        Public Shared Function PropertyList(Of T)(ByVal item As T) As IList
            ' Gives a one-element list, so a list-bound viewer shows the object's properties as a
            ' single row.
            Return New List(Of T) From {item}
        End Function

        Public Shared Function ListFromTable(ByVal table As DataTable) As IList
            ' DataView implements IList; the list follows the table's default view, including any
            ' sort or filter set on it.
            Return table.DefaultView
        End Function

        Public Shared Function TransformEntityInfo(ByVal entityId As Integer, ByVal newEntityId As Integer) As String
            ' Example: TransformEntityInfo(5, 9) returns "[entity 5 transformed to 9]".
            Return $"[entity {entityId} transformed to {newEntityId}]"
        End Function

    End Class

    ''' <summary>The message utility that IoC hands out for IMxMessageUtility.</summary>
    Public Class MxMessageUtility
        Implements IMxMessageUtility

        ''' <summary>
        ''' Lets callers depend on IMxMessageUtility while sharing MessageUtility's single send
        ''' path.
        ''' </summary>
        Public Function Send(ByVal message As IMxMessage, ByVal queueType As MxQueueType, ByVal queueNumber As Integer, Optional ByVal priority As MessagePriority = MessagePriority.Normal, Optional ByVal transaction As MessageQueueTransaction = Nothing) As Boolean Implements IMxMessageUtility.Send
            Return MessageUtility.Send(message, queueType, queueNumber, priority, transaction)
        End Function

    End Class

End Namespace
