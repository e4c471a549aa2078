Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Exposes accounting-export stored procedures as shared functions, each mapping its arguments
    ''' one-to-one onto named SqlParameter objects and handing the procedure name to DataUtility.
    ''' The functions fall into two shapes: the Reader functions call DataUtility.ExecuteReader with
    ''' Nothing in the third position and an optional transaction in the fourth, while the DataSet
    ''' functions call DataUtility.ExecuteDataSet with a result table name, connection, transaction
    ''' and timeout. No state is held between calls, so the functions can be called in any order,
    ''' and several can share one caller-supplied transaction.
    ''' </summary>
    Public Class AccountingExportData

        ''' <summary>
        ''' Returns a forward-only reader over the procedure's result. Both a single entityID and an
        ''' entityList string are sent; how the string is split or matched is decided inside the
        ''' procedure, not here.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_ByAccountCateringOther_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            ByVal entityList As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' SqlParameter infers the SQL type from each value: Long becomes BigInt, Date becomes
            ' DateTime and String becomes NVarChar. If entityList is Nothing, SqlClient sends no
            ' value for it, so the procedure's own default, if any, applies.
            Return DataUtility.ExecuteReader("qryMMSAccountExport_ByAccountCateringOther", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityList", entityList)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Has the same six-argument shape as the catering-other reader, so a caller can switch
        ''' between them by changing only the procedure.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_CashVariance_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            ByVal entityList As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The @-prefixed names must match the procedure's declared parameter names, because
            ' SqlClient binds these parameters by name.
            Return DataUtility.ExecuteReader("qryMMSAccountExport_CashVariance", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityList", entityList)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes no entityList, so exactly five parameters are sent. Passing an entity list here
        ''' would need a change to both this signature and the procedure.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_CompanyTransfer_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The transaction is forwarded unchanged. When it is omitted, Nothing reaches
            ' DataUtility, and DataUtility decides how the command is connected.
            Return DataUtility.ExecuteReader("qryMMSAccountExport_CompanyTransfer", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Follows the same six-parameter pattern, with entityList narrowing the entities the
        ''' procedure reports on.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_DebtorsClearing_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            ByVal entityList As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccountExport_DebtorsClearing", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityList", entityList)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Has the same five-parameter shape as the company-transfer reader and no entity list.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_FranchiseeTransfer_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccountExport_FranchiseeTransfer", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads reconciled petty cash for the entity list together with the single entityID. Both
        ''' values are sent, even when the caller means only one of them.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_ReconciledPettyCashForEntityList_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            ByVal entityList As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSAccountExport_ReconciledPettyCashForEntityList", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityList", entityList)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reads stock-take rows for one entity over the date range. The companion check function
        ''' below takes only the entity and the end date.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_WeeklyStockTake_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The start and end dates are sent as DateTime values, so any time-of-day part the
            ' caller leaves on them reaches the procedure as well.
            Return DataUtility.ExecuteReader("qryMMSAccountExport_WeeklyStockTake", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns a DataSet rather than a reader, so the results are fully loaded before the call
        ''' returns. The default tableName of "table0" is passed to ExecuteDataSet as the name for
        ''' the result table.
        ''' </summary>
        Public Shared Function qryMMSAccountExport_WeeklyStockTakeCheck(
            ByVal entityID As Long,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Only @entityID and @endDate are sent. The connection, transaction and timeout are
            ' forwarded as given, so a caller inside a transaction must pass both the connection
            ' and the transaction it belongs to.
            Return DataUtility.ExecuteDataSet("qryMMSAccountExport_WeeklyStockTakeCheck", {New SqlParameter("@entityID", entityID), New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Loads creditor rows for one entity between the two dates. No export-entity or
        ''' accounting-system argument is sent, unlike the reader functions.
        ''' </summary>
        Public Shared Function qryMMSAccountingExport_Creditors(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The optional tableName, connection, transaction and timeout follow the three
            ' parameters in the same order as in the other DataSet functions.
            Return DataUtility.ExecuteDataSet("qryMMSAccountingExport_Creditors", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes a list of entity IDs as one string and a from/to range. The count comes back
        ''' inside the returned DataSet, so callers read it from the table named by tableName.
        ''' </summary>
        Public Shared Function qryMMSAccountingExport_GetUnconfirmedReconCount(
            ByVal entityIDList As String,
            ByVal fromDate As Date,
            ByVal toDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The parameter names @fromDate and @toDate differ from the @startDate/@endDate used
            ' elsewhere in this class, and must match this procedure's own names.
            Return DataUtility.ExecuteDataSet("qryMMSAccountingExport_GetUnconfirmedReconCount", {
                New SqlParameter("@entityIDList", entityIDList),
                New SqlParameter("@fromDate", fromDate),
                New SqlParameter("@toDate", toDate)}, tableName, connection, transaction, timeout)
        End Function

        ''' <summary>
        ''' Loads sales rows for one entity over the date range, using the same argument layout as
        ''' the creditors function.
        ''' </summary>
        Public Shared Function qryMMSAccountingExport_Sales(
            ByVal entityID As Long,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' For example, calling this with entityID 5 and the defaults sends three parameters
            ' and asks ExecuteDataSet for a table named "table0", with Nothing for the connection
            ' and transaction and 0 for the timeout.
            Return DataUtility.ExecuteDataSet("qryMMSAccountingExport_Sales", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSExportEntityAccSystemAccountClass_ListEntityListInExport_Reader(
            ByVal exportEntityID As Long,
            ByVal accSystemId As Long,
            ByVal entityList As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' No dates are sent, so the result depends only on the export entity, the accounting
            ' system and the list string.
            Return DataUtility.ExecuteReader("qryMMSExportEntityAccSystemAccountClass_ListEntityListInExport", {
                New SqlParameter("@exportEntityID", exportEntityID),
                New SqlParameter("@accSystemId", accSystemId),
                New SqlParameter("@entityList", entityList)}, Nothing, transaction)
        End Function
    End Class

End Namespace
