Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData.RalbeRio

    Public Class JJMdxData

        Public Shared Function GeTrendSheetByStoreReportData(
            ByVal entityFilter As String,
            ByVal fiscalYear As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("GeTrendSheetByStoreReportData", {New SqlParameter("@entityFilter", entityFilter), New SqlParameter("@fiscalYear", fiscalYear)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
