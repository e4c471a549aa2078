Namespace Global.Brinofen.BusinessObjects

    Public Class ItemSalesCategoryList
        Inherits List(Of ItemSalesCategory)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New ItemSalesCategory(reader))
            End While
        End Sub

    End Class

End Namespace
