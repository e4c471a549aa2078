Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklyDashboardSales


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class WeeklyDashboardSalesList
        Inherits List(Of WeeklyDashboardSales)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyDashboardSales(row))
            Next
        End Sub

    End Class

End Namespace
