' Accepts every entity characteristic import record: Validate always returns True without
' inspecting it.
Imports Brinofen.BusinessObjects


Public Class EntityCharacteristicImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Return True
    End Function

End Class
