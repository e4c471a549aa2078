Namespace Global.Brinofen.BusinessObjects

    Public Class FoodOpportunityList
        Inherits List(Of FoodOpportunity)


        Public Sub New()
        End Sub

        Public Sub New(ByVal reader As IDataReader)
            While reader.Read()
                Add(New FoodOpportunity(reader))
            End While
        End Sub

    End Class

End Namespace
