Imports Brinofen.BusinessObjects

''' <summary>An order line needs a known store, vendor and item, and a positive quantity.</summary>
Public Class PurchaseOrderImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As PurchaseOrderImport = DirectCast(target, PurchaseOrderImport)
        Dim errors As New List(Of String)
        If record.EntityID <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        If record.VendorID <= 0 Then errors.Add(String.Format("Vendor '{0}' does not exist", record.VendorCode))
        If record.ItemID <= 0 Then errors.Add(String.Format("Item '{0}' does not exist", record.ItemCode))
        If record.Quantity <= 0 Then errors.Add(String.Format("The quantity {0} must be greater than zero", record.Quantity))
        If record.DeliveryDate = Date.MinValue Then errors.Add(String.Format("The delivery date is required"))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
