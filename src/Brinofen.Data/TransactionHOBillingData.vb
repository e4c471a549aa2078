Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers over the head-office billing stored procedures, run through DataUtility with
    ''' the caller's optional transaction and timeout.
    ''' </summary>
    Public Class TransactionHOBillingData

        ''' <summary>
        ''' Sends the fiscal year as text, the period bounds as DateTime and periodNo as Int.
        ''' Nothing here compares startDate with endDate.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionHOBilling_Insert(
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionHOBilling_Insert", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' selectValue is typed Object, so its SQL type is inferred from whatever runtime value it
        ''' carries. For example, a String is sent as NVarChar and an Integer as Int.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionHOBilling_Insert_ListByFiscalYearPeriodNo(
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal selectValue As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionHOBilling_Insert_ListByFiscalYearPeriodNo", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@selectValue", selectValue)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Uses the same fiscal year and period filter as the list above, without selectValue. The
        ''' rows land in the DataSet table named by tableName, "table0" by default.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionHOBilling_ListByFiscalYearPeriodNo_New(
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECTransactionHOBilling_ListByFiscalYearPeriodNo_New", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sets the invoice status of one billing row, identified by its Long id sent as BigInt.
        ''' The status travels as an Int, and no meaning for its values is defined here.
        ''' </summary>
        Public Shared Function qryRENVATECTransactionHOBilling_UpdateInvoiceStatus(
            ByVal id As Long,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionHOBilling_UpdateInvoiceStatus", {New SqlParameter("@id", id), New SqlParameter("@status", status)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
