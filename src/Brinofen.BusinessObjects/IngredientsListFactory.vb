Namespace Global.Brinofen.BusinessObjects

    ''' <summary>Reads the ingredient rows of a bill of materials, combo or recipe as the business object of that kind.</summary>
    Public NotInheritable Class IngredientsListFactory

        ''' <summary>
        ''' The constructor is private, so the class is used only through its shared method.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Reads every row, so the reader ends exhausted; each row becomes an ItemBOM,
        ''' SalesItemCombo or SalesItemRecipe, chosen by type.
        ''' </summary>
        Public Shared Function CreateIngredientsList(ByVal reader As IDataReader, ByVal type As IIngredients.IngredientsType) As IEnumerable(Of IIngredients)
            Dim result As New List(Of IIngredients)
            While reader.Read()
                ' A type that matches none of the three cases adds nothing, yet every row is still
                ' read, which gives an empty list.
                Select Case type
                    Case IIngredients.IngredientsType.BOM
                        result.Add(New ItemBOM(reader))
                    Case IIngredients.IngredientsType.SalesItemCombos
                        result.Add(New SalesItemCombo(reader))
                    Case IIngredients.IngredientsType.SalesItemRecipeIngredient
                        result.Add(New SalesItemRecipe(reader))
                End Select
            End While
            ' Always a new List, so callers get an empty sequence rather than Nothing when there
            ' are no rows.
            Return result
        End Function

    End Class

End Namespace
