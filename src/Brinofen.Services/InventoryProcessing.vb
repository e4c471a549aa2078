Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces.Inventory.InventoryItems

''' <summary>
''' Inventory movements that post stock: transfers, supply order receipts and returns, credit
''' note reversals, stock counts and clearing a store's on hand.
''' </summary>
Public Class InventoryProcessing

    ''' <summary>Sends the transfer from the store: stock leaves it as of applyDate.</summary>
    Public Shared Function TransferOut(ByVal transferId As Long, ByVal fromEntityId As Long, ByVal applyDate As Date, ByVal userName As String, ByVal storeDateTime As Date, ByVal comment As String) As Boolean
        Return GeneralTransactionService.Transfer_Transfer(transferId, userName, applyDate, storeDateTime, comment) > 0
    End Function

    ''' <summary>Receives the transfer into the store: stock arrives as of applyDate.</summary>
    Public Shared Function TransferIn(ByVal transferId As Long, ByVal toEntityId As Long, ByVal applyDate As Date, ByVal userName As String, ByVal storeDateTime As Date) As Boolean
        Return GeneralTransactionService.Transfer_Receive(transferId, userName, applyDate, storeDateTime) > 0
    End Function

    ''' <summary>The receiving store declines the transfer; the stock goes back to the sender.</summary>
    Public Shared Function TransferDecline(ByVal transferId As Long, ByVal fromEntityId As Long, ByVal applyDate As Date, ByVal userName As String, ByVal storeDateTime As Date) As Boolean
        Return GeneralTransactionService.Transfer_Decline(transferId, userName, storeDateTime) > 0
    End Function

    ''' <summary>
    ''' Adds a line for the vendor entity item to the supply order, in the purchase unit with its
    ''' conversion to the item's inventory unit; returns the new line's id.
    ''' </summary>
    Public Shared Function AddSupplyOrderDetail(ByVal vendorId As Long, ByVal vendorEntityItemId As Long, ByVal transactionSupplyOrderId As Long, ByVal itemId As Long, ByVal quantity As Double,
                                                ByVal purchaseUnit As String, ByVal purchasePrice As Decimal, ByVal taxable As Boolean, ByVal addedOnReceive As Boolean, ByVal onceOff As Boolean,
                                                Optional ByVal transaction As SqlTransaction = Nothing) As Long
        Dim order = TransactionSupplyOrderService.GetSupplyOrder(transactionSupplyOrderId, transaction)
        Dim item = ItemService.GetByItemID_Reader(itemId)
        Dim rate = UnitService.GetConversion(purchaseUnit, item.InventoryUnit, transaction)
        Dim detail As New TransactionSupplyOrderDetail With {.iTransaction_num = CInt(transactionSupplyOrderId), .ItemID = itemId, .EntityID = order.EntityID, .fOrdered_qty = CDec(quantity),
            .sSellUnit_cd = purchaseUnit, .sIVUnit_cd = item.InventoryUnit, .fConversionRate = CDec(rate.GetValueOrDefault(1)), .fInIVUnit_qty = CDec(quantity * rate.GetValueOrDefault(1)),
            .mSellUnitPrice_amt = purchasePrice, .iTaxableFlag = taxable, .AddedOnReceive = addedOnReceive}
        Dim detailId As Long
        Dim requiredDate = If(order.iRequired_dt = Date.MinValue, Date.Today, order.iRequired_dt)
        If onceOff Then
            TransactionSupplyOrderDetailService.InsertOnceOffNew(vendorId, detail, requiredDate, transaction)
        Else
            TransactionSupplyOrderDetailService.InsertNewDetail(vendorId, vendorEntityItemId, detail, detailId, requiredDate, transaction)
        End If
        Return detailId
    End Function

    ''' <summary>Records the simple (checklist) receipt of an order line and posts the received stock.</summary>
    Public Shared Sub ReceiveSimpleOrder(ByVal soReceive As SimpleOrderReceive)
        Dim transaction = DataUtility.BeginTransaction()
        Try
            TransactionSupplyOrderDetailService.UpdateSimpleOrderReceive(soReceive, transaction)
            InventoryData.qryMMSInventory_PostSupplyOrderDetailReceive(soReceive.TransactionSupplyOrderDetailID, transaction)
            DataUtility.CommitTransaction(transaction)
        Catch
            DataUtility.RollbackTransaction(transaction)
            Throw
        End Try
    End Sub

    ''' <summary>Receives an order from a mobile device: its lines as shipped, their stock posted, then the order, at the store's time. False when a line was not updated.</summary>
    Public Shared Function MobileReceiveSupplyOrder(ByVal order As TransactionSupplyOrder, ByVal details As TransactionSupplyOrderDetailList) As Boolean
        Dim transaction = DataUtility.BeginTransaction()
        Try
            For Each detail As TransactionSupplyOrderDetail In details
                If TransactionSupplyOrderDetailService.UpdateReceive(detail.TransactionSupplyOrderDetailID, detail.mUnitPrice_amt, 0, detail.fReturned_qty, detail.fShipped_qty, Nothing, detail.sUnit_cd, transaction) < 0 Then
                    DataUtility.RollbackTransaction(transaction)
                    Return False
                End If
                InventoryData.qryMMSInventory_PostSupplyOrderDetailReceive(detail.TransactionSupplyOrderDetailID, transaction)
            Next
            TransactionSupplyOrderData.qryMMSTransactionSupplyOrder_Receive(order.iTransaction_num, order.DistributionAuthorisedBy, order.iApply_dt, EntityService.GetLocalEntityTime(order.EntityID), CInt(Brinofen.Ordering.BusinessObjects.SupplyOrderAutoStatus.MANUAL), transaction)
            DataUtility.CommitTransaction(transaction)
            Return True
        Catch
            DataUtility.RollbackTransaction(transaction)
            Throw
        End Try
    End Function

    ''' <summary>Returns part of a received line to the vendor: the quantity (in the line's purchase unit) leaves stock at the price, as of applyDate.</summary>
    Public Shared Sub ProcessPurchaseReturn(ByVal entityId As Long, ByVal transactionSupplyOrderDetailId As Long, ByVal quantity As Double, ByVal price As Decimal, ByVal applyDate As Date, ByVal userName As String, Optional ByVal transaction As SqlTransaction = Nothing)
        TransactionSupplyOrderDetailService.UpdatePurchaseReturn(transactionSupplyOrderDetailId, price, quantity, transaction)
        PostReturn(entityId, transactionSupplyOrderDetailId, quantity, price, applyDate, userName, transaction)
    End Sub

    ''' <summary>Reverses a credit note line: the credited quantity is taken off the line's receipt in stock.</summary>
    Public Shared Sub ProcessCreditNoteReverse(ByVal entityId As Long, ByVal transactionSupplyOrderDetailId As Long, ByVal quantity As Double, ByVal unitPrice As Decimal, ByVal applyDate As Date, ByVal userName As String, Optional ByVal transaction As SqlTransaction = Nothing)
        PostReturn(entityId, transactionSupplyOrderDetailId, quantity, unitPrice, applyDate, userName, transaction)
    End Sub

    Private Shared Sub PostReturn(ByVal entityId As Long, ByVal transactionSupplyOrderDetailId As Long, ByVal quantity As Double, ByVal price As Decimal, ByVal applyDate As Date, ByVal userName As String, ByVal transaction As SqlTransaction)
        Dim detail = TransactionSupplyOrderDetailService.ListByID_Reader(transactionSupplyOrderDetailId, transaction)
        Dim inventoryQuantity = quantity * CDbl(If(detail.fConversionRate = 0, 1D, detail.fConversionRate))
        InventoryService.PurchaseReturn(entityId, detail.ItemID, applyDate, applyDate.Date, applyDate.Date.AddDays(1), inventoryQuantity, price * CDec(quantity), userName, transaction)
    End Sub

    ''' <summary>Returns every received line of an invoiced order, each as of its own receipt.</summary>
    Public Shared Sub ProcessReturnEntireInvoicedOrder(ByVal entityId As Long, ByVal transactionSupplyOrderId As Long, ByVal userName As String)
        For Each detail As TransactionSupplyOrderDetail In TransactionSupplyOrderDetailService.ListByOrderID(transactionSupplyOrderId)
            If detail.fShipped_qty - detail.fReturned_qty > 0 Then
                ProcessPurchaseReturn(entityId, detail.TransactionSupplyOrderDetailID, CDbl(detail.fShipped_qty - detail.fReturned_qty), detail.mUnitPrice_amt, detail.iApply_dt, userName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the stock count: each counted item's on hand is set from the count as of its time;
    ''' items whose count is missing are skipped. The two totals come back.
    ''' </summary>
    Public Shared Sub ProcessApplyItems(ByVal stockCount As TransactionStockCountLocation, ByRef countSkipped As Integer, ByRef countComplete As Integer)
        Using reader As IDataReader = InventoryData.qryMMSInventory_ApplyStockCount_Reader(stockCount.TransactionStockCountLocationID)
            If reader.Read() Then
                countSkipped = Convert.ToInt32(reader("CountSkipped"))
                countComplete = Convert.ToInt32(reader("CountComplete"))
            End If
        End Using
    End Sub

    ''' <summary>Sets the store's on hand of the item (all its items when itemId is not given) to zero as of the date, with the reason.</summary>
    Public Shared Sub ClearOnHandValuesForAStore(ByVal entityId As Long, ByVal applyDate As Date, ByVal transactionStockCountId As Long, ByVal userName As String, ByVal reason As String, Optional ByVal itemId As Long = Long.MinValue)
        InventoryData.qryMMSInventory_ClearOnHand(entityId, applyDate, If(transactionStockCountId <= 0, Nothing, CType(transactionStockCountId, Long?)), userName, reason, If(itemId <= 0, Nothing, CType(itemId, Long?)))
    End Sub

    ''' <summary>
    ''' The counted quantity in the inventory unit (slot 3): the four counted quantities, each
    ''' converted from its unit. E.g. 2 boxes of 12 and 5 each give 29.
    ''' </summary>
    Public Shared Function CalculateStockOnHand(ByVal stockOnHand1 As Double, ByVal stockOnHand2 As Double, ByVal stockOnHand3 As Double, ByVal stockOnHand4 As Double,
                                                ByVal stockUnit1 As String, ByVal stockUnit2 As String, ByVal stockUnit3 As String, ByVal stockUnit4 As String) As Double
        Dim target = If(String.IsNullOrEmpty(stockUnit3), stockUnit1, stockUnit3)
        Dim total As Double = 0
        For Each slot In {Tuple.Create(stockOnHand1, stockUnit1), Tuple.Create(stockOnHand2, stockUnit2), Tuple.Create(stockOnHand3, stockUnit3), Tuple.Create(stockOnHand4, stockUnit4)}
            If slot.Item1 = 0 OrElse String.IsNullOrEmpty(slot.Item2) Then Continue For
            total += If(slot.Item2 = target, slot.Item1, UnitService.ConvertQuantity(slot.Item2, target, slot.Item1))
        Next
        Return total
    End Function

    ''' <summary>Queues each item's inventory message so the store's stock is recalculated.</summary>
    Public Shared Sub SendInventoryMessages(ByVal itemList As IEnumerable(Of IInventoryItem))
        For Each item In itemList
            item.SendInventoryMessage()
        Next
    End Sub

End Class
