Imports Brinofen.BusinessObjects

''' <summary>A rule needs a known vendor and vendor item code, one known store or zone, and a start date no later than the end date.</summary>
Public Class VendorItemRulesImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Runs every check rather than stopping at the first, so one bad record reports all its
    ''' problems at once. It returns True only when no check failed.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As VendorItemRulesImport = DirectCast(target, VendorItemRulesImport)
        Dim errors As New List(Of String)
        ' A VendorID of zero or less means the vendor code lookup found no vendor, so the message
        ' quotes the code as it was imported.
        If record.VendorID <= 0 Then errors.Add(String.Format("Vendor '{0}' does not exist", record.VendorCode))
        If String.IsNullOrEmpty(record.VendorItemCode) Then errors.Add(String.Format("The vendor item code is required"))
        ' The two sides are equal when both are blank or both are filled, and either case is
        ' rejected, so exactly one of store number or zone must be given.
        If String.IsNullOrEmpty(record.StoreNumber) = String.IsNullOrEmpty(record.Zone) Then errors.Add(String.Format("Give either a store number or a zone"))
        If Not String.IsNullOrEmpty(record.StoreNumber) AndAlso record.EntityID <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        If Not String.IsNullOrEmpty(record.Zone) AndAlso record.ZoneID <= 0 Then errors.Add(String.Format("Zone '{0}' does not exist", record.Zone))
        ' An end date of Date.MinValue means the rule has no end, so the range check is skipped.
        ' For example, start 1 March and end 28 February fails.
        If record.EndDate <> Date.MinValue AndAlso record.EndDate < record.StartDate Then errors.Add(String.Format("The end date ({0}) is before the start date ({1})", record.EndDate, record.StartDate))
        For Each text As String In errors
            ' Each message carries the record number, giving for example "Import Record #7: The
            ' vendor item code is required".
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
