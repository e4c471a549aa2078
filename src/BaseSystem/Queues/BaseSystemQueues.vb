' Defines serializable queue messages that carry background work: reconciling stored-value
' activity, repairing undefined sales items, recalculating a UPT quantity, and sending a store
' auto-notification. Three classes implement IMxMessage directly and one inherits MxMessageBase. A
' queue consumer calls PerformAction with the queue message and a task controller and gets back an
' ActionResult of Success, Fail or, for undefined sales only, Cancel. StoredValueMessage and
' AutoNotificationMessage put themselves on a queue through MessageUtility.Send, each to its own
' queue type. StoredValueMessage can pack its list into a byte array for transport and unpacks it
' in place when DataSource or PerformAction reads it.
Imports System.IO
Imports System.Messaging
Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.Contracts
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.BusinessObjects.WebSelect
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.BaseSystem.Polling
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Messages
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Web.HttpClient.Interfaces
Imports RENVATEC.Utilities
Imports Brinofen.Data.Cash
Imports Brinofen.Common.Interfaces
Imports Brinofen.Reporting.Data.Interfaces
Imports Brinofen.Loyalty.Service.Interfaces
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.StoredValue.Service.Interfaces
Imports Brinofen.Reporting.Services.Interfaces
Imports Brinofen.Reporting.BusinessObjects

