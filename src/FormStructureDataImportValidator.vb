''' <summary>
''' Accepts every import target: Validate returns True without inspecting it.
''' </summary>
Public Class FormStructureDataImportValidator
    Inherits Brinofen.BusinessObjects.ValidatorBase

    Public Overrides Function Validate(target As Brinofen.BusinessObjects.IValidatable) As Boolean
        Return True
    End Function

End Class
