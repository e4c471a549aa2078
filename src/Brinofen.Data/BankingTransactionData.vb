Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Module of stored procedure wrappers for banking transactions. Its functions are shared by
    ''' nature and callable without a type prefix wherever the namespace is imported. Each one
    ''' passes Nothing as the third DataUtility argument and takes an optional SqlTransaction, so
    ''' several writes can share one commit.
    ''' </summary>
    Public Module BankingTransactionData

        ''' <summary>
        ''' Runs the exists check for one petty cash transaction and returns the answer through the
        ''' ByRef count flag rather than as the function result.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_CheckPettyCashExists(
            ByVal transactionPettyCashID As Long,
            ByRef count As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Seeding the output parameter with count lets SqlClient infer its type as bit from
            ' the Boolean value.
            Dim countParameter As New SqlParameter("@count", count) With {.Direction = ParameterDirection.Output}
            ' The procedure fills @count during execution, so its value can only be read after
            ' this call returns.
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_CheckPettyCashExists", {New SqlParameter("@transactionPettyCashID", transactionPettyCashID), countParameter}, Nothing, transaction)
            ' A DBNull output becomes Nothing, which for a Boolean is False, so a procedure that
            ' leaves @count unset reads as False. Any other value converts implicitly, so bit 1
            ' gives True and 0 gives False.
            count = If(IsDBNull(countParameter.Value), Nothing, countParameter.Value)
            ' Returns DataUtility's result, not the flag. A caller that reads only this value
            ' never sees the check's answer.
            Return result
        End Function

        ''' <summary>
        ''' Same output-parameter pattern as the exists check, run against the CheckPettyCashUpdate
        ''' procedure. A DBNull output again comes back as False.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_CheckPettyCashUpdate(
            ByVal transactionPettyCashID As Long,
            ByRef count As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim countParameter As New SqlParameter("@count", count) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_CheckPettyCashUpdate", {New SqlParameter("@transactionPettyCashID", transactionPettyCashID), countParameter}, Nothing, transaction)
            count = If(IsDBNull(countParameter.Value), Nothing, countParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Removes the rows tied to one banking transaction ID, inside the caller's transaction
        ''' when one is given.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_DeleteByBankingTransaction(
            ByVal bankingTransactionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_DeleteByBankingTransaction", {New SqlParameter("@bankingTransactionID", bankingTransactionID)}, Nothing, transaction)
        End Function

        Public Function qryRENVATECBankingTransaction_GetByBankingTransactionID_Reader(
            ByVal bankingTransactionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Returns an open reader for one banking transaction ID; the caller must close it.
            Return DataUtility.ExecuteReader("qryRENVATECBankingTransaction_GetByBankingTransactionID", {New SqlParameter("@bankingTransactionID", bankingTransactionID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up banking transaction rows by the cash deposit they reference, through a reader
        ''' that the caller must close.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_GetByTransactionCashDeposit_Reader(
            ByVal transactionCashDepositID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingTransaction_GetByTransactionCashDeposit", {New SqlParameter("@transactionCashDepositID", transactionCashDepositID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads the change fund balance for an entity as of floatDate. A VB Date carries a time
        ''' part, and any time component reaches the procedure unchanged.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_GetChangeFundBalanceByEntityDate_Reader(
            ByVal entityID As Long,
            ByVal floatDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingTransaction_GetChangeFundBalanceByEntityDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@floatDate", floatDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a single Double. onlyIncludeCurrentDayTransactions is typed Object, so a
        ''' Boolean, a number or DBNull.Value may be passed, and SqlClient infers the parameter type
        ''' from the runtime value.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_GetChangeFundRebank_Scalar(
            ByVal entityID As Long,
            ByVal calendarDay As Date,
            ByVal onlyIncludeCurrentDayTransactions As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Double
            ' CDbl maps a Nothing scalar to 0, but a DBNull scalar, such as a SQL NULL result,
            ' makes it throw InvalidCastException. A numeric result such as 12.5 comes back as
            ' 12.5.
            Return CDbl(DataUtility.ExecuteScalar("qryRENVATECBankingTransaction_GetChangeFundRebank", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@onlyIncludeCurrentDayTransactions", onlyIncludeCurrentDayTransactions)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Inserts a banking transaction from the fields known when it is created. Unlike
        ''' InsertAll, it sends no confirmation, collection or variance values and no
        ''' bankingTransactionID.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_Insert(
            ByVal bankingID As Long,
            ByVal transactionDate As DateTime,
            ByVal periodNo As Integer,
            ByVal fiscalYear As Object,
            ByVal receiptNo As String,
            ByVal clerkName As String,
            ByVal managerName As String,
            ByVal expectedDeposit As Decimal,
            ByVal transactionControlInfoID As Long,
            ByVal transactionCashDepositID As Long,
            ByVal entityID As Long,
            ByVal type As String,
            ByVal transactionPettyCashID As Long,
            ByVal bankingFloatCountID As Long,
            ByVal businessDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' fiscalYear is Object here but Integer in InsertAll, so this call can send
            ' DBNull.Value for it while InsertAll always sends a number. An Object left as Nothing
            ' is not sent at all.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_Insert", {
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@receiptNo", receiptNo),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@managerName", managerName),
                New SqlParameter("@expectedDeposit", expectedDeposit),
                New SqlParameter("@transactionControlInfoID", transactionControlInfoID),
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@type", type),
                New SqlParameter("@transactionPettyCashID", transactionPettyCashID),
                New SqlParameter("@bankingFloatCountID", bankingFloatCountID),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Writes a full banking transaction row in one call, including the confirmation,
        ''' collection and variance fields. It takes bankingTransactionID as an input rather than
        ''' producing a new one.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_InsertAll(
            ByVal bankingID As Long,
            ByVal transactionDate As DateTime,
            ByVal periodNo As Integer,
            ByVal fiscalYear As Integer,
            ByVal receiptNo As String,
            ByVal clerkName As String,
            ByVal managerName As String,
            ByVal confirmedByName As String,
            ByVal confirmedByUserID As Long,
            ByVal expectedDeposit As Decimal,
            ByVal amountConfirmed As Decimal,
            ByVal actualDeposit As Decimal,
            ByVal comment As String,
            ByVal emailSent As Boolean,
            ByVal transactionControlInfoID As Long,
            ByVal transactionCashDepositID As Long,
            ByVal entityID As Long,
            ByVal type As String,
            ByVal collected As Boolean,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal hoConfirmedByUserID As Long,
            ByVal transactionPettyCashID As Long,
            ByVal bankingFloatCountID As Long,
            ByVal businessDay As DateTime,
            ByVal bankingTransactionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Every value is sent exactly as given. variance is passed in, not derived from
            ' expectedDeposit, actualDeposit or amountCollected, so if it must match a difference
            ' of those amounts the caller has to compute it first.
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_InsertAll", {
                New SqlParameter("@bankingID", bankingID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@receiptNo", receiptNo),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@managerName", managerName),
                New SqlParameter("@confirmedByName", confirmedByName),
                New SqlParameter("@confirmedByUserID", confirmedByUserID),
                New SqlParameter("@expectedDeposit", expectedDeposit),
                New SqlParameter("@amountConfirmed", amountConfirmed),
                New SqlParameter("@actualDeposit", actualDeposit),
                New SqlParameter("@comment", comment),
                New SqlParameter("@emailSent", emailSent),
                New SqlParameter("@transactionControlInfoID", transactionControlInfoID),
                New SqlParameter("@transactionCashDepositID", transactionCashDepositID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@type", type),
                New SqlParameter("@collected", collected),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@transactionPettyCashID", transactionPettyCashID),
                New SqlParameter("@bankingFloatCountID", bankingFloatCountID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@bankingTransactionID", bankingTransactionID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates the banking record for one petty cash transaction from its ID alone. Every other
        ''' stored value comes from the procedure.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_InsertPettyCashDeposit(
            ByVal transactionPettyCashID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_InsertPettyCashDeposit", {New SqlParameter("@transactionPettyCashID", transactionPettyCashID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends a banking transaction ID and an excess amount as a Decimal. How the split row is
        ''' formed from them is decided by the procedure.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_InsertSplitTransaction(
            ByVal bankingTransactionID As Long,
            ByVal excess As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_InsertSplitTransaction", {
                New SqlParameter("@bankingTransactionID", bankingTransactionID),
                New SqlParameter("@excess", excess)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This is the only function here that returns a filled DataSet and the only one that
        ''' accepts a SqlConnection. The result table is named by tableName, default "table0", so
        ''' callers index it by that name.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_SelectForHeadOffice(
            ByVal bankingID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Both connection and transaction are forwarded, so a caller can read on the same
            ' connection and transaction as its earlier writes.
            Return DataUtility.ExecuteDataSet("qryRENVATECBankingTransaction_SelectForHeadOffice", {New SqlParameter("@bankingID", bankingID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Updates confirmation details for the row addressed by bankingTransactionID together with
        ''' bankingId. amountConfirmed is Object, so DBNull.Value can be sent for it, while
        ''' actualDeposit is always a Decimal.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_Update(
            ByVal receiptNo As String,
            ByVal confirmedByName As String,
            ByVal confirmedByUserID As Long,
            ByVal amountConfirmed As Object,
            ByVal actualDeposit As Decimal,
            ByVal comment As String,
            ByVal emailSent As Boolean,
            ByVal bankingId As Long,
            ByVal bankingTransactionID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_Update", {
                New SqlParameter("@receiptNo", receiptNo),
                New SqlParameter("@confirmedByName", confirmedByName),
                New SqlParameter("@confirmedByUserID", confirmedByUserID),
                New SqlParameter("@amountConfirmed", amountConfirmed),
                New SqlParameter("@actualDeposit", actualDeposit),
                New SqlParameter("@comment", comment),
                New SqlParameter("@emailSent", emailSent),
                New SqlParameter("@bankingId", bankingId),
                New SqlParameter("@bankingTransactionID", bankingTransactionID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Records the cash recon outcome by bankingID. amountCollected and variance are Decimal
        ''' values supplied by the caller, not computed here.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_UpdateCashRecon(
            ByVal receiptNo As String,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal comment As String,
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_UpdateCashRecon", {
                New SqlParameter("@receiptNo", receiptNo),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@comment", comment),
                New SqlParameter("@bankingID", bankingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same fields as UpdateCashRecon plus collected and hOConfirmedByUserID, so the
        ''' recon figures and the confirmation are written in a single call.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_UpdateCashRecon_Authorise(
            ByVal receiptNo As String,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal comment As String,
            ByVal collected As Boolean,
            ByVal hOConfirmedByUserID As Long,
            ByVal bankingID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_UpdateCashRecon_Authorise", {
                New SqlParameter("@receiptNo", receiptNo),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@comment", comment),
                New SqlParameter("@collected", collected),
                New SqlParameter("@hOConfirmedByUserID", hOConfirmedByUserID),
                New SqlParameter("@bankingID", bankingID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Counterpart of InsertPettyCashDeposit that takes only the petty cash transaction ID; the
        ''' procedure decides what it changes.
        ''' </summary>
        Public Function qryRENVATECBankingTransaction_UpdatePettyCashDeposit(
            ByVal transactionPettyCashID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingTransaction_UpdatePettyCashDeposit", {New SqlParameter("@transactionPettyCashID", transactionPettyCashID)}, Nothing, transaction)
        End Function
    End Module

End Namespace
