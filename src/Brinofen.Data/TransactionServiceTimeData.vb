Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the qryRENVATECTransactionServiceTime stored procedures as shared functions with no
    ''' state of their own. Each function packs its arguments into SqlParameters and hands them,
    ''' with the procedure name and an optional SqlTransaction, to DataUtility. Insert returns the
    ''' procedure's rows as a DataSet. Update and delete return the ExecuteNonQuery result. The read
    ''' methods return open IDataReader objects that the caller must consume and dispose.
    ''' </summary>
    Public Class TransactionServiceTimeData

        ''' <summary>
        ''' Removes one row by its transactionServiceTimeID and returns the ExecuteNonQuery result.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionServiceTime_Delete(
            ByVal transactionServiceTimeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionServiceTime_Delete", {New SqlParameter("@transactionServiceTimeID", transactionServiceTimeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionServiceTime_GetByTransactionID_Reader(
            ByVal transactionSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The method name says TransactionID, but the value is sent as @transactionSummaryID,
            ' matching the parameter name.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionServiceTime_GetByTransactionID", {New SqlParameter("@transactionSummaryID", transactionSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' All entities go in one string, entityIdLst, so the list format is whatever the procedure
        ''' parses. This wrapper does not split or check it.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionServiceTime_GetDriveThruSOSForMultipleStores_DALSAVEX_Reader(
            ByVal entityIdLst As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionServiceTime_GetDriveThruSOSForMultipleStores_DALSAVEX", {
                New SqlParameter("@entityIdLst", entityIdLst),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionServiceTime_GetDriveThruSpeedOfService_DALSAVEX_Reader(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same entityId and date range as the non-drive-thru speed-of-service reader
            ' below. The two differ only in the procedure they name.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionServiceTime_GetDriveThruSpeedOfService_DALSAVEX", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionServiceTime_GetPosTransactionServiceTimesByEntityBusinessDate_Reader(
            ByVal entityID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes a single businessDay rather than a range, sent as a datetime parameter.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionServiceTime_GetPosTransactionServiceTimesByEntityBusinessDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionServiceTime_GetSpeedOfService_DALSAVEX_Reader(
            ByVal entityId As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionServiceTime_GetSpeedOfService_DALSAVEX", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' clerkID and deviceID are Object, so SqlParameter infers their SQL type from the runtime
        ''' value, and a caller can pass DBNull.Value to send NULL. The rows the procedure returns
        ''' are loaded into a DataSet table named tableName.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionServiceTime_Insert(
            ByVal entityID As Long,
            ByVal driverID As Long,
            ByVal driverName As String,
            ByVal serviceTime As DateTime,
            ByVal serviceEvent As String,
            ByVal value As Decimal,
            ByVal transactionSummaryID As Long,
            ByVal clerkID As Object,
            ByVal clerkName As String,
            ByVal deviceID As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionServiceTime_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@driverID", driverID),
                New SqlParameter("@driverName", driverName),
                New SqlParameter("@serviceTime", serviceTime),
                New SqlParameter("@serviceEvent", serviceEvent),
                New SqlParameter("@value", value),
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@deviceID", deviceID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionServiceTime_Update(
            ByVal transactionServiceTimeID As Long,
            ByVal value As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Changes only value for one row. value is a Decimal, so it is sent as a decimal
            ' parameter.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionServiceTime_Update", {
                New SqlParameter("@transactionServiceTimeID", transactionServiceTimeID),
                New SqlParameter("@value", value)}, Nothing, transaction)
        End Function
    End Class

End Namespace
