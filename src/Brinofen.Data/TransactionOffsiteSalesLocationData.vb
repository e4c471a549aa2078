Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Every method is a Shared wrapper that builds SqlParameters from its arguments and passes
    ''' them, with the stored-procedure name, to DataUtility. Nothing is always passed as the third
    ''' argument.
    ''' </summary>
    Public Class TransactionOffsiteSalesLocationData

        Public Shared Function qryMMSOffsiteSalesLocation_CheckLocationExists_Scalar(
            ByVal locationId As Long,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt turns a Nothing scalar into 0, and a DBNull scalar would throw
            ' InvalidCastException. Callers get the scalar result as an Integer, never as Object.
            Return CInt(DataUtility.ExecuteScalar("qryMMSOffsiteSalesLocation_CheckLocationExists", {New SqlParameter("@locationId", locationId), New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        Public Shared Function qryMMSTransactionOffsiteSalesLocation_Insert(
            ByVal transactionSummaryId As Long,
            ByVal offsiteSalesLocationId As Long,
            ByVal entityId As Long,
            ByVal businessDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Unlike the scalar check above, this call forwards timeout to ExecuteNonQuery as a
            ' fifth argument, and the default 0 is passed through unchanged. businessDay goes as a
            ' DateTime parameter.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionOffsiteSalesLocation_Insert", {
                New SqlParameter("@transactionSummaryId", transactionSummaryId),
                New SqlParameter("@offsiteSalesLocationId", offsiteSalesLocationId),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@businessDay", businessDay)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
