' Accepts every sales item group record: Validate checks nothing and always returns True.
Imports Brinofen.BusinessObjects

Public Class SalesItemGroupImportValidator
    Inherits ValidatorBase

#Region " Methods "

    Public Overrides Function Validate(ByVal target As IValidatable) As Boolean

        Dim isValid As Boolean = True
        '=== No Checking ===

        Return isValid

    End Function

#End Region

End Class
