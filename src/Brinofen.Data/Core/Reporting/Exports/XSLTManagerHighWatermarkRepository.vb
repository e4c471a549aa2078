Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    ''' <summary>
    ''' Stores a Long high watermark for an entity and xsltManagerId pair, the same pair that
    ''' ArtsTransactionSummaryRepository.GetTransactionSummaryByHighwatermark reads by. The call
    ''' returns the result of ExecuteNonQuery and can join a caller's transaction.
    ''' </summary>
    Public Class XSLTManagerHighWatermarkRepository

        Public Shared Function UpdateHighWatermark(
            ByVal entityId As Long,
            ByVal xsltManagerId As Long,
            ByVal highWatermark As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("UpdateHighWatermark", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@xsltManagerId", xsltManagerId),
                New SqlParameter("@highWatermark", highWatermark)}, Nothing, transaction)
        End Function
    End Class

End Namespace
