Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers, one per qryRENVATECCashDeposits stored procedure, each building named
    ''' SqlParameters and handing them, with the caller's transaction and timeout, to DataUtility;
    ''' the class keeps no state between calls.
    ''' </summary>
    Public Class CashDepositsData

        ''' <summary>
        ''' Returns the value of DataUtility.ExecuteNonQuery unchanged, and the timeout is forwarded
        ''' as given, with a default of 0.
        ''' </summary>
        Public Shared Function qryRENVATECCashDeposits_Delete(
            ByVal transactionControlInfoID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCashDeposits_Delete", {New SqlParameter("@transactionControlInfoID", transactionControlInfoID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' SqlParameter infers the SQL type from each value: the Long entityID goes as bigint and
        ''' the Double amount as float, so an amount such as 12.10 is sent as a binary float, not an
        ''' exact decimal. Because dateValue is an Object, its SQL type follows whatever is passed:
        ''' a Date goes as datetime and a String as nvarchar.
        ''' </summary>
        Public Shared Function qryRENVATECCashDeposits_Insert(
            ByVal entityID As Long,
            ByVal dateValue As Object,
            ByVal amount As Double,
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' A Nothing value for dateValue or userName leaves that parameter without a value,
            ' which ADO.NET does not send as SQL NULL; pass DBNull.Value when NULL is meant.
            Return DataUtility.ExecuteNonQuery("qryRENVATECCashDeposits_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@dateValue", dateValue),
                New SqlParameter("@amount", amount),
                New SqlParameter("@userName", userName)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' The String fiscalYear goes as nvarchar and the Integer periodNo as int. The tableName
        ''' (default "table0"), connection, transaction and timeout are handed to
        ''' DataUtility.ExecuteDataSet as given.
        ''' </summary>
        Public Shared Function qryRENVATECCashDeposits_ListAllByWeek(
            ByVal entityId As Integer,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCashDeposits_ListAllByWeek", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same inputs and forwards them the same way as
        ''' qryRENVATECCashDeposits_ListAllByWeek; only the procedure name differs.
        ''' </summary>
        Public Shared Function qryRENVATECCashDeposits_ListAllByWeek_WithDateComponents(
            ByVal entityId As Integer,
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECCashDeposits_ListAllByWeek_WithDateComponents", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' The Double controlInfoAmount goes as float and transactionDate as datetime, and the
        ''' transaction and timeout are passed through unchanged.
        ''' </summary>
        Public Shared Function qryRENVATECCashDeposits_UpdateAmountDate(
            ByVal transactionControlInfoId As Long,
            ByVal controlInfoAmount As Double,
            ByVal transactionDate As Date,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCashDeposits_UpdateAmountDate", {
                New SqlParameter("@transactionControlInfoId", transactionControlInfoId),
                New SqlParameter("@controlInfoAmount", controlInfoAmount),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Passes only the control-info ID and the clerk name; a Nothing clerkName falls under the
        ''' same unsent-value rule as in the insert above.
        ''' </summary>
        Public Shared Function qryRENVATECCashDeposits_UpdateClerk(
            ByVal transactionControlInfoID As Long,
            ByVal clerkName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECCashDeposits_UpdateClerk", {
                New SqlParameter("@transactionControlInfoID", transactionControlInfoID),
                New SqlParameter("@clerkName", clerkName)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
