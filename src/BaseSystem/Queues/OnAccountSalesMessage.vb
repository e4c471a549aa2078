' Carries one on-account sale through a message queue and, when processed, saves its customer data
' through a service resolved from the IoC container. The sale is held either as the object itself
' or as a compressed byte array, and IsCompressed says which field is live. Compress and
' Decompress switch between the two forms and clear the other field. Send routes the message to
' the OnAccountSales queue at QueueNumber, while DataSource and PerformAction both decompress
' first, so reading either leaves the message uncompressed.
Imports System.Messaging

Imports RENVATEC.Utilities
Imports Brinofen.Common
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Messages
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageqUeuing.Queues
Imports Brinofen.MessageqUeuing.Messages


Namespace BaseSystem.Queues

    <Serializable()>
    Public Class OnAccountSalesMessage
        Implements IMxMessage
        Private Const _messageTypeDescription As String = "OnAccountSales"
        Private Const _serviceType As String = "OnAccountSales"
        Private _entityId As Int32 = 0
        Private _polledDate As Date = Date.MinValue
        Private _transactionId As Long = 0
        ''' <summary>
        ''' This default marks a message whose database has not been assigned; it equals
        ''' MxMessageConstants.UnknownDatabase.
        ''' </summary>
        Private _databaseName As String = "Unknown"
        Private _userInfo As String = String.Empty

        ''' <summary>
        ''' Stays at 0 unless changed; QueueNumber turns any value at or below zero into 1.
        ''' </summary>
        Private _queueNumber As Integer = 0
        Public IsCompressed As Boolean
        Public UnCompressedOnAccountSale As Brinofen.QUAREBEX.BusinessObjects.OnAccountSalePolling
        Public CompressedOnAccountSales As Byte()

        ''' <summary>
        ''' Resolved from the container on first use of OnAccountSalesService and reused afterwards
        ''' by the same message instance.
        ''' </summary>
        Private _OnAccountSalesService As Interfaces.ClientSpecific.QUAREBEX.IOnAccountSalesService
        Private ReadOnly Property OnAccountSalesService As Interfaces.ClientSpecific.QUAREBEX.IOnAccountSalesService
            Get
                If _OnAccountSalesService Is Nothing Then
                    _OnAccountSalesService = IoC.Resolve(Of Interfaces.ClientSpecific.QUAREBEX.IOnAccountSalesService)()
                End If
                Return _OnAccountSalesService
            End Get
        End Property

        Public Property EntityId As Int32 Implements IMxMessage.EntityId
            Get
                Return _entityId
            End Get
            Set(value As Int32)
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
        ''' Returns a new one-item list on each read. Decompressing here changes the message's
        ''' stored state, and a message built with the parameterless constructor yields a list
        ''' holding Nothing.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get
                Dim onAccountSaleList As New Brinofen.QUAREBEX.BusinessObjects.OnAccountSalePollingList

                If IsCompressed Then
                    Decompress()
                End If
                onAccountSaleList.Add(UnCompressedOnAccountSale)

                Return onAccountSaleList
            End Get
        End Property

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Keeps the sale uncompressed; Compress must be called separately to shrink it.
        ''' </summary>
        Public Sub New(onAccountSale As Brinofen.QUAREBEX.BusinessObjects.OnAccountSalePolling)
            Init(onAccountSale, False)
        End Sub

        ''' <summary>
        ''' A null sale throws on the first property read, and an EntityId outside the Int32 range
        ''' makes Convert.ToInt32 throw OverflowException.
        ''' </summary>
        Private Sub Init(onAccountSale As Brinofen.QUAREBEX.BusinessObjects.OnAccountSalePolling, compressData As Boolean)
            'IMxMessage
            _entityId = Convert.ToInt32(onAccountSale.EntityId)
            _polledDate = onAccountSale.TransactionTime
            _transactionId = onAccountSale.PosTransactionId
            UnCompressedOnAccountSale = onAccountSale
            If compressData Then
                Compress()
            Else
                IsCompressed = False
            End If
        End Sub

        'Compresses the on account sale object
        Sub Compress() Implements IMxMessage.Compress
            ' The guard makes repeated calls harmless; without it, a second call would compress
            ' Nothing after the first call cleared the object.
            If IsCompressed = False Then
                CompressedOnAccountSales = CompressObject(Of Brinofen.QUAREBEX.BusinessObjects.OnAccountSalePolling)(UnCompressedOnAccountSale, CompressionFormat.Default, Xceed.Compression.CompressionMethod.Deflated)
                UnCompressedOnAccountSale = Nothing
                IsCompressed = True
            End If
        End Sub

        'Decompresses the on account sale object
        Private Sub Decompress()
            ' Mirror of Compress: after it runs, CompressedOnAccountSales is Nothing and only the
            ' object form remains.
            If IsCompressed = True Then
                UnCompressedOnAccountSale = DecompressObject(Of Brinofen.QUAREBEX.BusinessObjects.OnAccountSalePolling)(CompressedOnAccountSales, CompressionFormat.Default)
                CompressedOnAccountSales = Nothing
                IsCompressed = False
            End If
        End Sub

        ''' <summary>
        ''' Replaces only the message's entity id; the sale object's own EntityId is left as it was.
        ''' </summary>
        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            _entityId = entityId
        End Sub

        ''' <summary>
        ''' Any exception from decompressing or saving is logged with the transaction id and turned
        ''' into ActionResult.Exception rather than rethrown. The second SaveCustomer argument is
        ''' always 0 here.
        ''' </summary>
        Public Function PerformAction(message As Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim actionResult As ActionResult = ActionResult.Success
            Dim oa As Brinofen.QUAREBEX.BusinessObjects.OnAccountSalePolling = Nothing

            Try
                If IsCompressed Then
                    Decompress()
                End If

                oa = UnCompressedOnAccountSale
                OnAccountSalesService.SaveCustomer(oa, 0)

            Catch ex As Exception

                RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Service, RENVATEC.Utilities.MxLogger.EventId.ProcessOnAccountSales, 0, "On Account Sale Queue", Nothing, "Error occurred enqueuing transaction ID:{0} for OnAccountSales processing - type {1}. Exception: {2}", _transactionId, MessageTypeDescription, ex)
                actionResult = ActionResult.Exception

            End Try

            Return actionResult

        End Function

        ''' <summary>
        ''' The target is the OnAccountSales queue type at QueueNumber, so an unset queue number of
        ''' 0 is sent as 1.
        ''' </summary>
        Public Function Send(Optional priority As System.Messaging.MessagePriority = MessagePriority.Normal) As Boolean
            Return MessageUtility.Send(Me, MxQueueType.OnAccountSales, QueueNumber, priority, Nothing)
        End Function

        Public ReadOnly Property QueueNumber As Integer
            Get
                ' Not sure how a value of 0 will be interpreted
                ' so default to 1 if not set
                If _queueNumber <= 0 Then
                    _queueNumber = 1
                End If
                Return _queueNumber
            End Get
        End Property
    End Class

End Namespace
