' A serializable queue message that carries one SessionCommandResponse, held either as the object
' or as compressed bytes, with IsCompressed saying which. The constructors choose the starting
' form. Compress switches to bytes, while DataSource and PerformAction switch back through
' Decompress, and each switch clears the other field. Send routes the message to a base-system
' queue chosen by QueueNumber. On the receiving side, PerformAction saves the response through
' SessionService and turns any exception into QUEUE_POLLER_FAILED.
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.BusinessObjects

Namespace BaseSystem.Queues

    <Serializable()> _
    Public Class SessionCommandResponseMessage
        Implements IMxMessage

        Private Const _serviceType As String = "LiveLink"
        Private Const _messageTypeDescription As String = "SessionCommandResponse"

        Private _entityId As Integer = 0
        Private _polledDate As Date = Date.MinValue
        Private _transactionId As Long = 0
        Private _databaseName As String = "Unknown"
        Private _userInfo As String = String.Empty
        ''' <summary>
        ''' QueueNumber looks up a queue only when this value is zero or less, so the default of 1
        ''' is used as it stands.
        ''' </summary>
        Private _queueNumber As Integer = 1

        ''' <summary>
        ''' These three public fields must agree: IsCompressed tells which of UnCompressed or
        ''' Compressed holds the payload, and writing them directly skips that bookkeeping.
        ''' </summary>
        Public IsCompressed As Boolean
        Public UnCompressed As SessionCommandResponse
        Public Compressed As Byte()

        Public Property EntityId() As Integer Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(ByVal value As Integer)
                _entityId = value
            End Set
        End Property

        Public Property PolledDate() As Date Implements IMxMessage.PolledDate
            Get
                Return _polledDate
            End Get
            Set(ByVal value As Date)
                _polledDate = value
            End Set
        End Property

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

        Public ReadOnly Property DataSource() As IList Implements IMxMessage.DataSource
            Get
                ' Reading the data changes the stored form to uncompressed, so a message sent
                ' after this carries the object unless Compress is called again.
                If IsCompressed Then Me.Decompress()
                Return UnCompressed.Items.ToList()
            End Get
        End Property

        Public ReadOnly Property MessageTypeDescription() As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public ReadOnly Property QueueNumber() As Integer
            Get
                If (_queueNumber <= 0) Then
                    ' The looked-up number is written back into the field, so if it returns 3,
                    ' later reads return 3 without another lookup.
                    _queueNumber = SessionService.GetMessageQueueNumber(_entityId, _serviceType)
                End If
                Return _queueNumber
            End Get
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' The bytes are stored as given, already compressed, and nothing is read from them, so the
        ''' transaction id and polled date keep their defaults of 0 and Date.MinValue.
        ''' </summary>
        Public Sub New(ByVal entityID As Integer, ByVal compressedData As Byte())
            _entityId = entityID
            Me.Compressed = compressedData
            Me.IsCompressed = True
        End Sub

        Public Sub New(ByVal entityID As Integer, ByVal data As SessionCommandResponse)
            _entityId = entityID
            ' The transaction id and polled date are copied from the response itself, so data must
            ' not be Nothing here.
            _transactionId = data.ResponseID
            _polledDate = data.ResponseDate
            Me.UnCompressed = data
            Me.IsCompressed = False
        End Sub

        Public Sub Compress() Implements IMxMessage.Compress
            ' The guard makes a repeated call do nothing, so the payload is never compressed
            ' twice.
            If Not Me.IsCompressed Then
                Me.Compressed = RENVATEC.Utilities.CompressObject(Of SessionCommandResponse)(Me.UnCompressed, RENVATEC.Utilities.CompressionFormat.Standard, Xceed.Compression.CompressionMethod.Deflated)
                ' Dropping the object leaves only the bytes in the message.
                Me.UnCompressed = Nothing
                Me.IsCompressed = True
            End If
        End Sub

        Private Sub Decompress()
            If Me.IsCompressed Then
                Me.UnCompressed = RENVATEC.Utilities.DecompressObject(Of SessionCommandResponse)(Me.Compressed, RENVATEC.Utilities.CompressionFormat.Standard)
                ' The bytes are released once the object is rebuilt, so exactly one form is held
                ' at any time.
                Me.Compressed = Nothing
                Me.IsCompressed = False
            End If
        End Sub

        Public Sub TransformEntityId(ByVal entityId As Integer) Implements IMxMessage.TransformEntityId
            _entityId = entityId
        End Sub

        Public Function PerformAction(ByVal message As System.Messaging.Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim data As SessionCommandResponse = Nothing
            If Me.IsCompressed Then Me.Decompress()
            data = Me.UnCompressed

            ' NONE is returned when saving succeeds. A failure is logged with the full exception
            ' text and reported through the result rather than thrown.
            Dim result As ActionResult = ActionResult.NONE
            Try
                SessionService.AddResponseIfNotExists(data)
            Catch ex As Exception
                RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.SERVICES, RENVATEC.Utilities.MxLogger.EventId.DATABASE_ERRORS, 0, "Session Command Response", Nothing, "Error occurred saving session command response. Exception: {0}", New Object() {ex.ToString()})
                result = ActionResult.QUEUE_POLLER_FAILED
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Send does not call Compress, so the message goes out in whatever form it currently
        ''' holds.
        ''' </summary>
        Public Function Send(Optional ByVal priority As System.Messaging.MessagePriority = System.Messaging.MessagePriority.Normal) As Boolean
            Return MessageQueuing.MessageUtility.Send(Me, MessageQueuing.Queues.MxQueueType.BASESYSTEM, Me.QueueNumber, priority, Nothing)
        End Function

    End Class

End Namespace
