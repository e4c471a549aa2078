Namespace Global.Brinofen.BusinessObjects

    Public Class FoodOpportunityList
        Inherits List(Of FoodOpportunity)


        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            ' Builds one FoodOpportunity per row in table order; an empty table gives an empty
            ' list, and a Nothing table throws.
            For Each row As DataRow In table.Rows
                Add(New FoodOpportunity(row))
            Next
        End Sub

    End Class

End Namespace
