Imports Brinofen.BusinessObjects

''' <summary>A receipt needs an open purchase order with a line for the item.</summary>
Public Class ReceiptAdviceImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' All checks run, and each failure becomes an error event with the record number.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As ReceiptAdviceImport = DirectCast(target, ReceiptAdviceImport)
        Dim errors As New List(Of String)
        If PurchaseOrderService.SelectByOrderNumber(record.PurchaseOrderNumber, Nothing) Is Nothing Then errors.Add(String.Format("Invalid Purchase Order Number {0}", record.PurchaseOrderNumber))
        ' The received check runs only when the order lookup succeeded; at this point, an empty
        ' error list means exactly that.
        If errors.Count = 0 AndAlso TransactionSupplyOrderService.IsOrderReceived(record.PurchaseOrderNumber) Then errors.Add(String.Format("Purchase order {0} has already been received", record.PurchaseOrderNumber))
        ' Runs even when the order is unknown, so a bad order number usually produces two errors.
        If record.TransactionSupplyOrderDetailID <= 0 Then errors.Add(String.Format("Item '{0}' is not on order {1}", record.ItemCode, record.PurchaseOrderNumber))
        ' Only negative quantities are rejected, so a received quantity of 0 passes, unlike the
        ' purchase order import, which needs more than zero.
        If record.ReceivedQuantity < 0 Then errors.Add(String.Format("The received quantity {0} may not be negative", record.ReceivedQuantity))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
