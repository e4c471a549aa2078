Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the exception queries: DataSet and reader reads, one ExecuteNonQuery insert per
    ''' exception kind, and a DataSetUpdate save path for edits to a loaded exception. Every method
    ''' takes an optional transaction and forwards it unchanged.
    ''' </summary>
    Public Class ExceptionData

        ''' <summary>
        ''' Fills a DataSet with the exception for exceptionID. The result table is named by
        ''' tableName, which defaults to "table0". The optional connection and transaction are
        ''' handed to DataUtility.ExecuteDataSet as given.
        ''' </summary>
        Public Shared Function qryMMSException_GetByExceptionID(
            ByVal exceptionID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSException_GetByExceptionID", {New SqlParameter("@exceptionID", exceptionID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes no query parameters, so an empty SqlParameter array is passed rather than Nothing.
        ''' The table naming works as in qryMMSException_GetByExceptionID.
        ''' </summary>
        Public Shared Function qryMMSException_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSException_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same shape as qryMMSException_ListAll; only the query name differs.
        ''' </summary>
        Public Shared Function qryMMSException_ListForReportGeneration(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSException_ListForReportGeneration", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Unlike the DataSet methods above, this returns an open reader and takes no connection
        ''' argument. The caller must dispose the reader.
        ''' </summary>
        Public Shared Function qryMMSException_ListInUse_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSException_ListInUse", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Records one closing/opening exception for a register poll. SqlParameter infers SQL types
        ''' from the .NET values: Long binds as bigint, Integer as int, DateTime as datetime and
        ''' Double as float.
        ''' </summary>
        Public Shared Function qryMMSExceptionClosingOpening_Insert(
            ByVal entityID As Long,
            ByVal registerNumber As Integer,
            ByVal polledDate As DateTime,
            ByVal polledAmount As Double,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExceptionClosingOpening_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@polledDate", polledDate),
                New SqlParameter("@polledAmount", polledAmount),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExceptionClosingOpening_Update(
            ByVal entityID As Long,
            ByVal registerNumber As Integer,
            ByVal polledDateClosing As DateTime,
            ByVal polledDateOpening As DateTime,
            ByVal pollAmount As Double,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExceptionClosingOpening_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@polledDateClosing", polledDateClosing),
                New SqlParameter("@polledDateOpening", polledDateOpening),
                New SqlParameter("@pollAmount", pollAmount),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The DeletionAfter, DeletionBefore, Refund and TrainingMode inserts take the same eleven
        ''' arguments in the same order and differ only in the query they run. A field added to one
        ''' of them is not added to the others.
        ''' </summary>
        Public Shared Function qryMMSExceptionDeletionAfter_Insert(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal registerNumber As Integer,
            ByVal polledDate As DateTime,
            ByVal polledAmount As Double,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal polledCount As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExceptionDeletionAfter_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@polledDate", polledDate),
                New SqlParameter("@polledAmount", polledAmount),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@polledCount", polledCount)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same argument list as qryMMSExceptionDeletionAfter_Insert. polledCount is a Double, so a
        ''' fractional count such as 2.5 reaches the query as float rather than being truncated.
        ''' </summary>
        Public Shared Function qryMMSExceptionDeletionBefore_Insert(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal registerNumber As Integer,
            ByVal polledDate As DateTime,
            ByVal polledAmount As Double,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal polledCount As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExceptionDeletionBefore_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@polledDate", polledDate),
                New SqlParameter("@polledAmount", polledAmount),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@polledCount", polledCount)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same eleven arguments again. fiscalYear is passed as a String, so it binds as nvarchar,
        ''' and any format rules for it are left to the query.
        ''' </summary>
        Public Shared Function qryMMSExceptionRefund_Insert(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal registerNumber As Integer,
            ByVal polledDate As DateTime,
            ByVal polledAmount As Double,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal polledCount As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExceptionRefund_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@polledDate", polledDate),
                New SqlParameter("@polledAmount", polledAmount),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@polledCount", polledCount)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same shape as the other period inserts. startDate, endDate and periodNo are forwarded
        ''' unchecked; this method enforces no ordering between the two dates.
        ''' </summary>
        Public Shared Function qryMMSExceptionTrainingMode_Insert(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal registerNumber As Integer,
            ByVal polledDate As DateTime,
            ByVal polledAmount As Double,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal polledCount As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExceptionTrainingMode_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@polledDate", polledDate),
                New SqlParameter("@polledAmount", polledAmount),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@polledCount", polledCount)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSExceptionUndefinedSalesItem_Insert(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal polledDate As DateTime,
            ByVal polledAmount As Double,
            ByVal pollCount As Double,
            ByVal pollItem As String,
            ByVal pollItemID As Long,
            ByVal registerNumber As Long,
            ByVal pOSTransactionID As Long,
            ByVal transactionSalesItemID As Long,
            ByVal priceLevel As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSExceptionUndefinedSalesItem_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@polledDate", polledDate),
                New SqlParameter("@polledAmount", polledAmount),
                New SqlParameter("@pollCount", pollCount),
                New SqlParameter("@pollItem", pollItem),
                New SqlParameter("@pollItemID", pollItemID),
                New SqlParameter("@registerNumber", registerNumber),
                New SqlParameter("@pOSTransactionID", pOSTransactionID),
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                New SqlParameter("@priceLevel", priceLevel)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes edits made to a DataSet back through DataSetUpdate.SaveChanges, keyed by
        ''' exceptionID. tableName defaults to "table0", the same default as
        ''' qryMMSException_GetByExceptionID, so a set loaded and saved with defaults refers to the
        ''' same table. A custom table name must be given to both calls.
        ''' </summary>
        Public Shared Function Update_qryMMSException_GetByExceptionID(ByVal exceptionID As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataSetUpdate.SaveChanges("Update_qryMMSException_GetByExceptionID", {New SqlParameter("@exceptionID", exceptionID)}, dataSet, tableName, transaction)
        End Function
    End Class

End Namespace
