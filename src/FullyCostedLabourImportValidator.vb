Imports Brinofen.Core
Imports Brinofen.BusinessObjects

Public Class FullyCostedLabourImportValidator
    Inherits ValidatorBase

#Region "Validate"
    'Return True if Valid, False if not valid (stops processing)
    Public Overrides Function Validate(target As IValidatable) As Boolean
        ' Every record passes, and no field is checked before import.
        Return True
    End Function

#End Region

End Class
