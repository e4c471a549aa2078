Namespace Global.Brinofen.BusinessObjects

    Public Class SalesItemRecipe


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class SalesItemRecipeList
        Inherits List(Of SalesItemRecipe)

        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader, Optional ByVal includeLinkedObjectData As Boolean = False)
            While reader.Read()
                Add(New SalesItemRecipe(reader, includeLinkedObjectData))
            End While
        End Sub

    End Class

End Namespace
