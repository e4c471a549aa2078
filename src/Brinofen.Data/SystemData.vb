Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Wrappers over system-level procedures: a parameterless delete, a sales-data delete by entity
    ''' and date range, settings read and insert, a database-name lookup, two per-entity reports and
    ''' password-expiry settings.
    ''' </summary>
    Public Class SystemData

        Public Shared Function qryRENVATECSystem_Delete_All(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Called with no arguments. When a transaction is supplied, the delete runs inside it
            ' and is undone if that transaction rolls back.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSystem_Delete_All", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' As the parameter names state, the range is half-open. For example, a start at one
        ''' midnight and an end at the next midnight cover exactly one day, without touching any row
        ''' stamped at the second midnight.
        ''' </summary>
        Public Shared Function qryRENVATECSystem_DeleteSalesData(
            ByVal entityId As Long,
            ByVal startDateInclusive As DateTime,
            ByVal endDateExclusive As DateTime,
            ByVal deleteSales As Boolean,
            ByVal deletePettyCash As Boolean,
            ByVal deleteWaste As Boolean,
            ByVal value7 As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The three booleans are sent independently, so any mix of sales, petty cash and waste
            ' can be deleted in one call. With all three false, the procedure still runs with the
            ' entity and dates.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSystem_DeleteSalesData", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@startDateInclusive", startDateInclusive),
                New SqlParameter("@endDateExclusive", endDateExclusive),
                New SqlParameter("@deleteSales", deleteSales),
                New SqlParameter("@deletePettyCash", deletePettyCash),
                New SqlParameter("@deleteWaste", deleteWaste)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSystem_Get_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Takes no arguments. The open reader is the caller's to dispose.
            Return DataUtility.ExecuteReader("qryRENVATECSystem_Get", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSystem_GetDatabaseName(
            ByRef databaseName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Output string parameters need an explicit size, and 128 NVarChar characters is fixed
            ' here. A longer value coming back would be cut to that length.
            Dim databaseNameParameter As New SqlParameter("@databaseName", SqlDbType.NVarChar, 128) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECSystem_GetDatabaseName", {databaseNameParameter}, Nothing, transaction)
            ' The value is read only after execution. A NULL result gives Nothing rather than an
            ' empty string.
            databaseName = If(IsDBNull(databaseNameParameter.Value), Nothing, CStr(databaseNameParameter.Value))
            Return result
        End Function

        ''' <summary>
        ''' Every argument is Object, so each parameter's SQL type is inferred from the runtime
        ''' value: an Integer goes out as int, a String as nvarchar, a Date as datetime. Passing
        ''' Nothing leaves Value null, and ADO.NET then omits that parameter, so callers must pass
        ''' DBNull.Value to store NULL.
        ''' </summary>
        Public Shared Function qryRENVATECSystem_Insert(
            ByVal currentFiscalYear As Object,
            ByVal currentPeriodDetailNum As Object,
            ByVal currentStartDate As Object,
            ByVal currentEndDate As Object,
            ByVal currentPeriodNo As Object,
            ByVal taxCode As Object,
            ByVal currencyConversionRate As Object,
            ByVal purchasingEntityID As Object,
            ByVal stocktakeInventoryUpdateAll As Object,
            ByVal polledItemSales_IncludeGST As Object,
            ByVal systemCurrencyID As Object,
            ByVal accSystemID As Object,
            ByVal timeZoneOffsetHours As Object,
            ByVal languageId As Object,
            ByVal longDateFormat As Object,
            ByVal shortDateFormat As Object,
            ByVal cultureID As Object,
            ByVal systemID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSystem_Insert", {
                New SqlParameter("@currentFiscalYear", currentFiscalYear),
                New SqlParameter("@currentPeriodDetailNum", currentPeriodDetailNum),
                New SqlParameter("@currentStartDate", currentStartDate),
                New SqlParameter("@currentEndDate", currentEndDate),
                New SqlParameter("@currentPeriodNo", currentPeriodNo),
                New SqlParameter("@taxCode", taxCode),
                New SqlParameter("@currencyConversionRate", currencyConversionRate),
                New SqlParameter("@purchasingEntityID", purchasingEntityID),
                New SqlParameter("@stocktakeInventoryUpdateAll", stocktakeInventoryUpdateAll),
                New SqlParameter("@polledItemSales_IncludeGST", polledItemSales_IncludeGST),
                New SqlParameter("@systemCurrencyID", systemCurrencyID),
                New SqlParameter("@accSystemID", accSystemID),
                New SqlParameter("@timeZoneOffsetHours", timeZoneOffsetHours),
                New SqlParameter("@languageId", languageId),
                New SqlParameter("@longDateFormat", longDateFormat),
                New SqlParameter("@shortDateFormat", shortDateFormat),
                New SqlParameter("@cultureID", cultureID),
                New SqlParameter("@systemID", systemID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSystem_TheoreticalGPByItemStore_ByDate_PerEntity(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' Selects by an explicit start and end DateTime. The next method takes a fiscal year
            ' and period number instead, with otherwise the same entity, table-name, connection
            ' and transaction handling.
            Return DataUtility.ExecuteDataSet("qryRENVATECSystem_TheoreticalGPByItemStore_ByDate_PerEntity", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECSystem_TheoreticalGPByItemStore_ByPeriod_PerEntity(
            ByVal entityID As Long,
            ByVal fiscalYear As String,
            ByVal periodNo As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' fiscalYear goes out as a string and periodNo as a 64-bit integer, following their
            ' .NET types.
            Return DataUtility.ExecuteDataSet("qryRENVATECSystem_TheoreticalGPByItemStore_ByPeriod_PerEntity", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)}, tableName, connection, transaction)
        End Function

        Public Shared Function qryRENVATECSystem_UpdatePasswordExpiry(
            ByVal enforcePasswordExpiry As Boolean,
            ByVal passwordExpiresAfterDays As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' passwordExpiresAfterDays is passed through unchecked, so zero or negative values
            ' reach the procedure as given.
            Return DataUtility.ExecuteNonQuery("qryRENVATECSystem_UpdatePasswordExpiry", {
                New SqlParameter("@enforcePasswordExpiry", enforcePasswordExpiry),
                New SqlParameter("@passwordExpiresAfterDays", passwordExpiresAfterDays)}, Nothing, transaction)
        End Function
    End Class

End Namespace
