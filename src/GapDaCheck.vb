' Computes a target and an actual food cost gap for one entity over the base class's Range, for
' derived checks that report the ZeroToleranceFoodCostGap category, no action item and no
' override. The target sums cost budgets. The actual value reads group ids and a grouping level
' from configuration, maps Range to trading open and close times, then divides point-of-sale cost
' minus theoretical usage cost by net sales. Collaborating services are resolved from the IoC
' container on first use and kept on the instance.
Imports Brinofen.Services.Cash.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Common
Imports Brinofen.Common.Utils
Imports RENVATEC.Utilities
Imports Brinofen.Inventory.Data.Interfaces

Public MustInherit Class GapDaCheck
    Inherits DaCheckBase

    ''' <summary>
    ''' Resolved from the IoC container on the first get and cached in the field below; every
    ''' service property in this class follows the same pattern.
    ''' </summary>
    Protected ReadOnly Property ConfigurationService As IConfigurationService
        Get
            If _configurationService Is Nothing Then
                _configurationService = IoC.Resolve(Of IConfigurationService)
            End If
            Return _configurationService
        End Get
    End Property
    Private ReadOnly Property TransactionItemRepository As ITransactionItemRepository
        Get
            If _transactionItemRepository Is Nothing Then
                _transactionItemRepository = IoC.Resolve(Of ITransactionItemRepository)
            End If
            Return _transactionItemRepository
        End Get
    End Property
    Private ReadOnly Property TransactionBudgetDetailService As ITransactionBudgetDetailService
        Get
            If _transactionBudgetDetailService Is Nothing Then
                _transactionBudgetDetailService = IoC.Resolve(Of ITransactionBudgetDetailService)
            End If
            Return _transactionBudgetDetailService
        End Get
    End Property
    Private ReadOnly Property UsageCostService As Brinofen.Inventory.Services.Interfaces.IUsageCostService
        Get
            If _usageCostService Is Nothing Then
                _usageCostService = IoC.Resolve(Of Brinofen.Inventory.Services.Interfaces.IUsageCostService)
            End If
            Return _usageCostService
        End Get
    End Property
    Private ReadOnly Property MxDayService As IMxDayService
        Get
            If _mxDayService Is Nothing Then
                _mxDayService = IoC.Resolve(Of IMxDayService)
            End If
            Return _mxDayService
        End Get
    End Property
    Private ReadOnly Property NetSalesKpi As INetSalesKpi
        Get
            If _netSalesKpi Is Nothing Then
                _netSalesKpi = IoC.Resolve(Of INetSalesKpi)
            End If
            Return _netSalesKpi
        End Get
    End Property

    ''' <summary>
    ''' Rebuilt from configuration on every access: both settings are split on '|', empty and
    ''' whitespace-only pieces are dropped, and the food ids come before the beverage ids, so "3||7
    ''' " and "12" give {"3", "7 ", "12"}; pieces are filtered by their trimmed value but kept
    ''' untrimmed.
    ''' </summary>
    Private ReadOnly Property ItemGroupIds As String()
        Get
            Return ConfigurationService.GetConfigurationString(Brinofen.BusinessObjects.ConfigurationEnum.GapDaFoodGroupIds, 0).Split(_delimiters, StringSplitOptions.RemoveEmptyEntries).Where(Function(x) x.Trim() <> "").Concat(
                ConfigurationService.GetConfigurationString(Brinofen.BusinessObjects.ConfigurationEnum.GapDaBeveragePosAreaIds, 0).Split(_delimiters, StringSplitOptions.RemoveEmptyEntries).Where(Function(x) x.Trim() <> "")).ToArray()
        End Get
    End Property
    ''' <summary>
    ''' Zero selects the group-level cost queries in GetGapActualPercent; any other value selects
    ''' the sub-group queries.
    ''' </summary>
    Private ReadOnly Property GroupLevel As Integer
        Get
            Return ConfigurationService.GetConfigurationInteger(Brinofen.BusinessObjects.ConfigurationEnum.GapDaGroupLevel, 0)
        End Get
    End Property
    Private ReadOnly _delimiters As Char() = {"|"c}
    Private _configurationService As Brinofen.Services.Interfaces.IConfigurationService
    Private _transactionItemRepository As ITransactionItemRepository
    Private _transactionBudgetDetailService As ITransactionBudgetDetailService
    Private _usageCostService As Brinofen.Inventory.Services.Interfaces.IUsageCostService
    Private _mxDayService As IMxDayService
    Private _netSalesKpi As INetSalesKpi

    Public Overrides ReadOnly Property Category As BusinessObjects.DaCategoryEnum
        Get
            Return BusinessObjects.DaCategoryEnum.ZeroToleranceFoodCostGap
        End Get
    End Property
    Public Overrides ReadOnly Property ActionItem As BusinessObjects.DataAssuranceActionItem
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides ReadOnly Property CanOverride As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Sums the Budget of every cost-type budget row for the entity over Range, returning 0 when
    ''' the service gives Nothing or an empty list; the sum is returned as it stands, with no
    ''' conversion to a percentage here.
    ''' </summary>
    Protected Function GetGapTargetPercent(entityId As Long) As Decimal
        Dim transactionBudgets = TransactionBudgetDetailService.GetBudgetList(entityId, BusinessObjects.BudgetPeriod.BudgetTypeEnum.Cost, Range.Start, Range.End)
        If transactionBudgets Is Nothing OrElse
            transactionBudgets.Count = 0 Then
            Return 0
        End If
        Return (transactionBudgets.Sum(Function(x) x.Budget))
    End Function
    Protected Function GetGapActualPercent(entityId As Long) As Decimal
        ' With no configured groups there is nothing to cost, so the gap is 0 and no further
        ' services are queried.
        If Not ItemGroupIds.Any() Then
            Return 0
        End If

        Dim tradingDateRange As DateTimeRange = MxDayService.GetOpenCloseForTradingDateRange(entityId, Range.Start, Range.End)
        ' A start of DateTime.MinValue from the day service is treated as no trading range and
        ' gives 0.
        If tradingDateRange.Start.Equals(DateTime.MinValue) Then
            Return 0
        End If

        Dim theoreticalUsageCost As Decimal
        Dim posCost As Decimal
        If GroupLevel = 0 Then
            theoreticalUsageCost = UsageCostService.GetTotalTheoreticalCostByGroup(entityId, tradingDateRange, ItemGroupIds)
            posCost = TransactionItemRepository.GetCostByGroupByEntityForRange(entityId, ItemGroupIds, tradingDateRange)
        Else
            theoreticalUsageCost = UsageCostService.GetTotalTheoreticalCostBySubGroup(entityId, tradingDateRange, ItemGroupIds)
            posCost = TransactionItemRepository.GetCostBySubGroupByEntityForRange(entityId, ItemGroupIds, tradingDateRange)
        End If

        ' The KPI object is kept on this instance and carries its entity as state, so EntityId
        ' must be set before GetTotal; net sales use the raw Range, while both costs above use the
        ' trading range.
        NetSalesKpi.EntityId = entityId
        Dim netSales As Decimal = NetSalesKpi.GetTotal(New DateRange(Range.Start, Range.End)).Value
        ' Gap percent is 100 × (POS cost − theoretical cost) ÷ net sales, so costs of 1,200 and
        ' 1,000 against 10,000 of sales give 2; zero net sales yields 0 instead of dividing.
        Return If(netSales <> 0, (100 * (posCost - theoreticalUsageCost)) / netSales, 0)

    End Function
End Class
