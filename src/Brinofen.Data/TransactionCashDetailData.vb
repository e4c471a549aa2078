Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Groups the cash-detail, cash-detail-export and cash-total commands. Reads return the DataSet
    ''' from DataUtility.ExecuteDataSet, and writes return the Integer from
    ''' DataUtility.ExecuteNonQuery. Each read takes a tableName that defaults to "table0", plus an
    ''' optional SqlConnection and SqlTransaction, and forwards all three unchanged. Writes put
    ''' Nothing in the connection slot and take only a transaction. No state is held, so a caller
    ''' that updates cash detail and then calls qryMMSTransactionCashTotal_UpdateFromCashDetail
    ''' decides the order, and whether one transaction spans both calls.
    ''' </summary>
    Public Class TransactionCashDetailData

        Public Shared Function qryMMSTransactionCashDetail_CountByDate(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' entityID goes as BigInt and both dates as full DateTime values, so a range bounded
            ' at midnight must be built by the caller. A Date left at its default value falls
            ' outside SqlDbType.DateTime and fails.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetail_CountByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_GetByEntityIDStartDate(
            ByVal entityID As Long,
            ByVal startDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes a start date with no end: the command receives only @entityID and @startDate.
            ' GetByStartDate below sends the identical pair to a different command.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetail_GetByEntityIDStartDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@startDate", startDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_GetByStartDate(
            ByVal entityID As Long,
            ByVal startDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Same two parameters as GetByEntityIDStartDate; only the command name differs. A
            ' change to either parameter list must be checked against the command that list is
            ' sent to.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetail_GetByStartDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@startDate", startDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_GetNetSalesByEntityDateRange(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The net-sales and sales readers share one parameter list: the entity and a date
            ' range.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetail_GetNetSalesByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_GetSalesByEntityDateRange(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Sends the same three parameters as GetNetSalesByEntityDateRange. The .NET side does
            ' no filtering or arithmetic, so the only difference lies in the command invoked.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetail_GetSalesByEntityDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_ListByDate(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' The method below takes identical arguments and differs only in its command name. Its
            ' suffix selects the command; no branch in this code does.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetail_ListByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_ListByDate_MYOB(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetail_ListByDate_MYOB", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_UpdateFromCashDeposit(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal currentDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Date-range update that takes fiscalYear as a String and a separate currentDate. All
            ' three dates pass as DateTime, and the ExecuteNonQuery Integer comes back unchanged.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDetail_UpdateFromCashDeposit", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@currentDate", currentDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_UpdateFromPOS(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal currentDate As Date,
            ByVal customerCount As Double,
            ByVal cash_In_Draw As Double,
            ByVal gST_Amount As Double,
            ByVal transactionCashTotalID As Long,
            ByVal transactionCashDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' customerCount, cash_In_Draw and gST_Amount are Doubles and so travel as
            ' SqlDbType.Float, a binary floating type. An amount such as 0.1 is not exact as a
            ' Double. transactionCashTotalID and transactionCashDetailID come from the caller,
            ' since nothing in this method looks them up.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDetail_UpdateFromPOS", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@currentDate", currentDate),
                New SqlParameter("@customerCount", customerCount),
                New SqlParameter("@cash_In_Draw", cash_In_Draw),
                New SqlParameter("@gST_Amount", gST_Amount),
                New SqlParameter("@transactionCashTotalID", transactionCashTotalID),
                New SqlParameter("@transactionCashDetailID", transactionCashDetailID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetail_UpdateFromTransactionSummary(
            ByVal startDateInclusive As Date,
            ByVal endDateExclusive As Date,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter names mark the range as half-open. If the command honours that, a
            ' single day is passed as its own midnight and the next midnight. entityId sits last
            ' in this array, while most methods in this class put it first.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDetail_UpdateFromTransactionSummary", {
                New SqlParameter("@startDateInclusive", startDateInclusive),
                New SqlParameter("@endDateExclusive", endDateExclusive),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetailAndTotal_InsertOrUpdateFromPOS(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal transactionBusinessDate As Date,
            ByVal customerCount As Double,
            ByVal cash_In_Draw As Double,
            ByVal gST_Amount As Double,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal periodNo As Integer,
            ByVal gST As Double,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Its parameters include every one that qryMMSTransactionCashTotal_Insert_POS_Scalar
            ' sends, plus transactionBusinessDate and the detail amounts. Both gST and gST_Amount
            ' are Doubles and go as Float.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDetailAndTotal_InsertOrUpdateFromPOS", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@transactionBusinessDate", transactionBusinessDate),
                New SqlParameter("@customerCount", customerCount),
                New SqlParameter("@cash_In_Draw", cash_In_Draw),
                New SqlParameter("@gST_Amount", gST_Amount),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@gST", gST)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetailExport_CountByDate(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal accountingSystemName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' accountingSystemName is sent by each of the four export methods in this class. A
            ' Nothing value leaves the parameter's Value null, which SqlClient does not send as
            ' SQL NULL.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetailExport_CountByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetailExport_GapByDate(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal accountingSystemName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Takes the same four values as the export count; only the command name differs.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetailExport_GapByDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetailExport_Insert(
            ByVal entityID As Long,
            ByVal startTransactionPurchaseJournalID As Long,
            ByVal endTransactionPurchaseJournalID As Long,
            ByVal accountingSystemName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The range here is a pair of Long journal ids rather than dates, sent as BigInt. The
            ' Integer returned is the ExecuteNonQuery result.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashDetailExport_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startTransactionPurchaseJournalID", startTransactionPurchaseJournalID),
                New SqlParameter("@endTransactionPurchaseJournalID", endTransactionPurchaseJournalID),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashDetailExport_MaxDate(
            ByVal entityID As Long,
            ByVal accountingSystemName As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Needs no dates, only the entity and the accounting system name. The answer comes
            ' back inside a DataSet rather than as a scalar, so the caller must read it out of the
            ' returned tables.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionCashDetailExport_MaxDate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@accountingSystemName", accountingSystemName)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionCashTotal_UpdateFromCashDetail(
            ByVal fiscalYear As String,
            ByVal periodNo As Integer,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Takes fiscalYear, periodNo and entityId in that order, with no date range. periodNo
            ' is an Integer and goes as Int.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionCashTotal_UpdateFromCashDetail", {
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function
    End Class

End Namespace
