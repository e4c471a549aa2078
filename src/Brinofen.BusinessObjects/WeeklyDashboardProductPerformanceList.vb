Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklyDashboardProductPerformance


        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
        End Sub

    End Class

    Public Class WeeklyDashboardProductPerformanceList
        Inherits List(Of WeeklyDashboardProductPerformance)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyDashboardProductPerformance(row))
            Next
        End Sub

    End Class

End Namespace
