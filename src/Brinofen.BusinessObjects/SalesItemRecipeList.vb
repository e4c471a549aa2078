Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemRecipe


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesItemRecipeList
        Inherits List(Of SalesItemRecipe)

        Public Sub New()
        End Sub

    End Class

End Namespace
