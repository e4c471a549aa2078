Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups static wrappers that each forward one fixed stored-procedure name and its parameters
    ''' to DataUtility. The class holds no state, so its calls need no setup and can run in any
    ''' order.
    ''' </summary>
    Public Class AccountsLinkData

        Public Shared Function qryRENVATECAccountsLink_GetByAccountsLinkID_Reader(
            ByVal id As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The caller owns the returned IDataReader and must read and dispose it. Only the
            ' optional transaction is passed along; no connection or timeout is given.
            Return DataUtility.ExecuteReader("qryRENVATECAccountsLink_GetByAccountsLinkID", {New SqlParameter("@id", id)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECAccountsLink_GetFromTransactionDirectDebitTotal(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' tableName (default "table0"), connection, transaction and timeout go to
            ' DataUtility.ExecuteDataSet unchanged, alongside the single @id value.
            Return DataUtility.ExecuteDataSet("qryRENVATECAccountsLink_GetFromTransactionDirectDebitTotal", {New SqlParameter("@id", id)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECAccountsLink_ListAllTypes(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' An empty SqlParameter array is passed because the procedure takes no inputs.
            Return DataUtility.ExecuteDataSet("qryRENVATECAccountsLink_ListAllTypes", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
