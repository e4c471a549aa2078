' Queues a request to transmit an electronic order identified only by its order number. It
' processes the request by calling SendElectronicOrder on the IBaseOrder service resolved from the
' IoC container. Entity id and polled date are kept by the MobileMessage base class. The data
' source handed to the base is a one-item list holding the order number. Send always targets the
' ElectronicOrderProcessing queue on QueueNumber.
Imports Brinofen.BusinessObjects

Imports Brinofen.MessageQueuing.Queues
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.Services.Interfaces
Imports RENVATEC.Utilities
Imports Brinofen.Contracts


Namespace BaseSystem.Queues
    <Serializable()> _
    Public Class ElectronicOrderMessage
        Inherits Brinofen.Shared.Contracts.MobileMessage
        ''' <summary>
        ''' Stays 0 when the parameterless constructor is used and no order number is assigned.
        ''' </summary>
        Private _orderNumber As Long = 0
        Private _queueNumber As Integer = 1

        Public Property OrderNumber() As Long
            Get
                Return _orderNumber
            End Get
            Set(value As Long)
                _orderNumber = value
            End Set
        End Property

        ''' <summary>
        ''' The single order number becomes a one-item list; for example, order 1042 gives a list of
        ''' one Long, 1042.
        ''' </summary>
        Protected Overrides Function GetDataSource() As System.Collections.IList
            Return New List(Of Long)({OrderNumber})
        End Function

        Public Overrides ReadOnly Property MessageTypeDescription() As String
            Get
                Return "ElectronicOrder"
            End Get
        End Property

        ''' <summary>
        ''' The field starts at 1 and has no setter, so the guard only matters if a non-positive
        ''' value arrives by other means; the property returns 1 in that case.
        ''' </summary>
        ReadOnly Property QueueNumber As Integer
            Get
                If _queueNumber <= 0 Then
                    _queueNumber = 1
                End If
                Return _queueNumber
            End Get
        End Property

        Public Overrides Function PerformAction(ByVal message As System.Messaging.Message, taskController As RENVATEC.Utilities.ITaskController) As Brinofen.MessageQueuing.Interfaces.ActionResult
            ' Stays Unknown unless the check after the service call or an exception marks the
            ' message as Failure.
            Dim retVal As MessageQueuing.Interfaces.ActionResult = MessageQueuing.Interfaces.ActionResult.Unknown

            Try
                Dim Result As String = ""
                Dim errorOccured As Boolean = False
                Dim msg As String = ""
                Dim additionalInfo As String = ""
                Dim reference As String = ""

                Dim orderservice As Global.Brinofen.Services.Interfaces.Inventory.IBaseOrder = Common.IoC.Resolve(Of Global.Brinofen.Services.Interfaces.Inventory.IBaseOrder)()

                ' The order number is passed as text. The locals after it are filled by the
                ' service, and the error flag and message are read back in the check that follows.
                orderservice.SendElectronicOrder(OrderNumber.ToString() _
                    , errorOccured _
                    , msg _
                    , Result _
                    , additionalInfo _
                    , reference _
                    , Nothing _
                )

                If errorOccured = False And msg.Length > 0 Then
                    retVal = MessageQueuing.Interfaces.ActionResult.Failure
                    MxLogger.LogError(MxLogger.LogCategory.Ordering, MxLogger.EventId.QueueService, 0, "Electronic Order Message", Nothing, "Error occurred processing Electronic Order. Exception: {0}", msg)
                End If


            Catch ex As Exception
                ' Any exception is logged with its full text under the ordering category and
                ' reported as Failure.
                MxLogger.LogError(MxLogger.LogCategory.Ordering, MxLogger.EventId.QueueService, 0, "Electronic Order Message", Nothing, "Error occurred processing Electronic Order. Exception: {0}", ex.ToString())
                retVal = MessageQueuing.Interfaces.ActionResult.Failure
            End Try

            Return retVal
        End Function

        Public Sub New()
            ' Empty constructor
        End Sub

        ''' <summary>
        ''' Entity id and polled date go into the base-class properties; only the order number is
        ''' stored in this class.
        ''' </summary>
        Public Sub New(ByVal orderNumber As Long, entityId As Integer, polledDate As DateTime)
            MyBase.New()
            MyBase.EntityId = entityId
            Me.OrderNumber = orderNumber
            MyBase.PolledDate = polledDate
        End Sub

        Public Function Send(Optional ByVal priority As System.Messaging.MessagePriority = System.Messaging.MessagePriority.Normal) As Boolean
            Return MessageQueuing.MessageUtility.Send(Me, MxQueueType.ElectronicOrderProcessing, QueueNumber, priority, Nothing)
        End Function
    End Class
End Namespace
