' Accepts every transaction budget import: Validate returns True without examining the target.
Imports Brinofen.BusinessObjects

Public Class TransactionBudgetImportValidator
	Inherits Brinofen.BusinessObjects.ValidatorBase

	Overrides Function Validate(ByVal target As Brinofen.BusinessObjects.IValidatable) As Boolean
		Return True
	End Function

End Class
