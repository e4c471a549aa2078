Imports Brinofen.BusinessObjects

''' <summary>An order line needs a known store and vendor, the vendor item set up at the store, a positive quantity and a delivery date.</summary>
Public Class PurchaseOrderImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Collects every failed check, adds each one to ValidationErrors with the record number, and
    ''' passes the record only when none failed.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As PurchaseOrderImport = DirectCast(target, PurchaseOrderImport)
        Dim errors As New List(Of String)
        If record.EntityID <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        If record.VendorID <= 0 Then errors.Add(String.Format("Vendor '{0}' does not exist", record.VendorCode))
        ' Checked only when both the store and the vendor resolved; otherwise the vendor item
        ' lookup never had the IDs it needs, and a further error would only repeat the earlier
        ' ones.
        If record.EntityID > 0 AndAlso record.VendorID > 0 AndAlso record.VendorEntityItemID <= 0 Then errors.Add(String.Format("Vendor item '{0}' is not set up at store {1}", record.VendorItemCode, record.StoreNumber))
        ' Zero is rejected along with negative numbers, so a quantity of 0 fails here even though
        ' it would add nothing.
        If record.Quantity <= 0 Then errors.Add(String.Format("The quantity {0} must be greater than zero", record.Quantity))
        ' Date.MinValue is the default Date value, so a record whose DeliveryDate was never filled
        ' is treated as having no date.
        If record.DeliveryDate = Date.MinValue Then errors.Add(String.Format("The delivery date is required"))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
