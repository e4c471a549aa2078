Imports Brinofen.BusinessObjects

Public Class SalesItemCategoryImportValidator
    Inherits ValidatorBase

    ''' <summary>
    ''' Always returns True; sales item category records are not checked before import.
    ''' </summary>
    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Return True
    End Function

End Class
