Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData.Sales

    Public Class WidgetData

        Public Shared Function LastYearSalesItemProductMixByDateRange(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("LastYearSalesItemProductMixByDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
