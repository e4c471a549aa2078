Namespace Global.Brinofen.BusinessObjects

    Public Class OrderCategoryList
        Inherits List(Of OrderCategory)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New OrderCategory(reader))
            End While
        End Sub

    End Class

End Namespace
