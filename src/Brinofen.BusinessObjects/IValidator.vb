Imports System.Collections.ObjectModel

Namespace Global.Brinofen.BusinessObjects
    Public Interface IValidator
        ReadOnly Property ValidationDirective As KeyedCollection(Of String, ValidationDirective)
        Function Validate(target As IValidatable) As Boolean
    End Interface
End Namespace
