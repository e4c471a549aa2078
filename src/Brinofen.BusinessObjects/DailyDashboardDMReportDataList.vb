' Holds dashboard report data built one entry per DataTable row.
Namespace Global.Brinofen.BusinessObjects

    Public Class DailyDashboardDMReportDataList
        Inherits List(Of DailyDashboardDMReportData)


        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            ' Keeps the table's row order; an empty table gives an empty list.
            For Each row As DataRow In table.Rows
                Add(New DailyDashboardDMReportData(row))
            Next
        End Sub

    End Class

End Namespace
