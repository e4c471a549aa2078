Imports Brinofen.BusinessObjects

Public Class InventoryItemSubGroupImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' A record needs a parent group code that names a stored group, because the provider
    ''' files the sub-group under that group's id.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Dim record As InventoryItemSubGroupImport = DirectCast(target, InventoryItemSubGroupImport)
        If record.ItemGroupID.HasValue Then Return True
        record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Item Group '{1}' not found", record.RecordNumber, record.ItemGroupCode)))
        Return False
    End Function

End Class
