' Carries one day or cashier Validation through a message queue and runs it when the queue
' delivers it. The constructor copies the entity, date and validation id out of the Validation and
' then compresses it, so the payload is held only as a byte array. On the receiving side,
' PerformAction and DataSource decompress it before use. Send posts the message to the day
' validation queue at the number given by QueueNumber.
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Common
Imports Brinofen.BusinessObjects.DataValidation
Imports System.Messaging

Namespace BaseSystem.Queues
<Serializable()> _
Public Class DayValidationMessage
    Implements IMxMessage

    Private Const _messageTypeDescription As String = "DayValidation"
    Dim _entityId As Integer = 0
    Dim _polledDate As Date = Date.MinValue
    Dim _transactionId As Long = 0
    Dim _databaseName As String = "Unknown"
    Dim _userInfo As String = String.Empty
    ''' <summary>
    ''' This class writes the field only in the QueueNumber getter, which replaces any value of 0 or
    ''' less with 1.
    ''' </summary>
    Private _queueNumber As Integer = 1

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

    ''' <summary>
    ''' Reading this decompresses the payload in place as a side effect. Afterwards Compressed is
    ''' Nothing and UnCompressed holds the Validation until Compress is called again. The list wraps
    ''' that single Validation.
    ''' </summary>
    Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
        Get
            Dim result As New ValidationList

            If IsCompressed Then
                Decompress()
            End If

            result.Add(UnCompressed)
            Return result
        End Get
    End Property

    Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
        Get
            Return _messageTypeDescription
        End Get
    End Property

    Public ReadOnly Property QueueNumber As Integer
        Get
            ' Example: a stored 0 or -2 is written back as 1 and returned as 1, while a stored 3
            ' is returned unchanged.
            If _queueNumber <= 0 Then
                _queueNumber = 1
            End If
            Return _queueNumber
        End Get
    End Property
    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' The routing fields are copied out before compressing because Compress clears UnCompressed,
    ''' and they stay readable afterwards without decompressing.
    ''' </summary>
    Public Sub New(ByVal validationSummary As Validation)
        MyBase.new()

        EntityId = EntityId
        UnCompressed = validationSummary
        IsCompressed = False

        _entityId = validationSummary.EntityID
        _polledDate = validationSummary.TransactionDate

        _transactionId = validationSummary.ValidationID.Value

        Compress()
    End Sub

    ''' <summary>
    ''' Public fields of a Serializable class. After Compress or Decompress, only one of
    ''' UnCompressed and Compressed holds the payload, and IsCompressed tells which.
    ''' </summary>
    Public IsCompressed As Boolean
    Public UnCompressed As Validation
    Public Compressed() As Byte
    Public Sub Compress() Implements IMxMessage.Compress
        ' The early return stops a second call from compressing UnCompressed after it has already
        ' been set to Nothing.
        If IsCompressed Then Return

        Compressed = CompressObject(Me.UnCompressed, CompressionFormat.Binary, Xceed.Compression.CompressionMethod.Deflated)
        Me.UnCompressed = Nothing
        IsCompressed = True
    End Sub
    Private Sub Decompress()
        ' Without this guard, a call on an uncompressed message would try to decompress a
        ' Compressed array that is Nothing.
        If Not IsCompressed Then Return

        Me.UnCompressed = DecompressObject(Of Validation)(Me.Compressed, CompressionFormat.Binary)
        Me.Compressed = Nothing
        IsCompressed = False
    End Sub

    ''' <summary>
    ''' Changes only the message's entity id; the EntityID inside the Validation payload keeps its
    ''' value.
    ''' </summary>
    Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
        _entityId = entityId
    End Sub

    Public Function PerformAction(message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction

        Dim validationSummary As Validation = Nothing

        ' Decompression runs before the Try block, so an error here reaches the caller instead of
        ' becoming a logged Failure.
        If IsCompressed Then Decompress()
        validationSummary = UnCompressed

        Dim value As ActionResult = ActionResult.Success
        Try
            ' The two type checks are independent, and a validation of any other type runs nothing
            ' and returns Success. A Nothing payload throws inside the Try and ends as a logged
            ' Failure.
            If validationSummary.ValidationType = DataValidationType.Day Then

                If Not ValidateService.ValidateDay(validationSummary) Then
                    value = ActionResult.Failure
                End If
            End If
            If validationSummary.ValidationType = DataValidationType.Cashier Then
                If Not ValidateService.ValidateCashier(validationSummary) Then
                    value = ActionResult.Failure
                End If
            End If

        Catch ex As Exception
            RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Queue, RENVATEC.Utilities.MxLogger.EventId.ProcessingError, 0, "Day Validation Message", Nothing, "Error occurred processing day validation. Exception: {0}", ex.ToString)
            value = ActionResult.Failure
        End Try

        Return value
    End Function

    Public Function Send(Optional ByVal priority As System.Messaging.MessagePriority = MessagePriority.Normal) As Boolean
        ' QueueNumber is always at least 1, and this class has no setter for it.
        Return MessageUtility.Send(Me, MxQueueType.DayValidationQueue, Me.QueueNumber, priority)
    End Function

End Class
End Namespace
