Imports System.Data.SqlClient
Imports Brinofen.Data

Namespace Global.Brinofen.MdxData

    ''' <summary>
    ''' Each method builds one SqlParameter per argument, named after that argument, and returns the
    ''' DataSet that DataUtility.ExecuteDataSet produces for the command of the method's own name.
    ''' The four methods that take id lists typed as Object flatten them with Joined first, and
    ''' every other argument goes in as received.
    ''' </summary>
    Public Class SalesReportData

        ''' <summary>A list of ids or names as the procedures take it: its items separated by commas.</summary>
        Private Shared Function Joined(ByVal values As Object) As String
            ' CType to IEnumerable accepts any collection, and Cast(Of Object) lets String.Join
            ' call ToString on each item. For example, {3, 8} gives "3,8" and an empty collection
            ' gives an empty string. A String argument is itself enumerable and is joined
            ' character by character, so "12" becomes "1,2". Nothing makes Cast throw
            ' ArgumentNullException, and a non-enumerable value such as an Integer throws
            ' InvalidCastException.
            Return String.Join(",", CType(values, IEnumerable).Cast(Of Object)())
        End Function

        ''' <summary>
        ''' periodNo is a String here and is sent as nvarchar, whereas the HO_ methods in ReportData
        ''' pass it as an Integer.
        ''' </summary>
        Public Shared Function DetailedDiscounts(ByVal fiscalYear As String, ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("DetailedDiscounts", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' Takes the same fiscal year and period strings as DetailedDiscounts, and no entity filter
        ''' is passed.
        ''' </summary>
        Public Shared Function DetailedWaste(ByVal fiscalYear As String, ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("DetailedWaste", {New SqlParameter("@fiscalYear", fiscalYear), New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' This method and the next two dashboard methods take the same id and date, and each is a
        ''' separate call. A time of day on reportDate is sent as is, not cut to midnight.
        ''' </summary>
        Public Shared Function GetDailyDashboard_ProductPerformance(ByVal entityID As Long, ByVal reportDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetDailyDashboard_ProductPerformance", {New SqlParameter("@entityID", entityID), New SqlParameter("@reportDate", reportDate)})
        End Function

        Public Shared Function GetDailyDashboard_PromotionPerformance(ByVal entityID As Long, ByVal reportDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetDailyDashboard_PromotionPerformance", {New SqlParameter("@entityID", entityID), New SqlParameter("@reportDate", reportDate)})
        End Function

        ''' <summary>
        ''' Like the two calls before it, it takes no list argument; the store is identified by
        ''' entityID alone, sent as bigint.
        ''' </summary>
        Public Shared Function GetDailyDashboard_SalesCurrentDate(ByVal entityID As Long, ByVal reportDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetDailyDashboard_SalesCurrentDate", {New SqlParameter("@entityID", entityID), New SqlParameter("@reportDate", reportDate)})
        End Function

        ''' <summary>
        ''' entitiesString must arrive already formatted as text, unlike the list for
        ''' GetDailyDashboardDMReportData, which Joined builds here.
        ''' </summary>
        Public Shared Function GetDailyDashboardByStoreReportData(ByVal entitiesString As String, ByVal reportDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetDailyDashboardByStoreReportData", {New SqlParameter("@entitiesString", entitiesString), New SqlParameter("@reportDate", reportDate)})
        End Function

        Public Shared Function GetDailyDashboardDMReportData(ByVal idList As Object, ByVal tradingDate As Date) As DataSet
            ' Joined runs before ExecuteDataSet, so a Nothing or non-enumerable idList throws
            ' before any database work begins.
            Return DataUtility.ExecuteDataSet("GetDailyDashboardDMReportData", {New SqlParameter("@idList", Joined(idList)), New SqlParameter("@tradingDate", tradingDate)})
        End Function

        ''' <summary>
        ''' Keyed on the same entityID and reportDate as the other daily dashboard calls.
        ''' </summary>
        Public Shared Function GetDailyDashboardSalesWTDRalvefen(ByVal entityID As Long, ByVal reportDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetDailyDashboardSalesWTDRalvefen", {New SqlParameter("@entityID", entityID), New SqlParameter("@reportDate", reportDate)})
        End Function

        ''' <summary>
        ''' reportDate is a Date inferred as SQL datetime, so a value before 1753 fails only when
        ''' the command executes, not when the parameter is built.
        ''' </summary>
        Public Shared Function GetDailyHalfHourSales_Ralvefen(ByVal entityID As Long, ByVal reportDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetDailyHalfHourSales_Ralvefen", {New SqlParameter("@entityID", entityID), New SqlParameter("@reportDate", reportDate)})
        End Function

        Public Shared Function GetDailyProductMix_Ralvefen(ByVal entityID As Long, ByVal reportDate As Date) As DataSet
            Return DataUtility.ExecuteDataSet("GetDailyProductMix_Ralvefen", {New SqlParameter("@entityID", entityID), New SqlParameter("@reportDate", reportDate)})
        End Function

        ''' <summary>
        ''' Only the store id is sent; neither this call nor GetLiveLinkLastSale takes a date
        ''' argument.
        ''' </summary>
        Public Shared Function GetLiveLinkLastFullDay(ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("GetLiveLinkLastFullDay", {New SqlParameter("@entityID", entityID)})
        End Function

        Public Shared Function GetLiveLinkLastSale(ByVal entityID As Long) As DataSet
            Return DataUtility.ExecuteDataSet("GetLiveLinkLastSale", {New SqlParameter("@entityID", entityID)})
        End Function

        ''' <summary>
        ''' idList is flattened by Joined, while fiscalYear and periodNo pass as strings; the list
        ''' is handled the same way as in the daily DM call.
        ''' </summary>
        Public Shared Function GetWeeklyDashboardDMReportData(ByVal idList As Object, ByVal fiscalYear As String, ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyDashboardDMReportData", {
                New SqlParameter("@idList", Joined(idList)),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' The four weekly dashboard calls from here on share the arguments (entityID, endDate).
        ''' endDate is a DateTime, and any time part goes through unchanged.
        ''' </summary>
        Public Shared Function GetWeeklyDashboardFoodOpportunityRalvefen(ByVal entityID As Long, ByVal endDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyDashboardFoodOpportunityRalvefen", {New SqlParameter("@entityID", entityID), New SqlParameter("@endDate", endDate)})
        End Function

        Public Shared Function GetWeeklyDashboardProductPerformanceRalvefen(ByVal entityID As Long, ByVal endDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyDashboardProductPerformanceRalvefen", {New SqlParameter("@entityID", entityID), New SqlParameter("@endDate", endDate)})
        End Function

        Public Shared Function GetWeeklyDashboardSalesCurrentWeekRalvefen(ByVal entityID As Long, ByVal endDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyDashboardSalesCurrentWeekRalvefen", {New SqlParameter("@entityID", entityID), New SqlParameter("@endDate", endDate)})
        End Function

        Public Shared Function GetWeeklyDashboardSalesTopRalvefen(ByVal entityID As Long, ByVal endDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyDashboardSalesTopRalvefen", {New SqlParameter("@entityID", entityID), New SqlParameter("@endDate", endDate)})
        End Function

        ''' <summary>
        ''' GetWeeklyProductDetail and GetWeeklyProductDetailGrossSales take identical arguments, so
        ''' choosing between them only changes the command name.
        ''' </summary>
        Public Shared Function GetWeeklyProductDetail(ByVal entityID As Long, ByVal endDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyProductDetail", {New SqlParameter("@entityID", entityID), New SqlParameter("@endDate", endDate)})
        End Function

        Public Shared Function GetWeeklyProductDetailGrossSales(ByVal entityID As Long, ByVal endDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklyProductDetailGrossSales", {New SqlParameter("@entityID", entityID), New SqlParameter("@endDate", endDate)})
        End Function

        ''' <summary>
        ''' brandName is sent as nvarchar. A Nothing brand leaves the value null, which SqlClient
        ''' treats as not supplied rather than as DBNull.
        ''' </summary>
        Public Shared Function GetWeeklySalesBrandPerformance_Category_ReportData(
            ByVal brandName As String,
            ByVal fiscalYear As String,
            ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySalesBrandPerformance_Category_ReportData", {
                New SqlParameter("@brandName", brandName),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' Takes the same three strings, in the same order, as the category call above, so both can
        ''' be fed from one set of inputs.
        ''' </summary>
        Public Shared Function GetWeeklySalesBrandPerformance_Store_ReportData(
            ByVal brandName As String,
            ByVal fiscalYear As String,
            ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySalesBrandPerformance_Store_ReportData", {
                New SqlParameter("@brandName", brandName),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)})
        End Function

        Public Shared Function GetWeeklySalesBrandPerformance_Store_Summary_ReportData(
            ByVal brandName As String,
            ByVal fiscalYear As String,
            ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySalesBrandPerformance_Store_Summary_ReportData", {
                New SqlParameter("@brandName", brandName),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' customisation is an Integer sent as int. The three drilldown calls share it with
        ''' entityID and endDate, so one set of inputs serves all three.
        ''' </summary>
        Public Shared Function GetWeeklySalesDrilldown_5WeekTrendVsLastYear(
            ByVal entityID As Long,
            ByVal endDate As DateTime,
            ByVal customisation As Integer) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySalesDrilldown_5WeekTrendVsLastYear", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@customisation", customisation)})
        End Function

        Public Shared Function GetWeeklySalesDrilldown_SalesDetail(
            ByVal entityID As Long,
            ByVal endDate As DateTime,
            ByVal customisation As Integer) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySalesDrilldown_SalesDetail", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@customisation", customisation)})
        End Function

        Public Shared Function GetWeeklySalesDrilldownTotals(
            ByVal entityID As Long,
            ByVal endDate As DateTime,
            ByVal customisation As Integer) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySalesDrilldownTotals", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@customisation", customisation)})
        End Function

        ''' <summary>
        ''' Only idList is joined; fiscalYear and periodNo pass straight through as strings.
        ''' </summary>
        Public Shared Function GetWeeklySellThroughByColourReportData(
            ByVal idList As Object,
            ByVal fiscalYear As String,
            ByVal periodNo As String) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySellThroughByColourReportData", {
                New SqlParameter("@idList", Joined(idList)),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo)})
        End Function

        ''' <summary>
        ''' Both idList and split go through Joined, so both arrive comma-separated; brandName sits
        ''' between them as a plain string.
        ''' </summary>
        Public Shared Function GetWeeklySellThroughBySeasonReportData(
            ByVal idList As Object,
            ByVal fiscalYear As String,
            ByVal periodNo As String,
            ByVal brandName As String,
            ByVal split As Object) As DataSet
            Return DataUtility.ExecuteDataSet("GetWeeklySellThroughBySeasonReportData", {
                New SqlParameter("@idList", Joined(idList)),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@periodNo", periodNo),
                New SqlParameter("@brandName", brandName),
                New SqlParameter("@split", Joined(split))})
        End Function

        ''' <summary>
        ''' padLeft is passed as an Object without conversion, so SqlClient infers its SQL type from
        ''' the runtime type the caller supplies. A Nothing value is treated as not supplied.
        ''' </summary>
        Public Shared Function GetWTDDailyDashboardReportData(
            ByVal entitiesString As String,
            ByVal fiscalYear As String,
            ByVal padLeft As Object) As DataSet
            Return DataUtility.ExecuteDataSet("GetWTDDailyDashboardReportData", {
                New SqlParameter("@entitiesString", entitiesString),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@padLeft", padLeft)})
        End Function

        ''' <summary>
        ''' The four area-level SOS calls take country, territory and area as strings, sent
        ''' unvalidated. Their time scope differs per call: fiscal week here, then trading date,
        ''' then a start date with start and end times, then fiscal period.
        ''' </summary>
        Public Shared Function SOSByAreaByDay(
            ByVal country As String,
            ByVal territory As String,
            ByVal area As String,
            ByVal fiscalYear As String,
            ByVal fiscalWeek As String) As DataSet
            Return DataUtility.ExecuteDataSet("SOSByAreaByDay", {
                New SqlParameter("@country", country),
                New SqlParameter("@territory", territory),
                New SqlParameter("@area", area),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@fiscalWeek", fiscalWeek)})
        End Function

        Public Shared Function SOSByAreaByHour(
            ByVal country As String,
            ByVal territory As String,
            ByVal area As String,
            ByVal tradingDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("SOSByAreaByHour", {
                New SqlParameter("@country", country),
                New SqlParameter("@territory", territory),
                New SqlParameter("@area", area),
                New SqlParameter("@tradingDate", tradingDate)})
        End Function

        ''' <summary>
        ''' startTime and endTime are strings, not TimeSpans, so their format is neither parsed nor
        ''' checked here and reaches the command as typed. Only startTradingDate is a typed date.
        ''' </summary>
        Public Shared Function SOSByAreaByTimeAndRegister(
            ByVal country As String,
            ByVal territory As String,
            ByVal area As String,
            ByVal startTradingDate As DateTime,
            ByVal startTime As String,
            ByVal endTime As String) As DataSet
            Return DataUtility.ExecuteDataSet("SOSByAreaByTimeAndRegister", {
                New SqlParameter("@country", country),
                New SqlParameter("@territory", territory),
                New SqlParameter("@area", area),
                New SqlParameter("@startTradingDate", startTradingDate),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime)})
        End Function

        Public Shared Function SOSByAreaByWeek(
            ByVal country As String,
            ByVal territory As String,
            ByVal area As String,
            ByVal fiscalYear As String,
            ByVal fiscalPeriod As String) As DataSet
            Return DataUtility.ExecuteDataSet("SOSByAreaByWeek", {
                New SqlParameter("@country", country),
                New SqlParameter("@territory", territory),
                New SqlParameter("@area", area),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@fiscalPeriod", fiscalPeriod)})
        End Function

        ''' <summary>
        ''' The store-level SOS calls replace the three area strings with a single entityID.
        ''' Otherwise they mirror the area calls that have the same time scope.
        ''' </summary>
        Public Shared Function SOSByStoreByDay(ByVal entityID As Long, ByVal fiscalYear As String, ByVal fiscalWeek As String) As DataSet
            Return DataUtility.ExecuteDataSet("SOSByStoreByDay", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@fiscalWeek", fiscalWeek)})
        End Function

        ''' <summary>
        ''' Takes the trading date as a DateTime and has no fiscal-year argument, unlike its day and
        ''' week siblings.
        ''' </summary>
        Public Shared Function SOSByStoreByHour(ByVal entityID As Long, ByVal tradingDate As DateTime) As DataSet
            Return DataUtility.ExecuteDataSet("SOSByStoreByHour", {New SqlParameter("@entityID", entityID), New SqlParameter("@tradingDate", tradingDate)})
        End Function

        ''' <summary>
        ''' fiscalPeriod is a string, as in SOSByAreaByWeek, and is sent as nvarchar.
        ''' </summary>
        Public Shared Function SOSByStoreByWeek(ByVal entityID As Long, ByVal fiscalYear As String, ByVal fiscalPeriod As String) As DataSet
            Return DataUtility.ExecuteDataSet("SOSByStoreByWeek", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@fiscalYear", fiscalYear),
                New SqlParameter("@fiscalPeriod", fiscalPeriod)})
        End Function
    End Class

End Namespace
