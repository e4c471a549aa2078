Imports Brinofen.BusinessObjects

''' <summary>A store needs a number, a name, a known type and, when named, a known owner and zone.</summary>
Public Class EntityImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As EntityImport = DirectCast(target, EntityImport)
        Dim errors As New List(Of String)
        If String.IsNullOrEmpty(record.StoreNumber) Then errors.Add(String.Format("The store number is required"))
        If String.IsNullOrEmpty(record.Entity) Then errors.Add(String.Format("The store name is required"))
        ' PopulateRecordInternals leaves -1 when the type name did not parse, so any negative ID
        ' means an unknown type.
        If record.EntityTypeID < 0 Then errors.Add(String.Format("Entity type '{0}' does not exist", record.EntityType))
        ' An owner is checked only when its store number is given. A blank owner is allowed.
        If Not String.IsNullOrEmpty(record.OwnerStoreNumber) AndAlso record.OwnerEntityID <= 0 Then errors.Add(String.Format("Owner store '{0}' does not exist", record.OwnerStoreNumber))
        ' A blank zone is allowed. A named zone must have resolved to a positive ID.
        If Not String.IsNullOrEmpty(record.Zone) AndAlso record.ZoneID <= 0 Then errors.Add(String.Format("Zone '{0}' does not exist", record.Zone))
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        ' Every error has already been added to ValidationErrors with the record number prefix.
        ' The store passes only when none was found.
        Return errors.Count = 0
    End Function
End Class
