' Accepts every time punch record: Validate always returns True.
Imports Brinofen.BusinessObjects

Public Class TimePunchImportValidator
    Inherits ValidatorBase
    Public Overrides Function Validate(ByVal target As BusinessObjects.IValidatable) As Boolean
        Return True
    End Function
End Class
