Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Read-only lookups over order, scheduled-order and delivery procedures. Each builds one
    ''' SqlParameter and returns an open IDataReader from DataUtility, optionally inside the
    ''' caller's transaction. The caller owns the reader and should dispose it.
    ''' </summary>
    Public Class OrderData

        Public Shared Function qryMMSOrderClass_GetByOrderClass_Reader(
            ByVal orderClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSOrderClass_GetByOrderClass", {New SqlParameter("@orderClass", orderClass)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSScheduledOrderTracker_ListForDay_Reader(
            ByVal day As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The full Date value, time part included, is sent as @day. Nothing here strips the
            ' time.
            Return DataUtility.ExecuteReader("qryMMSScheduledOrderTracker_ListForDay", {New SqlParameter("@day", day)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECActionItemInstance_ListDeliveriesForDay_Reader(
            ByVal day As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECActionItemInstance_ListDeliveriesForDay", {New SqlParameter("@day", day)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECTransactionSupplyOrder_GetSimpleOrder_Reader(
            ByVal transactionSupplyOrderId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The Long id is sent as a bigint parameter, a type inferred from its CLR type.
            Return DataUtility.ExecuteReader("qryRENVATECTransactionSupplyOrder_GetSimpleOrder", {New SqlParameter("@transactionSupplyOrderId", transactionSupplyOrderId)}, Nothing, transaction)
        End Function

    End Class

End Namespace
