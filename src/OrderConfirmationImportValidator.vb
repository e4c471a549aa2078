' Rejects an order confirmation import record whose purchase order number matches no existing
' purchase order by adding an error to the record and returning False; otherwise it returns True.
Imports Brinofen.BusinessObjects

Public Class OrderConfirmationImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim valid As Boolean = True
        With CType(target, OrderConfirmationImport)
            'make sure that such PO exists
            If PurchaseOrderService.SelectByOrderNumber(.PurchaseOrderNumber, Nothing) Is Nothing Then
                valid = False
                .ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Invalid Purchase Order Number", .RecordNumber)))
            End If
        End With
        Return valid
    End Function
End Class
