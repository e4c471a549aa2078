Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.Reporting.BusinessObjects.DataInquiry
Imports Brinofen.Reporting.Services.Interfaces

Namespace BaseSystem.Queues
    ''' <summary>Queue message announcing a saved data inquiry request, by its request number.</summary>
    <Serializable()> _
    Public Class DataInquiryMessage
        Implements IMxMessage

        ''' <summary>
        ''' RequestNumber is the key that both DataSource and PerformAction pass to
        ''' IDataInquiryService.GetById. It is the only data the message carries beyond the
        ''' IMxMessage fields.
        ''' </summary>
        Public Property RequestNumber As Long
        Public Property EntityId As Integer Implements IMxMessage.EntityId
        ''' <summary>
        ''' Until the sender sets them, these defaults travel with the message: DateTime.MinValue
        ''' for PolledDate, "Unknown" for DatabaseName and an empty UserInfo.
        ''' </summary>
        Public Property PolledDate As Date = DateTime.MinValue Implements IMxMessage.PolledDate
        Public Property TransactionId As Long Implements IMxMessage.TransactionId
        Public Property DatabaseName As String = "Unknown" Implements IMxMessage.DatabaseName
        Public Property UserInfo As String = String.Empty Implements IMxMessage.UserInfo

        Public ReadOnly Property DataSource As System.Collections.IList Implements IMxMessage.DataSource
            Get
                ' Resolves the service and calls GetById again on every read, so the request is
                ' loaded from the service at that moment and not from the message. The list always
                ' has one element, and that element is Nothing when GetById returns Nothing.
                Return New List(Of DataInquiryQueuedRequest) From {Common.IoC.Resolve(Of IDataInquiryService)().GetById(RequestNumber)}
            End Get
        End Property

        Public ReadOnly Property MessageTypeDescription As String Implements IMxMessage.MessageTypeDescription
            Get
                Return "DataInquiry"
            End Get
        End Property

        ''' <summary>
        ''' Does nothing, because the message holds only numbers and short strings, and the request
        ''' itself is fetched by number rather than packed into the message.
        ''' </summary>
        Public Sub Compress() Implements IMxMessage.Compress
        End Sub

        Public Sub TransformEntityId(entityId As Integer) Implements IMxMessage.TransformEntityId
            ' The parameter has the same name as the property, so Me is needed to assign the
            ' property instead of the argument.
            Me.EntityId = entityId
        End Sub

        Public Function PerformAction(ByVal message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult Implements IMxMessage.PerformAction
            ' Only checks that the request can still be found. The result is Success when GetById
            ' returns an object and Failure when it returns Nothing or throws. The message and
            ' taskController arguments are not read.
            Try
                If Common.IoC.Resolve(Of IDataInquiryService)().GetById(RequestNumber) Is Nothing Then
                    Return ActionResult.Failure
                End If
                Return ActionResult.Success
            Catch ex As Exception
                ' Logs the request number, the entity id and the exception before the Failure
                ' result is returned, so the error is not thrown to the caller.
                MxLogger.LogError(MxLogger.LogCategory.MessageQueue, MxLogger.EventId.QueueService, 0, "Data inquiry", Nothing, "Error occurred processing data inquiry request {0} for Entity ID:{1}. Exception: {2}", RequestNumber, EntityId, ex)
                Return ActionResult.Failure
            End Try
        End Function

        ''' <summary>
        ''' The parameter order is priority then queueType, the reverse of LoyaltyMessageBase.Send.
        ''' The default queueType is Unknown, not Default. The method passes 1 and Nothing through
        ''' to MessageUtility.Send unchanged.
        ''' </summary>
        Public Function Send(Optional ByVal priority As System.Messaging.MessagePriority = Messaging.MessagePriority.Normal, Optional queueType As MxQueueType = MxQueueType.Unknown) As Boolean
            Return MessageQueuing.MessageUtility.Send(Me, queueType, 1, priority, Nothing)
        End Function
    End Class
End Namespace
