Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps the chart-of-accounts procedures; the write methods call DataUtility.ExecuteNonQuery
    ''' and return its Integer result, while the read goes through ExecuteDataSet.
    ''' </summary>
    Public Class GlAccountCodesData

        Public Shared Function qryMMSGLAccountCodes_Delete(
            ByVal ledgerChartOfAccountsID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' The write methods expose no connection argument and always pass Nothing in its
            ' place, so only the optional transaction ties the call to work already in progress.
            Return DataUtility.ExecuteNonQuery("qryMMSGLAccountCodes_Delete", {New SqlParameter("@ledgerChartOfAccountsID", ledgerChartOfAccountsID)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSGLAccountCodes_InsertBlank(
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Sends an empty parameter array, so anything the procedure writes comes from the
            ' procedure itself.
            Return DataUtility.ExecuteNonQuery("qryMMSGLAccountCodes_InsertBlank", New SqlParameter() {}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSGLAccountCodes_SelectDefault(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Also sends an empty parameter array; the rows come back in a DataSet under the given
            ' tableName, "table0" unless the caller overrides it.
            Return DataUtility.ExecuteDataSet("qryMMSGLAccountCodes_SelectDefault", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' String arguments become NVarChar parameters; a Nothing string leaves its parameter Value
        ''' null, which SqlClient does not send, so the procedure's default applies or the call
        ''' fails, and DBNull.Value is needed to store NULL.
        ''' </summary>
        Public Shared Function qryMMSGLAccountCodes_Update(
            ByVal ledgerChartOfAccountsID As Integer,
            ByVal gLAccountNumber As String,
            ByVal gLAccountName As String,
            ByVal gLAccountDescription As String,
            ByVal gLAccountUse As String,
            ByVal gLAccountType As String,
            ByVal gLBalanceType As String,
            ByVal gLAccountBalance As Decimal,
            ByVal gLOtherNotes As String,
            ByVal mXSortOrder As Integer,
            ByVal mXAccountUsage As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' gLAccountBalance goes out as a Decimal parameter whose precision and scale SqlClient
            ' infers from the value passed; the two Integer arguments go out as Int.
            Return DataUtility.ExecuteNonQuery("qryMMSGLAccountCodes_Update", {
                New SqlParameter("@ledgerChartOfAccountsID", ledgerChartOfAccountsID),
                New SqlParameter("@gLAccountNumber", gLAccountNumber),
                New SqlParameter("@gLAccountName", gLAccountName),
                New SqlParameter("@gLAccountDescription", gLAccountDescription),
                New SqlParameter("@gLAccountUse", gLAccountUse),
                New SqlParameter("@gLAccountType", gLAccountType),
                New SqlParameter("@gLBalanceType", gLBalanceType),
                New SqlParameter("@gLAccountBalance", gLAccountBalance),
                New SqlParameter("@gLOtherNotes", gLOtherNotes),
                New SqlParameter("@mXSortOrder", mXSortOrder),
                New SqlParameter("@mXAccountUsage", mXAccountUsage)}, Nothing, transaction, timeout)
        End Function
    End Class

End Namespace
