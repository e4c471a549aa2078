Imports MMS.Utilities

Namespace Global.Brinofen.BusinessObjects

    Public Class WeeklyDashboardSales

        Public Property WeekEndingDate As DateTime
        Public Property StoreName As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal row As DataRow, Optional ByVal includeLinkedObjectData As Boolean = False)
            WeekEndingDate = MxDataUtility.TryGetValueFromRow(Of DateTime)(row, "WeekEndingDate", Nothing)
            StoreName = MxDataUtility.TryGetValueFromRow(Of String)(row, "StoreName", Nothing)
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
