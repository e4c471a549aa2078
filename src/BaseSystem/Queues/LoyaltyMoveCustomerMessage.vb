' Defines a serializable queue message that carries what is needed to finish moving a loyalty card
' from one customer record to another. A caller builds it with both customer IDs, the card number,
' activation date, card entity and new scheme, then calls Send, which hands it to MessageUtility.
' When the message is processed, PerformAction resolves the loyalty card service and calls
' FinaliseMoveCustomerCard with the stored fields, turning any exception into a logged Failure
' result. DataSource exposes the message's properties as a list built by MessageUtility.
Imports System.Messaging
Imports Brinofen.Common
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Queues
Imports MMS.Utilities
Imports Brinofen.Services.Loyalty.Interfaces

Namespace BaseSystem.Queues
    <Serializable()> _
    Public Class LoyaltyMoveCustomerMessage
        Implements IMxMessage

        ''' <summary>
        ''' Resolved from the IoC container on first use and then cached, so repeated PerformAction
        ''' calls on one instance reuse the same service.
        ''' </summary>
        Dim _loyaltyCardService As ILoyaltyCardService
        Private ReadOnly Property LoyaltyCardService() As ILoyaltyCardService
            Get
                If _loyaltyCardService Is Nothing Then
                    _loyaltyCardService = IoC.Resolve(Of ILoyaltyCardService)()
                End If
                Return _loyaltyCardService
            End Get
        End Property

        Private Const _messageTypeDescription As String = "Loyalty"

        ''' <summary>
        ''' Public fields form the payload that PerformAction passes to the service and that
        ''' DataSource lists.
        ''' </summary>
        Public NewCustomerInformationID As Long
        Public OldCustomerInformationID As Long
        Public CardNumber As String
        Public ActivationDate As DateTime
        Public NewLoyaltySchemeID As Integer
        Public IsCompressed As Boolean

        ''' <summary>
        ''' These defaults hold when the parameterless constructor is used; the full constructor
        ''' overwrites EntityId, TransactionId and PolledDate.
        ''' </summary>
        Public Property EntityId As Integer = 0 Implements IMxMessage.EntityId
        Public Property PolledDate As Date = Date.MinValue Implements IMxMessage.PolledDate
        Public Property TransactionId As Long = 0 Implements IMxMessage.TransactionId
        Public Property DatabaseName As String = "Unknown" Implements IMxMessage.DatabaseName
        Public Property UserInfo As String = String.Empty Implements IMxMessage.UserInfo
        ''' <summary>
        ''' Runs Decompress first when IsCompressed is set, then returns this instance's property
        ''' list.
        ''' </summary>
        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get
                If IsCompressed Then
                    Decompress()
                End If
                Return MessageUtility.PropertyList(Of LoyaltyMoveCustomerMessage)(Me)
            End Get
        End Property
        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property
        ''' <summary>
        ''' Passed to MessageUtility.Send as the queue number and fixed at 1 for every instance.
        ''' </summary>
        Public ReadOnly Property QueueNumber As Integer = 1
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Delegates to the full constructor with compressData set to False.
        ''' </summary>
        Public Sub New(newCustomerId As Long, oldCustomerId As Long, cardNumber As String, activationDate As DateTime, cardEntityId As Integer, newLoyaltySchemeId As Integer)
            Me.New(newCustomerId, oldCustomerId, cardNumber, activationDate, cardEntityId, newLoyaltySchemeId, False)
        End Sub
        Public Sub New(newCustomerId As Long, oldCustomerId As Long, cardNumber As String, activationDate As DateTime, cardEntityId As Integer, newLoyaltySchemeId As Integer, compressData As Boolean)
            EntityId = cardEntityId
            ' The transaction id is the new customer's ID, e.g. newCustomerId 5021 gives
            ' TransactionId 5021.
            Me.TransactionId = newCustomerId
            ' Stamped with local time when the message is built, not when it is sent.
            Me.PolledDate = DateTime.Now

            Me.NewCustomerInformationID = newCustomerId
            Me.OldCustomerInformationID = oldCustomerId
            Me.CardNumber = cardNumber
            Me.ActivationDate = activationDate
            Me.NewLoyaltySchemeID = newLoyaltySchemeId
        End Sub

        Public Sub Compress() Implements IMxMessage.Compress

        End Sub
        Private Sub Decompress()

        End Sub

        ''' <summary>
        ''' Replaces only the entity id; every other field stays as constructed.
        ''' </summary>
        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            Me.EntityId = entityId
        End Sub

        Public Function PerformAction(ByVal message As System.Messaging.Message, ByVal taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim result As ActionResult = ActionResult.Success
            ' The queued Message and task controller are not consulted; all input comes from this
            ' instance's fields. Any exception is caught and logged with both customer IDs and the
            ' card number, so the result is Failure rather than a thrown error.
            Try
                LoyaltyCardService.FinaliseMoveCustomerCard(Me.NewCustomerInformationID, Me.OldCustomerInformationID, Me.CardNumber, Me.ActivationDate, Me.NewLoyaltySchemeID)
            Catch ex As Exception
                MxLogger.LogError(MxLogger.LogCategory.Exception, _
                    MxLogger.EventId.MessageQueueProduction, _
                    0, _
                    "MoveCustomer", _
                    Nothing, _
                    "Exception occurred processing move customer New Customer Id:{0}, Old Customer Id:{1}, Card Number:{2}. Exception: {3}", _
                    New Object() {Me.NewCustomerInformationID, Me.OldCustomerInformationID, Me.CardNumber, ex.ToString()})
                result = ActionResult.Failure
            End Try
            Return result
        End Function

        ''' <summary>
        ''' By default this sends to the Finalisation queue at normal priority and returns whatever
        ''' MessageUtility.Send reports.
        ''' </summary>
        Public Function Send(Optional queueType As MxQueueType = MxQueueType.Finalisation, Optional Priority As MessagePriority = MessagePriority.Normal) As Boolean
            Return MessageUtility.Send(Me, queueType, Me.QueueNumber, Priority, Nothing)
        End Function
    End Class
End Namespace
