Imports Brinofen.BusinessObjects

''' <summary>A mapping needs a store with a POS, a POS item code and a known sales item.</summary>
Public Class POSItemMappingImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Every failed check is collected, not just the first. Each one becomes an error event
    ''' prefixed with the record number, and the record passes only when the list is empty.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As POSItemMappingImport = DirectCast(target, POSItemMappingImport)
        Dim errors As New List(Of String)
        If record.EntityID <= 0 Then errors.Add(String.Format("Store '{0}' does not exist", record.StoreNumber))
        ' The POS check runs only for a store that was found. A store with EntityID 0 therefore
        ' gives one "does not exist" error, not a second "has no POS" error.
        If record.EntityID > 0 AndAlso record.PollPOSID <= 0 Then errors.Add(String.Format("Store '{0}' has no POS", record.StoreNumber))
        If String.IsNullOrEmpty(record.PollCode) Then errors.Add(String.Format("The POS item code is required"))
        If record.SalesItemID <= 0 Then errors.Add(String.Format("Sales item '{0}' does not exist", record.ItemCode))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
