Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Two cash-total calls: a weekly read that returns a DataSet, and a POS insert whose scalar
    ''' result is converted to a Long. Both forward the caller's SqlTransaction. The read also
    ''' forwards tableName, connection and timeout.
    ''' </summary>
    Public Class TransactionCashTotalData

        Public Shared Function qryMMSTransactionCashTotal_GetTransactionByWeek(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' timeout goes to DataUtility as the last argument, so a caller can change the wait
            ' for this query. The default 0 is passed through as is, and what it means is up to
            ' DataUtility.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashTotal_GetTransactionByWeek", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionCashTotal_Insert_POS_Scalar(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal gST As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            ' CLng converts the scalar. Nothing becomes 0, a numeric string such as "42" becomes
            ' 42, and DBNull.Value throws InvalidCastException. If DataUtility returns Nothing,
            ' the caller therefore sees 0 rather than an error.
            Return CLng(DataUtility.ExecuteScalar("qryMMSTransactionCashTotal_Insert_POS", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@gST", gST)}, Nothing, transaction))
        End Function
    End Class

End Namespace