Namespace BaseSystem.Queues

    ''' <summary>
    ''' A class to describe the status of a stored value item. e.g. activated
    ''' </summary>
    <Serializable()> _
    Public Class StoredValueMessage
        Implements IMxMessage

        ''' <summary>
        ''' Returned by MessageTypeDescription, and so also the type name written into the error log
        ''' by PerformAction.
        ''' </summary>
        Private Const _messageTypeDescription As String = "StoredValue"
        Private Const _serviceType As String = "StoredValue"
        Private _entityId As Integer = 0
        ''' <summary>
        ''' Stays DateTime.MinValue until the list constructor or the PolledDate setter assigns it.
        ''' </summary>
        Private _polledDate As DateTime = DateTime.MinValue
        Private _transactionId As Long = 0
        Private _databaseName As String = "Unknown"
        Private _userInfo As String = String.Empty
        ''' <summary>
        ''' Nothing in this class writes this field except QueueNumber, so it starts at 0 and the
        ''' getter turns it into 1 on first read.
        ''' </summary>
        Private _queueNumber As Integer = 0
        ''' <summary>
        ''' These three public fields hold the payload in one of two forms. When IsCompressed is
        ''' True the list lives only in CompressedStoredValueList and UnCompressedStoredValueList is
        ''' Nothing, and the reverse holds when it is False. Compress and Decompress switch forms
        ''' and clear the field they leave.
        ''' </summary>
        Public IsCompressed As Boolean
        Public UnCompressedStoredValueList As StoredValuePollingInformationList
        Public CompressedStoredValueList As Byte()

        Public Property EntityId() As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(ByVal value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property PolledDate() As DateTime Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As DateTime)
                _polledDate = value
            End Set
        End Property

        ''' <summary>
        ''' Return a one or more eret transaction id values.
        ''' </summary>
        ''' <value>All of the transaction ids associated with the data source.</value>
        ''' <returns>All of the trnasaction_ids associated with the data source.</returns>
        Public Property TransactionId() As Long Implements IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(ByVal value As Long)
                _transactionId = value
            End Set
        End Property

        Public Property DatabaseName() As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(ByVal value As String)
                _databaseName = value
            End Set
        End Property

        Public Property UserInfo() As String Implements IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(ByVal value As String)
                _userInfo = value
            End Set
        End Property

        Public ReadOnly Property DataSource() As System.Collections.IList Implements IMxMessage.DataSource
            Get
                ' Reading DataSource changes the message: a compressed payload is unpacked in
                ' place and IsCompressed becomes False, so later reads return the same list
                ' without unpacking again.
                If (Me.IsCompressed) Then Me.Decompress()
                Return Me.UnCompressedStoredValueList
            End Get
        End Property

        ''' <summary>
        ''' Returns a description of this message type.
        ''' </summary>
        Public ReadOnly Property MessageTypeDescription() As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Private _storedValueService As IStoredValueService
        ''' <summary>
        ''' Resolved from the IoC container on first use and then cached for the life of this
        ''' message instance.
        ''' </summary>
        Private ReadOnly Property StoredValueService() As IStoredValueService
            Get
                If (_storedValueService Is Nothing) Then
                    _storedValueService = IoC.Resolve(Of IStoredValueService)()
                End If
                Return _storedValueService
            End Get
        End Property

        ''' <summary>
        ''' Any value of 0 or less is rewritten to 1 and kept, so Send always sees a positive queue
        ''' number.
        ''' </summary>
        Public ReadOnly Property QueueNumber() As Integer
            Get
                ' Message by default is processing queue 1
                If _queueNumber <= 0 Then
                    _queueNumber = 1
                End If
                Return _queueNumber
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The list constructor always passes False for compression, so a new message starts
        ''' uncompressed and the caller must call Compress before sending if it wants the packed
        ''' form.
        ''' </summary>
        Public Sub New(ByVal storedValueList As StoredValuePollingInformationList, ByVal entityId As Long, ByVal transactionDate As DateTime, ByVal transactionId As Long)
            Me.Init(storedValueList, entityId, transactionDate, transactionId, False)
        End Sub

        ' The Init function sets the message to the incoming datasource 
        '
        Private Sub Init(ByVal storedValueList As StoredValuePollingInformationList, ByVal entityId As Long, ByVal transactionDate As DateTime, ByVal transactionId As Long, ByVal compressData As Boolean)
            ' entityId arrives as Long but is stored as Integer; CInt throws OverflowException for
            ' values outside the Integer range, such as 3,000,000,000.
            Me._entityId = CInt(entityId)
            Me._polledDate = transactionDate
            Me._transactionId = transactionId

            ' The list is stored first because Compress reads it from this field and then clears
            ' it.
            Me.UnCompressedStoredValueList = storedValueList
            If (compressData) Then
                Me.Compress()
            Else
                Me.IsCompressed = False
            End If

        End Sub

        Public Sub Compress() Implements IMxMessage.Compress
            ' Calling Compress a second time does nothing, because IsCompressed is already True.
            If (Not Me.IsCompressed) Then
                ' The binary format used here must match the one Decompress passes to
                ' DecompressObject, or the bytes cannot be read back.
                Me.CompressedStoredValueList = mod_RENVATEC_Compression.CompressObject(Of StoredValuePollingInformationList)(Me.UnCompressedStoredValueList, CompressionFormat.Binary)
                ' Clearing the list leaves only the byte array on the message, so a serialized
                ' message carries one copy of the data.
                Me.UnCompressedStoredValueList = Nothing
                Me.IsCompressed = True
            End If
        End Sub

        ''' <summary>
        ''' Private, so it is reached only through DataSource and PerformAction, which both check
        ''' IsCompressed before calling it.
        ''' </summary>
        Private Sub Decompress()
            If (Me.IsCompressed) Then
                Me.UnCompressedStoredValueList = mod_RENVATEC_Compression.DecompressObject(Of StoredValuePollingInformationList)(Me.CompressedStoredValueList, CompressionFormat.Binary)
                Me.CompressedStoredValueList = Nothing
                Me.IsCompressed = False
            End If
        End Sub

        Public Sub TransformEntityId(ByVal entityId As Integer) Implements IMxMessage.TransformEntityId
            ' Just override the current entity id with the given value.
            ' Typically used for store master-to-child transformations.
            Me._entityId = entityId
        End Sub

        ''' <summary>
        ''' Runs three steps in order: unpack the payload, optionally log on as the configured
        ''' stored-value user, then hand the list to the stored value service for reconciliation. An
        ''' exception from any step is logged with the transaction id and turned into Fail. The task
        ''' controller is not consulted, so this action never returns Cancel.
        ''' </summary>
        Public Function PerformAction(ByVal message As Messaging.Message, ByVal taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction

            Dim pollingInfo As StoredValuePollingInformationList = Nothing
            Dim result As ActionResult = ActionResult.Success

            Try
                If Me.IsCompressed Then
                    Me.Decompress()
                End If
                pollingInfo = Me.UnCompressedStoredValueList

                Dim storedValueUser As String
                storedValueUser = ConfigurationService.GetConfigurationString(ConfigurationEnum.StoredValueActivityUser)
                ' Logon is attempted only when a user name is configured; otherwise reconciliation
                ' runs under whatever identity is already current.
                If Not String.IsNullOrEmpty(storedValueUser) Then
                    UserService.LogonNonWeb(storedValueUser)
                End If

                ' If the message was built with the parameterless constructor and never given a
                ' list, Nothing is passed here.
                StoredValueService.ReconcileStoredValueActivity(pollingInfo)

            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.MessageQueuing, MxLogger.EventId.Error, 0, "Stored value Enqueue", Nothing, "Error occurred enqueuing transaction ID:{0} for StoredValue processing - type {1}. Exception: {2}", _transactionId, Me.MessageTypeDescription, ex)
                result = ActionResult.Fail
            End Try
            Return result

        End Function

        ''' <summary>
        ''' Send the MxMessage to the Message Queue.
        ''' </summary>
        Public Function [Send](Optional ByVal priority As Messaging.MessagePriority = Messaging.MessagePriority.Normal) As Boolean
            ' Puts the message on the RetailStoreData queue type at QueueNumber, which is 1 unless
            ' changed, and returns the Boolean result of MessageUtility.Send.
            Return MessageUtility.Send(Me, MxQueueType.RetailStoreData, Me.QueueNumber, priority)
        End Function

    End Class

    ''' <summary>
    ''' A class to describe the status of an undefined item sold in the store. Class is used for queuing processing.
    ''' </summary>
    <Serializable()> _
    Public Class UndefinedSalesMessage
        Implements IMxMessage

        Private _databaseName As String = "Unknown"
        Private _entityId As Integer = 0
        ''' <summary>
        ''' Defaults to the time the message object is created, whereas the other messages in this
        ''' file default their polled date to DateTime.MinValue.
        ''' </summary>
        Private _polledDate As DateTime = DateTime.Now
        Private _transactionId As Long = 0
        Private _userInfo As String = String.Empty
        ''' <summary>
        ''' Together with _salesItemId, this identifies what PerformAction passes to
        ''' FixUndefinedSalesItems on every pass of its loop.
        ''' </summary>
        Private _pollItemId As Long
        Private _salesItemId As Long

        ''' <summary>
        ''' This message carries no list payload, so there is nothing to compress.
        ''' </summary>
        Public Sub Compress() Implements IMxMessage.Compress

        End Sub

        Public Property DatabaseName() As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(ByVal value As String)
                _databaseName = value
            End Set
        End Property

        Public ReadOnly Property DataSource() As System.Collections.IList Implements IMxMessage.DataSource
            Get
                ' The list is built from this message's own properties by
                ' MessageUtility.PropertyList, not from a stored collection.
                Return MessageUtility.PropertyList(Of UndefinedSalesMessage)(Me)
            End Get
        End Property

        Public Property EntityId() As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(ByVal value As Integer)
                _entityId = value
            End Set
        End Property

        ''' <summary>
        ''' Returns a description of this message type.
        ''' </summary>
        Public ReadOnly Property MessageTypeDescription() As String Implements IMxMessage.MessageTypeDescription
            Get
                Return "UndefinedSales"
            End Get
        End Property

        ''' <summary>
        ''' Calls FixUndefinedSalesItems with the same ids and a third argument of 1 over and over,
        ''' until it returns 0 or less or the task is cancelled. Cancellation is checked only after
        ''' each call returns, so one call always runs. For example, returns of 1, 1, then 0 make
        ''' three calls and give Success.
        ''' </summary>
        Public Function PerformAction(ByVal message As Messaging.Message, ByVal taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim Result As Integer = 0
            Dim methodResult As ActionResult

            ' An exception from the service or the controller ends the loop and gives Fail; it is
            ' not logged here.
            Try
                ' Do until there is nothing left, or it is cancelled
                Do
                    ' Loop until we get a 0 result, indicating that no more updates are left
                    Result = PollingService.FixUndefinedSalesItems(_pollItemId, _salesItemId, 1)
                Loop Until Result <= 0 OrElse taskController.IsCancelled()

                ' IsCancelled is checked again here, so a cancel that arrives just after the last
                ' call still gives Cancel rather than Success.
                methodResult = If(taskController.IsCancelled(), ActionResult.Cancel, ActionResult.Success)

            Catch ex As Exception
                ' Return a failure.
                methodResult = ActionResult.Fail
            End Try

            ' Return the appropriate result
            Return methodResult
        End Function

        ''' <summary>
        ''' Return the polled date.
        ''' </summary>
        Public Property PolledDate() As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As DateTime)
                _polledDate = value

            End Set
        End Property

        ''' <summary>
        ''' Return a one or more eret transaction id values.
        ''' </summary>
        ''' <value>All of the transaction ids associated with the data source.</value>
        ''' <returns>All of the trnasaction_ids associated with the data source.</returns>
        Public Property TransactionId() As Long Implements IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(ByVal value As Long)
                _transactionId = value
            End Set
        End Property


        Public Sub TransformEntityId(ByVal entityId As Integer) Implements IMxMessage.TransformEntityId
            ' Just override the current entity id with the given value.
            ' Typically used for store master-to-child transformations.
            Me._entityId = entityId
        End Sub

        Public Property UserInfo() As String Implements IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(ByVal value As String)
                _userInfo = value
            End Set
        End Property

        Public Property PollItemId() As Long
            Get
                Return _pollItemId
            End Get
            Set(ByVal value As Long)
                _pollItemId = value
            End Set
        End Property

        Public Property SalesItemId() As Long
            Get
                Return _salesItemId
            End Get
            Set(ByVal value As Long)
                _salesItemId = value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Only the item ids and database name are set; entity id stays 0 and the polled date stays
        ''' the creation time until their setters are used.
        ''' </summary>
        Public Sub New(ByVal pollItemId As Long, ByVal salesItemId As Long, ByVal databaseName As String)
            _pollItemId = pollItemId
            _salesItemId = salesItemId
            _databaseName = databaseName
        End Sub

    End Class


    ''' <summary>
    ''' Recalculates the UPT quantity from the daily stock balance for the EntityId held by
    ''' MxMessageBase.
    ''' </summary>
    <Serializable()> _
    Public Class UPTCalculationMessage
        Inherits MxMessageBase


        Public Sub New()
            ' Intentionally blank
        End Sub

        Public Overrides Function PerformAction(ByVal message As Messaging.Message, ByVal taskController As ITaskController) As ActionResult
            ' Starts as Fail so that only a service call that returns without an exception yields
            ' Success; exceptions are not logged.
            Dim methodResult As ActionResult = ActionResult.Fail
            Try
                EntityItemService.CalculateAndUpdateUPTQuantityFromDailyStockBalance(EntityId)
                methodResult = ActionResult.Success
            Catch ex As Exception
                methodResult = ActionResult.Fail
            End Try

            Return methodResult
        End Function

        Public Overrides ReadOnly Property MessageTypeDescription() As String
            Get
                Return "UPTCalculationMessage"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A class to describe an automatic notification to be sent for a store.
    ''' </summary>
    <Serializable()> _
    Public Class AutoNotificationMessage
        Implements IMxMessage

        Private Const _messageTypeDescription As String = "AutoNotification"
        ''' <summary>
        ''' These three constants are only exposed through the shared HeaderRecordType, DataFormat
        ''' and ResultDataFormat properties; PerformAction does not read them.
        ''' </summary>
        Private Const _dataFormat As String = "AlertData"
        Private Const _resultDataFormat As String = "AlertDataResult"
        Private Const _headerRecordType As String = "ALERT"
        Private _entityId As Integer = 0
        Private _polledDate As DateTime = DateTime.MinValue
        Private _transactionId As Long = 0
        Private _databaseName As String = "Unknown"
        Private _userInfo As String = String.Empty
        ''' <summary>
        ''' Starts at 1 here, so QueueNumber returns 1 unless the field is changed.
        ''' </summary>
        Private _queueNumber As Integer = 1
        Private _notificationType As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType
        Private _subject As String
        Private _description As String
        Private _userId As Long

        Public Property EntityId() As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(ByVal value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property PolledDate() As DateTime Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As DateTime)
                _polledDate = value
            End Set
        End Property

        ''' <summary>
        ''' Return a one or more eret transaction id values.
        ''' </summary>
        ''' <value>All of the transaction ids associated with the data source.</value>
        ''' <returns>All of the trnasaction_ids associated with the data source.</returns>
        Public Property TransactionId() As Long Implements IMxMessage.TransactionId
            Get
                Return _transactionId
            End Get
            Set(ByVal value As Long)
                _transactionId = value
            End Set
        End Property

        Public Property DatabaseName() As String Implements IMxMessage.DatabaseName
            Get
                Return _databaseName
            End Get
            Set(ByVal value As String)
                _databaseName = value
            End Set
        End Property

        Public Property UserInfo() As String Implements IMxMessage.UserInfo
            Get
                Return _userInfo
            End Get
            Set(ByVal value As String)
                _userInfo = value
            End Set
        End Property

        Public ReadOnly Property DataSource() As System.Collections.IList Implements IMxMessage.DataSource
            Get
                Return MessageUtility.PropertyList(Of AutoNotificationMessage)(Me)
            End Get
        End Property

        ''' <summary>
        ''' Returns a description of this message type.
        ''' </summary>
        Public ReadOnly Property MessageTypeDescription() As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public ReadOnly Property QueueNumber() As Integer
            Get
                ' Message by default is processing queue 1
                If _queueNumber <= 0 Then
                    _queueNumber = 1
                End If
                Return _queueNumber
            End Get
        End Property

        ''' <summary>
        ''' The type of record in the file.
        ''' </summary>
        Public Shared ReadOnly Property HeaderRecordType() As String
            Get
                Return _headerRecordType
            End Get
        End Property

        ''' <summary>
        ''' Return the format the data was imported as.
        ''' </summary>
        Public Shared ReadOnly Property DataFormat() As String
            Get
                Return _dataFormat
            End Get
        End Property

        ''' <summary>
        ''' Return the format the results are going to be exported as.
        ''' </summary>
        Public Shared ReadOnly Property ResultDataFormat() As String
            Get
                Return _resultDataFormat
            End Get
        End Property

        Public Property NotificationType() As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType
            Get
                Return _notificationType
            End Get
            Set(ByVal value As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType)
                _notificationType = value
            End Set
        End Property

        Public Property Subject() As String
            Get
                Return _subject
            End Get
            Set(ByVal value As String)
                _subject = value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal value As String)
                _description = value
            End Set
        End Property

        Public Property UserId() As Long
            Get
                Return _userId
            End Get
            Set(ByVal value As Long)
                _userId = value
            End Set
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Transaction id, database name and user info are not set here and keep their defaults of
        ''' 0, "Unknown" and an empty string.
        ''' </summary>
        Public Sub New(ByVal entityID As Integer, ByVal polledDate As DateTime, _
                        ByVal notificationType As Brinofen.BusinessObjects.AutoNotification.AutoNotificationType, _
                        ByVal subject As String, ByVal description As String, ByVal userId As Long)
            _entityId = entityID
            _subject = subject
            _description = description
            _userId = userId
            _notificationType = notificationType
            _polledDate = polledDate
        End Sub

        Public Sub Compress() Implements IMxMessage.Compress
            ' Methods that implement this interface can override this method when they need to compress data within message

        End Sub

        Public Sub TransformEntityId(ByVal entityId As Integer) Implements IMxMessage.TransformEntityId
            ' Just override the current entity id with the given value.
            ' Typically used for store master-to-child transformations.
            Me._entityId = entityId
        End Sub

        Public Function PerformAction(ByVal message As Messaging.Message, ByVal taskController As ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim result As ActionResult = ActionResult.Success
            Try
                ' If this lookup returns Nothing, reading storeEntity.Entity below throws, and the
                ' catch turns that into a logged Fail.
                Dim storeEntity As Entity = EntityService.GetEntityByEntityID(EntityId)

                ' The local Subject hides the property of the same name, so Me.Subject is needed
                ' to read the property. For example, a subject of "Low stock" for store "Store 12"
                ' gives "Low stock - Store 12 @ " followed by the polled date.
                Dim Subject As String = String.Format("{0} - {1} @ {2}", Me.Subject, storeEntity.Entity, Me.PolledDate)
                Dim SB As New System.Text.StringBuilder
                ' The body is a heading line, a dashed underline and a blank line from AppendLine,
                ' then one line each for the store name and the description.
                SB.AppendFormat("{0}{1}--------------------------{2}", "Auto Notification", vbCrLf, vbCrLf)
                SB.AppendLine()
                SB.AppendFormat("Store: {0}{1}", storeEntity.Entity, vbCrLf)
                SB.AppendFormat("Detail(s): {0}{1}", Me.Description, vbCrLf)

                ' The notification type, user id and entity id come from the message, along with
                ' the subject and body built above.
                AutoNotificationService.SendAutoNotificationByNoticeType(NotificationType, Subject, SB.ToString, UserId, EntityId)
            Catch ex As Exception
                ' The full exception text is logged. Unlike the stored value message, no
                ' transaction id is included.
                MxLogger.LogError(MxLogger.LogCategory.MessageQueuing, MxLogger.EventId.Error, 0, "Auto Notification Message", Nothing, "Error occurred processing auto-notification. Exception: {0}", ex.ToString)
                result = ActionResult.Fail
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Send the MxMessage to the Message Queue.
        ''' </summary>
        Public Function [Send](Optional ByVal priority As Messaging.MessagePriority = Messaging.MessagePriority.Normal) As Boolean
            ' Uses the EntityMasterData queue type, whereas StoredValueMessage sends to
            ' RetailStoreData. Returns MessageUtility.Send's Boolean result.
            Return MessageUtility.Send(Me, MxQueueType.EntityMasterData, QueueNumber, priority)
        End Function
    End Class

End Namespace
