Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Sales

    ''' <summary>
    ''' Reads the refund rows of a transaction summary as an open reader that the caller must
    ''' dispose. It also inserts one refund row for a summary and returns the result of
    ''' ExecuteNonQuery.
    ''' </summary>
    Public Class TransactionRefundData

        Public Shared Function GetTransactionRefundByTransactionSummary_Reader(
            ByVal transactionSummaryId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetTransactionRefundByTransactionSummary", {New SqlParameter("@transactionSummaryId", transactionSummaryId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' refundTypeID must fit in a Short, so a type id above 32767 cannot be passed.
        ''' authoriserID and parentPOSTransactionID are the nullable keys, and the same transaction
        ''' can be shared with a lookup in RefundTypeData.
        ''' </summary>
        Public Shared Function qryMMSTransactionRefund_Insert(
            ByVal transactionSummaryID As Long,
            ByVal refundTypeID As Short,
            ByVal authoriserID As Nullable(Of Integer),
            ByVal authoriserName As String,
            ByVal parentPOSTransactionID As Nullable(Of Long),
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionRefund_Insert", {
                New SqlParameter("@transactionSummaryID", transactionSummaryID),
                New SqlParameter("@refundTypeID", refundTypeID),
                New SqlParameter("@authoriserID", authoriserID),
                New SqlParameter("@authoriserName", authoriserName),
                New SqlParameter("@parentPOSTransactionID", parentPOSTransactionID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
