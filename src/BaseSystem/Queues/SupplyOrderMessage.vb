' Queues follow-up work for a supply order on the transaction queue and performs it when the
' message is processed. The constructor copies the order's ids, vendor, user and the caller's
' flags into a SupplyOrderResult, which every later step reads. PerformAction may first
' recalculate vendor item min/max values. It then sends a failure notification and an emailed
' order report as the flags dictate. Each helper catches its own exceptions and passes them to the
' "Service Policy" handler.
Imports System.Messaging

Imports Brinofen.Administration.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.BaseSystem.Rules
Imports Brinofen.BusinessObjects.Inventory.Ordering
Imports Brinofen.Common
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Ordering.Services.Interfaces
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageqUeuing.Messages
Imports Brinofen.MessageqUeuing.Queues
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Interfaces.Inventory

Namespace BaseSystem.Queues
    <Serializable()>
    Public Class SupplyOrderMessage
        Inherits MxQueueMessage
        ''' <summary>
        ''' Used as the subject of OrderFailure notifications.
        ''' </summary>
        Private Const TransmissionFailure = "Electronic order transmission failed"
        Private Const _messageTypeDescription As String = "Supply Order Message"

        Private _supplyOrder As SupplyOrderResult
        ''' <summary>
        ''' ReadOnly and initialised to 1, so every message reports queue number 1.
        ''' </summary>
        Private ReadOnly _queueNumber As Integer = 1
        Public Sub New()
        End Sub
        Public Sub New(transactionSupplyOrder As TransactionSupplyOrder, userId As Long, userName As String, sendOrderFailureNotification As Boolean, failureNotificationMessage As String, sendOrderAsEmailAttachment As Boolean, autoReceive As Boolean)
            _supplyOrder = New SupplyOrderResult() With {
                      .EntityId = transactionSupplyOrder.EntityID,
                      .SupplyOrderId = transactionSupplyOrder.iTransaction_num,
                      .SalesOrderId = transactionSupplyOrder.TransactionSalesOrderID,
                      .VendorId = transactionSupplyOrder.sVendor_cd,
                      .UserId = userId,
                      .UserName = userName,
                      .SendOrderFailureNotification = sendOrderFailureNotification,
                      .FailureNotificationMessage = failureNotificationMessage,
                      .SendOrderAsEmailAttachment = sendOrderAsEmailAttachment,
                      .AutoReceive = autoReceive
                    }
            ' Copies the order's entity onto the base message's EntityId, which
            ' SendOrderFailureNotification later uses; Convert.ToInt32 throws OverflowException if
            ' the value does not fit.
            Me.EntityId = Convert.ToInt32(_supplyOrder.EntityId)
        End Sub
        Public Overrides ReadOnly Property MessageTypeDescription As String
            Get
                Return _messageTypeDescription
            End Get
        End Property

        Public Overrides ReadOnly Property QueueType As MxQueueType
            Get
                Return MxQueueType.Transaction
            End Get
        End Property

        Public Property SupplyOrderResult As SupplyOrderResult
            Get
                Return _supplyOrder
            End Get
            Set(value As SupplyOrderResult)
                _supplyOrder = value
            End Set
        End Property

        Public ReadOnly Property QueueNumber As Integer
            Get
                Return _queueNumber
            End Get
        End Property

        ''' <summary>
        ''' Wraps the current result in a new one-item list; if SupplyOrderResult was never set, the
        ''' single item is Nothing.
        ''' </summary>
        Public Overrides ReadOnly Property DataSource As System.Collections.IList
            Get
                Return New List(Of SupplyOrderResult)({SupplyOrderResult})
            End Get
        End Property

        ''' <summary>
        ''' Both send steps run even when an earlier one failed. The email result is folded in with
        ''' If(ok, success, False): e.g. notification False then email True stays False, giving
        ''' ActionResult.Exception. Email is skipped when AutoReceive is set. Whether the min/max
        ''' step succeeds does not affect the returned result.
        ''' </summary>
        Public Overrides Function PerformAction(message As Message, taskController As RENVATEC.Utilities.ITaskController) As ActionResult
            Dim success = True

            If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.CalculateOrderValues, _supplyOrder.EntityId) Then
                CalculateMinMaxValues()
            End If

            'do action depending on settings
            If _supplyOrder.SendOrderFailureNotification Then
                success = SendOrderFailureNotification()
            End If

            If _supplyOrder.SendOrderAsEmailAttachment AndAlso Not _supplyOrder.AutoReceive Then
                success = If(SendOrderAsEmailAttachment(), success, False)
            End If

            Return If(success = True, ActionResult.Success, ActionResult.Exception)
        End Function

        ''' <summary>
        ''' Returns False only when the notification call throws, after handing the exception to the
        ''' policy.
        ''' </summary>
        Private Function SendOrderFailureNotification() As Boolean
            Dim result As Boolean = True

            Try
                Dim message = _supplyOrder.FailureNotificationMessage
                AutoNotificationService.SendAutoNotificationByNoticeType(AutoNotificationType.OrderFailure, TransmissionFailure, message, _supplyOrder.UserId, EntityId)
            Catch e As Exception
                Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(e, "Service Policy")
                result = False
            End Try

            Return result
        End Function

        ''' <summary>
        ''' Creates the order report file, then loads the user to get the full name and the site
        ''' name tied to the user's SkinId. It then emails the purchase order with that file. Any
        ''' exception along the way yields False.
        ''' </summary>
        Private Function SendOrderAsEmailAttachment() As Boolean
            Try
                Dim fileName As String = Common.IoC.Resolve(Of IOrderHelperService).CreateOnlingOrderReport(_supplyOrder.SupplyOrderId.ToString, _supplyOrder.VendorId.ToString, _supplyOrder.UserName)

                Dim orderService = Common.IoC.Resolve(Of IOrder)
                Dim user = UserService.GetByUserID_Reader(_supplyOrder.UserId)
                Dim siteDescription = MenuService.GetSiteName(user.SkinId)

                orderService.EMailPurchaseOrder(_supplyOrder.SalesOrderId.ToString, _supplyOrder.SupplyOrderId.ToString, user.FullName, siteDescription, _supplyOrder.UserName, _supplyOrder.UserId.ToString, fileName)

                Return True
            Catch e As Exception
                Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(e, "Service Policy")
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads the MinMaxOrder rules for the entity and takes the first group named exactly
        ''' "MinMaxRule". That group's order count, standard deviation count and zero-value setting
        ''' drive the vendor item update. If no such group exists, reading its members throws, which
        ''' is handled and returns False.
        ''' </summary>
        Private Function CalculateMinMaxValues() As Boolean
            Try

                Dim groupCollection As RuleGroupCollection = Rules.RuleService.LoadByEntityId(RuleModule.MinMaxOrder, _supplyOrder.EntityId, True, Nothing).RuleGroups
                Dim minMaxGroup As MinMaxRuleGroup = groupCollection.Where(Function(x) x.Name = "MinMaxRule").FirstOrDefault()
                VendorEntityItemService.UpdateVendorEntityItemMinMax(_supplyOrder.SupplyOrderId, _supplyOrder.EntityId, _supplyOrder.VendorId, minMaxGroup.TotalOrders, minMaxGroup.TotalStandardDeviations, minMaxGroup.UseZeroValues)

                Return True
            Catch e As Exception
                Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(e, "Service Policy")

                Return False
            End Try
        End Function
    End Class
End Namespace
