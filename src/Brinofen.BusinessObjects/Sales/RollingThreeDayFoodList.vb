Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class RollingThreeDayFoodList
        Inherits List(Of RollingThreeDayFood)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one RollingThreeDayFood per row, in table order; a table with no rows gives an
        ''' empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New RollingThreeDayFood(row))
            Next
        End Sub

    End Class

End Namespace
