Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless holder for a single shared method that runs the stocktake detail procedure by
    ''' name, so the update logic itself lives in the database.
    ''' </summary>
    Public Class TransactionStocktakeData

        ''' <summary>
        ''' Sends entity, fiscal year and the start and end of the date range as four named
        ''' parameters. It forwards the optional transaction and timeout to
        ''' DataUtility.ExecuteNonQuery and returns that call's integer unchanged.
        ''' </summary>
        Public Shared Function qryMMSTransactionStocktakeDetail_UpdateFromItemBalance(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionStocktakeDetail_UpdateFromItemBalance", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
