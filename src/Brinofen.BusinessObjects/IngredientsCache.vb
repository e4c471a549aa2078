Namespace Global.Brinofen.BusinessObjects

    ''' <summary>
    ''' The cached ingredients of one recipe, combo or bill of materials. DefaultOnly says that every
    ''' ingredient is for all service types and zones, so the list needs no filtering.
    ''' </summary>
    Public Class IngredientsCache

        Public Property DefaultOnly As Boolean
        Public Property IngredientsList As IEnumerable(Of IIngredients)
        Public Property IngredientsCacheType As IIngredients.IngredientsType

        Public Sub New(ByVal defaultOnly As Boolean, ByVal ingredientsList As IEnumerable(Of IIngredients), ByVal ingredientsCacheType As IIngredients.IngredientsType)
            Me.DefaultOnly = defaultOnly
            Me.IngredientsList = ingredientsList
            Me.IngredientsCacheType = ingredientsCacheType
        End Sub

    End Class

End Namespace
