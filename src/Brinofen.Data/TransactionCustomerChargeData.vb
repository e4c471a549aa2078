Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Inserts one customer charge row with a single stored procedure call, passing the optional
    ''' transaction and timeout through to DataUtility.ExecuteNonQuery.
    ''' </summary>
    Public Class TransactionCustomerChargeData

        Public Shared Function qryRENVATECTransactionCustomerCharge_Insert(
            ByVal transactionDate As Date,
            ByVal taxCodeID As Short,
            ByVal salesExclGST As Decimal,
            ByVal gstAmount As Decimal,
            ByVal totalAmount As Decimal,
            ByVal discount As Decimal,
            ByVal customerInformationID As Long,
            ByVal entityID As Long,
            ByVal transactionSummaryID As Long,
            ByVal voucher As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The amounts are sent exactly as given. Nothing here checks that salesExclGST plus
            ' gstAmount equals totalAmount (for example 100 + 10 = 110), so callers must compute
            ' them consistently. taxCodeID is a Short and goes as smallint; the ID arguments go as
            ' bigint.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionCustomerCharge_Insert", {
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@taxCodeID", taxCodeID),
                New SqlParameter("@salesExclGST", salesExclGST),
                New SqlParameter("@gstAmount", gstAmount),
                New SqlParameter("@totalAmount", totalAmount),
                New SqlParameter("@discount", discount),
                New SqlParameter("@customerInformationID", customerInformationID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@voucher", voucher)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
