Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Cheque commands tied to a cash deposit, each keyed by a Long id. The delete and update
    ''' return the ExecuteNonQuery Integer, the two reader methods return an IDataReader, and the
    ''' list, total and insert calls return a DataSet. Six of the eight methods forward an optional
    ''' timeout to DataUtility; GetByID_Reader and the list reader pass none.
    ''' </summary>
    Public Class TransactionChequeData

        Public Shared Function qryRENVATECTransactionCheque_Delete(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Deletes by @id alone and forwards timeout as the last ExecuteNonQuery argument.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCheque_Delete", {New SqlParameter("@id", id)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionCheque_GetByID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller should dispose the returned IDataReader. Unlike Delete, this method
            ' forwards no timeout.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionCheque_GetByID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionCheque_GetTotalByTransactionCashDepositID(
            ByVal transactionCashDepositID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Even a total comes back as a DataSet, so the caller reads the figure from the
            ' returned table. The key is sent as @transactionCashDepositID.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCheque_GetTotalByTransactionCashDepositID", {New SqlParameter("@transactionCashDepositID", transactionCashDepositID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionCheque_Insert(
            ByVal transactionCashDeposit As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Sends only the deposit id, named @transactionCashDeposit without the ID suffix that
            ' the list and total commands use. Whatever the command selects after inserting comes
            ' back in the DataSet.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCheque_Insert", {New SqlParameter("@transactionCashDeposit", transactionCashDeposit)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionCheque_InsertWithValues(
            ByVal transactionCashDeposit As Long,
            ByVal bank As String,
            ByVal chequeNumber As Long,
            ByVal totalAmount As Double,
            ByVal comments As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' chequeNumber is a Long and totalAmount a Double, so they go as BigInt and Float.
            ' Update below takes them as String and Decimal, sending NVarChar and Decimal, so each
            ' mapping must be kept in step separately.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCheque_InsertWithValues", {
                New SqlParameter("@transactionCashDeposit", transactionCashDeposit),
                New SqlParameter("@bank", bank),
                New SqlParameter("@chequeNumber", chequeNumber),
                New SqlParameter("@totalAmount", totalAmount),
                New SqlParameter("@comments", comments)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionCheque_ListByTransactionCashDepositID(
            ByVal transactionCashDepositID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Returns the list as a DataSet; the reader method below calls the same command.
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionCheque_ListByTransactionCashDepositID", {New SqlParameter("@transactionCashDepositID", transactionCashDepositID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionCheque_ListByTransactionCashDepositID_Reader(
            ByVal transactionCashDeposit As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Runs the same command as the DataSet list. Its argument is named
            ' transactionCashDeposit but is sent as @transactionCashDepositID.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionCheque_ListByTransactionCashDepositID", {New SqlParameter("@transactionCashDepositID", transactionCashDeposit)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionCheque_Update(
            ByVal transactionChequeID As Long,
            ByVal bank As String,
            ByVal chequeNumber As String,
            ByVal totalAmount As Decimal,
            ByVal comments As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Names the cheque by @transactionChequeID rather than the @id used by Delete and
            ' GetByID. A Nothing bank, chequeNumber or comments leaves that parameter's Value
            ' null, which SqlClient does not send as SQL NULL.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCheque_Update", {
                New SqlParameter("@transactionChequeID", transactionChequeID),
                New SqlParameter("@bank", bank),
                New SqlParameter("@chequeNumber", chequeNumber),
                New SqlParameter("@totalAmount", totalAmount),
                New SqlParameter("@comments", comments)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
