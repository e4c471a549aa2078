Namespace Global.Brinofen.BusinessObjects

    ''' <summary>A store's week on the district manager's dashboard: the same row as a head office sales report line.</summary>
    Public Class WeeklyDashboardDMReportData
        Inherits Sales.SalesReportLine

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            MyBase.New(row)
        End Sub

    End Class

    Public Class WeeklyDashboardDMReportDataList
        Inherits List(Of WeeklyDashboardDMReportData)

        Public Sub New()
        End Sub

        Public Sub New(ByVal table As DataTable)
            For Each row As DataRow In table.Rows
                Add(New WeeklyDashboardDMReportData(row))
            Next
        End Sub

    End Class

End Namespace
