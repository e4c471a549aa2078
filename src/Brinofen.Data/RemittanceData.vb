Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class RemittanceData

        Public Shared Function qryRENVATECRemittance_GetEntityFeeApplyControlInfoForDateRange(
            ByVal entityID As Long,
            ByVal feeID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRemittance_GetEntityFeeApplyControlInfoForDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@feeID", feeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECRemittance_GetEntityFeeDetailsForDateRange(
            ByVal entityID As Long,
            ByVal feeID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECRemittance_GetEntityFeeDetailsForDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@feeID", feeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECRemittance_GetEntityFeeDetailsForDateRange_Reader(
            ByVal entityID As Long,
            ByVal feeID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECRemittance_GetEntityFeeDetailsForDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@feeID", feeID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function
    End Class

End Namespace
