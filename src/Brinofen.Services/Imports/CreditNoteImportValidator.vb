Imports Brinofen.BusinessObjects

''' <summary>A credit note needs a received purchase order that has none yet.</summary>
Public Class CreditNoteImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        ' Checks run in order, and each runs only when no earlier check failed, so a record gets
        ' at most one error.
        Dim record As CreditNoteImport = DirectCast(target, CreditNoteImport)
        Dim errors As New List(Of String)
        ' Nothing as the second argument, the same as in the credit note lookup below.
        If PurchaseOrderService.SelectByOrderNumber(record.PurchaseOrderNumber, Nothing) Is Nothing Then errors.Add(String.Format("Purchase order {0} does not exist", record.PurchaseOrderNumber))
        ' Only an existing order is asked whether it has been received.
        If errors.Count = 0 AndAlso Not TransactionSupplyOrderService.IsOrderReceived(record.PurchaseOrderNumber) Then errors.Add(String.Format("Purchase order {0} has not been received", record.PurchaseOrderNumber))
        ' An order that already has any credit note rows is rejected.
        If errors.Count = 0 AndAlso ServicesUtility.DataSetHasRows(TransactionSupplyOrderCreditNoteService.ListByTransactionNum(record.PurchaseOrderNumber, Nothing)) Then errors.Add(String.Format("Purchase order {0} already has a credit note", record.PurchaseOrderNumber))
        For Each text As String In errors
            ' Each error is prefixed with the record number, as the import provider does for its
            ' success message.
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' True only when every check passed.
        Return errors.Count = 0
    End Function
End Class
