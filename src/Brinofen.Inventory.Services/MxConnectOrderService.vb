Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.Services

Namespace Global.Brinofen.Inventory.Services

    ''' <summary>
    ''' The orders that the scheduled tasks place: a store's template sales order becomes one supply
    ''' order for each vendor of its lines (and the template is then Processed), the template counts
    ''' the times it was applied, and an order action item gets the sales order of its order template
    ''' for a day, linked to its instance.
    ''' </summary>
    Public Class MxConnectOrderService
        Implements IMxConnectOrderService

        Private Const CreatedBy As String = "Scheduled Order"
        Private Const OpenStatus As String = "Open"
        Private Const ProcessedStatus As String = "Processed"

        ''' <summary>
        ''' In one transaction: an Open supply order for each vendor with ordered lines, its lines
        ''' from the template's, linked to the template, with the comment as its order note and Sent
        ''' when sendOrder; then the template is Processed, with the reference when one is given.
        ''' </summary>
        Public Sub CreateSupplyOrder(ByVal entityId As Long, ByVal templateId As Long, ByVal sendOrder As Boolean, ByVal comment As String, ByVal reference As String) Implements IMxConnectOrderService.CreateSupplyOrder
            Dim transaction As SqlTransaction = DataUtility.BeginTransaction()
            Try
                Dim template As TransactionSalesOrder = TransactionSalesOrderService.GetSalesOrder(templateId, transaction)
                If template Is Nothing Then Throw New MxException(String.Format("Template sales order {0} not found", templateId))
                Dim lines As TransactionSalesOrderDetailList = TransactionSalesOrderDetailService.GetByTransAction_Num(templateId, transaction)
                For Each vendor As TransactionSalesOrderDetail In TransactionSalesOrderDetailService.ListVendorsInSalesOrder(templateId, transaction)
                    Dim vendorLines = lines.Where(Function(l) l.VendorID = vendor.VendorID AndAlso l.fOrdered_qty > 0).ToList()
                    If vendorLines.Count = 0 Then Continue For
                    Dim supplyOrderId As Long = CLng(TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_Insert_Scalar(entityId, vendor.VendorID.ToString(), template.iRequired_dt, CreatedBy, OpenStatus, transaction))
                    For Each line As TransactionSalesOrderDetail In vendorLines
                        Dim detailId As Long
                        TransactionSupplyOrderDetailService.InsertNewDetail(vendor.VendorID, line.VendorEntityItemID, New TransactionSupplyOrderDetail With {
                            .iTransaction_num = CInt(supplyOrderId), .EntityID = entityId, .ItemID = line.ItemID, .sDescription = line.sDescription,
                            .fOrdered_qty = line.fOrdered_qty, .fConversionRate = line.fConversionRate, .fInIVUnit_qty = line.fOrdered_qty * line.fConversionRate,
                            .mSellUnitPrice_amt = line.mUnitPrice_amt, .sSellUnit_cd = line.sSellUnit_cd, .sIVUnit_cd = line.sIVUnit_cd, .iTaxableFlag = line.iTaxableFlag},
                            detailId, template.iRequired_dt, transaction)
                    Next
                    Dim order As TransactionSupplyOrder = TransactionSupplyOrderService.GetSupplyOrder(supplyOrderId, transaction)
                    order.TransactionSalesOrderID = templateId
                    TransactionSupplyOrderService.Update(order, transaction)
                    If Not String.IsNullOrEmpty(comment) Then TransactionSupplyOrderService.UpdateOrderNote(supplyOrderId, comment, transaction)
                    If sendOrder Then TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_UpdateStatusType(supplyOrderId, CInt(TransactionSupplyOrder.SupplyOrderStatus.Sent), transaction)
                Next
                TransactionSalesOrderData.qryMMSTransactionSalesOrder_UpdateStatus(templateId, ProcessedStatus, reference, transaction)
                DataUtility.CommitTransaction(transaction)
            Catch
                DataUtility.RollbackTransaction(transaction)
                Throw
            End Try
        End Sub

        Public Sub UpdateAppliedCount(ByVal entityId As Long, ByVal templateId As Long) Implements IMxConnectOrderService.UpdateAppliedCount
            TransactionSalesOrderData.qryMMSTransactionSalesOrder_UpdateAppliedCount(entityId, templateId)
        End Sub

        ''' <summary>
        ''' The sales order of the item's order type, vendor, order class and standard order, covering
        ''' orderDate to the next order (OrderFrequency days on), with the item's OrderRequiredOffset as
        ''' lead time; the instance is then marked Ordered with it. Returns the sales order's id.
        ''' </summary>
        Public Function CreateSalesOrderFromOrderActionItem(ByVal entityId As Long, ByVal orderDate As Date, ByVal actionItemId As Long, ByVal actionItemInstanceId As Long) As Long Implements IMxConnectOrderService.CreateSalesOrderFromOrderActionItem
            Dim instance As ActionItemInstance = ActionItemService.GetActionItemInstance(CInt(actionItemId), CInt(actionItemInstanceId), entityId, orderDate)
            Dim item As ActionItem = instance.ActionItem
            Dim vendor As Vendor = VendorService.GetVendorByVendorID(item.VendorID)
            Dim salesOrderId As Long = TransactionSalesOrderService.CreateOrderTemplate(CType(item.OrderTypeID, OrderType.OrderTypes), entityId, item.VendorID,
                If(vendor Is Nothing, String.Empty, vendor.VendorName), String.Empty, item.OrderClassID, item.VendorEntityStandardOrderID,
                orderDate, orderDate.AddDays(item.OrderFrequency), Date.DaysInMonth(orderDate.Year, orderDate.Month), item.OrderRequiredOffset, item.OrderFrequency, CreatedBy)
            If salesOrderId = 0 Then Throw New MxException(String.Format("No sales order created for action item {0}, instance {1}", actionItemId, actionItemInstanceId))
            ActionItemService.UpdateActionItemSalesOrder(salesOrderId, instance)
            Return salesOrderId
        End Function

    End Class

End Namespace
