Namespace Global.Brinofen.BusinessObjects

    Public Class DailyHalfHourSalesList
        Inherits List(Of DailyHalfHourSales)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Each row fills only HalfHour, Transactions, Sales and SalesNet; CalendarDay and the
        ''' cumulative fields stay at their defaults.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New DailyHalfHourSales(row))
            Next
        End Sub

    End Class

End Namespace
