Namespace Global.Brinofen.BusinessObjects
    Public Interface ITranslatable
    End Interface
End Namespace
