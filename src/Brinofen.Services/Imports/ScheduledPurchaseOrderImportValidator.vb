Imports Brinofen.BusinessObjects

''' <summary>A scheduled order needs a known store and vendor, and delivery on or after the order date.</summary>
Public Class ScheduledPurchaseOrderImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' All three checks run before anything is reported, so one record lists every problem it has.
    ''' The result is True only when no check failed.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As ScheduledPurchaseOrderImport = DirectCast(target, ScheduledPurchaseOrderImport)
        Dim errors As New List(Of String)
        If record.EntityID <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        If record.VendorID <= 0 Then errors.Add(String.Format("Vendor '{0}' does not exist", record.VendorCode))
        ' This compares full DateTime values, time of day included. A same-day delivery at 09:00
        ' against an order at 10:00 fails here, even though the import's day offset would be 0.
        If record.DeliveryDate < record.OrderDate Then errors.Add(String.Format("The delivery date ({0}) is before the order date ({1})", record.DeliveryDate, record.OrderDate))
        For Each text As String In errors
            ' Each message is prefixed with the record number and added as an error event on the
            ' record.
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
