Imports System.Collections.Generic
Imports System.Linq
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.Inventory
Imports Brinofen.Inventory.BusinessObjects
Imports System.Messaging
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.Data
Imports Brinofen.Shared.Contracts
Imports System.Data.SqlClient

Namespace BaseSystem.Queues
    ''' <summary>
    ''' Queue messages from mobile clients that change inventory when a queue worker calls their
    ''' PerformAction: returning a whole invoiced delivery, returning delivery lines against their
    ''' logged receipts, raising a forecast export event, and receiving a supply order. The two
    ''' delivery-return classes and the ordering class hold their payload either as an object or as
    ''' SOAP-format compressed bytes. Compress and the private Decompress swap between these two
    ''' forms and clear the other field, and those classes decompress on demand before reading the
    ''' payload. Their Send picks a queue through QueueNumber, which asks SessionService only when
    ''' its cached value is zero or less. PerformAction answers Completed when the work is done or
    ''' not needed, and RetryMe to have the message tried again.
    ''' </summary>
    <Serializable()> _
    Public Class MobileClientDeliveryReturnAllMessage
        Inherits CompressableMessage

        Private Const ServiceType As String = "MobileManager"
        ''' <summary>
        ''' Starts at 1, so the SessionService lookup in QueueNumber runs only when this is zero or
        ''' negative; the looked-up value is then cached here.
        ''' </summary>
        Private _queueNumber As Integer = 1
        ''' <summary>
        ''' Holds the delivery only while the message is uncompressed; Compress sets it to Nothing.
        ''' </summary>
        Public UnCompressed As MobileDelivery

        Public ReadOnly Property QueueNumber() As Integer
            Get
                If _queueNumber <= 0 Then _queueNumber = SessionService.GetMessageQueueNumber(EntityID, ServiceType)

                Return _queueNumber
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' For a payload that is already compressed; it stays as bytes until something reads it.
        ''' </summary>
        Public Sub New(ByVal eId As Integer, ByVal compressedData As Byte())
            MyBase.New()
            EntityID = eId
            Compressed = compressedData
            IsCompressed = True
        End Sub

        Public Sub New(ByVal eId As Integer, ByVal data As MobileDelivery)
            MyBase.New()
            EntityID = eId
            UnCompressed = data
            IsCompressed = False
        End Sub

        ''' <summary>
        ''' Serialises the delivery as SOAP and compresses it, then drops the object; a second call
        ''' does nothing because IsCompressed is already True.
        ''' </summary>
        Public Overrides Sub Compress()
            If Not IsCompressed Then
                Compressed = mod_RENVATEC_Compression.CompressObject(Of MobileDelivery)(UnCompressed, CompressionFormat.SOAP)
                UnCompressed = Nothing
                IsCompressed = True
            End If
        End Sub

        ''' <summary>
        ''' Inverse of Compress, and likewise a no-op when already decompressed; it is called before
        ''' any read of UnCompressed.
        ''' </summary>
        Private Sub Decompress()
            If IsCompressed Then
                UnCompressed = mod_RENVATEC_Compression.DecompressObject(Of MobileDelivery)(Compressed, CompressionFormat.SOAP)
                Compressed = Nothing
                IsCompressed = False
            End If
        End Sub


        Public Overrides ReadOnly Property MessageTypeDescription() As String
            Get
                ' MobileClientDeliveryReturnMessage returns the same text, so this description
                ' alone does not tell the two return messages apart.
                Return "MobileDeliveryReturn"
            End Get
        End Property

        Public Function Send(Optional ByVal priority As MessagePriority = MessagePriority.Normal) As Boolean
            ' Posts to the MobileClient queue chosen by QueueNumber and returns what
            ' MessageUtility.Send reports.
            Return MessageUtility.Send(Me, MxQueueType.MobileClient, QueueNumber, priority)
        End Function

        Protected Overrides Function GetDataSource() As System.Collections.IList
            ' Decompressing here changes the message's state: afterwards it holds the object and
            ' no longer the bytes.
            If IsCompressed Then Decompress()

            ' Always a one-item list; if no delivery was set, that item is Nothing.
            Return New List(Of MobileDelivery) From {UnCompressed}
        End Function

        ''' <summary>
        ''' Returns the whole delivery only when its supply order is invoiced; for any other status
        ''' it does nothing and reports Completed. After the return it may raise a queue event for
        ''' the order's day, as traced below. Any exception is logged with the delivery Id and
        ''' answered with RetryMe.
        ''' </summary>
        Public Overrides Function PerformAction(ByVal message As System.Messaging.Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As MessageQueuing.Interfaces.ActionResult

            Dim result As MessageQueuing.Interfaces.ActionResult = ActionResult.Completed

            Try
                If IsCompressed Then
                    Decompress()
                End If

                Dim deliveryDTO As MobileDelivery = UnCompressed

                'Gets the order of the ID
                Dim supplyOrderOut As TransactionSupplyOrder = TransactionSupplyOrderService.GetSupplyOrder(deliveryDTO.Id)

                'If the order is swipe it into receiving and consolidate
                If supplyOrderOut.sStatus = "Invoiced" Then

                    ' The whole order is returned by entity and transaction number, not line by
                    ' line as in MobileClientDeliveryReturnMessage.
                    InventoryProcessing.ProcessReturnEntireInvoicedOrder(supplyOrderOut.EntityID, supplyOrderOut.iTransaction_num, deliveryDTO.RequestUser)

                    'process the orders here...
                    Dim forecastDate As DateTime = MXDayService.GetCalendarDayForTradingTime(supplyOrderOut.EntityID, supplyOrderOut.iApply_dt)
                    ' Both times are turned into calendar days with the same trading-time lookup
                    ' for the same entity, so the comparison below is day against day rather than
                    ' instant against instant.
                    Dim localDay As DateTime = MXDayService.GetCalendarDayForTradingTime(supplyOrderOut.EntityID, EntityService.GetLocalEntityTime(supplyOrderOut.EntityID))

                    'raise the queue event...
                    If forecastDate < localDay Then
                        ' Raised only for orders whose day is already past at the entity. An order
                        ' applied on the day before today's local day gets event 6, with that day
                        ' as both start and end; an order from today gets no event.
                        EventDrivenHandlerService.RaiseQueueEvent(supplyOrderOut.EntityID, 6S, forecastDate, forecastDate)
                    End If
                End If
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.Exceptions, MxLogger.EventId.ApplyOrder, _
                    description:=String.Concat("Delivery Return Entire Order"), _
                    appendFormat:="Error occurred receiving delivery return (ID:{0}). Exception: {1}", formatParameters:={UnCompressed.Id, ex.ToString()})

                ' RetryMe hands back the whole message, so a retry repeats the status check and
                ' the return call from the start.
                result = ActionResult.RetryMe
            Finally
            End Try

            Return result
        End Function
    End Class

    <Serializable()> _
    Public Class MobileClientDeliveryReturnMessage
        Inherits CompressableMessage

        Private Const ServiceType As String = "MobileManager"
        ''' <summary>
        ''' Same caching rule as in MobileClientDeliveryReturnAllMessage: 1 unless set to zero or
        ''' less, in which case the number is looked up and cached.
        ''' </summary>
        Private _queueNumber As Integer = 1
        Public UnCompressed As MobileDelivery

        Public ReadOnly Property QueueNumber() As Integer
            Get
                If _queueNumber <= 0 Then _queueNumber = SessionService.GetMessageQueueNumber(EntityID, ServiceType)

                Return _queueNumber
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal eId As Integer, ByVal compressedData As Byte())
            MyBase.New()
            EntityID = eId
            Compressed = compressedData
            IsCompressed = True
        End Sub

        Public Sub New(ByVal eId As Integer, ByVal data As MobileDelivery)
            MyBase.New()
            EntityID = eId
            UnCompressed = data
            IsCompressed = False
        End Sub

        Public Overrides Sub Compress()
            If Not IsCompressed Then
                Compressed = mod_RENVATEC_Compression.CompressObject(Of MobileDelivery)(UnCompressed, CompressionFormat.SOAP)
                UnCompressed = Nothing
                IsCompressed = True
            End If
        End Sub

        Private Sub Decompress()
            If IsCompressed Then
                UnCompressed = mod_RENVATEC_Compression.DecompressObject(Of MobileDelivery)(Compressed, CompressionFormat.SOAP)
                Compressed = Nothing
                IsCompressed = False
            End If
        End Sub


        Public Overrides ReadOnly Property MessageTypeDescription() As String
            Get
                Return "MobileDeliveryReturn"
            End Get
        End Property

        Public Function Send(Optional ByVal priority As MessagePriority = MessagePriority.Normal) As Boolean
            Return MessageUtility.Send(Me, MxQueueType.MobileClient, QueueNumber, priority)
        End Function

        Protected Overrides Function GetDataSource() As System.Collections.IList
            If IsCompressed Then Decompress()

            Return New List(Of MobileDelivery) From {UnCompressed}
        End Function

        ''' <summary>
        ''' Returns the quantity on each delivery line against the receipts logged for that line,
        ''' all inside one RepeatableRead transaction. It then checks the supply order and may raise
        ''' the same past-day event as MobileClientDeliveryReturnAllMessage. A failure before the
        ''' commit rolls back and asks for a retry; a failure after it is only logged.
        ''' </summary>
        Public Overrides Function PerformAction(ByVal message As System.Messaging.Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As MessageQueuing.Interfaces.ActionResult

            Dim result As MessageQueuing.Interfaces.ActionResult = ActionResult.Completed
            ' Tells both Catch blocks whether the returns are already stored, and so decides both
            ' the rollback and the retry.
            Dim committed As Boolean = False

            Try
                If IsCompressed Then
                    Decompress()
                End If

                Dim deliveryDTO As MobileDelivery = UnCompressed
                Dim transaction As SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)
                Dim applyDateHolder As New ApplyDateHolder(deliveryDTO.ApplyTime)

                Try
                    For Each detail As MobileDeliveryDetail In deliveryDTO.Details
                        Dim returnQuantity As Double = CDbl(detail.ReturnedQuantity)
                        Dim returnedSoFar As Double = 0

                        ' Lines with a zero or negative ReturnedQuantity are skipped, so no
                        ' receipt rows are fetched for them.
                        If detail.ReturnedQuantity > 0 Then
                            ' Receipt rows for this line and entity; their order decides which
                            ' receipts are drawn down first.
                            Dim receivedData As DataSet = TransactionReceiveLogService.ListReceivedForReturn(detail.Id, EntityID, Nothing)

                            For Each row As DataRow In receivedData.Tables(0).Rows
                                ' Stops once the requested quantity is reached, leaving later
                                ' receipts untouched.
                                If Not (returnedSoFar < returnQuantity) Then
                                    Exit For
                                End If

                                ' A row without PurchaseAmt counts as 0 and still produces a
                                ' purchase return call for 0.
                                Dim purchaseAmount As Double = MxDataUtility.TryGetValueFromRow(Of Double)(row, "PurchaseAmt", 0)
                                Dim applyDate As DateTime = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "ApplyDate", MxConstants.DATETIME_NULL)

                                ' Takes the whole receipt if it fits, otherwise only the
                                ' remainder. For example, returning 5 against receipts of 3 and 4
                                ' gives 3 and then 2, and the loop stops with 5 returned. If the
                                ' receipts add up to less than the requested quantity, only their
                                ' sum is returned.
                                If returnedSoFar + purchaseAmount <= returnQuantity Then
                                    returnedSoFar += purchaseAmount
                                Else
                                    purchaseAmount = returnQuantity - returnedSoFar
                                    returnedSoFar += purchaseAmount
                                End If

                                ' One purchase return is made per receipt row, dated with that
                                ' row's ApplyDate and priced at the line's Price.
                                InventoryProcessing.ProcessPurchaseReturn(EntityID, detail.Id, purchaseAmount, detail.Price, applyDate, deliveryDTO.RequestUser)
                            Next
                        End If
                    Next

                    DataUtility.CommitTransaction(transaction)
                    ' Set right after the commit, so later failures in the supply-order check no
                    ' longer roll back or retry the stored returns.
                    committed = True

                    Dim supplyOrderOut As TransactionSupplyOrder = TransactionSupplyOrderService.GetSupplyOrder(deliveryDTO.Id, Nothing)

                    ' The past-day event check runs only for orders whose iStatus_typ is 4; the
                    ' dates are compared as in MobileClientDeliveryReturnAllMessage.
                    If supplyOrderOut.iStatus_typ = 4 Then
                        Dim forecastDate As DateTime = MXDayService.GetCalendarDayForTradingTime(supplyOrderOut.EntityID, supplyOrderOut.iApply_dt)
                        Dim localDay As DateTime = MXDayService.GetCalendarDayForTradingTime(supplyOrderOut.EntityID, EntityService.GetLocalEntityTime(supplyOrderOut.EntityID))

                        'raise the queue event...
                        If forecastDate < localDay Then
                            EventDrivenHandlerService.RaiseQueueEvent(supplyOrderOut.EntityID, 6S, forecastDate, forecastDate)
                        End If
                    End If
                Catch ex As Exception
                    ' Rolls back only if the commit was not reached, then rethrows so the outer
                    ' Catch logs the error.
                    If Not committed Then DataUtility.RollbackTransaction(transaction)
                    Throw
                End Try
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.Exceptions, MxLogger.EventId.ApplyOrder, _
                    description:="Delivery Return", _
                    appendFormat:="Error occurred receiving delivery return (ID:{0}). Exception: {1}", formatParameters:={UnCompressed.Id, ex.ToString()})

                ' After a commit the result stays Completed, so the queue does not run the returns
                ' a second time.
                If Not committed Then result = ActionResult.RetryMe
            End Try

            Return result
        End Function
    End Class

    ''' <summary>
    ''' Message that only raises a forecast export event for ForecastId on BusinessDay; it has no
    ''' payload, so compression and entity remapping do nothing.
    ''' </summary>
    <Serializable()> _
    Public Class MobileClientForecastExportMessage
        Implements IMxMessage
        Private Const _messageTypeDescription As String = "MobileForecastExport"

        Public Property EntityId As Integer Implements IMxMessage.EntityId
        Public Property TransactionId As Long Implements IMxMessage.TransactionId
        Public Property PolledDate As Date Implements IMxMessage.PolledDate
        Public Property UserInfo As String Implements IMxMessage.UserInfo
        Public Property DatabaseName As String Implements IMxMessage.DatabaseName
        Public Property ForecastId As Long
        Public Property BusinessDay As Date

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' No data source is offered; all of the message's data is in its properties.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get
                Return Nothing
            End Get
        End Property

        Public Sub Compress() Implements IMxMessage.Compress
            'nothing to do here
        End Sub

        ''' <summary>
        ''' Left empty, so EntityId keeps the value it was sent with.
        ''' </summary>
        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            'not needed
        End Sub

        Public Function PerformAction(message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As MessageQueuing.Interfaces.ActionResult Implements IMxMessage.PerformAction
            ' Starts as RetryMe and becomes Completed only after the event is raised, so an
            ' exception leaves the result at RetryMe.
            Dim result As MessageQueuing.Interfaces.ActionResult = ActionResult.RetryMe

            ' Raises event 29 for EntityId on BusinessDay, passing ForecastId along with key types
            ' None and Task; the remaining arguments are fixed.
            Try
                'raise the queue event...
                EventDrivenHandlerService.RaiseQueueEvent(EntityId, 29S, BusinessDay,
                                                          0, ForecastId, String.Empty, False, 0, BusinessObjects.Enums.EventDrivenKeyType.None,
                                                          BusinessObjects.Enums.EventDrivenKeyType.Task)
                result = ActionResult.Completed
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.Exceptions, MxLogger.EventId.ApplyOrder, _
                    description:="Forecast Export", _
                    appendFormat:="Error occurred raising forecast export event (ForecastID:{0}). Exception: {1}", formatParameters:={ForecastId, ex.ToString()})
            End Try

            Return result
        End Function


    End Class

    ''' <summary>
    ''' Message that brings a mobile client's supply order into inventory. It keeps its own copy of
    ''' the IMxMessage plumbing, with the same compress-on-demand scheme and queue-number rule as
    ''' the delivery return messages.
    ''' </summary>
    <Serializable()> _
    Public Class MobileClientOrderingMessage
        Implements IMxMessage
        Implements IMxMobileMessage
        Private Const _serviceType As String = "MobileManager"
        Private Const _messageTypeDescription As String = "MobileOrdering"

        Private _entityId As Integer = 0
        Private _polledDate As Date = DateTime.MinValue
        Private _transactionId As Long = 0
        Private _databaseName As String = "Unknown"
        Private _userInfo As String = String.Empty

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
        ''' The payload fields are public; after Compress or Decompress only one of UnCompressed and
        ''' Compressed is set, and IsCompressed says which.
        ''' </summary>
        Public IsCompressed As Boolean
        Public UnCompressed As MobileOrderingClient
        Public Compressed As Byte()

        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get
                ' Reading DataSource decompresses the message in place as a side effect.
                If (IsCompressed) Then Decompress()

                If (UnCompressed IsNot Nothing AndAlso UnCompressed.Order IsNot Nothing) Then
                    ' Returns the order's items; with no payload or no order it returns Nothing.
                    Return UnCompressed.Order.Items.ToList()
                End If

                Return Nothing
            End Get
        End Property

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Private _queueNumber As Integer = 1
        Public ReadOnly Property QueueNumber() As Integer
            Get
                ' Uses _entityId, so TransformEntityId changes the result only if the number is
                ' still zero or less when this is read.
                If _queueNumber <= 0 Then _queueNumber = SessionService.GetMessageQueueNumber(_entityId, _serviceType)

                Return _queueNumber
            End Get
        End Property

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal entityID As Integer, ByVal compressedData As Byte())
            MyBase.New()
            _entityId = entityID
            Compressed = compressedData
            IsCompressed = True
        End Sub

        Public Sub New(ByVal entityID As Integer, ByVal data As MobileOrderingClient)
            MyBase.New()
            _entityId = entityID
            UnCompressed = data
            IsCompressed = False
        End Sub

        Public Sub Compress() Implements IMxMessage.Compress
            If Not IsCompressed Then
                Compressed = mod_RENVATEC_Compression.CompressObject(Of MobileOrderingClient)(UnCompressed, CompressionFormat.SOAP)
                UnCompressed = Nothing
                IsCompressed = True
            End If
        End Sub

        Private Sub Decompress()
            If IsCompressed Then
                UnCompressed = mod_RENVATEC_Compression.DecompressObject(Of MobileOrderingClient)(Compressed, CompressionFormat.SOAP)
                Compressed = Nothing
                IsCompressed = False
            End If
        End Sub

        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            ' Only the stored id changes; a queue number already cached in _queueNumber is kept.
            _entityId = entityId
        End Sub

        Public Function PerformAction(ByVal message As System.Messaging.Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As MessageQueuing.Interfaces.ActionResult Implements IMxMessage.PerformAction
            Dim orderDTO As MobileOrderingClient = Nothing
            Dim result As MessageQueuing.Interfaces.ActionResult

            ' Because this runs outside the Try, a failure to decompress throws to the queue
            ' worker instead of returning RetryMe.
            If IsCompressed Then Decompress()

            orderDTO = UnCompressed

            result = ActionResult.Completed


            Try
                ' A False result asks for a retry without logging; only exceptions are logged.
                If Not InventoryProcessing.MobileReceiveSupplyOrder(orderDTO.Order, orderDTO.OrderDetail) Then
                    Return ActionResult.RetryMe
                End If
            Catch ex As Exception

                MxLogger.LogError(MxLogger.LogCategory.Exceptions, MxLogger.EventId.ApplyOrder,
                    description:=String.Concat("Apply Order"),
                    appendFormat:="Error occurred syncing order (ID:{0}). Exception: {1}",
                    formatParameters:={orderDTO.Order.iTransaction_num, ex.ToString()})

                result = ActionResult.RetryMe

            Finally
            End Try

            Return result
        End Function

        Public Function Send(Optional priority As System.Messaging.MessagePriority = MessagePriority.Normal) As Boolean Implements IMxMobileMessage.Send
            ' Sent to the Default queue type, unlike the delivery return messages, which use
            ' MobileClient.
            Return MessageUtility.Send(Me, MxQueueType.Default, QueueNumber, priority)
        End Function

    End Class
End Namespace
