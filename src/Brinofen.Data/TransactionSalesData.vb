Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each shared function wraps one DataUtility call. It turns its arguments into named
    ''' SqlParameter objects and returns the call's result unchanged; the scalar insert is the only
    ''' one that also applies a CLng conversion. Every method accepts an optional SqlTransaction and
    ''' passes it straight through, so a caller can run several of these calls inside one
    ''' transaction that it opens, commits and rolls back itself.
    ''' </summary>
    Public Class TransactionSalesData

        ''' <summary>
        ''' The quantity and both sales amounts are Double, so SqlParameter infers Float for them.
        ''' The Integer category id becomes an Int parameter and the Long entity id a BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSales_IncrementSales(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal itemSalesCategoryId As Integer,
            ByVal quantity As Double,
            ByVal sales_Incl_GST As Double,
            ByVal sales_Excl_GST As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The connection argument is always Nothing in this class's non-query wrappers. Only
            ' the DataSet wrapper further down lets a caller supply its own SqlConnection.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSales_IncrementSales", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@itemSalesCategoryId", itemSalesCategoryId),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@sales_Incl_GST", sales_Incl_GST),
                New SqlParameter("@sales_Excl_GST", sales_Excl_GST)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike IncrementSales, this call carries no item amounts. It sends only the entity, the
        ''' fiscal year, the period bounds, the period number and a Double GST rate, which goes as
        ''' Float.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSales_Insert_POS(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal gSTRate As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSales_Insert_POS", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@gSTRate", gSTRate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityId is Integer here rather than Long, so the parameter is inferred as Int. A caller
        ''' holding a Long entity id must narrow it, and CInt throws OverflowException for any value
        ''' above 2147483647.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSales_UpdateTotals(
            ByVal entityId As Integer,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSales_UpdateTotals", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' tableName defaults to "table0" and is passed to ExecuteDataSet along with the optional
        ''' connection and transaction. A caller that later reads the result by table name must use
        ''' the same name it passed here.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesGeneral_GetTransactionByWeek(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionSalesGeneral_GetTransactionByWeek", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Runs the command named qryRENVATECTransactionSalesGeneral_Insert_POS through
        ''' ExecuteScalar and converts the result with CLng. A Nothing result becomes 0, while a
        ''' DBNull.Value result makes CLng throw InvalidCastException, so a return of 0 means no
        ''' scalar came back.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesGeneral_Insert_POS_Scalar(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Long
            Return CLng(DataUtility.ExecuteScalar("qryRENVATECTransactionSalesGeneral_Insert_POS", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Keyed only by transactionSalesGeneralID, which is a Long of the same type that
        ''' Insert_POS_Scalar returns. The four amounts are Double and are sent as Float.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionSalesGeneral_UpdateFromPOS(
            ByVal transactionSalesGeneralID As Long,
            ByVal waste As Double,
            ByVal discounts As Double,
            ByVal compliments As Double,
            ByVal free As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionSalesGeneral_UpdateFromPOS", {
                New SqlParameter("@transactionSalesGeneralID", transactionSalesGeneralID),
                New SqlParameter("@waste", waste),
                New SqlParameter("@discounts", discounts),
                New SqlParameter("@compliments", compliments),
                New SqlParameter("@free", free)}, Nothing, transaction)
        End Function
    End Class

End Namespace
