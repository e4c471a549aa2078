Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads accounts-receivable charge data into DataSets through two queries: an export keyed by
    ''' one string of store IDs, and a list filtered by entity, transaction type and status.
    ''' </summary>
    Public Class TransactionARChargeData

        Public Shared Function qryMMSTransactionARCharge_ExportData(
            ByVal stroreIDs As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' All store IDs travel in the single @stroreIDs string, so the caller must pack them
            ' into one value; the parameter name is sent verbatim and must match the command's.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionARCharge_ExportData", {New SqlParameter("@stroreIDs", stroreIDs)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionARCharge_ListByEntityTypeStatus(
            ByVal entityID As Long,
            ByVal transactionType As Long,
            ByVal status As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' transactionType is a Long and goes as BigInt, while status goes as a string.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionARCharge_ListByEntityTypeStatus", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@transactionType", transactionType),
                New SqlParameter("@status", status)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
