Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the fee export and fee detail and total stored procedures. Query
    ''' methods return a DataSet from DataUtility.ExecuteDataSet, filled under tableName ("table0"
    ''' unless given), and may use a connection the caller supplies. Update methods go through
    ''' DataUtility.ExecuteNonQuery. In every method the timeout argument is forwarded unchanged.
    ''' </summary>
    Public Class TransactionFeeData

        ''' <summary>
        ''' fiscalYear and calendarMonth are strings, so SqlClient infers NVarChar for both. The
        ''' text is sent exactly as given, with no formatting or padding done here.
        ''' </summary>
        Public Shared Function qryRENVATECExportData_RemittGetByFYMonth(
            ByVal fiscalYear As String,
            ByVal calendarMonth As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECExportData_RemittGetByFYMonth", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@calendarMonth", calendarMonth)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same inputs and makes the same kind of call as the method above; only the
        ''' procedure name differs, so choosing between the two only chooses which procedure runs.
        ''' </summary>
        Public Shared Function qryRENVATECExportData_RemittGetByFYMonthFull(
            ByVal fiscalYear As String,
            ByVal calendarMonth As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECExportData_RemittGetByFYMonthFull", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@calendarMonth", calendarMonth)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Filters by entity, fiscal year and fee, between startDate and endDate. The Date values
        ''' go as DateTime parameters with their time part intact, so an endDate at midnight is sent
        ''' as midnight, not as the end of that day.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionFeeDetail_GetTransactionByWeekFee_ForQuicken(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal feeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionFeeDetail_GetTransactionByWeekFee_ForQuicken", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@feeID", feeID)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Links one fee detail to a direct debit total by sending both keys as BigInt. The Integer
        ''' returned comes straight from DataUtility.ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionFeeDetail_ReprocessDirectDebit(
            ByVal transactionFeeDetailID As Long,
            ByVal directDebitTotalID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFeeDetail_ReprocessDirectDebit", {
                New SqlParameter("@transactionFeeDetailID", transactionFeeDetailID),
                New SqlParameter("@directDebitTotalID", directDebitTotalID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The invoice number is a Long and is sent as BigInt, not as text, so a caller holding it
        ''' as a string must convert it first.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionFeeDetail_UpdateQuickenInvoiceNumber(
            ByVal transactionFeeDetailID As Long,
            ByVal quickenInvoiceNumber As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFeeDetail_UpdateQuickenInvoiceNumber", {
                New SqlParameter("@transactionFeeDetailID", transactionFeeDetailID),
                New SqlParameter("@quickenInvoiceNumber", quickenInvoiceNumber)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Has the same date-range shape as the fee detail query but no feeID. Entity, fiscal year
        ''' and the two dates are the only values sent.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionFeeTotal_GetTransactionByWeekWithEntity(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionFeeTotal_GetTransactionByWeekWithEntity", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Counterpart of the detail reprocess call, keyed by transactionFeeTotalID instead of a
        ''' detail id; both keys go as BigInt.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionFeeTotal_ReprocessDirectDebit(
            ByVal transactionFeeTotalID As Long,
            ByVal directDebitTotalID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionFeeTotal_ReprocessDirectDebit", {
                New SqlParameter("@transactionFeeTotalID", transactionFeeTotalID),
                New SqlParameter("@directDebitTotalID", directDebitTotalID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
