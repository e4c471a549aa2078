' Carries one XSLTQueueExport through a message queue and runs the export when the queue delivers
' it. The constructor copies the entity, scheduled export time and export id out of the export,
' then compresses it so only a byte array holds the payload. PerformAction decompresses the export
' and hands it to an IExportsQueue resolved from the IoC container, passing the queue number. Send
' records that queue number and posts the message to the export queue.
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.BusinessObjects
Imports System.Messaging
Imports Brinofen.Common
Imports Brinofen.Exports.Interfaces

Namespace BaseSystem.Queues
<Serializable()> _
Public Class ExportMessage
    Implements IMxMessage

    Private Const _messageTypeDescription As String = "Export"
    Dim _entityId As Integer = 0
    Dim _polledDate As Date = Date.MinValue
    Dim _transactionId As Long = 0
    Dim _databaseName As String = "Unknown"
    Dim _userInfo As String = String.Empty
    ''' <summary>
    ''' Set by Send or the QueueNumber setter and passed to ExecuteExport, so the export learns
    ''' which numbered queue it runs on.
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

    Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
        Get
            Dim result As New XSLTQueueExportList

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

    ''' <summary>
    ''' Example: after Send(0) the getter reads back 1 and stores it, while after Send(4) it returns
    ''' 4.
    ''' </summary>
    Public Property QueueNumber As Integer
        Get
            If _queueNumber <= 0 Then
                _queueNumber = 1
            End If
            Return _queueNumber
        End Get
        Set(ByVal value As Integer)
            _queueNumber = value
        End Set
    End Property


    Public Sub New()
        MyBase.new()
    End Sub

    ''' <summary>
    ''' The scheduled export time becomes PolledDate. These values are copied before Compress sets
    ''' UnCompressed to Nothing.
    ''' </summary>
    Public Sub New(ByVal queueExport As XSLTQueueExport)
        MyBase.new()

        EntityId = EntityId
        UnCompressed = queueExport
        IsCompressed = False

        _entityId = queueExport.EntityID
        _polledDate = queueExport.TimeToExport.Value

        _transactionId = queueExport.XSLTQueueExportID.Value

        Compress()
    End Sub

    ''' <summary>
    ''' Public fields of a Serializable class. IsCompressed tells whether the payload currently
    ''' lives in Compressed or in UnCompressed.
    ''' </summary>
    Public IsCompressed As Boolean
    Public UnCompressed As XSLTQueueExport
    Public Compressed() As Byte
    Public Sub Compress() Implements IMxMessage.Compress
        ' Returning early keeps a repeated call from compressing UnCompressed after it has been
        ' set to Nothing.
        If IsCompressed Then Return

        Compressed = CompressObject(Me.UnCompressed, CompressionFormat.Binary, Xceed.Compression.CompressionMethod.Deflated)
        Me.UnCompressed = Nothing
        IsCompressed = True
    End Sub
    Private Sub Decompress()
        If Not IsCompressed Then Return

        Me.UnCompressed = DecompressObject(Of XSLTQueueExport)(Me.Compressed, CompressionFormat.Binary)
        Me.Compressed = Nothing
        IsCompressed = False
    End Sub

    ''' <summary>
    ''' Updates only the message's entity id and leaves the EntityID inside the export untouched.
    ''' </summary>
    Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
        _entityId = entityId
    End Sub

    ''' <summary>
    ''' Attempts to run the export and returns a failure status if it fails.
    ''' </summary>
    Public Function PerformAction(message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction

        Dim Export As XSLTQueueExport = Nothing

        ' This runs outside the Try block, so a decompression error reaches the caller rather than
        ' being logged as Failure.
        If IsCompressed Then Decompress()
        Export = UnCompressed

        Dim value As ActionResult = ActionResult.Success
        Try
            ' The export queue is resolved on every call. If the resolution gives Nothing, OrElse
            ' skips ExecuteExport and the result is Failure without an exception.
            Dim exportsQueue As IExportsQueue = IoC.Resolve(Of IExportsQueue)()
            If exportsQueue Is Nothing OrElse Not exportsQueue.ExecuteExport(Export, taskController, Me.QueueNumber) Then
                value = ActionResult.Failure
            End If
        Catch ex As Exception
            RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Queue, RENVATEC.Utilities.MxLogger.EventId.ProcessingError, 0, "Export Message", Nothing, "Error occurred processing Export. Exception: {0}", ex.ToString)
            value = ActionResult.Failure
        End Try

        Return value
    End Function

    Public Function Send(runOnQueueNumber As Integer, Optional ByVal priority As System.Messaging.MessagePriority = MessagePriority.Normal) As Boolean
        ' The number is stored before Me is handed to MessageUtility.Send. For example, Send(3)
        ' posts to export queue 3, and QueueNumber then reports 3 to ExecuteExport.
        _queueNumber = runOnQueueNumber
        Return MessageUtility.Send(Me, MxQueueType.ExportQueue, runOnQueueNumber, priority)
    End Function
End Class
End Namespace
