Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each shared function packs its arguments into SqlParameters named after them and passes a
    ''' stored procedure of the same name to DataUtility. There are no checks or conversions here,
    ''' so renaming a procedure parameter means renaming the matching "@" string here as well.
    ''' </summary>
    Public Class BankingPettyCashReconData

        ''' <summary>
        ''' Deletes one petty cash recon row by its ID. Passing a SqlTransaction makes the delete
        ''' commit or roll back together with the other calls made on that transaction.
        ''' </summary>
        Public Shared Function qryMMSBankingPettyCashRecon_Delete(
            ByVal bankingPettyCashReconID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The timeout goes to DataUtility as given, with a default of 0. The third argument is
            ' Nothing in every call in this class.
            Return DataUtility.ExecuteNonQuery("qryMMSBankingPettyCashRecon_Delete", {New SqlParameter("@bankingPettyCashReconID", bankingPettyCashReconID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Returns an open reader over the recon rows for one entity on one date. The caller owns
        ''' the reader and must close or dispose it once the rows are read.
        ''' </summary>
        Public Shared Function qryMMSBankingPettyCashRecon_GetByEntityDate_Reader(
            ByVal entityID As Long,
            ByVal transactionDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingPettyCashRecon_GetByEntityDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@transactionDate", transactionDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSBankingPettyCashRecon_GetByEntityDateRange_Reader(
            ByVal entityID As Long,
            ByVal fromDate As Date,
            ByVal toDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Same lookup as the single-date reader, but over fromDate to toDate. Whether either
            ' bound is inclusive is left to the stored procedure.
            Return DataUtility.ExecuteReader("qryMMSBankingPettyCashRecon_GetByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Fetches a single recon row by its ID through a reader that the caller must close.
        ''' </summary>
        Public Shared Function qryMMSBankingPettyCashRecon_GetByID_Reader(
            ByVal bankingPettyCashReconID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingPettyCashRecon_GetByID", {New SqlParameter("@bankingPettyCashReconID", bankingPettyCashReconID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Inserts a recon line with the deposit amount and GST as Decimal values, so they reach
        ''' the database without floating-point rounding. taxable and gst are sent side by side, and
        ''' nothing here checks that gst is zero when taxable is False.
        ''' </summary>
        Public Shared Function qryMMSBankingPettyCashRecon_InsertReconPettyCash(
            ByVal entityID As Long,
            ByVal transactionDate As DateTime,
            ByVal bankingCloseID As Long,
            ByVal reconGLAccountNumber As String,
            ByVal reconInvoiceNumber As String,
            ByVal reconRegisterId As Long,
            ByVal reconClerkIDName As String,
            ByVal reconComments As String,
            ByVal amountDeposit As Decimal,
            ByVal taxable As Boolean,
            ByVal gst As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' SqlClient sends SQL NULL only for DBNull.Value. A string argument left as Nothing
            ' leaves its parameter unsent, so the procedure's default applies or the call fails
            ' for a missing parameter.
            Return DataUtility.ExecuteNonQuery("qryMMSBankingPettyCashRecon_InsertReconPettyCash", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@reconGLAccountNumber", reconGLAccountNumber),
                New SqlParameter("@reconInvoiceNumber", reconInvoiceNumber),
                New SqlParameter("@reconRegisterId", reconRegisterId),
                New SqlParameter("@reconClerkIDName", reconClerkIDName),
                New SqlParameter("@reconComments", reconComments),
                New SqlParameter("@amountDeposit", amountDeposit),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@gst", gst)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Writes the collected amount and GST for one recon row. The same call also carries the
        ''' authorisation fields updateAuthorise, collected, hoConfirmedByUserID and lHoClerkAuth,
        ''' so amounts and confirmation state travel together.
        ''' </summary>
        Public Shared Function qryMMSBankingPettyCashRecon_UpdateAmountCollected(
            ByVal bankingPettyCashReconID As Long,
            ByVal bankingCloseID As Long,
            ByVal reconGLAccountNumber As String,
            ByVal taxable As Boolean,
            ByVal gst As Decimal,
            ByVal amountCollected As Decimal,
            ByVal gstCollected As Decimal,
            ByVal updateAuthorise As String,
            ByVal collected As Boolean,
            ByVal hoConfirmedByUserID As Long,
            ByVal lHoClerkAuth As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' hoConfirmedByUserID is a Long and lHoClerkAuth a Boolean, so SqlClient infers bigint
            ' and bit for their parameters from the values.
            Return DataUtility.ExecuteNonQuery("qryMMSBankingPettyCashRecon_UpdateAmountCollected", {
                New SqlParameter("@bankingPettyCashReconID", bankingPettyCashReconID),
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@reconGLAccountNumber", reconGLAccountNumber),
                New SqlParameter("@taxable", taxable),
                New SqlParameter("@gst", gst),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@gstCollected", gstCollected),
                New SqlParameter("@updateAuthorise", updateAuthorise),
                New SqlParameter("@collected", collected),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@lHoClerkAuth", lHoClerkAuth)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
