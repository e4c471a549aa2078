' Accepts every target without inspecting it, because Validate returns True unconditionally.
Imports Brinofen.BusinessObjects


Public Class InventoryItemCharacteristicImportValidator : Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Return True
    End Function
End Class
