Imports Brinofen.BusinessObjects

''' <summary>The rules need the store's vendor item, and a minimum no greater than the maximum.</summary>
Public Class VendorItemRulesImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As VendorItemRulesImport = DirectCast(target, VendorItemRulesImport)
        Dim errors As New List(Of String)
        If record.EntityID <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        If record.VendorID <= 0 Then errors.Add(String.Format("Vendor '{0}' does not exist", record.VendorCode))
        If record.VendorID > 0 AndAlso record.EntityID > 0 AndAlso record.VendorEntityItemID <= 0 Then errors.Add(String.Format("Vendor item '{0}' is not set up at store {1}", record.VendorItemCode, record.StoreNumber))
        If record.MaxOrderQty > 0 AndAlso record.MinOrderQty > record.MaxOrderQty Then errors.Add(String.Format("The minimum order quantity {0} exceeds the maximum {1}", record.MinOrderQty, record.MaxOrderQty))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
