Namespace Global.Brinofen.BusinessObjects
    Public Interface IValidatable
    End Interface
End Namespace
