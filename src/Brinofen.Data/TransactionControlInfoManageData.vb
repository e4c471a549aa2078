Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Runs the management-side stored procedures for transaction control info: two writes (delete
    ''' and update) that send a userName with the change, and two readers keyed by control info ID,
    ''' entity and date. Each function builds its SqlParameter array and passes it, with the
    ''' procedure name, to DataUtility. The two writes also pass an optional timeout. The functions
    ''' keep no state. A caller that lists rows and then updates or deletes them can pass one
    ''' SqlTransaction to every call to run them in the same transaction.
    ''' </summary>
    Public Class TransactionControlInfoManageData

        Public Shared Function qryRENVATECTransactionControlInfo_Manage_Delete(
            ByVal transactionControlInfoID As Long,
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' timeout goes to ExecuteNonQuery right after the transaction. The reader functions in
            ' this class take no timeout.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionControlInfo_Manage_Delete", {
                New SqlParameter("@transactionControlInfoID", transactionControlInfoID),
                New SqlParameter("@userName", userName)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_Manage_List_Reader(
            ByVal controlInfoID As Long,
            ByVal entityID As Long,
            ByVal transactionDate As Date,
            ByVal clerkName As String,
            ByVal userName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Both clerkName and userName are sent; SqlClient treats a Nothing string as not
            ' supplied rather than as NULL. The caller must dispose the returned reader.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionControlInfo_Manage_List", {
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@userName", userName)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_Manage_ListClerk_Reader(
            ByVal controlInfoID As Long,
            ByVal entityID As Long,
            ByVal transactionDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Shares controlInfoID, entityID and transactionDate with Manage_List but sends no
            ' clerk or user name. The caller must dispose the reader.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionControlInfo_Manage_ListClerk", {
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_Manage_Update(
            ByVal transactionControlInfoID As Long,
            ByVal transactionDate As DateTime,
            ByVal clerkID As Long,
            ByVal clerkName As String,
            ByVal controlInfoAmount As Decimal,
            ByVal controlInfoCount As Integer,
            ByVal userName As String,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' clerkID goes as bigint, controlInfoCount as int and controlInfoAmount as decimal. An
            ' amount such as 12.345 is sent with its scale intact, and the procedure's column
            ' precision decides what is stored. A Nothing clerkName or userName counts as not
            ' supplied.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTransactionControlInfo_Manage_Update", {
                New SqlParameter("@transactionControlInfoID", transactionControlInfoID),
                New SqlParameter("@transactionDate", transactionDate),
                New SqlParameter("@clerkID", clerkID),
                New SqlParameter("@clerkName", clerkName),
                New SqlParameter("@controlInfoAmount", controlInfoAmount),
                New SqlParameter("@controlInfoCount", controlInfoCount),
                New SqlParameter("@userName", userName),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
