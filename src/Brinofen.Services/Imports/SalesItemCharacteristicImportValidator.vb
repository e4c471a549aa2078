Imports Brinofen.BusinessObjects

''' <summary>The sales item must exist, and each named characteristic must exist with the value given.</summary>
Public Class SalesItemCharacteristicImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Collects the missing sales item error together with any characteristic errors, and passes
    ''' the record only when there are none.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean
        Dim record As SalesItemCharacteristicImport = DirectCast(target, SalesItemCharacteristicImport)
        Dim errors As New List(Of String)
        If record.SalesItemID <= 0 Then errors.Add(String.Format("Sales item '{0}' does not exist", record.SalesItemCode))
        ' The returned IDs are ignored; the call is made only for the errors it appends to the
        ' list. It is the same conversion the provider performs on import.
        CharacteristicImportHelper.CharacteristicValueIDs(CharacteristicImportHelper.Pairs(record), errors)
        For Each text As String In errors
            record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: {1}", record.RecordNumber, text)))
        Next
        Return errors.Count = 0
    End Function
End Class
