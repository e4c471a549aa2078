' Accepts every sales item department record: Validate performs no checks and always returns True.
Imports Brinofen.BusinessObjects

Public Class SalesItemDepartmentImportValidator
    Inherits ValidatorBase

#Region " Methods "

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean

        Dim isValid As Boolean = True

        Return isValid

    End Function

#End Region

End Class
