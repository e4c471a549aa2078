Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for the voucher recon stored procedures. Each packs its arguments into named
    ''' SqlParameters for DataUtility, with Nothing as the third argument and an optional
    ''' SqlTransaction.
    ''' </summary>
    Public Class BankingVoucherReconData

        ''' <summary>
        ''' Authorises by banking close rather than by row ID. It sends one collected flag, one
        ''' confirming user and one amountCollected for the procedure to apply.
        ''' </summary>
        Public Shared Function qryMMSBankingVoucherRecon_AuthoriseByBankingCloseId(
            ByVal bankingCloseID As Long,
            ByVal hoConfirmedByUserID As Long,
            ByVal collected As Boolean,
            ByVal amountCollected As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingVoucherRecon_AuthoriseByBankingCloseId", {
                New SqlParameter("@bankingCloseID", bankingCloseID),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@collected", collected),
                New SqlParameter("@amountCollected", amountCollected)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by storeNumber as a string rather than an entity ID, plus date and voucherType.
        ''' The choice between insert and update is made inside the procedure, so repeated calls are
        ''' handled there rather than here.
        ''' </summary>
        Public Shared Function qryMMSBankingVoucherRecon_InsertOrUpdateAmountCollected(
            ByVal storeNumber As String,
            ByVal transactionDate As Date,
            ByVal voucherType As String,
            ByVal amountCollected As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingVoucherRecon_InsertOrUpdateAmountCollected", {
                New SqlParameter("@storeNumber", storeNumber),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@voucherType", voucherType),
                New SqlParameter("@amountCollected", amountCollected)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends only the entity, date and banking close ID, so the deposit amounts written come
        ''' from the procedure, not the caller.
        ''' </summary>
        Public Shared Function qryMMSBankingVoucherRecon_InsertOrUpdateAmountDeposit(
            ByVal entityID As Long,
            ByVal transactionDate As Date,
            ByVal bankingCloseID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingVoucherRecon_InsertOrUpdateAmountDeposit", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bankingCloseID", bankingCloseID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' bankingCloseId is an Integer here, though the other methods take Long IDs. A Long ID
        ''' must be narrowed to fit, and converting a value above 2,147,483,647, such as
        ''' 3,000,000,000, to Integer throws OverflowException before any query runs.
        ''' </summary>
        Public Shared Function qryMMSBankingVoucherRecon_ListByEntityIdAndDate_Reader(
            ByVal entityID As Long,
            ByVal transactionDate As Date,
            ByVal bankingCloseId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingVoucherRecon_ListByEntityIdAndDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@bankingCloseId", bankingCloseId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns totals over the date range through a reader that the caller must close. How
        ''' those totals are grouped is set by the procedure.
        ''' </summary>
        Public Shared Function qryMMSBankingVoucherRecon_ListTotalByEntityIdAndDateRange_Reader(
            ByVal entityID As Long,
            ByVal fromDate As Date,
            ByVal toDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSBankingVoucherRecon_ListTotalByEntityIdAndDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Overwrites amount, amountCollected and variance on one voucher recon row. variance is
        ''' supplied, not computed: if it is meant as amount minus collected, then 50.00 and 45.00
        ''' need 5.00 sent.
        ''' </summary>
        Public Shared Function qryMMSBankingVoucherRecon_Update(
            ByVal bankingVoucherReconID As Long,
            ByVal amount As Decimal,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingVoucherRecon_Update", {
                New SqlParameter("@bankingVoucherReconID", bankingVoucherReconID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same update as above plus hoConfirmedByUserID and collected, so the amounts and the
        ''' authorisation change in one call.
        ''' </summary>
        Public Shared Function qryMMSBankingVoucherRecon_Update_Authorise(
            ByVal bankingVoucherReconID As Long,
            ByVal amount As Decimal,
            ByVal amountCollected As Decimal,
            ByVal variance As Decimal,
            ByVal hoConfirmedByUserID As Long,
            ByVal collected As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSBankingVoucherRecon_Update_Authorise", {
                New SqlParameter("@bankingVoucherReconID", bankingVoucherReconID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@amountCollected", amountCollected),
                New SqlParameter("@variance", variance),
                New SqlParameter("@hoConfirmedByUserID", hoConfirmedByUserID),
                New SqlParameter("@collected", collected)}, Nothing, transaction)
        End Function
    End Class

End Namespace
