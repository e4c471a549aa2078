Namespace Global.Brinofen.BusinessObjects.Sales

    Public Class WeeklyFood


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class WeeklyFoodList
        Inherits List(Of WeeklyFood)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyFood(row))
            Next
        End Sub

    End Class

End Namespace
