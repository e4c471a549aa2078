Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads and writes void records tied to a transaction summary id. Each call forwards its
    ''' optional SqlTransaction to DataUtility unchanged.
    ''' </summary>
    Public Class TransactionSalesItemVoidData

        ''' <summary>
        ''' Reader keyed by transactionSummaryID, the same id that Insert takes as its first
        ''' argument. Nothing here closes the returned IDataReader, so the caller must.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemVoid_GetByTransactionSummaryId_Reader(
            ByVal transactionSummaryID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSalesItemVoid_GetByTransactionSummaryId", {New SqlParameter("@transactionSummaryID", transactionSummaryID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' voidTypeID is Short (sent as SmallInt), amount is Decimal and quantity is Double (sent
        ''' as Float). The three Nullable arguments let a void be recorded without a sequence number
        ''' or linked sales item ids.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesItemVoid_Insert(
            ByVal transactionSummaryID As Long,
            ByVal salesItemID As Long,
            ByVal voidTypeID As Short,
            ByVal amount As Decimal,
            ByVal quantity As Double,
            ByVal sequenceNo As Nullable(Of Integer),
            ByVal transactionSalesItemID As Nullable(Of Long),
            ByVal voidedTransactionSalesItemID As Nullable(Of Long),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesItemVoid_Insert", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@salesItemID", salesItemID),
                New SqlParameter("@voidTypeID", voidTypeID),
                New SqlParameter("@amount", amount),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sequenceNo", sequenceNo),
                New SqlParameter("@transactionSalesItemID", transactionSalesItemID),
                New SqlParameter("@voidedTransactionSalesItemID", voidedTransactionSalesItemID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
