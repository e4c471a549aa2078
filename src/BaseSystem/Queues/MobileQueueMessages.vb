' Three serializable queue messages carry data from mobile clients through the MobileManager
' queue: an alert acknowledgement, a completed check list and a created order. Each class keeps
' its payload either as an object in UnCompressed or as bytes in Compressed, and IsCompressed says
' which one is current. Compress turns the object into bytes, and Decompress turns them back.
' Decompress runs lazily from DataSource and PerformAction, so reading either one leaves the
' message in object form. Send posts the message to the queue given by QueueNumber. PerformAction
' decompresses the payload, hands it to a service and reports Success or Failure.
Imports System.Messaging
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.BaseSystem.AutoNotification
Imports Brinofen.Services.Mobile

Namespace BaseSystem.Queues

    ''' <summary>
    ''' Message for an alert acknowledgement made on a mobile client; PerformAction records it
    ''' through AlertService.
    ''' </summary>
    <Serializable()> Public Class MobileClientAlertMessage
        Implements IMxMessage, IMxMobileMessage

        ''' <summary>
        ''' Service type passed to SessionService when QueueNumber has to look up a queue for the
        ''' entity.
        ''' </summary>
        Const _serviceType As String = "MobileManager"
        ''' <summary>
        ''' Label returned by MessageTypeDescription to identify this kind of message.
        ''' </summary>
        Const _messageTypeDescription As String = "MobileAlert"
        Dim _entityId As Integer = 0
        Dim _polledDate As Date = Date.MinValue
        Dim _transactionId As Long = 0
        ''' <summary>
        ''' Stays "Unknown" until a caller assigns DatabaseName.
        ''' </summary>
        Dim _databaseName As String = "Unknown"
        Dim _userInfo As String = String.Empty
        ''' <summary>
        ''' Starts at 1. QueueNumber asks SessionService only when this is zero or negative, so with
        ''' this default the message goes to queue 1 without a lookup.
        ''' </summary>
        Dim _queueNumber As Integer = 1

        Public Property EntityId As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property PolledDate As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(value As Date)
                _polledDate = value
            End Set
        End Property

        Public Property TransactionId As Long Implements IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(value As Long)
                _transactionId = value
            End Set
        End Property

        Public Property DatabaseName As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(value As String)
                _databaseName = value
            End Set
        End Property

        Public Property UserInfo As String Implements IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(value As String)
                _userInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a flat key/value list for display: a header row, then the UserDetails items, then
        ''' a header row and the AlertDetails items. A missing section becomes a single "null" row,
        ''' and a missing payload returns Nothing.
        ''' </summary>
        Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
            Get
                ' Reading this property decompresses in place and drops the byte array, so a later
                ' Compress is needed to shrink the message again.
                If IsCompressed Then Decompress()

                If Me.UnCompressed Is Nothing Then
                    Return Nothing
                Else
                    Dim keyValPairList As New List(Of KeyValuePair(Of String, Object))
                    With Me.UnCompressed

                        If .UserDetails IsNot Nothing Then
                            keyValPairList.Add(New KeyValuePair(Of String, Object)("-----UserDetails-----", "---------------------------"))
                            keyValPairList.AddRange(.UserDetails.Items)
                        Else
                            keyValPairList.Add(New KeyValuePair(Of String, Object)("UserDetails:", "null"))
                        End If

                        If .AlertDetails IsNot Nothing Then
                            keyValPairList.Add(New KeyValuePair(Of String, Object)("-----AlertDetails-----", "---------------------------"))
                            keyValPairList.AddRange(.AlertDetails.Items)
                        Else
                            keyValPairList.Add(New KeyValuePair(Of String, Object)("AlertDetails:", "null"))
                        End If
                    End With

                    Return keyValPairList
                End If
            End Get
        End Property

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' Resolved lazily and cached in the field, so any SessionService lookup happens at most
        ''' once per instance.
        ''' </summary>
        Public ReadOnly Property QueueNumber As Integer
            Get
                If _queueNumber <= 0 Then
                    _queueNumber = SessionService.GetMessageQueueNumber(_entityId, _serviceType)
                End If
                Return _queueNumber

            End Get
        End Property

        ''' <summary>
        ''' Leaves every default in place: IsCompressed is False and both payload fields are
        ''' Nothing.
        ''' </summary>
        Sub New()

        End Sub

        ''' <summary>
        ''' The bytes must be what CompressObject produced for a MobileAlertClient, because
        ''' Decompress reads them back as that type.
        ''' </summary>
        Sub New(entityID As Integer, compressedData() As Byte)
            _entityId = entityID
            Compressed = compressedData
            IsCompressed = True
        End Sub

        ''' <summary>
        ''' TransactionId comes from the alert's AlertID and PolledDate from the acknowledgement
        ''' time. The data, its AlertDetails and its UserDetails must be set, and AcknowledgedOn
        ''' must hold a value, or this constructor throws.
        ''' </summary>
        Sub New(entityID As Integer, data As MobileAlertClient)
            _entityId = entityID
            _transactionId = data.AlertDetails.AlertID
            _polledDate = data.UserDetails.AcknowledgedOn.Value

            UnCompressed = data
            IsCompressed = False
        End Sub

        ''' <summary>
        ''' True means the payload is in Compressed; False means it is in UnCompressed. After
        ''' Compress or Decompress, only one of the two is non-Nothing.
        ''' </summary>
        Public IsCompressed As Boolean
        Public UnCompressed As MobileAlertClient
        Public Compressed() As Byte

        ''' <summary>
        ''' Serializes the alert with Xceed deflate compression and releases the object. It does
        ''' nothing if the message is already compressed.
        ''' </summary>
        Public Sub Compress() Implements IMxMessage.Compress
            If IsCompressed = False Then
                Compressed = RENVATEC.Utilities.mod_RENVATEC_Compression.CompressObject(Of MobileAlertClient)(UnCompressed, CompressionFormat.Xceed, Xceed.Compression.CompressionMethod.Deflated)
                UnCompressed = Nothing
                IsCompressed = True
            End If
        End Sub
        ''' <summary>
        ''' Reverses Compress and clears the bytes; it does nothing when the payload is already an
        ''' object.
        ''' </summary>
        Private Sub Decompress()
            If IsCompressed Then
                UnCompressed = RENVATEC.Utilities.mod_RENVATEC_Compression.DecompressObject(Of MobileAlertClient)(Compressed, CompressionFormat.Xceed)
                Compressed = Nothing
                IsCompressed = False
            End If
        End Sub

        ''' <summary>
        ''' Replaces the entity id, which QueueNumber uses if it has to look up a queue.
        ''' </summary>
        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            _entityId = entityId
        End Sub

        ''' <summary>
        ''' Acknowledges the alert with the AlertID, ForUser and AcknowledgedOn from UserDetails.
        ''' Any exception from that call is logged and turned into Failure, so the caller gets a
        ''' result instead of an exception.
        ''' </summary>
        Public Function PerformAction(message As Message, taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim createdOrder As MobileAlertClient = Nothing

            ' Uncompress alert if necessary
            If IsCompressed Then Decompress()
            ' After the conditional Decompress, UnCompressed holds the payload whichever
            ' constructor built the message.
            createdOrder = UnCompressed

            Dim result As ActionResult = ActionResult.Success
            Try
                AlertService.AcknowledgeAlert(createdOrder.UserDetails.AlertID, createdOrder.UserDetails.ForUser, createdOrder.UserDetails.AcknowledgedOn.Value)
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.Transactions, MxLogger.EventId.Exception, 0, "Acknowledge Alert", Nothing, "Error occurred syncing alert acknowledgement (ID:{0}). Exception: {1}", createdOrder.AlertDetails.AlertID, ex.ToString)
                result = ActionResult.Failure
            End Try
            Return result
        End Function

        ''' <summary>
        ''' Posts this instance to the MobileManager queue at QueueNumber with the given priority
        ''' and passes back MessageUtility.Send's Boolean.
        ''' </summary>
        Public Function Send(Optional priority As MessagePriority = MessagePriority.Normal) As Boolean Implements IMxMobileMessage.Send
            Return MessageUtility.Send(Me, MxQueueType.MobileManager, QueueNumber, priority, Nothing)
        End Function

    End Class

    ''' <summary>
    ''' Message for a check list completed on a mobile client; PerformAction applies it for the
    ''' message's entity.
    ''' </summary>
    <Serializable()> Public Class MobileClientCheckedListMessage
        Implements IMxMessage, IMxMobileMessage

        Const _serviceType As String = "MobileManager"
        ''' <summary>
        ''' Label returned by MessageTypeDescription for completed check lists.
        ''' </summary>
        Const _messageTypeDescription As String = "MobileCheckList"
        Dim _entityId As Integer = 0
        Dim _polledDate As Date = Date.MinValue
        Dim _transactionId As Long = 0
        Dim _databaseName As String = "Unknown"
        Dim _userInfo As String = String.Empty
        ''' <summary>
        ''' Like the alert message, starts at 1, so QueueNumber skips the SessionService lookup
        ''' unless this becomes zero or negative.
        ''' </summary>
        Dim _queueNumber As Integer = 1

        Public Property EntityId As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property PolledDate As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(value As Date)
                _polledDate = value
            End Set
        End Property

        Public Property TransactionId As Long Implements IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(value As Long)
                _transactionId = value
            End Set
        End Property

        Public Property DatabaseName As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(value As String)
                _databaseName = value
            End Set
        End Property

        Public Property UserInfo As String Implements IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(value As String)
                _userInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the Items of the payload's Instance as a list, or Nothing when Instance is
        ''' Nothing; reading it decompresses the message in place.
        ''' </summary>
        Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
            Get
                If IsCompressed Then Decompress()
                If UnCompressed.Instance IsNot Nothing Then
                    Return UnCompressed.Instance.Items.ToList()
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' Lazy lookup cached in the field, the same scheme as in the alert message.
        ''' </summary>
        Public ReadOnly Property QueueNumber As Integer
            Get
                If _queueNumber <= 0 Then
                    _queueNumber = SessionService.GetMessageQueueNumber(_entityId, _serviceType)
                End If
                Return _queueNumber
            End Get
        End Property

        Sub New()

        End Sub

        ''' <summary>
        ''' The bytes must be a MobileCheckedListClient compressed with CompressObject so that
        ''' Decompress can read them back.
        ''' </summary>
        Sub New(entityID As Integer, compressedData() As Byte)
            _entityId = entityID
            Compressed = compressedData
            IsCompressed = True
        End Sub

        ''' <summary>
        ''' Unlike the alert constructor, this sets neither TransactionId nor PolledDate, so they
        ''' keep 0 and Date.MinValue until assigned.
        ''' </summary>
        Sub New(entityID As Integer, data As MobileCheckedListClient)
            _entityId = entityID
            UnCompressed = data
            IsCompressed = False
        End Sub

        Public IsCompressed As Boolean
        Public UnCompressed As MobileCheckedListClient
        Public Compressed() As Byte

        ''' <summary>
        ''' Xceed deflate compression of the check list; repeated calls do nothing once IsCompressed
        ''' is True.
        ''' </summary>
        Public Sub Compress() Implements IMxMessage.Compress
            If IsCompressed = False Then
                Compressed = RENVATEC.Utilities.mod_RENVATEC_Compression.CompressObject(Of MobileCheckedListClient)(UnCompressed, CompressionFormat.Xceed, Xceed.Compression.CompressionMethod.Deflated)
                UnCompressed = Nothing
                IsCompressed = True
            End If
        End Sub
        ''' <summary>
        ''' Restores the check list object and drops the byte array, making the object form current.
        ''' </summary>
        Private Sub Decompress()
            If IsCompressed Then
                UnCompressed = RENVATEC.Utilities.mod_RENVATEC_Compression.DecompressObject(Of MobileCheckedListClient)(Compressed, CompressionFormat.Xceed)
                Compressed = Nothing
                IsCompressed = False
            End If
        End Sub

        ''' <summary>
        ''' Changes the entity id that PerformAction passes to CheckedListService, so it also
        ''' changes where the list is applied.
        ''' </summary>
        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            _entityId = entityId
        End Sub

        ''' <summary>
        ''' Maps the service's Boolean straight to Success or Failure. Exceptions from the service
        ''' are not caught here, so they reach the caller.
        ''' </summary>
        Public Function PerformAction(message As Message, taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim completedList As MobileCheckedListClient = Nothing

            ' Uncompress completed list if necessary
            If IsCompressed Then Decompress()
            completedList = UnCompressed

            ' The current _entityId, including any value set by TransformEntityId, goes to the
            ' service together with the list.
            If Not CheckedListService.ApplyCompletedCheckListFromMobile(_entityId, completedList) Then
                Return ActionResult.Failure
            End If

            Return ActionResult.Success
        End Function

        ''' <summary>
        ''' Posts to the MobileManager queue at QueueNumber, the same way as the other two messages.
        ''' </summary>
        Public Function Send(Optional priority As MessagePriority = MessagePriority.Normal) As Boolean Implements IMxMobileMessage.Send
            Return MessageUtility.Send(Me, MxQueueType.MobileManager, QueueNumber, priority, Nothing)
        End Function
    End Class

    ''' <summary>
    ''' Message for an order created on a mobile client; PerformAction inserts it inside a database
    ''' transaction.
    ''' </summary>
    <Serializable()>
    Public Class MobileClientCreateOrderMessage
        Implements IMxMessage, IMxMobileMessage

        Const _serviceType As String = "MobileManager"
        ''' <summary>
        ''' Label returned by MessageTypeDescription for mobile-created orders.
        ''' </summary>
        Const _messageTypeDescription As String = "MobileCreateOrder"
        Dim _entityId As Integer = 0
        Dim _polledDate As Date = Date.MinValue
        Dim _transactionId As Long = 0
        Dim _databaseName As String = "Unknown"
        Dim _userInfo As String = String.Empty
        Dim _queueNumber As Integer = 1

        Public Property EntityId As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property PolledDate As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(value As Date)
                _polledDate = value
            End Set
        End Property

        Public Property TransactionId As Long Implements IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(value As Long)
                _transactionId = value
            End Set
        End Property

        Public Property DatabaseName As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(value As String)
                _databaseName = value
            End Set
        End Property

        Public Property UserInfo As String Implements IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(value As String)
                _userInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the order's Items as a list, or Nothing when there is no payload; decompresses
        ''' in place first.
        ''' </summary>
        Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
            Get
                If IsCompressed Then Decompress()
                If UnCompressed IsNot Nothing Then
                    Return UnCompressed.Items.ToList()
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' Lazy lookup with caching, as in the other two messages.
        ''' </summary>
        Public ReadOnly Property QueueNumber As Integer
            Get
                If _queueNumber <= 0 Then
                    _queueNumber = SessionService.GetMessageQueueNumber(_entityId, _serviceType)
                End If
                Return _queueNumber
            End Get
        End Property

        Sub New()

        End Sub

        ''' <summary>
        ''' The bytes must come from CompressObject applied to a MobileCreatedOrderClient.
        ''' </summary>
        Sub New(entityID As Integer, compressedData() As Byte)
            _entityId = entityID
            Compressed = compressedData
            IsCompressed = True
        End Sub

        ''' <summary>
        ''' Sets only the entity id and payload; TransactionId and PolledDate keep their defaults.
        ''' </summary>
        Sub New(entityID As Integer, data As MobileCreatedOrderClient)
            _entityId = entityID
            UnCompressed = data
            IsCompressed = False
        End Sub

        Public IsCompressed As Boolean
        Public UnCompressed As MobileCreatedOrderClient
        Public Compressed() As Byte

        ''' <summary>
        ''' Compresses the order with Xceed deflate and drops the object; it does nothing when
        ''' already compressed.
        ''' </summary>
        Public Sub Compress() Implements IMxMessage.Compress
            If IsCompressed = False Then
                Compressed = RENVATEC.Utilities.mod_RENVATEC_Compression.CompressObject(Of MobileCreatedOrderClient)(UnCompressed, CompressionFormat.Xceed, Xceed.Compression.CompressionMethod.Deflated)
                UnCompressed = Nothing
                IsCompressed = True
            End If
        End Sub
        ''' <summary>
        ''' Reads the bytes back as a MobileCreatedOrderClient and clears them.
        ''' </summary>
        Private Sub Decompress()
            If IsCompressed Then
                UnCompressed = RENVATEC.Utilities.mod_RENVATEC_Compression.DecompressObject(Of MobileCreatedOrderClient)(Compressed, CompressionFormat.Xceed)
                Compressed = Nothing
                IsCompressed = False
            End If
        End Sub

        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            _entityId = entityId
        End Sub

        ''' <summary>
        ''' Opens a ReadCommitted transaction, lets MobileCreatedOrderClientService add the order
        ''' inside it, and commits or rolls back in Finally. Only an exception produces Failure and
        ''' a rollback.
        ''' </summary>
        Public Function PerformAction(message As Message, taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim createdOrder As MobileCreatedOrderClient = Nothing

            ' Uncompress created order if necessary
            If IsCompressed Then Decompress()
            createdOrder = UnCompressed

            Dim trans As SqlClient.SqlTransaction = Nothing
            Dim result As ActionResult = ActionResult.Success

            ' Decides in Finally whether the transaction is committed or rolled back; only the
            ' Catch block sets it to False.
            Dim success As Boolean = True

            Try
                ' If BeginTransaction throws, trans stays Nothing, the failure is logged, and
                ' Finally skips both commit and rollback.
                trans = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)

                ' AddOrder reports problems as a list of strings instead of throwing, and it works
                ' inside the same transaction.
                Dim errors As List(Of String) = MobileCreatedOrderClientService.AddOrder(createdOrder, trans)
                ' Each error string is logged, but success and result stay unchanged. For example,
                ' two error strings give two log entries, a commit and Success.
                If errors.Count > 0 Then
                    For Each er As String In errors
                        MxLogger.LogError(MxLogger.LogCategory.Transactions, MxLogger.EventId.Exception, 0, "Mobile Created Order", Nothing, er)
                    Next

                End If
            Catch ex As Exception
                success = False
                ' The log entry includes the order's MobileCreatedOrderID and the full exception
                ' text for tracing.
                MxLogger.LogError(MxLogger.LogCategory.Transactions, MxLogger.EventId.Exception, 0, "Mobile Created Order", Nothing, "Error occurred creating order from mobile (ID:{0}). Exception: {1}", createdOrder.MobileCreatedOrderID, ex.ToString)
                result = ActionResult.Failure
            Finally
                ' Commits when no exception occurred and rolls back otherwise, once the
                ' transaction was opened.
                If trans IsNot Nothing Then
                    If success Then
                        DataUtility.CommitTransaction(trans)
                    Else
                        DataUtility.RollbackTransaction(trans)
                    End If
                End If
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Posts this order message to the MobileManager queue at QueueNumber and passes back
        ''' MessageUtility.Send's result.
        ''' </summary>
        Public Function Send(Optional priority As MessagePriority = MessagePriority.Normal) As Boolean Implements IMxMobileMessage.Send
            Return MessageUtility.Send(Me, MxQueueType.MobileManager, QueueNumber, priority, Nothing)
        End Function

    End Class
End Namespace
