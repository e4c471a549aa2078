Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class TransactionControlInfoManageData

        Public Shared Function qryRENVATECTransactionControlInfo_Manage_Delete(
            ByVal transactionControlInfoID As Object,
            ByVal userName As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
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
            Return DataUtility.ExecuteReader("qryRENVATECTransactionControlInfo_Manage_ListClerk", {
                New SqlParameter("@controlInfoID", controlInfoID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionDate", transactionDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionControlInfo_Manage_Update(
            ByVal transactionControlInfoID As Object,
            ByVal transactionDate As Object,
            ByVal clerkID As Object,
            ByVal clerkName As Object,
            ByVal controlInfoAmount As Object,
            ByVal controlInfoCount As Object,
            ByVal userName As Object,
            ByVal entityID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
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
