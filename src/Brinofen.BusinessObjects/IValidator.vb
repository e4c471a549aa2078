Namespace Global.Brinofen.BusinessObjects
    Public Interface IValidator
    End Interface
End Namespace
