Namespace Global.Brinofen.BusinessObjects
    Public Interface IIngredients
        ''' <summary>
        ''' IngredientsListFactory uses this value to choose which class it builds from each reader
        ''' row.
        ''' </summary>
        Enum IngredientsType
            BOM
            SalesItemCombos
            SalesItemRecipeIngredient
        End Enum

        ReadOnly Property ServiceTypeId As Integer
        ReadOnly Property ZoneId As Integer
    End Interface
End Namespace
