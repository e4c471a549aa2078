Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrapper for inserting non-sales transaction rows through DataUtility.ExecuteNonQuery.
    ''' </summary>
    Public Class TransactionNonSalesData

        ''' <summary>
        ''' All six data arguments are Nullable, so any of them may be left without a value. One
        ''' with no value boxes to Nothing when handed to SqlParameter. One with a value is sent as
        ''' BigInt, Decimal, Float or Int according to its type.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionNonSales_Insert(
            ByVal transactionSummaryID As Nullable(Of Long),
            ByVal transactionSalesItemID As Nullable(Of Long),
            ByVal salesItemID As Nullable(Of Long),
            ByVal amount As Nullable(Of Decimal),
            ByVal quantity As Nullable(Of Double),
            ByVal sequenceNo As Nullable(Of Integer),
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionNonSales_Insert", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
