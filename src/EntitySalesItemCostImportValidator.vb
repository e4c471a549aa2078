' Accepts every record: Validate returns True for any target without examining it.
Imports Brinofen.BusinessObjects

Public Class EntitySalesItemCostImportValidator
    Inherits ValidatorBase

    Public Overrides Function Validate(target As Brinofen.BusinessObjects.IValidatable) As Boolean

        Return True
    End Function
End Class
