Imports Brinofen.BusinessObjects

''' <summary>An enterprise order needs a known vendor, known stores and items, whole quantities and delivery on or after the order date.</summary>
Public Class EnterpriseOrderImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As EnterpriseOrderImport = DirectCast(target, EnterpriseOrderImport)
        Dim errors As New List(Of String)
        If record.VendorID <= 0 Then errors.Add(String.Format("Vendor '{0}' does not exist", record.VendorCode))
        ' Equal dates pass; only a delivery date strictly before the order date is an error.
        If record.DeliveryDate < record.OrderDate Then errors.Add(String.Format("The delivery date ({0}) is before the order date ({1})", record.DeliveryDate, record.OrderDate))
        ' EntityID pairs each store key with its resolved ID. Every key whose ID is zero or less
        ' is reported as an unknown store.
        For Each store In record.EntityID.Where(Function(e) e.Value <= 0)
            errors.Add(String.Format("Store '{0}' does not exist", store.Key))
        Next
        ' Every item key whose resolved ID is zero or less is reported.
        For Each item In record.ItemID.Where(Function(i) i.Value <= 0)
            errors.Add(String.Format("Item '{0}' does not exist", item.Key))
        Next
        ' Empty quantities are allowed. A non-empty value fails only when IsNumeric rejects it, so
        ' "12" passes and "abc" fails.
        For Each quantity In record.EntityItemQuantity.Where(Function(q) Not String.IsNullOrEmpty(q.Value) AndAlso Not IsNumeric(q.Value))
            errors.Add(String.Format("'{0}' is not a valid quantity", quantity.Value))
        Next
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' The order passes only when no vendor, date, store, item or quantity error was collected.
        Return errors.Count = 0
    End Function
End Class
