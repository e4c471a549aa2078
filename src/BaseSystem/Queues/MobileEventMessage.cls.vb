' Queue message that carries one mobile event, made of its type, business day and up to three
' typed keys, and when processed passes them to EventDrivenHandlerService.RaiseQueueEvent. It is
' marked Serializable so the whole object can be serialized into a queue message body. Most
' IMxMessage members do little: Compress is empty, DataSource returns Nothing, and
' TransformEntityId only overwrites EntityId. PerformAction reads the properties as the producer
' set them, so EventDrivenType and the keys must be filled in before the message is queued.
Imports System
Imports System.Messaging
Imports Brinofen.BusinessObjects.Enums
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.Services.Contracts
Imports System.Collections.Generic

Namespace BaseSystem.Queues
    <Serializable>
    Public Class MobileEventMessage
        Implements IMxMessage

#Region "Events and Event Handlers"
#End Region

#Region " Class Level Variables and Constants "

        ''' <summary>
        ''' A fixed label returned through MessageTypeDescription, the same for every instance.
        ''' </summary>
        Private Const _messageTypeDescription As String = "MobileEvent"

#End Region

#Region " Class Level Properties "

#End Region

#Region " Public Class Properties "

        Public Property EntityId As Integer Implements IMxMessage.EntityId

        Public Property TransactionId As Long Implements IMxMessage.TransactionId

        Public Property PolledDate As DateTime Implements IMxMessage.PolledDate

        Public Property UserInfo As String Implements IMxMessage.UserInfo

        Public Property DatabaseName As String Implements IMxMessage.DatabaseName

        ''' <summary>
        ''' PerformAction compares this value with EventDrivenTransType members, so it holds one of
        ''' that enum's values stored as a Short.
        ''' </summary>
        Public Property EventDrivenType As Short

        Public Property BusinessDay As Date

        ''' <summary>
        ''' Each key is paired with a key-type property, and both are forwarded together to
        ''' RaiseQueueEvent.
        ''' </summary>
        Public Property IntegerKey As Integer

        Public Property IntegerKeyType As EventDrivenKeyType

        Public Property LongKey As Int64

        Public Property LongKeyType As EventDrivenKeyType

        Public Property StringKey As String

        Public Property StringKeyType As EventDrivenKeyType

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public ReadOnly Property DataSource As IList Implements IMxMessage.DataSource
            Get
                ' Always Nothing, so callers reading DataSource get no list from this message.
                Return Nothing
            End Get
        End Property

#End Region

#Region " Constructor "

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region " Public Interface Methods "

        Public Sub Compress() Implements IMxMessage.Compress
            ' do nothing
        End Sub

        Public Sub TransformEntityId(ByVal entityId As Integer) Implements IMxMessage.TransformEntityId
            Me.EntityId = entityId
        End Sub

        ''' <summary>
        ''' Starts as failure and becomes success only if RaiseQueueEvent returns without throwing.
        ''' Exceptions are traced and then swallowed, so the returned result is the only sign to the
        ''' caller that raising failed.
        ''' </summary>
        Public Function PerformAction(ByVal message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction
            Dim toReturn As ActionResult = ActionResult.ActionResultFailure

            Try
                Dim isReversal As Boolean = False
                ' Only the two reverse cash transaction types are raised as reversals, and every
                ' other type passes isReversal False.
                If EventDrivenType = EventDrivenTransType.ReverseCashSaleService OrElse EventDrivenType = EventDrivenTransType.ReverseCashPayment Then
                    isReversal = True
                End If

                ' The keys are passed positionally in integer, long, string order, and their key
                ' types follow in the same order after the literal 0 argument.
                EventDrivenHandlerService.RaiseQueueEvent(EntityId, EventDrivenType, BusinessDay,
                                                          IntegerKey, LongKey, StringKey, isReversal, 0, IntegerKeyType, LongKeyType, StringKeyType)
                toReturn = ActionResult.ActionResultSuccess
            Catch ex As Exception
                System.Diagnostics.Trace.TraceError(ex.ToString())
            End Try

            Return toReturn
        End Function

#End Region
    End Class
End Namespace
