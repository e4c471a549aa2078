' Builds a weekly year-to-date sales list for a set of entities by merging three sources: rows
' from the weekly sales repository, sales and labour figures from an MDX DataSet, and
' cost-of-goods rows fetched per entity. GetWeeklySalesYTDReportData drives the flow. It loads the
' base list and builds an MDX member filter from its distinct entity IDs. It then copies matching
' MDX figures onto each row and calls GetCOGSData, handing both lists to GetStockTakeGroupItem,
' which adds the cost columns. Repositories and services are resolved from the IoC container on
' first use and cached in private fields for the life of the instance. Rows are matched across
' sources by entity ID, fiscal year and period number.
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data.Core.Interfaces
Imports Brinofen.Services.Interfaces

Namespace Reporting
Public Class WeeklySalesYTDService
    Private _weeklySalesRepository As Brinofen.Data.Core.Interfaces.Reporting.Reports.IWeelySalesYTDRepository
    Private ReadOnly Property WeeklySalesRepository() As Brinofen.Data.Core.Interfaces.Reporting.Reports.IWeelySalesYTDRepository
        Get
            ' Resolved from the container on first read only; every later read returns the cached
            ' instance.
            If _weeklySalesRepository Is Nothing Then
                _weeklySalesRepository = Common.IoC.Resolve(Of Brinofen.Data.Core.Interfaces.Reporting.Reports.IWeelySalesYTDRepository)()
            End If
            Return _weeklySalesRepository
        End Get
    End Property
    Private _periodDetailRepository As Brinofen.Services.Interfaces.IPeriodDetailService
    Private ReadOnly Property PeriodDetailRepository() As Brinofen.Services.Interfaces.IPeriodDetailService
        Get
            If _periodDetailRepository Is Nothing Then
                _periodDetailRepository = Common.IoC.Resolve(Of Brinofen.Services.Interfaces.IPeriodDetailService)()
            End If
            Return _periodDetailRepository
        End Get
    End Property

    Private _entityServiceRepository As Brinofen.Services.Interfaces.IEntityService
    Private ReadOnly Property EntityServiceRepository() As Brinofen.Services.Interfaces.IEntityService
        Get
            If _entityServiceRepository Is Nothing Then
                _entityServiceRepository = Common.IoC.Resolve(Of Brinofen.Services.Interfaces.IEntityService)()
            End If
            Return _entityServiceRepository
        End Get
    End Property


    ''' <summary>
    ''' fiscalYear must parse as an Int32, or Convert.ToInt32 throws before any data is read.
    ''' submittedOnly is passed to the repository unchanged. The result is the list object the
    ''' repository produced, changed in place by the steps below.
    ''' </summary>
    Function GetWeeklySalesYTDReportData(multipleEntityIDs As String, fiscalYear As String, submittedOnly As Integer) As Brinofen.BusinessObjects.Reporting.WeeklySalesYTDList
        Dim resultWeeklySalesList As New Brinofen.BusinessObjects.Reporting.WeeklySalesYTDList
        Dim trendLastYear As String = Convert.ToString(Convert.ToInt32(fiscalYear) - 1)

        resultWeeklySalesList = WeeklySalesRepository.GetWeeklySalesYTDList(multipleEntityIDs, fiscalYear, submittedOnly)
        ' Distinct entity IDs in order of first appearance; rows for entities 7, 7, 12 give 7, 12.
        Dim results = resultWeeklySalesList.GroupBy(Function(x) x.EntityID).Select(Function(x) x.First.EntityID)

        Dim entities = results.ToList

        ' Builds a comma-separated MDX member set, so IDs 7 and 12 give
        ' [Entities].[EntityName].&[7],[Entities].[EntityName].&[12]. Starting from Nothing keeps
        ' the comma off the first member. With no entities the filter is still Nothing when passed
        ' on.
        Dim entityFilter As String = Nothing
        For Each entity In entities
            If entityFilter Is Nothing Then
                entityFilter = String.Format("[Entities].[EntityName].&[{0}]", entity.ToString)
            Else
                entityFilter &= String.Format(",[Entities].[EntityName].&[{0}]", entity.ToString)
            End If
        Next

        Dim weeklySales As New List(Of Brinofen.BusinessObjects.Reporting.WeeklySalesYTD)
        ' Only the first table of the returned DataSet is read. Each of its rows becomes one
        ' WeeklySalesYTD through the DataRow constructor.
        Dim dsW As DataSet = Brinofen.MdxData.RalbeRio.JJMdxData.GeTrendSheetByStoreReportData(entityFilter, fiscalYear)

        'Convert from DataSet to List of Weekly ClassTypes
        For Each row As DataRow In dsW.Tables(0).Rows
            weeklySales.Add(New BusinessObjects.Reporting.WeeklySalesYTD(row))
        Next

        For Each weeklySale In weeklySales
            ' The text before the first dash of WeekNumber becomes FiscalYear and the text after
            ' it becomes PeriodNo, which lets MDX rows be matched to repository rows below.
            Dim weeklyarray As String() = weeklySale.WeekNumber.Split("-"c)
            If weeklyarray.Any Then
                weeklySale.FiscalYear = weeklyarray(0)
                weeklySale.PeriodNo = weeklyarray(1)
            End If
        Next

        'Check if fiscal year is current year or not
        Dim IsCurrentYear As Boolean = IIf(Convert.ToInt32(fiscalYear) = DateTime.Now.Year, True, False)


        'Update sales figures for entities
        For Each thing In resultWeeklySalesList
            ' Copies the loop variable so the lambda captures this iteration's row.
            Dim tempThing = thing
            ' Takes the first MDX row with the same entity, fiscal year and period, and later
            ' duplicates are ignored. Repository rows with no match keep their own sales and
            ' labour values.
            Dim RetrievedWeeklyData = weeklySales.Where(Function(x) x.EntityID = tempThing.EntityID AndAlso x.FiscalYear = tempThing.FiscalYear AndAlso x.PeriodNo = tempThing.PeriodNo).FirstOrDefault
            If RetrievedWeeklyData IsNot Nothing Then
                thing.AdjustedSales = RetrievedWeeklyData.AdjustedSales
                thing.PreviousYearAdjustedSales = RetrievedWeeklyData.PreviousYearAdjustedSales
                thing.RoyaltySales = RetrievedWeeklyData.RoyaltySales
                thing.PreviousYearRoyaltySales = RetrievedWeeklyData.PreviousYearRoyaltySales
                thing.CashOverUnderYTD = RetrievedWeeklyData.CashOverUnderYTD
                thing.LaborCostYTD = RetrievedWeeklyData.LaborCostYTD
                thing.Prev_LaborCost = RetrievedWeeklyData.Prev_LaborCost
            End If
        Next

        ' IsCurrentYear compares fiscalYear with the server clock's calendar year. That result
        ' decides how GetCOGSData picks each entity's period.
        Dim rCOGSData As BusinessObjects.Reporting.WeeklyDataList = GetCOGSData(entities, fiscalYear, IsCurrentYear)

        Return GetStockTakeGroupItem(resultWeeklySalesList, rCOGSData)


    End Function

    ''' <summary>
    ''' Makes one repository call per entity and appends all results into a single list, so an empty
    ''' entity list gives an empty result. For the current year, the period comes from the period
    ''' detail for the entity's local time. Otherwise it comes from the weekly sales repository's
    ''' GetCurrentPeriodNo.
    ''' </summary>
    Function GetCOGSData(entityIDs As List(Of Long), fiscalYear As String, currentYear As Boolean) As BusinessObjects.Reporting.WeeklyDataList
        Dim resultList As New BusinessObjects.Reporting.WeeklyDataList

        For Each entityID In entityIDs
            Dim periodNo As Integer
            If (currentYear) Then
                Dim entityLocalTime As DateTime = EntityServiceRepository.GetLocalEntityTime(entityID)
                periodNo = PeriodDetailRepository.GetForDate(entityLocalTime).PeriodNo
            Else
                periodNo = WeeklySalesRepository.GetCurrentPeriodNo(entityID)
            End If
            Dim retrievedList As BusinessObjects.Reporting.WeeklyDataList = WeeklySalesRepository.GetCOGSList(entityID, fiscalYear, periodNo)
            resultList.AddRange(retrievedList)
        Next

        Return resultList

    End Function


    ''' <summary>
    ''' Sets the per-group cost columns and the COGS total on each weekly row from the COGS rows
    ''' with the same fiscal year, entity and period. It changes the passed list in place and
    ''' returns it.
    ''' </summary>
    Function GetStockTakeGroupItem(resultWeeklySalesList As BusinessObjects.Reporting.WeeklySalesYTDList, rCOGSData As BusinessObjects.Reporting.WeeklyDataList) As BusinessObjects.Reporting.WeeklySalesYTDList


        For Each weeklySale In resultWeeklySalesList
            Dim tFiscalYear As String = weeklySale.FiscalYear
            Dim tPeriodNo As Integer = weeklySale.PeriodNo
            Dim tEntityID As Long = weeklySale.EntityID

            Dim tempdata = (From wd In rCOGSData Where wd.FiscalYear = tFiscalYear AndAlso wd.EntityID = tEntityID AndAlso wd.PeriodNo = tPeriodNo Select wd).ToList

            'Bread
            Dim breadCost As Decimal
            ' Each group cost is opening plus purchases minus closing, taken from the first row
            ' whose StockTakeGroup starts with the group name. Opening 100, purchases 50 and
            ' closing 30 give 120. With no matching row, the column keeps whatever value it
            ' already had.
            Dim breaditems = From d In tempdata Where d.StockTakeGroup.StartsWith("Bread") Select d
            Dim breaditem = breaditems.FirstOrDefault
            If breaditem IsNot Nothing Then
                breadCost = breaditem.OpeningCost + breaditem.PurchaseCost - breaditem.ClosingCost
                weeklySale.BreadCost = breadCost
            End If

            'Food
            Dim foodcost As Decimal
            Dim fooditems = From d In tempdata Where d.StockTakeGroup.StartsWith("Food") Select d
            Dim fooditem = fooditems.FirstOrDefault
            If fooditem IsNot Nothing Then
                foodcost = fooditem.OpeningCost + fooditem.PurchaseCost - fooditem.ClosingCost
                weeklySale.FoodCost = foodcost
            End If
            'Sides
            Dim sidesCost As Decimal
            Dim sidesitems = From d In tempdata Where d.StockTakeGroup.StartsWith("Sides") Select d
            Dim sidesitem = sidesitems.FirstOrDefault
            If sidesitem IsNot Nothing Then
                sidesCost = sidesitem.OpeningCost + sidesitem.PurchaseCost - sidesitem.ClosingCost
                weeklySale.SidesCost = sidesCost
            End If
            'Paper
            Dim paperCost As Decimal
            Dim paperitems = From d In tempdata Where d.StockTakeGroup.StartsWith("Paper") Select d
            Dim paperitem = paperitems.FirstOrDefault
            If paperitem IsNot Nothing Then
                paperCost = paperitem.OpeningCost + paperitem.PurchaseCost - paperitem.ClosingCost
                weeklySale.PaperCost = paperCost
            End If

            'Produce
            Dim produceCost As Decimal
            Dim produceitems = From d In tempdata Where d.StockTakeGroup.StartsWith("Produce") Select d
            Dim produceitem = produceitems.FirstOrDefault
            If produceitem IsNot Nothing Then
                produceCost = produceitem.OpeningCost + produceitem.PurchaseCost - produceitem.ClosingCost
                weeklySale.ProduceCost = produceCost
            End If

            'Beverage
            Dim beverageCost As Decimal
            Dim beverageitems = From d In tempdata Where d.StockTakeGroup.StartsWith("Beverage") Select d
            Dim beverageitem = beverageitems.FirstOrDefault
            If beverageitem IsNot Nothing Then
                beverageCost = beverageitem.OpeningCost + beverageitem.PurchaseCost - beverageitem.ClosingCost
                weeklySale.BeverageCost = beverageCost
            End If

            'Catering
            Dim cateringCost As Decimal
            Dim cateringitems = From d In tempdata Where d.StockTakeGroup.StartsWith("Catering") Select d
            Dim cateringitem = cateringitems.FirstOrDefault
            If cateringitem IsNot Nothing Then
                cateringCost = cateringitem.OpeningCost + cateringitem.PurchaseCost - cateringitem.ClosingCost
                weeklySale.CateringCost = cateringCost
            End If

            ' The total applies the same formula to every matching row, including groups outside
            ' the seven named above and any duplicate rows, so it can differ from the sum of the
            ' group columns. With no matching rows it is zero.
            weeklySale.COGSSales = tempdata.Sum(Function(x) x.OpeningCost + x.PurchaseCost - x.ClosingCost)
        Next

        Return resultWeeklySalesList
    End Function



End Class
End Namespace
