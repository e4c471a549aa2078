Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads and writes banking records for an entity. Cash deposits, checks and skims are read
    ''' either for a business-day range or between a trading-day open and close. A banking header is
    ''' inserted through InsertNewBanking_Scalar, which returns a Long. Banking transaction rows are
    ''' written against a bankingId, and the expected deposit total is updated separately. The two
    ''' IsBankingTransactionsCreated scalars report, for a cash deposit id or a control-info id plus
    ''' a receipt number, whether banking transactions exist, so a caller can check them before
    ''' inserting. Every method forwards an optional SqlTransaction. The _Reader methods return open
    ''' readers the caller must dispose, and two methods return filled DataSets instead.
    ''' </summary>
    Public Class CreateBankingRepository

        ''' <summary>
        ''' Returns the open reader for one banking id; the caller must dispose it.
        ''' </summary>
        Public Shared Function GetBankingById_Reader(ByVal bankingId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetBankingById", {New SqlParameter("@bankingId", bankingId)}, Nothing, transaction)
        End Function

        Public Shared Function GetChecksFromTransactionCashDeposit_Reader(
            ByVal entityId As Long,
            ByVal businessDayStart As Date,
            ByVal businessDayEnd As Date,
            ByVal receiptNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' This method and the next three send the same four parameters and differ only in the
            ' command they name, so keep their parameter lists in step.
            Return DataUtility.ExecuteReader("GetChecksFromTransactionCashDeposit", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDayStart", businessDayStart),
                New SqlParameter("@businessDayEnd", businessDayEnd),
                New SqlParameter("@receiptNo", receiptNo)}, Nothing, transaction)
        End Function

        Public Shared Function GetFirstBankingTypeForTheDay_Scalar(
            ByVal entityId As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng gives 0 when the scalar is Nothing and throws InvalidCastException on DBNull,
            ' so a caller cannot tell a banking type of 0 from a Nothing result.
            Return CLng(DataUtility.ExecuteScalar("GetFirstBankingTypeForTheDay", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction))
        End Function

        Public Shared Function GetFromTransactionCashDeposit_Reader(
            ByVal entityId As Long,
            ByVal businessDayStart As Date,
            ByVal businessDayEnd As Date,
            ByVal receiptNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' businessDayStart and businessDayEnd bound the range. Both are sent unchanged, with
            ' no check that the start comes before the end.
            Return DataUtility.ExecuteReader("GetFromTransactionCashDeposit", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDayStart", businessDayStart),
                New SqlParameter("@businessDayEnd", businessDayEnd),
                New SqlParameter("@receiptNo", receiptNo)}, Nothing, transaction)
        End Function

        Public Shared Function GetFromTransactionCashDepositIncludeSkims_Reader(
            ByVal entityId As Long,
            ByVal businessDayStart As Date,
            ByVal businessDayEnd As Date,
            ByVal receiptNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same four parameters as the plain cash-deposit read; only the command
            ' differs.
            Return DataUtility.ExecuteReader("GetFromTransactionCashDepositIncludeSkims", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDayStart", businessDayStart),
                New SqlParameter("@businessDayEnd", businessDayEnd),
                New SqlParameter("@receiptNo", receiptNo)}, Nothing, transaction)
        End Function

        Public Shared Function GetFromTransactionCashDepositPolling_Reader(
            ByVal entityId As Long,
            ByVal businessDayStart As Date,
            ByVal businessDayEnd As Date,
            ByVal receiptNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same inputs again, through the Polling command, and the reader is the
            ' caller's to close.
            Return DataUtility.ExecuteReader("GetFromTransactionCashDepositPolling", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDayStart", businessDayStart),
                New SqlParameter("@businessDayEnd", businessDayEnd),
                New SqlParameter("@receiptNo", receiptNo)}, Nothing, transaction)
        End Function

        Public Shared Function GetMinBankingCreateDate_Scalar(ByVal entityId As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Date
            ' CDate turns a Nothing scalar into Date.MinValue and throws on DBNull, so an entity
            ' for which the command returns Nothing comes back as that minimum date rather than as
            ' an error.
            Return CDate(DataUtility.ExecuteScalar("GetMinBankingCreateDate", {New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        Public Shared Function GetSkimsFromTransactionControlInfo_Reader(
            ByVal entityId As Long,
            ByVal tradingDayOpen As Date,
            ByVal tradingDayClose As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The read is bounded by the tradingDayOpen and tradingDayClose timestamps. The next
            ' method takes a single businessDay instead of that pair.
            Return DataUtility.ExecuteReader("GetSkimsFromTransactionControlInfo", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@tradingDayOpen", tradingDayOpen),
                New SqlParameter("@tradingDayClose", tradingDayClose)}, Nothing, transaction)
        End Function

        Public Shared Function GetSkimsFromTransactionControlInfoByBusinessDay_Reader(
            ByVal entityId As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetSkimsFromTransactionControlInfoByBusinessDay", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes one banking transaction against bankingId, which is a Long like the value
        ''' InsertNewBanking_Scalar returns. transactionControlInfoId and transactionCashDepositId
        ''' are both non-nullable Longs, so a value must be passed for each.
        ''' </summary>
        Public Shared Function InsertBankingTransaction(
            ByVal bankingId As Long,
            ByVal transactionDate As Date,
            ByVal periodNo As Integer,
            ByVal fiscalYear As String,
            ByVal receiptNo As String,
            ByVal clerkName As String,
            ByVal expectedDeposit As Double,
            ByVal amountConfirmed As Boolean,
            ByVal emailSent As Boolean,
            ByVal transactionControlInfoId As Long,
            ByVal transactionCashDepositId As Long,
            ByVal entityId As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' expectedDeposit is sent as a Double, and amountConfirmed and emailSent are sent as
            ' Booleans. All thirteen parameter names must match the names the command uses.
            Return DataUtility.ExecuteNonQuery("InsertBankingTransaction", {
                New SqlParameter("@bankingId", bankingId),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@receiptNo", receiptNo),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@expectedDeposit", expectedDeposit),
                New SqlParameter("@amountConfirmed", amountConfirmed),
                New SqlParameter("@emailSent", emailSent),
                New SqlParameter("@transactionControlInfoId", transactionControlInfoId),
                New SqlParameter("@transactionCashDepositId", transactionCashDepositId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        Public Shared Function InsertNewBanking_Scalar(
            ByVal entityId As Long,
            ByVal bankingDate As Date,
            ByVal periodNo As Integer,
            ByVal fiscalYear As String,
            ByVal bankingTypeId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' The scalar goes through CLng, so a Nothing result becomes 0 and a DBNull result
            ' throws. Check for 0 before using the value as a bankingId in
            ' InsertBankingTransaction.
            Return CLng(DataUtility.ExecuteScalar("InsertNewBanking", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@bankingDate", bankingDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@bankingTypeId", bankingTypeId)}, Nothing, transaction))
        End Function

        Public Shared Function IsBankingTransactionsCreatedForCashDeposit_Scalar(
            ByVal entityId As Long,
            ByVal transactionCashDepositId As Long,
            ByVal receiptNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt turns Nothing into 0 and throws on DBNull. Together with the control-info check
            ' below, this lets a caller test both sources of a receipt before calling
            ' InsertBankingTransaction.
            Return CInt(DataUtility.ExecuteScalar("IsBankingTransactionsCreatedForCashDeposit", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@transactionCashDepositId", transactionCashDepositId),
                New SqlParameter("@receiptNo", receiptNo)}, Nothing, transaction))
        End Function

        Public Shared Function IsBankingTransactionsCreatedForControlInfo_Scalar(
            ByVal entityId As Long,
            ByVal transactionControlInfoId As Long,
            ByVal receiptNo As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Has the same shape as the cash-deposit check above but is keyed by
            ' transactionControlInfoId instead.
            Return CInt(DataUtility.ExecuteScalar("IsBankingTransactionsCreatedForControlInfo", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@transactionControlInfoId", transactionControlInfoId),
                New SqlParameter("@receiptNo", receiptNo)}, Nothing, transaction))
        End Function

        Public Shared Function ListBankings_Reader(
            ByVal entityId As Long,
            ByVal businessDay As Date,
            ByVal bankingTypeId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Lists the bankings of one bankingTypeId for an entity's business day, and the open
            ' reader belongs to the caller.
            Return DataUtility.ExecuteReader("ListBankings", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@bankingTypeId", bankingTypeId)}, Nothing, transaction)
        End Function

        Public Shared Function ListBankingTransactions_Reader(
            ByVal entityId As Long,
            ByVal bankingId As Long,
            ByVal tradingDayOpen As Date,
            ByVal tradingDayClose As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The list is bounded by trading-day open and close timestamps, while the next method
            ' filters by a single businessDay instead.
            Return DataUtility.ExecuteReader("ListBankingTransactions", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@bankingId", bankingId),
                New SqlParameter("@tradingDayOpen", tradingDayOpen),
                New SqlParameter("@tradingDayClose", tradingDayClose)}, Nothing, transaction)
        End Function

        Public Shared Function ListBankingTransactionsByBusinessDay_Reader(
            ByVal entityID As Long,
            ByVal bankingID As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListBankingTransactionsByBusinessDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        Public Shared Function SelectBankingTransactionsByBusinessDay(
            ByVal entityId As Long,
            ByVal bankingId As Long,
            ByVal businessDayStart As Date,
            ByVal businessDayEnd As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Returns a filled DataSet rather than a reader, so there is no reader for the caller
            ' to close. It takes a start and an end business day, whereas
            ' ListBankingTransactionsByBusinessDay_Reader takes a single day.
            Return DataUtility.ExecuteDataSet("SelectBankingTransactionsByBusinessDay", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@bankingId", bankingId),
                New SqlParameter("@businessDayStart", businessDayStart),
                New SqlParameter("@businessDayEnd", businessDayEnd)}, "table0", Nothing, transaction)
        End Function

        Public Shared Function SeletBankingTransactions(
            ByVal entityId As Long,
            ByVal bankingId As Long,
            ByVal tradingDayOpen As Date,
            ByVal tradingDayClose As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Returns the DataSet counterpart of ListBankingTransactions_Reader, using the same
            ' four inputs and passing the same "table0" argument as the method above.
            Return DataUtility.ExecuteDataSet("SeletBankingTransactions", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@bankingId", bankingId),
                New SqlParameter("@tradingDayOpen", tradingDayOpen),
                New SqlParameter("@tradingDayClose", tradingDayClose)}, "table0", Nothing, transaction)
        End Function

        Public Shared Function UpdateBankingExpectedDepositTotal(
            ByVal bankingId As Long,
            ByVal expectedDepositTotal As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends one expectedDepositTotal for a banking, and nothing here adds up the rows
            ' written by InsertBankingTransaction. The caller must compute the total; for example,
            ' expectedDeposit values of 120.5 and 79.5 are sent as 200.0.
            Return DataUtility.ExecuteNonQuery("UpdateBankingExpectedDepositTotal", {
                New SqlParameter("@bankingId", bankingId),
                New SqlParameter("@expectedDepositTotal", expectedDepositTotal)}, Nothing, transaction)
        End Function
    End Class

End Namespace
