Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData

    Public Class TestReportData

        Public Shared Function TestReport(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("TestReport", New SqlParameter() {}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
