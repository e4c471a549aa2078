Imports Brinofen.BusinessObjects

''' <summary>The confirmed purchase order must exist.</summary>
Public Class OrderConfirmationSimpleImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Adds each failure to ValidationErrors with the record number and returns True only when the
    ''' order was found.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As OrderConfirmationSimpleImport = DirectCast(target, OrderConfirmationSimpleImport)
        Dim errors As New List(Of String)
        ' The order must be found by its number. This is the only rule, so at most one error is
        ' reported.
        If PurchaseOrderService.SelectByOrderNumber(record.PurchaseOrderNumber, Nothing) Is Nothing Then errors.Add(String.Format("Invalid Purchase Order Number {0}", record.PurchaseOrderNumber))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
