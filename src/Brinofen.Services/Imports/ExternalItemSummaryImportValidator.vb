Imports Brinofen.BusinessObjects

''' <summary>An item summary needs a known store, a mapped item and a business day that reads as a date.</summary>
Public Class ExternalItemSummaryImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As ExternalItemSummaryImport = DirectCast(target, ExternalItemSummaryImport)
        Dim errors As New List(Of String)
        If record.EntityID <= 0 Then errors.Add(String.Format("The store does not exist"))
        If record.ItemID <= 0 Then errors.Add(String.Format("Item {0} is not mapped", record.ExternalLinkID))
        If Not IsDate(record.BusinessDay) Then errors.Add(String.Format("'{0}' is not a valid business day", record.BusinessDay))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
