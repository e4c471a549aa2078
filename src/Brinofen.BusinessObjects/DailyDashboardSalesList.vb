Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardSalesList
        Inherits List(Of DailyDashboardSales)


        Public Sub New()
        End Sub

        ''' <summary>
        ''' Adds one DailyDashboardSales per row, in table order; a table with no rows yields an
        ''' empty list.
        ''' </summary>
        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New DailyDashboardSales(row))
            Next
        End Sub

    End Class

End Namespace
