Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Mixes three kinds of call. DataSet reads also accept an optional SqlConnection and a
    ''' tableName. NonQuery updates are driven by entity and period arguments. Two updates also
    ''' forward a timeout. All of them pass their arguments straight to DataUtility with no checks.
    ''' </summary>
    Public Class TransactionPurchaseJournalData

        Public Shared Function qryMMSTransactionPurchaseJournal_CountByDate(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The result arrives in a DataSet rather than as a scalar. tableName (default
            ' "table0") and connection are forwarded unchanged, and the caller reads whatever
            ' columns the procedure returns.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionPurchaseJournal_CountByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_IncludeSplits(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes the same three filters as the export list below. Only the procedure name
            ' differs, so the caller picks the variant that matches the shape it needs.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_IncludeSplits", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_MYOB(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Identical in signature and parameter names to the _IncludeSplits call above, apart
            ' from the procedure name.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionPurchaseJournal_ListPurchaseToExportByDate_MYOB", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournal_Regen(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal invoiceDateStart As DateTime,
            ByVal invoiceDateEnd As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends two separate date pairs. startDate/endDate go with fiscalYear and periodNo,
            ' and invoiceDateStart/invoiceDateEnd go on their own. For example, a period of 1 July
            ' to 31 July can be sent with an invoice range that starts earlier. fiscalYear goes as
            ' NVarChar because it is a String.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPurchaseJournal_Regen", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@invoiceDateStart", invoiceDateStart),
                New SqlParameter("@invoiceDateEnd", invoiceDateEnd)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLog(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes the same five period arguments as the WithAccounts variant below, but none of
            ' the account or tax settings.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLog", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLogWithAccounts(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal accSystemID As Long,
            ByVal gSTPayableACC As String,
            ByVal accountsPayableACC As String,
            ByVal taxClass As String,
            ByVal taxFreeClass As String,
            ByVal taxRate As Double,
            ByVal gSTPayableAccClass As String,
            ByVal accountsPayableAccClass As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Adds the account and tax settings to the period arguments. accSystemID goes as
            ' BigInt. taxRate is a Double, so it travels as Float, which means a rate of 0.1 is
            ' sent as a binary float rather than a Decimal. The account numbers and classes go as
            ' NVarChar strings.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPurchaseJournal_UpdatePurchaseFromReceiveLogWithAccounts", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@gSTPayableACC", gSTPayableACC),
                New SqlParameter("@accountsPayableACC", accountsPayableACC),
                New SqlParameter("@taxClass", taxClass),
                New SqlParameter("@taxFreeClass", taxFreeClass),
                New SqlParameter("@taxRate", taxRate),
                New SqlParameter("@gSTPayableAccClass", gSTPayableAccClass),
                New SqlParameter("@accountsPayableAccClass", accountsPayableAccClass)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournal_UpdateTransferInFromItemBalance(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Forwards timeout as the fifth argument, like the offsite-location insert. The
            ' default 0 is passed through as is.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPurchaseJournal_UpdateTransferInFromItemBalance", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournal_UpdateTransferOutFromItemBalance(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Same parameters and timeout forwarding as the TransferIn update above; only the
            ' procedure name differs.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPurchaseJournal_UpdateTransferOutFromItemBalance", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournalExport_CountByDate(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal accountingSystemName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Adds accountingSystemName as a fourth filter compared with the journal CountByDate
            ' above. The result still comes back as a DataSet under tableName.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionPurchaseJournalExport_CountByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournalExport_GapByDate(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal accountingSystemName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes the same four filters as the export count above. tableName and connection are
            ' again forwarded unchanged.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionPurchaseJournalExport_GapByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournalExport_Insert(
            ByVal entityID As Long,
            ByVal startTransactionPurchaseJournalID As Long,
            ByVal endTransactionPurchaseJournalID As Long,
            ByVal accountingSystemName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends a pair of journal IDs rather than dates. Both are Longs, so they go as BigInt.
            ' The pair is passed exactly as given, with no ordering check here, so start 500 and
            ' end 620 arrive as 500 and 620.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionPurchaseJournalExport_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTransactionPurchaseJournalID", startTransactionPurchaseJournalID),
                New SqlParameter("@endTransactionPurchaseJournalID", endTransactionPurchaseJournalID),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionPurchaseJournalExport_MaxDate(
            ByVal entityID As Long,
            ByVal accountingSystemName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes only the entity and the accounting system name, with no date range, and
            ' returns its result in a DataSet under tableName.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionPurchaseJournalExport_MaxDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
