' Gathers data for sales, dashboard, inventory and store reports. Most public shared functions
' resolve their parameters (entity IDs, fiscal year and period, or a trading date) into dates,
' call one query in the data layer, wrap the first result table in a typed list, and put header
' values such as store name, period number or week-ending date on the list's first item. Fiscal
' year and period become a start and end date through PeriodDetailService, while the daily
' dashboards use yesterday in the entity's local time. Private helpers then change the lists in
' place: running totals, calendar-day assignment, category sort order, category inheritance,
' forecast overrides and last-sold times. Most queries sit inside the same Enterprise Library
' exception policy, which decides whether an error is rethrown or the function returns its
' starting value.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports RENVATEC.Utilities
Imports RENVATEC.Utilities.MxConstants
Imports Brinofen.Common
Imports Brinofen.Core.Services
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Reporting
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.BusinessObjects.Welmera
Imports Brinofen.BusinessObjects.Sales.Reporting
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Projections
Imports Brinofen.Common.Interfaces
Imports System.Data.SqlTypes

''' <summary>
''' Every method and the one field are Shared, so callers use the class without an instance, and its
''' only state is the lazily cached forecasting service.
''' </summary>
Public Class SalesReportDataService
#Region "Code"

    ''' <summary>
    ''' Stays Nothing until ForecastingService is first read; after that, later calls in the same
    ''' process reuse the resolved instance.
    ''' </summary>
    Private Shared _forecastingService As IForecastingService
    ''' <summary>
    ''' Resolves IForecastingService from the IoC container on first access and returns the cached
    ''' instance afterwards, so the container must already hold a registration when the first
    ''' forecast is needed. Within this class only GetDailyDashboard_SalesCurrentDate reads it.
    ''' </summary>
    Private Shared ReadOnly Property ForecastingService As IForecastingService
        Get
            If _forecastingService Is Nothing Then
                _forecastingService = IoC.Resolve(Of IForecastingService)()
            End If
            Return _forecastingService
        End Get
    End Property

    ''' <summary>
    ''' Passes the entity, fiscal year and month number straight to the cost-of-sales query, names
    ''' the result table table0, and passes the remaining arguments as fixed values. The DataSet is
    ''' returned unchanged, without the DataSetValid check that some other methods apply.
    ''' </summary>
    Public Shared Function GetCOSInfo(ByVal entityID As Long, ByVal fiscalYear As String, ByVal periodMonthNo As Integer) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = Brinofen.Data.ReportData.qryRENVATECReportData_CostOfSales(entityID, fiscalYear, periodMonthNo, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                ' HandleException returns True when the named policy asks for a rethrow, and the
                ' bare Throw rethrows the original exception with its stack trace. Otherwise
                ' execution continues past the Catch and the function returns its starting value,
                ' here Nothing. The same pattern repeats in every Catch below.
                Throw
            End If
        End Try
        Return data
    End Function


    ''' <summary>
    ''' Builds the weekly operations list for one or more stores. The fiscal period is turned into
    ''' its end date, the query runs for the comma-separated entity IDs with a day count of 6 and a
    ''' ratio of 0.8, rows holding the filter's sentinel trading date are dropped, and fixed
    ''' forecast overrides for the seven days before the end date are added to projected sales.
    ''' </summary>
    Public Shared Function GetWeeklyOpsReportData_TallaVex(multipleEntityIDs As String, fiscalYear As String, periodNo As Integer) As WeeklyOpsReportList

        Dim days As Integer = 6
        Dim minimumSalesPercentage As Double = 0.8
        Dim weeklyOpsReportCollection As WeeklyOpsReportCollection = Nothing
        Dim startDate As DateTime = DATETIME_NULL
        Dim endDate As DateTime = DATETIME_NULL

        ' Fills startDate and endDate by reference. If endDate still equals DATETIME_NULL
        ' afterwards, the fiscal year and period did not resolve, and the function returns an
        ' empty list without querying.
        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
        If endDate <> DATETIME_NULL Then
            Try

                ' General.GetIdList splits the comma-separated string into Long IDs. The same list
                ' feeds both the query and the override lookup, so both cover the same stores.
                Dim entityIDs As List(Of Long) = General.GetIdList(multipleEntityIDs, ","c)
                Dim data As DataSet = Brinofen.MdxData.ReportData.GetWeeklysOp_TallaVex(entityIDs, endDate, days, minimumSalesPercentage)


                ' FilterNullTradingDate returns a new table without the sentinel-date rows, so the
                ' collection is built only from real trading dates.
                weeklyOpsReportCollection = New WeeklyOpsReportCollection(FilterNullTradingDate(data))
                If weeklyOpsReportCollection.Count > 0 Then
                    ' Only the first item receives the week-ending date. The Count check keeps an
                    ' empty result from failing on the index.
                    weeklyOpsReportCollection(0).WeekEndingDate = endDate
                End If

                ' Runs after the collection is built because overrides are added onto the
                ' ProjectedSales of items found by date. The window is the default of seven days.
                FillOverrideAdjustmentsForWeeklyOpsReport(weeklyOpsReportCollection, entityIDs, endDate)

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        Else
            ' When the period does not resolve, an empty collection lets the copy below still
            ' produce an empty, non-Nothing list.
            weeklyOpsReportCollection = New WeeklyOpsReportCollection()
        End If

        ' Copies the keyed collection into a WeeklyOpsReportList, so callers get the list type and
        ' not the date-keyed collection.
        Dim returnValue As New WeeklyOpsReportList()
        returnValue.AddRange(weeklyOpsReportCollection)

        Return returnValue
    End Function

    ''' <summary>
    ''' Follows the same flow as GetWeeklyOpsReportData_TallaVex, but calls the trend query (which
    ''' takes no ratio), sets no week-ending date on the first item and uses a wider override
    ''' window.
    ''' </summary>
    Public Shared Function GetWeeklysOpTrend_TallaVex(multipleEntityIDs As String, fiscalYear As String, periodNo As Integer) As WeeklyOpsReportList

        Dim days As Integer = 6
        Dim weeklyOpsReportCollection As WeeklyOpsReportCollection = Nothing
        Dim startDate As DateTime = DATETIME_NULL
        Dim endDate As DateTime = DATETIME_NULL

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
        If endDate <> DATETIME_NULL Then
            Try

                Dim entityIDs As List(Of Long) = General.GetIdList(multipleEntityIDs, ","c)
                Dim data As DataSet = Brinofen.MdxData.ReportData.GetWeeklysOpTrend_TallaVex(entityIDs, endDate, days)


                weeklyOpsReportCollection = New WeeklyOpsReportCollection(FilterNullTradingDate(data))

                ' The override window is days * 7 = 6 * 7 = 42 days back from the period end,
                ' instead of the default 7, so overrides on earlier dates that the trend rows
                ' cover are also applied.
                FillOverrideAdjustmentsForWeeklyOpsReport(weeklyOpsReportCollection, entityIDs, endDate, days * 7)

            Catch ex As Exception
                If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                    Throw
                End If
            End Try
        Else
            weeklyOpsReportCollection = New WeeklyOpsReportCollection()
        End If

        Dim returnValue As New WeeklyOpsReportList()
        returnValue.AddRange(weeklyOpsReportCollection)

        Return returnValue
    End Function

    ''' <summary>
    ''' Both fiscal year and period are forwarded as strings, and only the first table of the result
    ''' is mapped into the discounts list.
    ''' </summary>
    Public Shared Function GetDetailedDiscounts(fiscalYear As String, periodNo As String) As HO_DetailDiscountsList
        Dim detailedDiscounts As HO_DetailDiscountsList = Nothing
        Try
            Dim data As DataSet = Brinofen.MdxData.SalesReportData.DetailedDiscounts(fiscalYear, periodNo)
            detailedDiscounts = New HO_DetailDiscountsList(data.Tables(0))
        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return detailedDiscounts
    End Function

    Public Shared Function GetDetailedWaste(fiscalYear As String, periodNo As String) As HODetailedWasteList
        Dim detailedWaste As HODetailedWasteList = Nothing
        Try
            Dim data As DataSet = Brinofen.MdxData.SalesReportData.DetailedWaste(fiscalYear, periodNo)
            detailedWaste = New HODetailedWasteList(data.Tables(0))

            ' The header date is looked up only when rows came back, so an empty result skips the
            ' period lookup entirely.
            If detailedWaste.Count > 0 Then
                'set the specific startDate as a property that can be interrogated when producing report headings
                Dim startDate As DateTime = DATETIME_NULL
                Dim endDate As DateTime = DATETIME_NULL
                ' CInt converts the string period number; a value that is not numeric throws
                ' inside the Try and goes through the exception policy. The period's end date, not
                ' its start, is stored on the first row.
                PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, CInt(periodNo), startDate, endDate)
                detailedWaste(0).ExtraHeaderTextDate = endDate
            End If
        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return detailedWaste
    End Function

    ''' <summary>
    ''' useNet is forwarded unchanged to the query and is 1 when the caller leaves it out.
    ''' </summary>
    Public Shared Function GetWeekSalesCalculations(tradingDate As Date, Optional useNet As Integer = 1) As WeekSalesCalculationsList
        Dim weekSalesCalculationsList As WeekSalesCalculationsList = Nothing
        Try
            Dim data As DataSet = Brinofen.MdxData.ReportData.GetWeekSalesCalculations(tradingDate, useNet)
            weekSalesCalculationsList = New WeekSalesCalculationsList(data.Tables(0))
        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return weekSalesCalculationsList
    End Function

    Public Shared Function ProductMixByEntityByDate(entityID As Integer, startDate As Date, endDate As Date) As ProductMixByEntityByDateList
        Dim productMixByEntityByDateList As ProductMixByEntityByDateList = Nothing
        Try
            ' entityID arrives as Integer and is widened to Long for the query, so every Integer
            ' value converts without loss.
            Dim data As DataSet = Brinofen.MdxData.ReportData.ProductMixByEntityByDate(CLng(entityID), startDate, endDate)
            productMixByEntityByDateList = New ProductMixByEntityByDateList(data.Tables(0))
        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return productMixByEntityByDateList
    End Function

    '*************************
    '***** SP INVENTORY ******
    '*************************
    Public Shared Function StoreRemovedItems(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date) As DataSet

        ' Runs the removed-items inventory query for one entity and date range. The DataSet is
        ' returned only when ServicesUtility.DataSetValid accepts it, and otherwise Nothing,
        ' including after an exception the policy swallowed, so callers must handle Nothing.
        Dim data As DataSet = Nothing

        Try
            data = Brinofen.Data.InventoryReportData.qryRENVATECReportData_StoreRemovedItems(entityID, startDate, endDate, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Dim dsRetrieved As DataSet
        If ServicesUtility.DataSetValid(data) Then
            dsRetrieved = data
        Else
            dsRetrieved = Nothing
        End If
        Return dsRetrieved

    End Function

    ''' <summary>
    ''' Has the same shape as StoreRemovedItems, but the query takes only a start date. Results that
    ''' DataSetValid rejects become Nothing.
    ''' </summary>
    Public Shared Function ZeroActivityVendorCodes(startDate As Date) As DataSet
        Dim data As DataSet = Nothing
        Try
            data = Brinofen.Data.ReportData.qryRENVATECReportData_ZeroActivityVendorCodes(startDate, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Dim dsRetrieved As DataSet
        If ServicesUtility.DataSetValid(data) Then
            dsRetrieved = data
        Else
            dsRetrieved = Nothing
        End If
        Return dsRetrieved
    End Function

    ''' <summary>
    ''' Splits the comma-separated entity list into IDs and maps the first result table into the
    ''' sell-through list. If the policy swallows an error, result stays Nothing.
    ''' </summary>
    Public Shared Function GetWeeklySellThroughByColourReportData(entityIDList As String, fiscalYear As String, periodNo As String) As WeeklySellThroughByColourList

        Dim result As WeeklySellThroughByColourList = Nothing

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklySellThroughByColourReportData(General.GetIdList(entityIDList, ","c), fiscalYear, periodNo)
            result = New WeeklySellThroughByColourList(dsResults.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Returns the brand-performance DataSet as the query produced it. The three brand-performance
    ''' functions differ only in the query they call, and none of them post-processes the data.
    ''' </summary>
    Public Shared Function GetWeeklySalesBrandPerformance_Category_ReportData(brandName As String, fiscalYear As String, periodNo As String) As DataSet

        Dim dsResults As DataSet = Nothing

        Try
            dsResults = Brinofen.MdxData.SalesReportData.GetWeeklySalesBrandPerformance_Category_ReportData(brandName, fiscalYear, periodNo)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dsResults

    End Function

    ''' <summary>
    ''' Same as the category variant, but calls the per-store query.
    ''' </summary>
    Public Shared Function GetWeeklySalesBrandPerformance_Store_ReportData(brandName As String, fiscalYear As String, periodNo As String) As DataSet

        Dim dsResults As DataSet = Nothing

        Try
            dsResults = Brinofen.MdxData.SalesReportData.GetWeeklySalesBrandPerformance_Store_ReportData(brandName, fiscalYear, periodNo)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dsResults

    End Function

    ''' <summary>
    ''' Same as the category variant, but calls the per-store summary query.
    ''' </summary>
    Public Shared Function GetWeeklySalesBrandPerformance_Store_Summary_ReportData(brandName As String, fiscalYear As String, periodNo As String) As DataSet

        Dim dsResults As DataSet = Nothing

        Try
            dsResults = Brinofen.MdxData.SalesReportData.GetWeeklySalesBrandPerformance_Store_Summary_ReportData(brandName, fiscalYear, periodNo)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return dsResults

    End Function

    ''' <summary>
    ''' Season names are split on commas without trimming or removing empty entries, so "A, B"
    ''' passes " B" with its leading space and "A,,B" passes an empty name. A Nothing season string
    ''' throws inside the Try.
    ''' </summary>
    Public Shared Function GetWeeklySellThroughBySeasonReportData(entityIDList As String, fiscalYear As String, periodNo As String, brandName As String, multipleSeasons As String) As WeeklySellThroughBySeasonList

        Dim result As WeeklySellThroughBySeasonList = Nothing

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklySellThroughBySeasonReportData(General.GetIdList(entityIDList, ","c), fiscalYear, periodNo, brandName, multipleSeasons.Split(","c))
            result = New WeeklySellThroughBySeasonList(dsResults.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Gets list of SalesItemTransactions from dB and bind to SOS Item Transactions hidden report
    ''' </summary>
    Public Shared Function GetSalesItemTransactions(entityID As Long, startDate As Date, endDate As Date) As SalesItemTransactionsList
        ' Stays Nothing if the reader call fails and the policy swallows the error.
        Dim salesItemTransactionsList As SalesItemTransactionsList = Nothing

        Try
            ' The list is built from the reader inside the Using block, and the reader is disposed
            ' when the block ends, even when an exception leaves it. The total loop below reads
            ' only the list.
            Using reader As IDataReader = ReportDataData.qryRENVATECReportData_SalesItemTransactions_Reader(entityID, startDate, endDate, Nothing)
                salesItemTransactionsList = New SalesItemTransactionsList(reader)

                'looping through and adding total sales for top right corner of report as we cannot bind to it from SSRS
                If salesItemTransactionsList.Count > 0 Then
                    ' The first item also holds the grand total. It is reset to 0 and then visited
                    ' by the loop like every other item, so its own NetSales counts unless its
                    ' department is NonSales. Example: NetSales 10 (dept A), 5 (NonSales) and 3
                    ' (dept B) give TotalSales 13 on the first item.
                    Dim total As SalesItemTransactions = salesItemTransactionsList.First()
                    total.TotalSales = 0
                    For Each sales As SalesItemTransactions In salesItemTransactionsList
                        'ignoring NonSales as those are products without a dept flagged as sales
                        If sales.SalesItemReportDept <> "NonSales" Then
                            ' Only departments that differ from the exact, case-sensitive text
                            ' NonSales add to the total.
                            total.TotalSales += sales.NetSales
                        End If
                    Next
                End If

            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return salesItemTransactionsList
    End Function

    ''' <summary>
    ''' Each member's EnumDescription text is the exact SalesItemDept string that GetSalesStatistics
    ''' compares against. Changing a description, including the trailing period on ATNet, changes
    ''' which row fills which statistic. The shown code never uses the numeric values.
    ''' </summary>
    Public Enum SalesCheckTypeEnum

        <EnumDescription("Total Check")>
        TotalCheck

        <EnumDescription("Activate/Reload Welmera Cards")>
        ActivateReload

        <EnumDescription("Zero Sale Checks")>
        ZeroSaleChecks

        <EnumDescription("Void Closed Checks")>
        VoidClosedChecks

        <EnumDescription("Uncounted Checks")>
        UncountedChecks

        <EnumDescription("Returned Checks")>
        ReturnedChecks

        <EnumDescription("Withdrawal Checks")>
        WithdrawalChecks

        <EnumDescription("Counted Checks (ADT Net)")>
        CountedChecks

        <EnumDescription("Net Quantity Sales from Counted Check")>
        NetQuantitySales

        <EnumDescription("AT Net.")>
        ATNet

    End Enum

    ''' <summary>
    ''' This retrieves the summary statistics for a given store on the SOS Items hidden report.
    ''' </summary>
    Public Shared Function GetSalesStatistics(entityID As Long, startDate As Date, endDate As Date) As SalesStatisticsList
        ' Reads the statistics rows into a SalesItemTransactionsList and folds them into one
        ' SalesStatistics object, which is returned as the only element of the list.
        Dim salesItemTransactionsList As SalesItemTransactionsList = Nothing
        Dim singleSalesStatisticsList As New SalesStatistics
        Dim salesStatisticsList As New SalesStatisticsList

        Try
            Using reader As IDataReader = ReportDataData.qryRENVATECReportData_SalesStatistics_Reader(entityID, startDate, endDate, Nothing)
                salesItemTransactionsList = New SalesItemTransactionsList(reader)

                For Each sales As SalesItemTransactions In salesItemTransactionsList
                    ' Each test compares SalesItemDept with one enum description using
                    ' String.Equals, which is ordinal and case-sensitive, and also requires
                    ' ShowQuantity = 1. The ten Ifs are independent, so every row is checked
                    ' against all of them. If several rows match the same description, the last
                    ' one wins because each match overwrites the property. Rows that match no
                    ' description are ignored.
                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.TotalCheck)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.TotalCheck = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.ActivateReload)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.ActivateReload = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.ZeroSaleChecks)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.ZeroSaleChecks = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.VoidClosedChecks)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.VoidClosedChecks = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.UncountedChecks)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.UncountedChecks = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.ReturnedChecks)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.ReturnedChecks = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.WithdrawalChecks)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.WithdrawalChecks = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.CountedChecks)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.CountedChecks = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.NetQuantitySales)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.NetQuantitySales = sales.Quantity
                    End If

                    If sales.SalesItemDept.Equals(EnumUtils(Of SalesCheckTypeEnum).GetDescription(SalesCheckTypeEnum.ATNet)) And
                        sales.ShowQuantity = 1 Then
                        singleSalesStatisticsList.ATNet = sales.Quantity
                    End If
                Next

                ' Added once after the loop, so the list holds exactly one item even when the
                ' reader returns no rows. In that case every statistic keeps the value the
                ' SalesStatistics constructor gives it.
                salesStatisticsList.Add(singleSalesStatisticsList)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return salesStatisticsList
    End Function

    ' A simple method for filtering out the 01/01/1900 row returned by the report stored procedure
    Friend Shared Function FilterNullTradingDate(ds As DataSet) As DataTable

        ' Only the first table is filtered. The RowFilter is set on that table's DefaultView, so
        ' it stays on the view after this call returns.
        Dim dv As DataView = ds.Tables(0).DefaultView

        ' IsNull swaps a null TradingDate for the sentinel value, so rows with a null date and
        ' rows holding the sentinel itself both fail the comparison and are left out.
        dv.RowFilter = "IsNull(TradingDate, '01/01/1900') <> '01/01/1900'"

        ' ToTable copies the visible rows into a new DataTable with the same columns. The caller's
        ' DataSet keeps all its rows.
        Return dv.ToTable()

    End Function

    ''' <summary>
    ''' Subtracts daysToGet from weekEnd to get the start of the lookup, fetches fixed overrides for
    ''' all listed entities in that range, and adds each override's AmountOverride to the
    ''' ProjectedSales of the item with the same date. Overrides for dates with no item are skipped.
    ''' Several overrides on one date, for example from different entities, all add onto that one
    ''' item. Example: overrides of 50 and 20 on a date whose ProjectedSales is 1000 leave it at
    ''' 1070.
    ''' </summary>
    Private Shared Sub FillOverrideAdjustmentsForWeeklyOpsReport(weeklyOpsReports As WeeklyOpsReportCollection, entityIdList As List(Of Long), weekEnd As Date, Optional daysToGet As Integer = 7)
        Dim weekStart As Date = weekEnd.AddDays(-1 * daysToGet)
        Dim forecastingAdjustmentFixedOverrides As Brinofen.BusinessObjects.Projections.ForecastingAdjustmentFixedOverrideList = ForecastingAdjustmentService.GetOverrideAdjustmentsByEntityIDsDateRange(entityIdList, weekStart, weekEnd)
        For Each overriden As Brinofen.BusinessObjects.Projections.ForecastingAdjustmentFixedOverride In forecastingAdjustmentFixedOverrides
            ' Contains and the indexer look items up by date alone, so the entity an override
            ' belongs to does not affect which item it lands on.
            If weeklyOpsReports.Contains(overriden.Date) Then
                weeklyOpsReports(overriden.Date).ProjectedSales += overriden.AmountOverride
            End If
        Next
    End Sub

    ''' <summary>
    ''' A setCustomisation of -1 means look up the entity's customisation for the graph-display
    ''' function; any other value is used as given. The lookup runs before the Try, so its
    ''' exceptions reach the caller without going through the policy.
    ''' </summary>
    Public Shared Function GetWeeklySalesDrillDownByServiceType(entityID As Long _
                                                                , fiscalYear As String _
                                                                , periodNo As Integer _
                                                                , Optional setCustomisation As Long = -1) As WeeklySalesDrillDownList
        Dim result As WeeklySalesDrillDownList = Nothing

        Dim customisation As Long
        If setCustomisation = -1 Then
            customisation = CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.ControllerDjisGraphDisplay, entityID, Nothing)
        Else
            customisation = setCustomisation
        End If


        Try
            Dim startDate As DateTime = DATETIME_NULL
            Dim endDate As DateTime = DATETIME_NULL

            PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
            ' CInt narrows the Long customisation to Integer; a value outside that range throws
            ' OverflowException inside the Try.
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklySalesDrilldownTotals(entityID, endDate, CInt(customisation))
            result = New WeeklySalesDrillDownList(dsResults.Tables(0))
            If result.Count > 0 Then
                ' Store name and week-ending date are set on the first row only, and only when
                ' rows came back.
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                result(0).StoreName = entity.Entity
                result(0).WeekEndingDate = endDate
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses the same customisation rule as GetWeeklySalesDrillDownByServiceType. The raw DataSet is
    ''' returned only when DataSetValid accepts it, and otherwise Nothing.
    ''' </summary>
    Public Shared Function GetWeeklySalesDrilldown_SalesDetail(entityID As Long _
                                                                , fiscalYear As String _
                                                                , periodNo As Integer _
                                                                , Optional setCustomisation As Long = -1) As DataSet
        Dim result As DataSet = Nothing

        Dim customisation As Long
        If setCustomisation = -1 Then
            customisation = CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.ControllerDjisGraphDisplay, entityID, Nothing)
        Else
            customisation = setCustomisation
        End If

        Try
            Dim startDate As DateTime = DATETIME_NULL
            Dim endDate As DateTime = DATETIME_NULL
            PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
            result = Brinofen.MdxData.SalesReportData.GetWeeklySalesDrilldown_SalesDetail(entityID, endDate, CInt(customisation))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetValid(result) Then
            Return result
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Uses the same customisation rule. The first table becomes a WeeklySalesTrendList with
    ''' nothing added to it.
    ''' </summary>
    Public Shared Function GetWeeklySalesDrilldown_5WeekTrendVsLastYear(entityID As Long _
                                                                        , fiscalYear As String _
                                                                        , periodNo As Integer _
                                                                        , Optional setCustomisation As Long = -1) As WeeklySalesTrendList

        Dim result As WeeklySalesTrendList = Nothing

        Dim customisation As Long
        If setCustomisation = -1 Then
            customisation = CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.ControllerDjisGraphDisplay, entityID, Nothing)
        Else
            customisation = setCustomisation
        End If

        Try
            Dim startDate As DateTime = DATETIME_NULL
            Dim endDate As DateTime = DATETIME_NULL
            PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklySalesDrilldown_5WeekTrendVsLastYear(entityID, endDate, CInt(customisation))
            result = New WeeklySalesTrendList(dsResults.Tables(0))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Turns the period into its end date, queries product detail for that week, puts the week end
    ''' and entity name on the first row, and then gives every row a SortOrder from its Category.
    ''' </summary>
    Public Shared Function GetWeeklyProductDetailBottom_Ralvefen(entityID As Long, fiscalYear As String, periodNo As Integer) As WeeklyProductDetailList
        Dim result As WeeklyProductDetailList = Nothing

        Try
            Dim startDate As DateTime = DATETIME_NULL
            Dim endDate As DateTime = DATETIME_NULL
            PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklyProductDetail(entityID, endDate)
            result = New WeeklyProductDetailList(dsResults.Tables(0))
            If result.Count > 0 Then
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                result(0).WeekEndDate = endDate

                'old columns and items are always retained so entityName is always passed
                'a message should be displayed to multi-select stores.
                result(0).EntityName = If(entity Is Nothing, "", entity.Entity)

                ' Runs over every row, not just the first, so the report can order rows by the
                ' fixed category sequence in GetSortOrderForCategory.
                SetSortOrderForWeeklyProductDetail(result)

            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Differs from the product-detail function above only in calling the gross-sales query. The
    ''' first-row values and the sort order are set the same way.
    ''' </summary>
    Public Shared Function GetWeeklyProductDetailBottomGrossSales_Ralvefen(entityID As Long, fiscalYear As String, periodNo As Integer) As WeeklyProductDetailList
        Dim result As WeeklyProductDetailList = Nothing

        Try
            Dim startDate As DateTime = DATETIME_NULL
            Dim endDate As DateTime = DATETIME_NULL
            PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklyProductDetailGrossSales(entityID, endDate)
            result = New WeeklyProductDetailList(dsResults.Tables(0))
            If result.Count > 0 Then
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                result(0).WeekEndDate = endDate

                'old columns and items are always retained so entityName is always passed
                'a message should be displayed to multi-select stores.
                result(0).EntityName = If(entity Is Nothing, "", entity.Entity)

                SetSortOrderForWeeklyProductDetail(result)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The report date is yesterday in the entity's local time, so the rows returned depend on when
    ''' the call is made.
    ''' </summary>
    Public Shared Function GetDailyDashboard_ProductPerformance_Ralvefen(entityID As Long) As ProductPerformanceList
        Dim result As ProductPerformanceList = Nothing

        Try
            Dim reportDate As Date = GetYesterdayDate(entityID)
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyDashboard_ProductPerformance(entityID, reportDate)
            result = New ProductPerformanceList(dsResults.Tables(0))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Queries sales for yesterday's date, then puts the store name, period number, report date
    ''' and, when a period covers that date, the forecast on the first row.
    ''' </summary>
    Public Shared Function GetDailyDashboard_SalesCurrentDate(entityID As Long) As DailyDashboardSalesList
        Dim result As DailyDashboardSalesList = Nothing

        Try
            Dim reportDate As Date = GetYesterdayDate(entityID)
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyDashboard_SalesCurrentDate(entityID, reportDate)
            result = New DailyDashboardSalesList(dsResults.Tables(0))
            If result.Count > 0 Then
                'set property that provides name of store selected
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                ' When no period is found for the report date, the period number and the forecast
                ' are left unset.
                Dim period As MxPeriod = PeriodDetailService.GetPeriodForDate_MXPeriod(reportDate, Nothing)
                result(0).StoreName = If(entity Is Nothing, "", entity.Entity)
                If period IsNot Nothing Then result(0).PeriodNo = period.PeriodNo
                result(0).ReportDate = reportDate

                'we retrieve forecast data from the forecasting service
                If period IsNot Nothing Then
                    ' Asks for daily Sales projections across the whole period that contains the
                    ' report date, from its start to its end date, not just the report day. The
                    ' two -1L arguments and False are passed as fixed values.
                    Dim salesProjections As SalesProjectionList = ForecastingService.GetProjectionsPerDayForDateRange(
                                                                            entityID,
                                                                            period.StartDate,
                                                                            period.EndDate,
                                                                            -1L,
                                                                            -1L,
                                                                            New ForecastMeasures() {ForecastMeasures.Sales},
                                                                            False
                                                                            )
                    ' Takes the adjusted amount of the first total projection. When the projection
                    ' list is empty, Forecast keeps its default.
                    If salesProjections.Count > 0 Then
                        result(0).Forecast = salesProjections.TotalProjections(0).AdjustedForecastAmount
                    End If
                End If

            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Get DailyDashboardByStore
    ''' </summary>
    ''' <param name="multipleEntityIDs">Comma separated string of entity ids</param>
    ''' <returns><see cref="DailyDashboardByStoreList"/></returns>
    Public Shared Function GetDailyDashboardByStoreReportData(multipleEntityIDs As String) As DailyDashboardByStoreList
        Dim result As DailyDashboardByStoreList = Nothing
        ' BuildEntityList runs before the Try, so a Nothing argument throws straight to the caller
        ' instead of going through the policy.
        Dim entityIDs As Long() = BuildEntityList(multipleEntityIDs)
        Try
            ' The report date comes from the first entity's local time and is applied to every
            ' store. First throws on an empty array, and that error goes through the policy.
            Dim reportDate As Date = GetYesterdayDate(entityIDs.First)
            Dim period As MxPeriod = PeriodDetailService.GetPeriodForDate_MXPeriod(reportDate, Nothing)

            Dim entitiesString As String = Nothing
            ' Builds one comma-separated string of member references, one per ID. Example: IDs 12
            ' and 34 give [Entities].[EntityName].&[12],[Entities].[EntityName].&[34]. An ID that
            ' BuildEntityList could not parse appears as &[0].
            For Each entityId As Long In entityIDs
                If entitiesString Is Nothing Then
                    entitiesString = String.Format("[Entities].[EntityName].&[{0}]", entityId.ToString)
                Else
                    entitiesString &= String.Format(",[Entities].[EntityName].&[{0}]", entityId.ToString)
                End If
            Next
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyDashboardByStoreReportData(entitiesString, reportDate)
            result = New DailyDashboardByStoreList(dsResults.Tables(0))
            ' Unlike the single-store dashboards, every row gets the report date and period
            ' number, not just the first.
            For Each dailyDashboardByStore As DailyDashboardByStore In result
                dailyDashboardByStore.ReportDate = reportDate
                If period IsNot Nothing Then dailyDashboardByStore.PeriodNo = period.PeriodNo
            Next

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Builds the same member list as GetDailyDashboardByStoreReportData, queries for the fiscal
    ''' year and a two-digit period, wraps each row in a WTDDashboard, and then puts one shared
    ''' period caption and the detail flag on every item.
    ''' </summary>
    Public Shared Function GetWTDDailyDashboardNordaRa(multipleEntityIDs As String,
                                                   periodNo As Integer, fiscalYear As String, detailReport As String) As List(Of WTDDashboard)
        Dim result As New List(Of WTDDashboard)
        Dim entityIDs As Long() = BuildEntityList(multipleEntityIDs)
        Try

            Dim entitiesString As String = Nothing
            For Each entityId As Long In entityIDs
                If entitiesString Is Nothing Then
                    entitiesString = String.Format("[Entities].[EntityName].&[{0}]", entityId.ToString)
                Else
                    entitiesString &= String.Format(",[Entities].[EntityName].&[{0}]", entityId.ToString)
                End If
            Next

            Dim periodNoString As String = periodNo.ToString
            ' PadLeft(2, "0"c) turns 7 into "07" and leaves 12 as "12"; longer numbers are
            ' unchanged.
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWTDDailyDashboardReportData(entitiesString, fiscalYear, periodNoString.PadLeft(2, "0"c))
            For Each row As DataRow In dsResults.Tables(0).Rows
                result.Add(New WTDDashboard(row))
            Next

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' Runs after the Try, so the period lookup and caption happen even when the query failed
        ' and the policy swallowed it. Errors from here on are not routed through the policy.
        Dim oPeriod As Period = PeriodDetailService.GetPeriodByFiscalYearPeriodNo(fiscalYear, periodNo)

        ' {1:d} formats the period end date with the current culture's short date pattern. The
        ' caption is built once and given to every item.
        Dim formatDate As String = String.Format("Week: {0}  Ends: {1:d}  Month: {2}  Qtr: {3}", oPeriod.PeriodNo, oPeriod.iPeriodEnd_dt, oPeriod.MonthName, oPeriod.iQuarter)

        ' Only the exact string "1" turns details on; "true", " 1" or Nothing all give False.
        Dim showDetails As Boolean = CBool(IIf(detailReport = "1", True, False))

        For Each dash As WTDDashboard In result
            dash.FormatDate = formatDate
            dash.ShowDetails = showDetails
        Next

        Return result


    End Function

    ''' <summary>
    ''' Uses yesterday in the entity's local time and maps the first table with nothing added to it.
    ''' </summary>
    Public Shared Function GetDailyDashboardSalesWTDRalvefen(entityID As Long) As SalesTargetList
        Dim result As SalesTargetList = Nothing

        Try
            Dim reportDate As Date = GetYesterdayDate(entityID)
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyDashboardSalesWTDRalvefen(entityID, reportDate)
            result = New SalesTargetList(dsResults.Tables(0))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses the same date rule as the other daily dashboards and maps the promotion results without
    ''' adding anything.
    ''' </summary>
    Public Shared Function GetDailyDashboardPromotionPerformance(entityID As Long) As PromotionPerformanceList
        Dim result As PromotionPerformanceList = Nothing

        Try
            Dim reportDate As Date = GetYesterdayDate(entityID)
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyDashboard_PromotionPerformance(entityID, reportDate)
            result = New PromotionPerformanceList(dsResults.Tables(0))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function GetDailyDashboardDMReportData(entityIDList As String, tradingDate As Date) As DailyDashboardDMReportDataList
        ' Starts as an empty list rather than Nothing, so both the early return and an error the
        ' policy swallows give callers an empty list.
        Dim result As New DailyDashboardDMReportDataList

        ' An empty or Nothing entity list returns before any query runs.
        If String.IsNullOrEmpty(entityIDList) Then 'skip call if list of store codes is empty
            Return result
        End If

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyDashboardDMReportData(General.GetIdList(entityIDList, ","c), tradingDate)
            result = New DailyDashboardDMReportDataList(dsResults.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function GetWeeklyDashboardDMReportData(entityIDList As String, fiscalYear As String, periodNo As String) As WeeklyDashboardDMReportDataList
        ' Follows the same empty-list rules as the daily function: no query for an empty entity
        ' list, and an empty list when an error is swallowed.
        Dim result As New WeeklyDashboardDMReportDataList

        If String.IsNullOrEmpty(entityIDList) Then 'skip call if list of store codes is empty
            Return result
        End If

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklyDashboardDMReportData(General.GetIdList(entityIDList, ","c), fiscalYear, periodNo)
            result = New WeeklyDashboardDMReportDataList(dsResults.Tables(0))
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result

    End Function

    ''' <summary>
    ''' The caller supplies the report date here, unlike the dashboard functions. The entity name
    ''' goes on the first row, and every row's sort order comes from its RowHeading rather than a
    ''' Category.
    ''' </summary>
    Public Shared Function GetDailyProductMix_Ralvefen(entityID As Long, reportDate As Date) As DailyProductMixList
        Dim result As DailyProductMixList = Nothing

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyProductMix_Ralvefen(entityID, reportDate)
            result = New DailyProductMixList(dsResults.Tables(0))
            If result.Count > 0 Then
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                result(0).EntityName = If(entity Is Nothing, "", entity.Entity)

                'set the SortOrder values
                SetSortOrderForDailyProductMix(result)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Maps half-hour sales for one entity and date, then enriches the list in place before setting
    ''' the entity name and period number on the first row.
    ''' </summary>
    Public Shared Function GetDailyHalfHourSalesRalvefen(entityID As Long, reportDate As Date) As DailyHalfHourSalesList
        Dim result As DailyHalfHourSalesList = Nothing

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetDailyHalfHourSales_Ralvefen(entityID, reportDate)
            result = New DailyHalfHourSalesList(dsResults.Tables(0))
            If result.Count > 0 Then

                ' Order matters: calendar days are set first, CalculateCumulativeTotals then sorts
                ' the list by date and hour and adds running totals, and SetCountOrder numbers the
                ' rows last so Count follows the sorted order.
                SetCalendarDay(entityID, reportDate, result)

                CalculateCumulativeTotals(result)

                SetCountOrder(result)

                'set property that provides name of store selected
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                ' The entity name is set only when the entity is found; otherwise the first row
                ' keeps its default.
                If entity IsNot Nothing Then
                    result(0).EntityName = entity.Entity
                End If

                'set property that provides period number
                Dim period As MxPeriod = PeriodDetailService.GetPeriodForDate_MXPeriod(reportDate, Nothing)
                If period IsNot Nothing Then result(0).PeriodNo = period.PeriodNo

            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Numbers the rows 0, 1, 2 and so on in their current list order, so the result depends on
    ''' being called after any sort.
    ''' </summary>
    Private Shared Sub SetCountOrder(dailyHalfHourList As DailyHalfHourSalesList)
        Dim i As Integer = 0
        For Each sales As DailyHalfHourSales In dailyHalfHourList
            sales.Count = i
            i += 1
        Next
    End Sub

    ''' <summary>
    ''' Sorts the list in place with DailyHalfHourSales.CompareByDateTimeHour, then walks it once,
    ''' keeping running sums of transactions, sales and net sales and writing them onto each row.
    ''' Example: half-hour sales of 100, 50 and 25 give CumulativeSales of 100, 150 and 175.
    ''' Transactions add up as Double and sales as Decimal.
    ''' </summary>
    Friend Shared Sub CalculateCumulativeTotals(dailyHalfHourList As DailyHalfHourSalesList)
        dailyHalfHourList.Sort(AddressOf DailyHalfHourSales.CompareByDateTimeHour)
        Dim cumulativeTransactions As Double = 0
        'changing cumulative totals to also be a running total
        Dim cumulativeSales As Decimal = 0
        Dim cumulativeSalesNet As Decimal = 0
        For Each sales As DailyHalfHourSales In dailyHalfHourList
            cumulativeTransactions += sales.Transactions
            cumulativeSales += sales.Sales
            cumulativeSalesNet += sales.SalesNet
            sales.Cumulativetransactions = cumulativeTransactions
            sales.CumulativeSales = cumulativeSales
            sales.CumulativeSalesNet = cumulativeSalesNet
        Next
    End Sub

    ''' <summary>
    ''' Asks MXDayService for the calendar day of the report date, whose time of day marks where
    ''' that day begins. Each half-hour row then gets either that date or the next one: times at or
    ''' after the start keep the date, and earlier times move to the following date.
    ''' </summary>
    Friend Shared Sub SetCalendarDay(entityID As Long, reportDate As Date, dailyHalfHourList As DailyHalfHourSalesList)
        Dim calendarDay As DateTime = DATETIME_NULL
        Dim calendarDayEndOfDay As DateTime = DATETIME_NULL
        'use same logic as dayend process to determine the current calendar day
        MXDayService.GetForCalendarDay(entityID, reportDate, calendarDay, calendarDayEndOfDay, Nothing)
        ' If either returned value equals SqlDateTime.MinValue, no row's CalendarDay is changed.
        If calendarDay <> SqlDateTime.MinValue.Value AndAlso calendarDayEndOfDay <> SqlDateTime.MinValue.Value Then
            'take off time
            Dim endOfDayOffset = calendarDay.Subtract(calendarDay.Date)
            For Each sales As DailyHalfHourSales In dailyHalfHourList
                ' HalfHour must begin with hh:mm:ss; characters 0-1, 3-4 and 6-7 are read as
                ' hours, minutes and seconds. A shorter or non-numeric value throws, and the
                ' caller's Try sends that through the policy.
                Dim hhmmssString As String = sales.HalfHour.Substring(0, 8)
                Dim time = New TimeSpan(CInt(hhmmssString.Substring(0, 2)), CInt(hhmmssString.Substring(3, 2)), CInt(hhmmssString.Substring(6, 2)))
                Dim theDiff = time.Subtract(endOfDayOffset)
                ' With a 04:30 offset, a 05:00:00 row gives +30 minutes and keeps the calendar
                ' date, while 02:00:00 gives -150 minutes and moves to the next date.
                If theDiff.TotalMinutes >= 0 Then
                    sales.CalendarDay = calendarDay.Date
                Else
                    sales.CalendarDay = calendarDay.Date.AddDays(1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The period lookup runs before the Try, so its errors bypass the policy. After mapping, the
    ''' first five rows get IsSales 0 and all later rows get 1 by position alone, so the query's row
    ''' order decides which rows are flagged. Example: eight rows give 0, 0, 0, 0, 0, 1, 1, 1.
    ''' </summary>
    Public Shared Function GetWeeklyDashboardFoodOpportunityRalvefen(entityID As Long, fiscalYear As String, periodNo As Integer) As FoodOpportunityList
        Dim result As FoodOpportunityList = Nothing

        Dim startDate As DateTime = DATETIME_NULL
        Dim endDate As DateTime = DATETIME_NULL

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklyDashboardFoodOpportunityRalvefen(entityID, endDate)
            result = New FoodOpportunityList(dsResults.Tables(0))
            For index As Integer = 0 To result.Count - 1
                If index < 5 Then
                    result(index).IsSales = 0 'hoops requires dups for rest of data to be this way
                Else
                    result(index).IsSales = 1 'hoops requires dups for rest of data to be this way
                End If
            Next

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Resolves the period end date outside the Try and maps the product-performance rows without
    ''' adding anything.
    ''' </summary>
    Public Shared Function GetWeeklyDashboardProductPerformanceRalvefen(entityID As Long, fiscalYear As String, periodNo As Integer) As WeeklyDashboardProductPerformanceList
        Dim result As WeeklyDashboardProductPerformanceList = Nothing

        Dim startDate As DateTime = DATETIME_NULL
        Dim endDate As DateTime = DATETIME_NULL

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklyDashboardProductPerformanceRalvefen(entityID, endDate)
            result = New WeeklyDashboardProductPerformanceList(dsResults.Tables(0))

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses the current-week query and sets only the week-ending date, on the first row.
    ''' </summary>
    Public Shared Function GetWeeklyDashboardSalesGraphsRalvefen(entityID As Long, fiscalYear As String, periodNo As Integer) As WeeklyDashboardSalesList
        Dim result As WeeklyDashboardSalesList = Nothing

        Dim startDate As DateTime = DATETIME_NULL
        Dim endDate As DateTime = DATETIME_NULL

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklyDashboardSalesCurrentWeekRalvefen(entityID, endDate)
            result = New WeeklyDashboardSalesList(dsResults.Tables(0))
            If result.Count > 0 Then 'set properties that are not specific to grid binding that come from oMX type items
                result(0).WeekEndingDate = endDate
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Uses the top-of-week query and sets only the store name, on the first row; the week-ending
    ''' date is not set here.
    ''' </summary>
    Public Shared Function GetWeeklyDashboardSalesSummaryRalvefen(entityID As Long, fiscalYear As String, periodNo As Integer) As WeeklyDashboardSalesList
        Dim result As WeeklyDashboardSalesList = Nothing

        Dim startDate As DateTime = DATETIME_NULL
        Dim endDate As DateTime = DATETIME_NULL

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)

        Try
            Dim dsResults As DataSet = Brinofen.MdxData.SalesReportData.GetWeeklyDashboardSalesTopRalvefen(entityID, endDate)
            result = New WeeklyDashboardSalesList(dsResults.Tables(0))
            If result.Count > 0 Then 'set properties that are not specific to grid binding that come from oMX type items
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                result(0).StoreName = entity.Entity
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Public Shared Function GetRollingThreeDayFoodDataInclTax(entityID As Long, tradingDate As Date) As Brinofen.BusinessObjects.Sales.RollingThreeDayFoodList
        ' Calls GetRollingThreeDayFoodData with includeTax True, so it picks the tax-inclusive
        ' query.
        Return GetRollingThreeDayFoodData(entityID, tradingDate, True)
    End Function

    ''' <summary>
    ''' Looks up the entity name first, picks the tax-inclusive or plain three-day query from
    ''' includeTax, and, when rows come back, puts the period number and entity on the first row,
    ''' fills last-sold times and assigns categories. Category filling depends on the query's row
    ''' order, so the list must not be reordered before FillItemSalesCategory runs.
    ''' </summary>
    Public Shared Function GetRollingThreeDayFoodData(entityID As Long, tradingDate As Date, Optional includeTax As Boolean = False) As Brinofen.BusinessObjects.Sales.RollingThreeDayFoodList
        Dim result As Brinofen.BusinessObjects.Sales.RollingThreeDayFoodList = Nothing

        Try
            ' Stays empty when the entity is not found, so the first row then gets an empty entity
            ' name.
            Dim entityString As String = String.Empty
            Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
            If entity IsNot Nothing Then
                entityString = entity.Entity
            End If

            Dim dsResults As DataSet = If(includeTax, Brinofen.MdxData.ReportData.GetRollingThreeDayFoodInclTax(entityID, tradingDate), Brinofen.MdxData.ReportData.GetRollingThreeDayFood(entityID, tradingDate))
            result = New Brinofen.BusinessObjects.Sales.RollingThreeDayFoodList(dsResults.Tables(0))
            If result.Count > 0 Then
                Dim period As MxPeriod = PeriodDetailService.GetPeriodForDate_MXPeriod(tradingDate, Nothing)
                If period IsNot Nothing Then
                    result(0).PeriodNo = period.PeriodNo
                End If
                result(0).Entity = entityString

                FillTimeOutForRollingThreeDayReport(entityID, tradingDate, result)

                FillItemSalesCategory(result)
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    Private Shared Sub FillTimeOutForRollingThreeDayReport(entityID As Long, tradingDate As Date, rollingThreeDayFoodList As Brinofen.BusinessObjects.Sales.RollingThreeDayFoodList)
        ' The last-sold lookup covers tradingDate - 2 through tradingDate + 1, so a trading date D
        ' spans D-2, D-1, D and D+1.
        Dim startTradingDate As Date = tradingDate.AddDays(-2)
        Dim endTradingDate As Date = tradingDate.AddDays(1)
        Dim timeOut As DataSet = TransactionSalesItemService.ListLastTimeSold(entityID, startTradingDate, endTradingDate)
        ' With no last-sold rows, the food list keeps its TimeOut values from the query.
        If Not ServicesUtility.DataSetHasRows(timeOut) Then Return

        For Each row As DataRow In timeOut.Tables(0).Rows
            ' Rows where any of these three values equals the default passed here are skipped by
            ' the check below.
            Dim itemCode As String = MxDataUtility.TryGetValueFromRow(row, "ItemCode", "")
            Dim calendarDay As Date = MxDataUtility.TryGetValueFromRow(row, "CalendarDay", DATETIME_NULL)
            Dim theTimeOut As Date = MxDataUtility.TryGetValueFromRow(row, "TimeOut", DATETIME_NULL)

            If itemCode <> "" AndAlso calendarDay <> DATETIME_NULL AndAlso theTimeOut <> DATETIME_NULL Then
                ' Copies the time onto the first food row with the same ItemCode and TradingDate;
                ' Exit For stops there. A later last-sold row for the same item and day overwrites
                ' the earlier value.
                For Each food As RollingThreeDayFood In rollingThreeDayFoodList
                    If food.ItemCode = itemCode AndAlso food.TradingDate = calendarDay Then
                        food.TimeOut = theTimeOut
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the list in order. A level-2 row uses its own RowHeading as its category; a level-3
    ''' row takes the category of the nearest level-2 row above it, which is already set because the
    ''' loop moves forward. Other levels are left alone. Example: rows L2 Food, L3 a, L2 Bakery, L3
    ''' b give a = Food and b = Bakery.
    ''' </summary>
    Private Shared Sub FillItemSalesCategory(rollingThreeDayFoodList As Brinofen.BusinessObjects.Sales.RollingThreeDayFoodList)
        For index As Integer = 0 To rollingThreeDayFoodList.Count - 1
            If rollingThreeDayFoodList(index).ProductLevel = 2 Then
                rollingThreeDayFoodList(index).ItemSalesCategory = rollingThreeDayFoodList(index).RowHeading
            ElseIf rollingThreeDayFoodList(index).ProductLevel = 3 Then
                rollingThreeDayFoodList(index).ItemSalesCategory = GetCategoryForProduct(rollingThreeDayFoodList, index)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans from index 0 up to and including maxIndex and keeps the last level-2 category it sees,
    ''' or an empty string when no level-2 row comes first. The scan starts at the top again for
    ''' every product, so the work grows with the square of the row count.
    ''' </summary>
    Private Shared Function GetCategoryForProduct(rollingThreeDayFoodList As Brinofen.BusinessObjects.Sales.RollingThreeDayFoodList, maxIndex As Integer) As String
        Dim category As String = ""

        For index As Integer = 0 To maxIndex
            If rollingThreeDayFoodList(index).ProductLevel = 2 Then
                'this should pick up the last encountered item as we are looping sequentially through the report
                'default will be empty
                category = rollingThreeDayFoodList(index).ItemSalesCategory
            End If
        Next

        Return category
    End Function


    Public Shared Function GetWeeklyFoodData(entityID As Long, fiscalYear As String, periodNo As Integer, Optional useNet As Integer = 1) As Brinofen.BusinessObjects.Sales.WeeklyFoodList
        Dim result As Brinofen.BusinessObjects.Sales.WeeklyFoodList = Nothing

        Try
            Dim startDate As DateTime = DATETIME_NULL
            Dim endDate As DateTime = DATETIME_NULL
            PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, startDate, endDate)
            ' The query gets the period's start date, while the first row is labelled with the
            ' period's end date below.
            Dim dsResults As DataSet = Brinofen.MdxData.ReportData.GetWeeklyFood(entityID, startDate, useNet)
            result = New Brinofen.BusinessObjects.Sales.WeeklyFoodList(dsResults.Tables(0))
            If result.Count > 0 Then
                result(0).WeekEndingDate = endDate
                Dim entity As Brinofen.BusinessObjects.Entity = EntityService.GetEntityByEntityID(entityID, True)
                ' Categories are filled only when the entity is found, so an unknown entity leaves
                ' every ItemSalesCategory at its default.
                If entity IsNot Nothing Then
                    result(0).Entity = entity.Entity
                    FillItemSalesCategory(result)
                End If
            End If

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Overload for the weekly food list: only level-2 rows get their RowHeading as category, and
    ''' level-3 rows get no parent category here.
    ''' </summary>
    Private Shared Sub FillItemSalesCategory(weeklyFoodList As Brinofen.BusinessObjects.Sales.WeeklyFoodList)
        For index As Integer = 0 To weeklyFoodList.Count - 1
            If weeklyFoodList(index).ProductLevel = 2 Then
                weeklyFoodList(index).ItemSalesCategory = weeklyFoodList(index).RowHeading
            End If
        Next
    End Sub

    ''' <summary>
    ''' Gives every row a rank from its Category so the report can order rows in the fixed sequence
    ''' below.
    ''' </summary>
    Private Shared Sub SetSortOrderForWeeklyProductDetail(weeklyProductDetails As WeeklyProductDetailList)

        For Each weeklyProductDetail As WeeklyProductDetail In weeklyProductDetails
            weeklyProductDetail.SortOrder = GetSortOrderForCategory(weeklyProductDetail.Category)
        Next

    End Sub

    ''' <summary>
    ''' Same as the weekly variant, but ranks each row by RowHeading.
    ''' </summary>
    Private Shared Sub SetSortOrderForDailyProductMix(dailyProductMixes As DailyProductMixList)

        For Each dailyProductMixItem As DailyProductMix In dailyProductMixes
            dailyProductMixItem.SortOrder = GetSortOrderForCategory(dailyProductMixItem.RowHeading)
        Next

    End Sub

    ''' <summary>
    ''' Upper-cases the category and maps it to a fixed rank from 1 to 10; any other text gets 99,
    ''' so it sorts after the known categories. Example: "Food" becomes "FOOD" and returns 5, while
    ''' "Tea" returns 99. A Nothing category throws on ToUpper.
    ''' </summary>
    Private Shared Function GetSortOrderForCategory(category As String) As Integer
        Select Case category.ToUpper
            Case "ESPRESSO"
                Return 1
            Case "BREWED COFFEE"
                Return 2
            Case "BLENDED BEV."
                Return 3
            Case "OTHER BEV."
                Return 4
            Case "FOOD"
                Return 5
            Case "PACKAGED FOOD"
                Return 6
            Case "MERCHANDISE"
                Return 7
            Case "WHOLE BEAN"
                Return 8
            Case "ADD EXTRA"
                Return 9
            Case "UNDEFINED"
                Return 10
            Case Else
                Return 99
        End Select
    End Function

    ''' <summary>
    ''' Forwards both fiscal years and the submittedOnly flag to the gross year-to-date query
    ''' unchanged and returns its DataSet as is.
    ''' </summary>
    Public Shared Function GetSalesYTD_Gross(ByVal entityID As Long, ByVal fiscalYear As String, ByVal prevFiscalYear As String, ByVal submittedOnly As Integer) As DataSet

        Dim data As DataSet = Nothing

        Try
            data = Brinofen.Data.ReportData.qryRENVATECReportData_WeeklySalesYTD_Gross(entityID, fiscalYear, prevFiscalYear, submittedOnly, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data
    End Function

    ''' <summary>
    ''' Same as GetSalesYTD_Gross, with a period number added so the query can work by fiscal week.
    ''' </summary>
    Public Shared Function GetSalesYTDByFiscalWeek(ByVal entityID As Long, ByVal fiscalYear As String, ByVal prevFiscalYear As String, ByVal periodNo As Integer, ByVal submittedOnly As Integer) As DataSet

        Dim data As DataSet = Nothing

        Try
            data = Brinofen.Data.ReportData.qryRENVATECReportData_WeeklySalesYTDByFiscalWeek(entityID, fiscalYear, prevFiscalYear,
                                                            periodNo, submittedOnly, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            'Always check whether or not your exceptions need to be wrapped
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return data
    End Function

    ''' <summary>
    ''' Takes the entity's local clock time, drops the time part and steps back one day, so a local
    ''' time of 00:15 still gives the previous date.
    ''' </summary>
    Private Shared Function GetYesterdayDate(entityId As Long) As Date
        Dim localEntityTime As Date = EntityService.GetLocalEntityTime(entityId)
        Dim reportDate As Date = localEntityTime.Date.AddDays(-1)
        Return reportDate
    End Function

    Private Shared Function BuildEntityList(multipleEntityIDs As String) As Long()
        ' Splits on commas and drops empty entries. Example: "12,,x,34" gives the tokens "12", "x"
        ' and "34".
        Dim entityNos As String() = multipleEntityIDs.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
        Dim retval As Long() = New Long(entityNos.Count - 1) {}
        Dim lId As Long
        For i As Integer = 0 To entityNos.Count - 1
            ' A token that does not parse leaves 0 in its slot instead of being dropped, so the
            ' array length always equals the token count. Long.TryParse accepts surrounding
            ' spaces, so " 34" still gives 34.
            If Long.TryParse(entityNos(i), lId) Then retval(i) = lId
        Next
        Return retval
    End Function

    ''' <summary>
    ''' Returns the data layer's DataSet for the entity unchanged, or Nothing when the policy
    ''' swallows an error.
    ''' </summary>
    Public Shared Function GetLiveLinkLastSale(entityID As Long) As DataSet
        Dim dsls As DataSet = Nothing
        Try
            dsls = Brinofen.MdxData.SalesReportData.GetLiveLinkLastSale(entityID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return dsls
    End Function
    ''' <summary>
    ''' Same as GetLiveLinkLastSale, but calls the last-full-day query.
    ''' </summary>
    Public Shared Function GetLiveLinkLastFullDay(entityID As Long) As DataSet
        Dim dsls As DataSet = Nothing
        Try
            dsls = Brinofen.MdxData.SalesReportData.GetLiveLinkLastFullDay(entityID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return dsls
    End Function

    ''' <summary>
    ''' The query runs before the Try, so its exceptions reach the caller directly, and only the row
    ''' mapping is guarded. The list is never empty: zero rows give one default item.
    ''' </summary>
    Public Shared Function GetSOSByStoreByHour(entityID As Long, tradingDate As DateTime) As List(Of SOSByStoreByHour)
        Dim retval As New List(Of SOSByStoreByHour)
        Dim ds As DataSet = Brinofen.MdxData.SalesReportData.SOSByStoreByHour(entityID, tradingDate)
        Try
            If ds.Tables(0).Rows.Count = 0 Then
                'we expect one dummy record even if the stored proc returns none (necessary for promptuser blocks which seem to rely on the data being present)
                retval.Add(New SOSByStoreByHour)
            Else
                For Each row As DataRow In ds.Tables(0).Rows
                    retval.Add(New SOSByStoreByHour(row))
                Next
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Follows the same pattern as GetSOSByStoreByHour, with fiscal year and week passed as
    ''' strings.
    ''' </summary>
    Public Shared Function GetSOSByStoreByDay(entityID As Long, fiscalYear As String, fiscalWeek As String) As List(Of SOSByStoreByDay)
        Dim retval As New List(Of SOSByStoreByDay)
        Dim ds As DataSet = Brinofen.MdxData.SalesReportData.SOSByStoreByDay(entityID, fiscalYear, fiscalWeek)
        Try
            If ds.Tables(0).Rows.Count = 0 Then
                'we expect one dummy record even if the stored proc returns none (necessary for promptuser blocks which seem to rely on the data being present)
                retval.Add(New SOSByStoreByDay())
            Else
                For Each row As DataRow In ds.Tables(0).Rows
                    retval.Add(New SOSByStoreByDay(row))
                Next
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Follows the same pattern, with fiscal year and period passed as strings.
    ''' </summary>
    Public Shared Function GetSOSByStoreByWeek(entityID As Long, fiscalYear As String, fiscalPeriod As String) As List(Of SOSByStoreByWeek)
        Dim retval As New List(Of SOSByStoreByWeek)
        Dim ds As DataSet = Brinofen.MdxData.SalesReportData.SOSByStoreByWeek(entityID, fiscalYear, fiscalPeriod)
        Try
            If ds.Tables(0).Rows.Count = 0 Then
                'we expect one dummy record even if the stored proc returns none (necessary for promptuser blocks which seem to rely on the data being present)
                retval.Add(New SOSByStoreByWeek())
            Else
                For Each row As DataRow In ds.Tables(0).Rows
                    retval.Add(New SOSByStoreByWeek(row))
                Next
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Follows the same pattern, but filters by country, territory and area instead of one entity.
    ''' </summary>
    Public Shared Function GetSOSByAreaByHour(country As String, territory As String, area As String, tradingDate As DateTime) As List(Of SOSByAreaByHour)
        Dim retval As New List(Of SOSByAreaByHour)
        Dim ds As DataSet = Brinofen.MdxData.SalesReportData.SOSByAreaByHour(country, territory, area, tradingDate)
        Try
            If ds.Tables(0).Rows.Count = 0 Then
                'we expect one dummy record even if the stored proc returns none (necessary for promptuser blocks which seem to rely on the data being present)
                retval.Add(New SOSByAreaByHour)
            Else
                For Each row As DataRow In ds.Tables(0).Rows
                    retval.Add(New SOSByAreaByHour(row))
                Next
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Follows the area pattern, with fiscal year and week as strings.
    ''' </summary>
    Public Shared Function GetSOSByAreaByDay(country As String, territory As String, area As String, fiscalYear As String, fiscalWeek As String) As List(Of SOSByAreaByDay)
        Dim retval As New List(Of SOSByAreaByDay)
        Dim ds As DataSet = Brinofen.MdxData.SalesReportData.SOSByAreaByDay(country, territory, area, fiscalYear, fiscalWeek)
        Try
            If ds.Tables(0).Rows.Count = 0 Then
                'we expect one dummy record even if the stored proc returns none (necessary for promptuser blocks which seem to rely on the data being present)
                retval.Add(New SOSByAreaByDay())
            Else
                For Each row As DataRow In ds.Tables(0).Rows
                    retval.Add(New SOSByAreaByDay(row))
                Next
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function


    ''' <summary>
    ''' Follows the area pattern, with fiscal year and period as strings.
    ''' </summary>
    Public Shared Function GetSOSByAreaByWeek(country As String, territory As String, area As String, fiscalYear As String, fiscalPeriod As String) As List(Of SOSByAreaByWeek)
        Dim retval As New List(Of SOSByAreaByWeek)
        Dim ds As DataSet = Brinofen.MdxData.SalesReportData.SOSByAreaByWeek(country, territory, area, fiscalYear, fiscalPeriod)
        Try
            If ds.Tables(0).Rows.Count = 0 Then
                'we expect one dummy record even if the stored proc returns none (necessary for promptuser blocks which seem to rely on the data being present)
                retval.Add(New SOSByAreaByWeek())
            Else
                For Each row As DataRow In ds.Tables(0).Rows
                    retval.Add(New SOSByAreaByWeek(row))
                Next
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Follows the area pattern; startTime and endTime are passed to the query as text without
    ''' being parsed here.
    ''' </summary>
    Public Shared Function GetSOSByAreaByTimeAndRegister(country As String, territory As String, area As String,
                                                         startTradingDate As DateTime, startTime As String, endTime As String) As List(Of SOSByAreaByTimeAndRegister)
        Dim retval As New List(Of SOSByAreaByTimeAndRegister)
        Dim ds As DataSet = Brinofen.MdxData.SalesReportData.SOSByAreaByTimeAndRegister(country, territory, area, startTradingDate, startTime, endTime)
        Try
            If ds.Tables(0).Rows.Count = 0 Then
                'we expect one dummy record even if the stored proc returns none (necessary for promptuser blocks which seem to rely on the data being present)
                retval.Add(New SOSByAreaByTimeAndRegister())
            Else
                For Each row As DataRow In ds.Tables(0).Rows
                    retval.Add(New SOSByAreaByTimeAndRegister(row))
                Next
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

#End Region

End Class
