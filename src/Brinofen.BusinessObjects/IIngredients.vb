Namespace Global.Brinofen.BusinessObjects
    Public Interface IIngredients
    End Interface
End Namespace
