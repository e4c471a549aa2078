Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Runs the undefined sales item fix-up as one non-query. It sends pollItemId and salesItemId
    ''' as bigint and batchSize as int, and returns the ExecuteNonQuery Integer unchanged. No
    ''' timeout can be set.
    ''' </summary>
    Public Class PollingData

        Public Shared Function qryMMSTransactionSalesItem_FixUndefinedSalesItems(
            ByVal pollItemId As Long,
            ByVal salesItemId As Long,
            ByVal batchSize As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionSalesItem_FixUndefinedSalesItems", {
                New SqlParameter("@pollItemId", pollItemId),
                New SqlParameter("@salesItemId", salesItemId),
                New SqlParameter("@batchSize", batchSize)}, Nothing, transaction)
        End Function

    End Class

End Namespace
