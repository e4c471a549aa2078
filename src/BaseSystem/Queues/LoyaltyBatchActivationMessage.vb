' Carries a loyalty card batch activation through a message queue and runs it on the receiving
' side. A sender builds the message from a batch and its card list, can compress both into Zip
' byte arrays, and calls Send. The receiver's PerformAction decompresses, logs on as the
' configured queue user and hands the batch to the loyalty card service. IsCompressed decides
' which pair of fields holds the data: compressing or decompressing fills one pair and clears the
' other, so DataSource and PerformAction decompress first when needed.
Imports System.Messaging

Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Loyalty
Imports Brinofen.Common
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Services.Loyalty.Interfaces
Imports RENVATEC.Utilities

Namespace BaseSystem.Queues

    <Serializable> _
    Public Class LoyaltyBatchActivationMessage
        Implements IMxMessage

        Private Const _messageTypeDescription As String = "Loyalty"
        Public Property EntityId As Integer = 0 Implements IMxMessage.EntityId
        Public Property PolledDate As Date = Date.MinValue Implements IMxMessage.PolledDate
        Public Property TransactionId As Long = 0 Implements IMxMessage.TransactionId
        Public Property DatabaseName As String = "Unknown" Implements IMxMessage.DatabaseName
        Public Property UserInfo As String = String.Empty Implements IMxMessage.UserInfo
        Private _queueNumber As Integer = 1
        ''' <summary>
        ''' Returns the card list, decompressing first so that a compressed message still yields it;
        ''' reading this property therefore leaves the message in its uncompressed state.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get
                'ensure we have a decompressed version to work with
                If IsCompressed Then
                    Decompress()
                End If

                Return unCompressedBatchActivationCards
            End Get
        End Property

        Public Shadows ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public ReadOnly Property QueueNumber As Integer
            Get
                Return 1
            End Get
        End Property

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Rebuilds a message from data that is already compressed. The first array becomes the
        ''' compressed batch and the second the compressed card list, and the message starts out
        ''' compressed.
        ''' </summary>
        Public Sub New(newEntityId As Integer, cardList As Byte(), itemList As Byte())
            EntityId = newEntityId
            compressedBatchActivation = cardList
            compressedBatchActivationCards = itemList
            IsCompressed = True
        End Sub

        Public Sub New(activation As LoyaltyBatchActivation, activationCards As LoyaltyBatchActivationCardsList, activationEntityId As Integer)
            Me.New(activation, activationCards, activationEntityId, compressData:=False)
        End Sub

        ''' <summary>
        ''' Takes the transaction id from the batch's BatchID and the polled date from its
        ''' activation date. With compressData False the objects are kept as given, and Compress can
        ''' still be called later, for example just before sending.
        ''' </summary>
        Public Sub New(activation As LoyaltyBatchActivation, activationCards As LoyaltyBatchActivationCardsList, activationEntityId As Integer, compressData As Boolean)
            With activation
                EntityId = activationEntityId
                _transactionId = .BatchID.Value
                _polledDate = .ActivationDate
            End With

            unCompressedBatchActivation = activation
            unCompressedBatchActivationCards = activationCards
            If compressData Then
                Compress()
            Else
                IsCompressed = False
            End If
        End Sub

        Private _loyaltyCardService As ILoyaltyCardService

        ''' <summary>
        ''' Resolves the service through IoC on first use and caches it for the rest of this
        ''' instance's life.
        ''' </summary>
        Private ReadOnly Property LoyaltyCardService() As ILoyaltyCardService
            Get
                If _loyaltyCardService Is Nothing Then
                    _loyaltyCardService = IoC.Resolve(Of ILoyaltyCardService)()
                End If
                Return _loyaltyCardService
            End Get
        End Property

        ''' <summary>
        ''' Does nothing when the message is already compressed, so repeated calls are harmless.
        ''' Otherwise it writes both objects to Zip with Deflate and drops the object references, so
        ''' only the byte form is kept.
        ''' </summary>
        Public Sub Compress() Implements IMxMessage.Compress
            If Not IsCompressed Then
                compressedBatchActivation = mod_RENVATEC_Compression.CompressObject(Of LoyaltyBatchActivation)(unCompressedBatchActivation, CompressionFormat.Zip, Xceed.Compression.CompressionMethod.Deflated)
                compressedBatchActivationCards = mod_RENVATEC_Compression.CompressObject(Of LoyaltyBatchActivationCardsList)(unCompressedBatchActivationCards, CompressionFormat.Zip, Xceed.Compression.CompressionMethod.Deflated)
                unCompressedBatchActivation = Nothing
                unCompressedBatchActivationCards = Nothing
                IsCompressed = True
            End If
        End Sub

        ''' <summary>
        ''' Mirror of Compress: it restores both objects from the byte arrays, then clears the
        ''' arrays so that only one form is held at a time.
        ''' </summary>
        Private Sub Decompress()
            If IsCompressed Then
                unCompressedBatchActivation = mod_RENVATEC_Compression.DecompressObject(Of LoyaltyBatchActivation)(compressedBatchActivation, CompressionFormat.Zip)
                unCompressedBatchActivationCards = mod_RENVATEC_Compression.DecompressObject(Of LoyaltyBatchActivationCardsList)(compressedBatchActivationCards, CompressionFormat.Zip)
                compressedBatchActivation = Nothing
                compressedBatchActivationCards = Nothing
                IsCompressed = False
            End If
        End Sub

        ''' <summary>
        ''' Writes the backing field of EntityId directly, which has the same effect as setting the
        ''' property.
        ''' </summary>
        Public Sub TransformEntityId(newEntityId As Integer) Implements IMxMessage.TransformEntityId
            _entityId = newEntityId
        End Sub

        ''' <summary>
        ''' Returns Success unless the service call throws. Any exception is logged with the batch
        ''' ID and entity id and becomes DatabaseFailure instead of being rethrown.
        ''' </summary>
        Public Function PerformAction(message As Message, taskController As RENVATEC.Utilities.ITaskController) As MessageQueuing.Interfaces.ActionResult Implements MessageQueuing.Interfaces.IMxMessage.PerformAction
            'ensure we have a decompressed version to work with
            If IsCompressed Then
                Decompress()
            End If

            Dim returnValue As ActionResult = ActionResult.Success
            ' Logs on as the configured queue user only when one is set; when the setting is
            ' empty, the service call runs under whatever identity is current.
            Dim user As String = ConfigurationService.GetConfigurationString(ConfigurationEnum.MessageQueueUser, 0)

            If Not String.IsNullOrEmpty(user) Then
                UserService.LogonNonWeb(user)
            End If

            Try
                LoyaltyCardService.ProcessBatchActivateCards(unCompressedBatchActivation, unCompressedBatchActivationCards, EntityId)
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.General, MxLogger.EventId.Core, 0, "BatchActivation", Nothing, "Exception occurred processing batch activation batch ID:{0}, EntityID:{1}. Exception: {2}", unCompressedBatchActivation.BatchID, _entityId, ex.ToString())
                returnValue = ActionResult.DatabaseFailure
            End Try

            Return returnValue
        End Function

        Public Function Send(Optional queueType As MxQueueType = MxQueueType.Data, Optional priority As MessagePriority = MessagePriority.Normal) As Boolean
            ' Always passes queue number 1, because QueueNumber returns a fixed value.
            Return MessageUtility.Send(Me, queueType, QueueNumber, priority, Nothing)
        End Function

        Public compressedBatchActivation As Byte()
        Public compressedBatchActivationCards As Byte()
        Public unCompressedBatchActivation As LoyaltyBatchActivation
        Public unCompressedBatchActivationCards As LoyaltyBatchActivationCardsList
        ''' <summary>
        ''' After Compress, True means the byte arrays hold the data and the object fields are
        ''' Nothing. After Decompress, False means the reverse.
        ''' </summary>
        Public IsCompressed As Boolean

    End Class

End Namespace
