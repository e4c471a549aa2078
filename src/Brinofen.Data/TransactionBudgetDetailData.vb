Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads and writes budget detail rows for an entity. Seven lookups return an open IDataReader
    ''' from DataUtility.ExecuteReader, and two date-range queries return a DataSet from
    ''' ExecuteDataSet. The writers go through ExecuteNonQuery: a fiscal-year insert, a full per-row
    ''' insert, a reduced insert for imported records, an update by detail ID, and two updates that
    ''' pass an algorithm name with its inputs. Parameter types follow the VB argument types, so the
    ''' same value, such as fiscalYear or budgetType, travels as NVarChar in some calls and Int in
    ''' others.
    ''' </summary>
    Public Class TransactionBudgetDetailData

        ''' <summary>
        ''' Returns the reader itself rather than a Boolean, so the caller reads the result and then
        ''' closes or disposes the reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_ExistsForYear_Reader(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal budgetType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionBudgetDetail_ExistsForYear", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@budgetType", budgetType)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionBudgetDetail_GetBudgetList_ByDateAndType_Reader(
            ByVal entityId As Long,
            ByVal lBudgetType As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The entity ID goes as @entityId (lower-case d) and the type as @lBudgetType; both
            ' names are sent verbatim and must match the command.
            Return DataUtility.ExecuteReader("qryMMSTransactionBudgetDetail_GetBudgetList_ByDateAndType", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@lBudgetType", lBudgetType),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionBudgetDetail_GetByBudgetDate_Reader(
            ByVal entityID As Long,
            ByVal budgetDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' budgetDate is a full DateTime, so a value that carries a time of day is sent with
            ' that time, which affects any exact date comparison in the command.
            Return DataUtility.ExecuteReader("qryMMSTransactionBudgetDetail_GetByBudgetDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@budgetDate", budgetDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The result is a DataSet held in memory, so unlike the reader methods there is no open
        ''' reader for the caller to close.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_GetByStartAndEndDate_Version2(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal budgetType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' budgetType is a String here and follows the dates; tableName and connection are
            ' forwarded, but no timeout is.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionBudgetDetail_GetByStartAndEndDate_Version2", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@budgetType", budgetType)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryMMSTransactionBudgetDetail_GetByStartDateEndDate(
            ByVal entityId As Long,
            ByVal fiscalYear As Object,
            ByVal value3 As String,
            ByVal value4 As String,
            ByVal startDate As Object,
            ByVal endDate As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' fiscalYear, startDate and endDate are Object, so their SQL types come from the
            ' runtime values: a DateTime goes as DateTime, while a date held in a String goes as
            ' NVarChar and the database must convert it.
            Return DataUtility.ExecuteDataSet("qryMMSTransactionBudgetDetail_GetByStartDateEndDate", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryMMSTransactionBudgetDetail_GetByStartDateEndDate2_Reader(
            ByVal entityID As Long,
            ByVal fiscalYearCurrent As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' startDate and endDate are strongly typed DateTime here, unlike the Object dates of
            ' the previous query.
            Return DataUtility.ExecuteReader("qryMMSTransactionBudgetDetail_GetByStartDateEndDate2", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYearCurrent", fiscalYearCurrent),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionBudgetDetail_GetByTransactionBudgetDetailID_Reader(
            ByVal transactionBudgetDetailID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' The same transactionBudgetDetailID is the first argument of
            ' qryMMSTransactionBudgetDetail_Update, so a row read here can be written back through
            ' that method.
            Return DataUtility.ExecuteReader("qryMMSTransactionBudgetDetail_GetByTransactionBudgetDetailID", {New SqlParameter("@transactionBudgetDetailID", transactionBudgetDetailID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionBudgetDetail_GetPeriodBudgetList_ByDateOnPeriodAndType_Reader(
            ByVal entityId As Long,
            ByVal lBudgetType As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes the same four parameters as the budget-list reader above, including @entityId
            ' and @lBudgetType; only the command name differs.
            Return DataUtility.ExecuteReader("qryMMSTransactionBudgetDetail_GetPeriodBudgetList_ByDateOnPeriodAndType", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@lBudgetType", lBudgetType),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes two parallel windows, current and previous, each given as a fiscal-year string
        ''' plus start and end DateTime values. The Prev arguments follow the current ones in the
        ''' signature, so all six must be passed in that order.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_GetWeeklyInfo_Reader(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal fiscalYearPrev As String,
            ByVal startDatePrev As DateTime,
            ByVal endDatePrev As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSTransactionBudgetDetail_GetWeeklyInfo", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@fiscalYearPrev", fiscalYearPrev),
                New SqlParameter("@startDatePrev", startDatePrev),
                New SqlParameter("@endDatePrev", endDatePrev)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSTransactionBudgetDetail_Insert(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As String,
            ByVal budgetType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Sends only identity and year fields, with fiscalYear and budgetType as NVarChar; no
            ' amounts or dates are sent.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudgetDetail_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@budgetType", budgetType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Has eighteen required positional arguments, and several same-typed ones sit next to each
        ''' other: adjust and budget, and quantity and forecastQty, are adjacent Decimals, so a
        ''' swapped pair compiles without warning.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_InsertDetailBudgetRecord(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal fiscalYear As Integer,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal periodNo As Integer,
            ByVal budgetDate As DateTime,
            ByVal budgetStatus As Integer,
            ByVal budgetType As Integer,
            ByVal adjust As Decimal,
            ByVal budget As Decimal,
            ByVal zero As Object,
            ByVal comment As String,
            ByVal forecast As Decimal,
            ByVal plan As String,
            ByVal quantity As Decimal,
            ByVal forecastQty As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Here fiscalYear, budgetStatus and budgetType are Integer and go as Int, while the
            ' year-level insert sends fiscalYear and budgetType as NVarChar. zero is Object, so
            ' its SQL type comes from the value passed; a boxed Decimal, for example, goes as
            ' Decimal.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudgetDetail_InsertDetailBudgetRecord", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@budgetDate", budgetDate),
                New SqlParameter("@budgetStatus", budgetStatus),
                New SqlParameter("@budgetType", budgetType),
                New SqlParameter("@adjust", adjust),
                New SqlParameter("@budget", budget),
                New SqlParameter("@zero", zero),
                New SqlParameter("@comment", comment),
                New SqlParameter("@forecast", forecast),
                New SqlParameter("@plan", plan),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@forecastQty", forecastQty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes a subset of the full insert: no fiscal year, period, date range, adjust, comment
        ''' or plan, only the budget date, status, type and the four amounts.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_InsertDetailBudgetRecordFromImportedRecord(
            ByVal entityID As Long,
            ByVal entityTypeID As Long,
            ByVal ownerEntityID As Long,
            ByVal budgetDate As DateTime,
            ByVal budgetStatus As Integer,
            ByVal budgetType As Integer,
            ByVal budget As Decimal,
            ByVal forecast As Decimal,
            ByVal quantity As Decimal,
            ByVal forecastQty As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' budgetStatus and budgetType are Integer, as in the full insert, so both inserts send
            ' Int for those fields.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudgetDetail_InsertDetailBudgetRecordFromImportedRecord", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityTypeID", entityTypeID),
                New SqlParameter("@ownerEntityID", ownerEntityID),
                New SqlParameter("@budgetDate", budgetDate),
                New SqlParameter("@budgetStatus", budgetStatus),
                New SqlParameter("@budgetType", budgetType),
                New SqlParameter("@budget", budget),
                New SqlParameter("@forecast", forecast),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@forecastQty", forecastQty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Every call sends all six values for the row, so a caller changing one field still has to
        ''' supply the others, usually as read back through the by-ID reader.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_Update(
            ByVal transactionBudgetDetailID As Long,
            ByVal adjust As Decimal,
            ByVal budget As Decimal,
            ByVal forecast As Decimal,
            ByVal comment As String,
            ByVal quantity As Decimal,
            ByVal forecastQty As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudgetDetail_Update", {
                New SqlParameter("@transactionBudgetDetailID", transactionBudgetDetailID),
                New SqlParameter("@adjust", adjust),
                New SqlParameter("@budget", budget),
                New SqlParameter("@forecast", forecast),
                New SqlParameter("@comment", comment),
                New SqlParameter("@quantity", quantity),
                New SqlParameter("@forecastQty", forecastQty)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Targets one period by periodNo within a fiscal year; algorithm and inProportionWith are
        ''' passed as plain strings, and only the database command interprets them.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_UpdateForWeekWithAlgorithm(
            ByVal entityID As Long,
            ByVal periodNo As Integer,
            ByVal fiscalYear As String,
            ByVal algorithm As String,
            ByVal inProportionWith As String,
            ByVal setAmount As Decimal,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' setAmount is Decimal, so it keeps exact decimal precision instead of going as float
            ' like the Double balance and sales amounts elsewhere.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudgetDetail_UpdateForWeekWithAlgorithm", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@algorithm", algorithm),
                New SqlParameter("@inProportionWith", inProportionWith),
                New SqlParameter("@setAmount", setAmount)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Has fourteen required arguments: the current and previous windows as in the weekly-info
        ''' reader, the two algorithm strings, adjustPercentage and setAmount, a startWeek/endWeek
        ''' pair, and onlyWhereZero.
        ''' </summary>
        Public Shared Function qryMMSTransactionBudgetDetail_UpdateWithAlgorithm(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal fiscalYearPrev As String,
            ByVal startDatePrev As DateTime,
            ByVal endDatePrev As DateTime,
            ByVal algorithm As String,
            ByVal inProportionWith As String,
            ByVal adjustPercentage As Decimal,
            ByVal setAmount As Decimal,
            ByVal startWeek As Integer,
            ByVal endWeek As Integer,
            ByVal onlyWhereZero As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' onlyWhereZero goes as a bit and startWeek/endWeek as Int. adjustPercentage and
            ' setAmount are adjacent Decimals, so swapping them compiles but sends each value
            ' under the other's name.
            Return DataUtility.ExecuteNonQuery("qryMMSTransactionBudgetDetail_UpdateWithAlgorithm", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@fiscalYearPrev", fiscalYearPrev),
                New SqlParameter("@startDatePrev", startDatePrev),
                New SqlParameter("@endDatePrev", endDatePrev),
                New SqlParameter("@algorithm", algorithm),
                New SqlParameter("@inProportionWith", inProportionWith),
                New SqlParameter("@adjustPercentage", adjustPercentage),
                New SqlParameter("@setAmount", setAmount),
                New SqlParameter("@startWeek", startWeek),
                New SqlParameter("@endWeek", endWeek),
                New SqlParameter("@onlyWhereZero", onlyWhereZero)}, Nothing, transaction)
        End Function
    End Class

End Namespace
