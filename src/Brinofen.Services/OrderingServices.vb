Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.BusinessObjects.Inventory.Ordering
Imports Brinofen.Data
Imports Brinofen.Ordering.BusinessObjects

''' <summary>The receive log of a supply order line: its returns, newest first, for credit note reversal.</summary>
Public Class TransactionReceiveLogService
    Implements Global.Brinofen.Ordering.Services.Interfaces.ITransactionReceiveLogService

    Public Function ListReturnForReverse(ByVal transactionSupplyOrderDetailId As Long) As IEnumerable(Of TransactionReceiveLog) Implements Global.Brinofen.Ordering.Services.Interfaces.ITransactionReceiveLogService.ListReturnForReverse
        Dim logs As New List(Of TransactionReceiveLog)
        Using reader As IDataReader = TransactionSupplyOrderData.qryMMSTransactionReceiveLog_ListReturnForReverse_Reader(transactionSupplyOrderDetailId)
            logs.AddRange(Data.RepositoryMapper.ReadList(Of List(Of TransactionReceiveLog))(reader))
        End Using
        Return logs
    End Function

    ''' <summary>The receipts of the store's order line (quantity as PurchaseAmt, ApplyDate), oldest first, that a return is taken from.</summary>
    Public Shared Function ListReceivedForReturn(ByVal transactionSupplyOrderDetailId As Long, ByVal entityId As Long, ByVal transaction As SqlTransaction) As DataSet
        Return TransactionSupplyOrderData.qryMMSTransactionReceiveLog_ListReceivedForReturn(transactionSupplyOrderDetailId, entityId, transaction)
    End Function
End Class

''' <summary>Writes a supply order as a report file (one line per order line) for e-mailing.</summary>
Public Class OrderHelperService
    Implements Global.Brinofen.Ordering.Services.Interfaces.IOrderHelperService

    ''' <summary>Returns the full name of the CSV file written in the temp folder.</summary>
    Public Function CreateOnlingOrderReport(ByVal supplyOrderId As String, ByVal vendorId As String, ByVal userName As String) As String Implements Global.Brinofen.Ordering.Services.Interfaces.IOrderHelperService.CreateOnlingOrderReport
        Dim fileName = IO.Path.Combine(IO.Path.GetTempPath(), String.Format("PurchaseOrder_{0}_{1}.csv", supplyOrderId, vendorId))
        Dim lines = TransactionSupplyOrderDetailService.ListByOrderID(CLng(supplyOrderId))
        Using writer As New IO.StreamWriter(fileName, False)
            writer.WriteLine("Order,{0},Vendor,{1},Ordered by,{2}", supplyOrderId, vendorId, userName)
            writer.WriteLine("Item code,Description,Quantity,Unit,Unit price")
            For Each line As TransactionSupplyOrderDetail In lines
                writer.WriteLine("""{0}"",""{1}"",{2},""{3}"",{4}", line.sItem_cd, line.sDescription, line.fOrdered_qty, line.sSellUnit_cd, line.mSellUnitPrice_amt)
            Next
        End Using
        Return fileName
    End Function
End Class

Namespace Inventory
    ''' <summary>E-mails a purchase order to its vendor with the order report attached.</summary>
    Public Class Order
        Implements Global.Brinofen.Services.Interfaces.Inventory.IOrder

        Public Sub EMailPurchaseOrder(ByVal salesOrderId As String, ByVal supplyOrderId As String, ByVal userFullName As String, ByVal siteDescription As String, ByVal userName As String, ByVal userId As String, ByVal attachmentFileName As String) Implements Global.Brinofen.Services.Interfaces.Inventory.IOrder.EMailPurchaseOrder
            Dim supplyOrder = TransactionSupplyOrderService.GetSupplyOrder(CLng(supplyOrderId))
            Dim subject = String.Format("{0} purchase order {1}", siteDescription, supplyOrderId)
            Dim body = String.Format("Purchase order {0} (sales order {1}) placed by {2} ({3}) is attached.", supplyOrderId, salesOrderId, userFullName, userName)
            AutoNotificationService.SendAutoNotificationByNoticeTypeAndEntityOrVendor(AutoNotificationType.OrderNotConfirmed, subject, body, CLng(userId), supplyOrder.EntityID, CLng(supplyOrder.sVendor_cd), attachmentFileName)
        End Sub
    End Class
End Namespace
