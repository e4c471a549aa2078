' Carries one TransactionDataCorrection through a message queue and, when processed, hands it to
' the transaction summary service's DataCorrection call. The payload is held either as the object
' or as a compressed byte array, and IsCompressed says which. Compress and Decompress swap between
' the two forms and clear the other one. DataSource and PerformAction both decompress on demand,
' so reading either leaves the message uncompressed. The entity, polled date, transaction,
' database and user fields are plain storage required by IMxMessage.
Imports Brinofen.BusinessObjects
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues

Imports RENVATEC.Utilities
Imports Brinofen.Services.Interfaces


Namespace BaseSystem.Queues
    <Serializable()> _
    Public Class DataCorrectionMessage
        Implements IMxMessage
        Private Const _messageTypeDescription As String = "DataCorrection"
        Private Const _serviceType As String = "DataCorrection"

#Region "Messaging Service Fields"
        Private _entityId As Integer = 0
        Private _polledDate As DateTime = DateTime.MinValue
        Private _transactionId As Long = 0
        Private _databaseName As String = "Unknown"
        Private _userInfo As String = String.Empty
        Private _queueNumber As Integer = 0
#End Region

#Region "Message Fields"


        ''' <summary>
        ''' IsCompressed decides which payload field is valid. When True, the object field is
        ''' Nothing and the bytes hold the data; when False, the reverse holds.
        ''' </summary>
        Public IsCompressed As Boolean
        Public UnCompressedTransactionDataCorrection As TransactionDataCorrection
        Public CompressedTransactionDataCorrection As Byte()

#Region "Service Dependencies"

        ''' <summary>
        ''' Resolved from the IoC container on first access and then reused for the lifetime of this
        ''' instance.
        ''' </summary>
        Private _transactionSummaryService As ITransactionSummaryService
        Private ReadOnly Property TransactionSummaryService As ITransactionSummaryService
            Get
                If (_transactionSummaryService Is Nothing) Then
                    _transactionSummaryService = Common.IoC.Resolve(Of ITransactionSummaryService)()
                End If

                Return _transactionSummaryService
            End Get
        End Property

#End Region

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
        ''' Reading this property decompresses the payload in place as a side effect, then wraps the
        ''' single correction in a one-item list.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.DataSource
            Get
                Dim list As New TransactionDataCorrectionList

                If (IsCompressed) Then
                    Decompress()
                End If

                list.Add(UnCompressedTransactionDataCorrection)

                Return list
            End Get
        End Property

        ReadOnly Property MessageTypeDescription As String Implements Brinofen.MessageQueuing.Interfaces.IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        ''' <summary>
        ''' _queueNumber starts at 0 and nothing else in the class assigns it, so the first read
        ''' stores 1 and every read returns 1.
        ''' </summary>
        ReadOnly Property QueueNumber As Integer
            Get
                If _queueNumber <= 0 Then
                    _queueNumber = 1
                End If
                Return _queueNumber
            End Get
        End Property

#End Region

#Region "Constructors"
        Public Sub New()
            ' Empty constructor
        End Sub

        ''' <summary>
        ''' Passes False for compression, so the new message holds the correction uncompressed until
        ''' Compress is called.
        ''' </summary>
        Public Sub New(transactionDataCorrection As TransactionDataCorrection, entityId As Long)
            MyBase.New()
            ' Create message from unserialized data
            Init(transactionDataCorrection, entityId, False)
        End Sub

#End Region

        Private Sub Init(dataCorrection As TransactionDataCorrection, entityId As Long, compressData As Boolean)
            ' The Long entity id is narrowed to Integer. Convert.ToInt32 throws OverflowException
            ' for values outside the Integer range.
            _entityId = Convert.ToInt32(entityId)

            UnCompressedTransactionDataCorrection = dataCorrection

            ' Compress if specified
            If compressData = True Then
                Compress()
            Else
                IsCompressed = False
            End If
        End Sub

#Region "Compression Functions"
        ''' <summary>
        ''' Does nothing when the payload is already compressed. Otherwise the byte array replaces
        ''' the object and the object reference is dropped.
        ''' </summary>
        Sub Compress() Implements IMxMessage.Compress
            If (Not IsCompressed) Then
                CompressedTransactionDataCorrection = UnCompressedTransactionDataCorrection.CompressObject()
                UnCompressedTransactionDataCorrection = Nothing
                IsCompressed = True
            End If
        End Sub

        ''' <summary>
        ''' Mirrors Compress: it restores the object from the bytes, drops the bytes and clears the
        ''' flag. It is a no-op when the payload is already uncompressed.
        ''' </summary>
        Private Sub Decompress()
            If (IsCompressed) Then
                UnCompressedTransactionDataCorrection = CompressedTransactionDataCorrection.DecompressObject(Of TransactionDataCorrection)()
                CompressedTransactionDataCorrection = Nothing
                IsCompressed = False
            End If
        End Sub
#End Region

        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            _entityId = entityId
        End Sub

        Public Function PerformAction(ByVal message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As Brinofen.MessageQueuing.Interfaces.ActionResult Implements IMxMessage.PerformAction
            ' Stays Unknown on success. Only an exception turns it into Failure, after the entity
            ' id and message type are logged.
            Dim retVal As MessageQueuing.Interfaces.ActionResult = MessageQueuing.Interfaces.ActionResult.Unknown
            Dim dataCorrectionItem As TransactionDataCorrection = Nothing

            Try
                If (IsCompressed) Then
                    Decompress()
                End If

                dataCorrectionItem = UnCompressedTransactionDataCorrection

                TransactionSummaryService.DataCorrection(dataCorrectionItem)
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.MessageQueue, MxLogger.EventId.QueueService, 0, "Transaction data correction", Nothing, "Error occurred enqueuing Entity ID:{0} for data correction processing - type {1}. Exception: {2}", _entityId, MessageTypeDescription, ex)
                retVal = MessageQueuing.Interfaces.ActionResult.Failure
            End Try

            Return retVal
        End Function

        ''' <summary>
        ''' queueType defaults to MxQueueType.Unknown and is passed on as given, together with the
        ''' queue number from QueueNumber, which is 1.
        ''' </summary>
        Public Function Send(Optional ByVal priority As System.Messaging.MessagePriority = Messaging.MessagePriority.Normal, Optional queueType As MxQueueType = MxQueueType.Unknown) As Boolean
            Return MessageQueuing.MessageUtility.Send(Me, queueType, QueueNumber, priority, Nothing)
        End Function
    End Class
End Namespace
