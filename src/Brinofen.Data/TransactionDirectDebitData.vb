Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class TransactionDirectDebitData

        Public Shared Function qryMMSACHDirectDebit_BatchRecord(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The three file-record queries have the same shape: one total ID in, a DataSet out,
            ' with the timeout passed after the transaction. They differ only in which procedure
            ' runs.
            Return DataUtility.ExecuteDataSet("qryMMSACHDirectDebit_BatchRecord", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSACHDirectDebit_FileHeaderRecord(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Same input as the batch record query. Header rows come back in their own DataSet, so
            ' assembling all three record types takes three calls.
            Return DataUtility.ExecuteDataSet("qryMMSACHDirectDebit_FileHeaderRecord", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSACHDirectDebit_PPDRecords(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Because header, batch and PPD rows come from separate calls, a change to the details
            ' between calls shows up only in the calls made after it.
            Return DataUtility.ExecuteDataSet("qryMMSACHDirectDebit_PPDRecords", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitDetail_Insert_FromDetails(
            ByVal transactionDirectDebitTotalID As Long,
            ByVal feeID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends a total ID and a fee ID, both as bigint, in one call. Unlike the total-level
            ' writes, it takes no timeout argument.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionDirectDebitDetail_Insert_FromDetails", {
                New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID),
                New SqlParameter("@feeID", feeID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' This procedure's parameter is named @id even though it takes the total ID, while the
            ' _WithFeeType variant sends @transactionDirectDebitTotalID. Each name must match the
            ' procedure's own parameter exactly, or SqlClient's call fails.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID", {New SqlParameter("@id", id)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID_WithFeeType(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Same key as the plain detail list, but sent under its full parameter name.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitDetail_ListByTransactionDirectDebitTotalID_WithFeeType", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitDetail_ListForFileOutput(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Keyed by the total ID. Unlike the three file-record queries, it takes no timeout.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitDetail_ListForFileOutput", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitDetail_Update(
            ByVal id As Long,
            ByVal approved As Integer,
            ByVal void As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' approved and void are Integers sent as int, for example 1 and 0. Their values are
            ' not checked here, so any integer reaches the procedure.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionDirectDebitDetail_Update", {
                New SqlParameter("@id", id),
                New SqlParameter("@approved", approved),
                New SqlParameter("@void", void)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitDetail_UpdateAll(
            ByVal id As Long,
            ByVal approved As Integer,
            ByVal void As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Same three parameters as Update but a different procedure; which rows the @id value
            ' selects is decided inside the procedure.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionDirectDebitDetail_UpdateAll", {
                New SqlParameter("@id", id),
                New SqlParameter("@approved", approved),
                New SqlParameter("@void", void)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_Delete(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends the key as @id, whereas DeleteBatchOnly sends it as
            ' @transactionDirectDebitTotalID. The two run different procedures, so callers choose
            ' by what each removes, not by its arguments.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionDirectDebitTotal_Delete", {New SqlParameter("@id", id)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_DeleteBatchOnly(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionDirectDebitTotal_DeleteBatchOnly", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_GetAccountsLink(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' GetAccountsLink, GetByID and GetDirectDebitSystem each send only the total ID; they
            ' differ only in the procedure they run.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitTotal_GetAccountsLink", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_GetByID(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Buffers all rows into a DataSet and accepts a connection and timeout.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitTotal_GetByID", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_GetByID_Reader(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs the same procedure with the same parameter as GetByID, but streams rows through
            ' a reader and takes no timeout. The caller must dispose the reader.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionDirectDebitTotal_GetByID", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_GetDirectDebitSystem(
            ByVal transactionDirectDebitTotalID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitTotal_GetDirectDebitSystem", {New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_GetOpenBatches_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' No filter is sent, because New SqlParameter() {} is an empty array. The rows
            ' returned therefore depend only on database state at call time.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionDirectDebitTotal_GetOpenBatches", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_Insert(
            ByVal accountsLinkID As Long,
            ByVal directDebitDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' directDebitDate goes as datetime. The procedure's result comes back as a DataSet
            ' rather than an Integer, so any values it selects after inserting can be read from
            ' it.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitTotal_Insert", {
                New SqlParameter("@accountsLinkID", accountsLinkID),
                New SqlParameter("@directDebitDate", directDebitDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_List(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Takes no parameters, like ListToInsert and ListAll. This one returns a DataSet and
            ' accepts a timeout, while ListAll returns a reader that the caller must dispose.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitTotal_List", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_ListAll_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionDirectDebitTotal_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_ListToInsert(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' With no inputs, each call lists whatever the procedure selects at that moment, so
            ' two calls can return different rows.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionDirectDebitTotal_ListToInsert", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_Processed_New(
            ByVal transactionDirectDebitTotalID As Long,
            ByVal fileName As String,
            ByVal approved As Long,
            ByVal processed As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' approved and processed are Longs here and go as bigint, whereas the detail Update
            ' sends approved as int. A Nothing fileName is sent as not supplied rather than as
            ' NULL.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionDirectDebitTotal_Processed_New", {
                New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID),
                New SqlParameter("@fileName", fileName),
                New SqlParameter("@approved", approved),
                New SqlParameter("@processed", processed)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionDirectDebitTotal_Rename(
            ByVal transactionDirectDebitTotalID As Long,
            ByVal title As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' title is the only value changed besides the key. As with the other String
            ' parameters, a Nothing title counts as not supplied.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionDirectDebitTotal_Rename", {
                New SqlParameter("@transactionDirectDebitTotalID", transactionDirectDebitTotalID),
                New SqlParameter("@title", title)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
