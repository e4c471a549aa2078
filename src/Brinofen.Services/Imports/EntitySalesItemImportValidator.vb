Imports Brinofen.BusinessObjects

''' <summary>The record needs a known sales item and a known store or zone.</summary>
Public Class EntitySalesItemImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As EntitySalesItemImport = DirectCast(target, EntitySalesItemImport)
        Dim errors As New List(Of String)
        ' A zero or negative ID is treated as meaning no match was found for the code.
        If record.SalesItemID <= 0 Then errors.Add(String.Format("Sales item '{0}' does not exist", record.ItemCode))
        ' Either target is enough, so EntityID 0 with ZoneID 4 passes. Only a record with neither
        ' fails.
        If record.EntityID <= 0 AndAlso record.ZoneID <= 0 Then errors.Add(String.Format("Neither store '{0}' nor zone '{1}' exists", record.StoreNumber, record.Zone))
        ' Every failed check is reported, not just the first, and each message is prefixed with
        ' the record number.
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
