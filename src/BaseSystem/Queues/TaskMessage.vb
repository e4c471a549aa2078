' Wraps one TaskQueueMessage for the Task queue and, when processed, runs it through
' EventTaskQueueService.ExecuteTask. The constructor copies the task's entity id, execution time
' and message id into the messaging fields. It then compresses the payload at once, so a newly
' built message holds only the byte array. DataSource and PerformAction decompress the payload in
' place on demand. Send records the chosen queue number and sends the message on that queue.
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.Interfaces

Imports RENVATEC.Utilities

Namespace BaseSystem.Queues
    <Serializable()> _
    Public Class TaskMessage
        Implements IMxMessage
        Private Const _messageTypeDescription As String = "Task"

#Region "Messaging Service Fields"
        Private _entityId As Integer = 0
        Private _polledDate As DateTime = DateTime.MinValue
        Private _transactionId As Long = 0
        Private _databaseName As String = "Unknown"
        Private _userInfo As String = String.Empty
        Private _queueNumber As Integer = 1
#End Region

#Region "Message Fields"
        ''' <summary>
        ''' IsCompressed marks which payload field is valid. Compress and Decompress each set one
        ''' form and set the other to Nothing.
        ''' </summary>
        Public IsCompressed As Boolean
        Public UnCompressed As TaskQueueMessage
        Public Compressed As Byte()
#End Region

#Region "IMxMessage Members"
        Property EntityId As Integer Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(ByVal value As Integer)
                _entityId = value
            End Set
        End Property

        Property PolledDate As Date Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As Date)
                _polledDate = value
            End Set
        End Property

        Property TransactionId As Long Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(ByVal value As Long)
                _transactionId = value
            End Set
        End Property

        Property DatabaseName As String Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(ByVal value As String)
                _databaseName = value
            End Set
        End Property

        Property UserInfo As String Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(ByVal value As String)
                _userInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Decompresses in place before wrapping the task in a one-item list, so the message stays
        ''' uncompressed after this read.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.DataSource
            Get
                Dim list As New TaskQueueMessageList()

                If (IsCompressed) Then
                    Decompress()
                End If

                list.Add(UnCompressed)

                Return list
            End Get
        End Property

        ReadOnly Property MessageTypeDescription As String Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' The setter stores any value, but the getter rewrites a non-positive value to 1. For
        ''' example, after setting 0 or -2, the next read stores and returns 1.
        ''' </summary>
        Property QueueNumber As Integer
            Get
                If _queueNumber <= 0 Then
                    _queueNumber = 1
                End If
                Return _queueNumber
            End Get
            Set(value As Integer)
                _queueNumber = value
            End Set
        End Property
#End Region


        Public Sub New()
            ' Empty constructor
        End Sub

        Public Sub New(ByVal queueEventTask As TaskQueueMessage)
            MyBase.New()

            _entityId = EntityId
            UnCompressed = queueEventTask
            IsCompressed = False

            ' The task's entity id, execution time and message id become the entity id, polled
            ' date and transaction id. Convert.ToInt32 and CLng throw OverflowException if a value
            ' is out of range.
            _entityId = Convert.ToInt32(queueEventTask.EntityID)
            _polledDate = queueEventTask.ExecutionTime
            _transactionId = CLng(queueEventTask.TaskQueueMessageID)

            ' Compressing here means the message is sent as bytes rather than as the task object.
            Compress()
        End Sub

#Region "Compression Functions"
        Sub Compress() Implements IMxMessage.Compress
            If (Not IsCompressed) Then
                Compressed = UnCompressed.CompressObject()
                UnCompressed = Nothing
                IsCompressed = True
            End If
        End Sub

        Private Sub Decompress()
            If (IsCompressed) Then
                UnCompressed = Compressed.DecompressObject(Of TaskQueueMessage)()
                Compressed = Nothing
                IsCompressed = False
            End If
        End Sub
#End Region

        Public Sub TransformEntityId(entityId As Integer) Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.TransformEntityId
            _entityId = entityId
        End Sub

        Public Function PerformAction(ByVal message As System.Messaging.Message, taskController As ITaskController) As ActionResult Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.PerformAction
            Dim task As TaskQueueMessage = Nothing
            Dim retVal As Brinofen.MessageQueuing.Interfaces.ActionResult = MessageQueuing.Interfaces.ActionResult.Unknown

            ' Decompression runs outside the Try, so an exception while unpacking reaches the
            ' caller instead of being logged here.
            If (IsCompressed) Then
                Decompress()
            End If

            task = UnCompressed

            ' The result stays Unknown when ExecuteTask returns True. A False return or an
            ' exception both give Failure, and only the exception is logged.
            Try
                'If task execution fails, the action result is Failure
                If (Not EventTaskQueueService.ExecuteTask(task, taskController)) Then
                    retVal = MessageQueuing.Interfaces.ActionResult.Failure
                End If
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.MessageQueue, MxLogger.EventId.QueueService, 0, "Task Message", Nothing, "Error occurred executing Task. Exception: {0}", ex.ToString())
                retVal = MessageQueuing.Interfaces.ActionResult.Failure
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' The argument is stored in the field, but the raw argument is what gets sent. For
        ''' example, Send(0) sends with queue number 0, while QueueNumber would then read 1.
        ''' </summary>
        Public Function Send(ByVal runOnQueueNumber As Integer, Optional ByVal priority As System.Messaging.MessagePriority = Messaging.MessagePriority.Normal) As Boolean
            _queueNumber = runOnQueueNumber
            Return MessageQueuing.MessageUtility.Send(Me, MxQueueType.Task, runOnQueueNumber, priority, Nothing)
        End Function
    End Class
End Namespace
