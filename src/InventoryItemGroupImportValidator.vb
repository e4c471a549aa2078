' Accepts every inventory item group record without checks and always returns True.
Imports Brinofen.BusinessObjects

Public Class InventoryItemGroupImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Return True
    End Function

End Class
