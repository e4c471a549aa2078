Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each function here runs the stored procedure with its own name through DataUtility. It
    ''' builds one SqlParameter per argument, with an "@" name that matches the argument. The
    ''' optional transaction is forwarded unchanged, so a caller can group several of these calls
    ''' into one unit of work. When the transaction is Nothing, the call runs without one.
    ''' </summary>
    Public Module BankingEftposReconData

        ''' <summary>
        ''' dateValue is typed Object, so a caller can pass either a Date or DBNull.Value.
        ''' SqlParameter infers the SQL type from the runtime value: a Date goes as DateTime, and
        ''' DBNull.Value sends SQL NULL. This is the only call in the module that also forwards a
        ''' command timeout.
        ''' </summary>
        Public Function qryMMSBankingEftposRecon_InsertOrUpdateAmountDeposit(
            ByVal entityID As Long,
            ByVal dateValue As Object,
            ByVal bankingCloseID As Long,
            ByVal eftpos As Decimal,
            ByVal value5 As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The Integer returned is whatever DataUtility.ExecuteNonQuery reports. The timeout, 0
            ' by default, is handed through as is, so what 0 means is decided by DataUtility.
            Return DataUtility.ExecuteNonQuery("qryMMSBankingEftposRecon_InsertOrUpdateAmountDeposit", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateValue", dateValue),
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@eftpos", eftpos),
                New SqlParameter("@value5", value5)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' SqlParameter picks each SQL type from the argument's .NET type. The two IDs go as
        ''' BigInt, collected as Bit and amountCollected as Decimal, so the database sees exactly
        ''' the types in this signature.
        ''' </summary>
        Public Function qryRENVATECBankingEftposRecon_AuthoriseByBankingCloseId(
            ByVal bankingCloseID As Long,
            ByVal hoConfirmedByUserID As Long,
            ByVal collected As Boolean,
            ByVal amountCollected As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingEftposRecon_AuthoriseByBankingCloseId", {
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@collected", collected),
                New SqlParameter("@amountCollected", amountCollected)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' This call identifies its row by store number, transaction date and card type rather than
        ''' by entityID. The two strings go as NVarChar. A Nothing string leaves its parameter
        ''' without a value, and SqlClient then reports it as not supplied, so pass DBNull.Value for
        ''' a SQL NULL.
        ''' </summary>
        Public Function qryRENVATECBankingEftposRecon_InsertOrUpdateAmountCollected(
            ByVal storeNumber As String,
            ByVal transactionDate As Date,
            ByVal cardType As String,
            ByVal amountCollected As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingEftposRecon_InsertOrUpdateAmountCollected", {
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@cardType", cardType),
                New SqlParameter("@amountCollected", amountCollected)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sits beside the qryMMS deposit call but takes a strongly typed Date and a separate
        ''' cashOut amount, and passes no timeout.
        ''' </summary>
        Public Function qryRENVATECBankingEftposRecon_InsertOrUpdateAmountDeposit(
            ByVal entityID As Long,
            ByVal transactionDate As Date,
            ByVal bankingCloseID As Long,
            ByVal amountDeposit As Decimal,
            ByVal cashOut As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingEftposRecon_InsertOrUpdateAmountDeposit", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@cashOut", cashOut)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' IDataReader is IDisposable, so the caller reads the returned reader and then disposes
        ''' it.
        ''' </summary>
        Public Function qryRENVATECBankingEftposRecon_ListByEntityIdAndDate_Reader(
            ByVal entityID As Long,
            ByVal transactionDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingEftposRecon_ListByEntityIdAndDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@transactionDate", transactionDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Both range bounds go as DateTime, including any time part left on the Date values. The
        ''' returned reader is disposed by the caller, as with the single-date list.
        ''' </summary>
        Public Function qryRENVATECBankingEftposRecon_ListTotalByEntityIdAndDateRange_Reader(
            ByVal entityID As Long,
            ByVal fromDate As Date,
            ByVal toDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECBankingEftposRecon_ListTotalByEntityIdAndDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The four figures, including variance, arrive already computed by the caller. This module
        ''' derives nothing from them, so the variance is passed through exactly as given.
        ''' </summary>
        Public Function qryRENVATECBankingEftposRecon_Update(
            ByVal bankingEftposReconID As Long,
            ByVal amountDeposit As Decimal,
            ByVal cashOut As Decimal,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingEftposRecon_Update", {
                New SqlParameter("@bankingEftposReconID", bankingEftposReconID),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@cashOut", cashOut),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same five values as qryRENVATECBankingEftposRecon_Update plus the confirming
        ''' user and the collected flag. It sends all seven in one procedure call instead of two
        ''' separate calls.
        ''' </summary>
        Public Function qryRENVATECBankingEftposRecon_Update_Authorise(
            ByVal bankingEftposReconID As Long,
            ByVal amountDeposit As Decimal,
            ByVal cashOut As Decimal,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal hoConfirmedByUserID As Long,
            ByVal collected As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECBankingEftposRecon_Update_Authorise", {
                New SqlParameter("@bankingEftposReconID", bankingEftposReconID),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@cashOut", cashOut),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@collected", collected)}, Nothing, transaction)
        End Function
    End Module

End Namespace
