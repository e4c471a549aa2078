Imports Brinofen.BusinessObjects

Public Class SalesItemCategoryImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' A record needs a department code that names a stored department, because a new
    ''' category is filed under that department's id.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Dim record As SalesItemCategoryImport = DirectCast(target, SalesItemCategoryImport)
        If record.SalesItemDeptID.HasValue Then Return True
        record.ValidationErrors.Add(New MxEvent(MxEvent.EventType.Error, String.Format("Import Record #{0}: Sales Item Department '{1}' not found", record.RecordNumber, record.SalesItemDeptCode)))
        Return False
    End Function

End Class
