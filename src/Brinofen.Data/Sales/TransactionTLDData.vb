Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Sales

    ''' <summary>
    ''' Entity ids are Integer here, while other data classes use Long. A Long id must fit in Int32
    ''' before it can be passed to these methods.
    ''' </summary>
    Public Class TransactionTLDData

        ''' <summary>
        ''' Both arguments are Bytes (0 to 255), sent as TinyInt. The reader is returned for the
        ''' caller to dispose.
        ''' </summary>
        Public Shared Function qryMMSTransactionTLD_ListEntityIds_Reader(
            ByVal maxTaskInstances As Byte,
            ByVal taskInstanceNumber As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionTLD_ListEntityIds", {
                New SqlParameter("@maxTaskInstances", maxTaskInstances),
                New SqlParameter("@taskInstanceNumber", taskInstanceNumber)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' ClearFlag and FlagNewTransactions take the same (entityId, businessDay) pair and differ
        ''' only in the query name. Both return ExecuteNonQuery's Integer. The time part of
        ''' businessDay is sent as given; nothing here truncates it to midnight.
        ''' </summary>
        Public Shared Function qryMMSTransactionTLDStatus_ClearFlag(
            ByVal entityId As Integer,
            ByVal businessDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTLDStatus_ClearFlag", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionTLDStatus_FlagNewTransactions(
            ByVal entityId As Integer,
            ByVal businessDay As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionTLDStatus_FlagNewTransactions", {New SqlParameter("@entityId", entityId), New SqlParameter("@businessDay", businessDay)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes a single Integer entity id. The returned reader must be disposed by the caller.
        ''' </summary>
        Public Shared Function qryMMSTransactionTLDStatus_ListDaysToProcess_Reader(
            ByVal entityId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionTLDStatus_ListDaysToProcess", {New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
