Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wraps each entity-accounts command in a shared function. The function packs its arguments
    ''' into SqlParameter objects and hands DataUtility.ExecuteDataSet the command name, the
    ''' parameters, the table name, the connection, the transaction and the timeout. The resulting
    ''' DataSet is returned unchanged. Edited rows go the other way: a DataSet the caller has
    ''' changed is handed to DataSetUpdate.SaveChanges under its own update name. No state is kept
    ''' between calls, so ordering and atomicity come only from the connection and transaction the
    ''' caller passes in.
    ''' </summary>
    Public Class EntityAccountsData

        Public Shared Function qryMMSEntityAcc_GetByEntityIDAccSystemID(
            ByVal entityID As Long,
            ByVal accSystemID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Both IDs travel as Long values, so SqlParameter infers BigInt for them, and the
            ' tableName default "table0" is forwarded as is.
            Return DataUtility.ExecuteDataSet("qryMMSEntityAcc_GetByEntityIDAccSystemID", {New SqlParameter("@entityID", entityID), New SqlParameter("@accSystemID", accSystemID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityAccountsLink_GetByID(
            ByVal id As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Single-key fetch whose DataSet is the kind later handed back to
            ' Update_qryMMSEntityAccountsLink_GetByID with the same id.
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccountsLink_GetByID", {New SqlParameter("@id", id)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityAccountsLink_GetDirectDebitByEntityID(
            ByVal entityID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccountsLink_GetDirectDebitByEntityID", {New SqlParameter("@entityID", entityID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityAccountsLink_GetDirectDebitByEntityIDAccountsLinkID(
            ByVal entityID As Long,
            ByVal accountsLinkID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Narrows the direct-debit lookup by adding @accountsLinkID beside @entityID. The
            ' parameter names must match the command's own names exactly.
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccountsLink_GetDirectDebitByEntityIDAccountsLinkID", {New SqlParameter("@entityID", entityID), New SqlParameter("@accountsLinkID", accountsLinkID)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityAccountsLink_Insert(
            ByVal entityID As Long,
            ByVal linkType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The insert runs through ExecuteDataSet, so whatever the command selects back reaches
            ' the caller as rows in tableName, not as a scalar or an affected-row count. linkType
            ' becomes the @linkType value unchanged.
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccountsLink_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@linkType", linkType)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityAccountsLink_InsertWithAccountsLink(
            ByVal entityID As Long,
            ByVal accountsLinkID As Long,
            ByVal linkType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Same as qryMMSEntityAccountsLink_Insert but also sends an existing accountsLinkID,
            ' giving three parameters: entity, link and type.
            Return DataUtility.ExecuteDataSet("qryMMSEntityAccountsLink_InsertWithAccountsLink", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accountsLinkID", accountsLinkID),
                New SqlParameter("@linkType", linkType)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function Update_qryMMSEntityAccountsLink_GetByID(ByVal id As Long, ByVal dataSet As DataSet, Optional ByVal tableName As String = "table0", Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes the id the rows were read with plus the edited DataSet. The command name
            ' passed is the full method name with its Update_ prefix, unlike the fetch methods,
            ' which pass their own names unprefixed. No connection is taken, only an optional
            ' transaction, and the Integer result is whatever SaveChanges returns.
            Return DataSetUpdate.SaveChanges("Update_qryMMSEntityAccountsLink_GetByID", {New SqlParameter("@id", id)}, dataSet, tableName, transaction)
        End Function
    End Class

End Namespace
