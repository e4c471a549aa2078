Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Cash.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.Common.Utils
Imports RENVATEC.Utilities
Imports Brinofen.Common
''' <summary>
''' The FoodCostDaCheck is used to report the food cost percentage for the trading date range.
''' </summary>
''' <remarks></remarks>
Public Class FoodCostDaCheck
    Inherits DaCheckBase

#Region "Fields"

    Private _configurationService As IConfigurationService
    Private _netSalesKpi As INetSalesKpi
    Private _transactionItemRepository As ITransactionItemRepository

    Private _itemGroupIds As String()
    Private _delimiters As Char() = {Constants.PIPE_DELIMITER}
    Private _groupLevel As Integer

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The constructor.
    ''' </summary>
    ''' <param name="configurationService"></param>
    ''' <param name="transactionItemRepository"></param>
    ''' <param name="netSalesKpi"></param>
    ''' <remarks></remarks>
    Public Sub New(configurationService As IConfigurationService, _
                   transactionItemRepository As ITransactionItemRepository, _
                   netSalesKpi As INetSalesKpi)
        _configurationService = configurationService
        _transactionItemRepository = transactionItemRepository
        _netSalesKpi = netSalesKpi

        ' The group list and level are read once here with the default entity ID, so every store
        ' checked by this instance uses the same groups, and later configuration changes are not
        ' seen. Empty pieces between delimiters are dropped by the split.
        Dim itemGroupIds As String() = _configurationService.GetConfigurationString(ConfigurationEnum.SpaProductGroups, BusinessConstants.DEFAULT_ENTITY_ID).Split(_delimiters, StringSplitOptions.RemoveEmptyEntries)
        ' Whitespace-only entries are removed, but the kept entries are not trimmed, so any
        ' surrounding spaces are passed to the repository as they are.
        _itemGroupIds = itemGroupIds.Where(Function(x) x.Trim() <> Constants.EMPTY).ToArray()
        ' Zero selects costing by group; any other value selects costing by subgroup.
        _groupLevel = _configurationService.GetConfigurationInteger(ConfigurationEnum.GapTargetLevel, BusinessConstants.DEFAULT_ENTITY_ID)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The Category ( Flavour or type of DaCheck ) property returns the enum value of which DaCheck category the class belongs to.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property Category() As DaCategoryEnum
        Get
            Category = DaCategoryEnum.FoodCostDa
        End Get
    End Property

    ''' <summary>
    ''' The ActionItem property returns the required value of this field. This check has no action item.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property ActionItem() As DataAssuranceActionItem
        Get

            Return Nothing

        End Get
    End Property

#End Region

#Region "Check"

    ''' <summary>
    ''' The CheckStore function calculates the food cost percentage for the trading date range
    ''' and returns it as a DataAssuranceResult.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <returns>DataAssuranceResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult

        'Set all declared variables to zero
        Dim totalCost As Decimal = 0
        Dim totalNetSales As Decimal = 0
        Dim foodCostPercent As Decimal = 0

        ' Cost is summed over the trading open-to-close times, while net sales below are taken
        ' over the calendar Range.
        Dim openCloseTime As DateTimeRange = GetOpenCloseTimeForTradingDateRange(entityId)

        ' total cost by group or subgroup, based on configuration
        If _itemGroupIds.Any() Then
            If _groupLevel = 0 Then
                totalCost = _transactionItemRepository.GetCostByGroupByEntityForRange(entityId, _itemGroupIds, openCloseTime)
            Else
                totalCost = _transactionItemRepository.GetCostBySubGroupByEntityForRange(entityId, _itemGroupIds, openCloseTime)
            End If

            ' total net product & service sales
            _netSalesKpi.EntityId = entityId
            ' One KPI object is shared, so EntityId must be set just before GetTotal or the total
            ' belongs to whichever store was set last.
            totalNetSales = _netSalesKpi.GetTotal(New DateRange(Range.Start, Range.End)).Value

            'If total sales is not zero then calculate the food cost percent
            If totalNetSales <> 0 Then
                ' Only zero sales are guarded; negative sales give a negative percentage. Example:
                ' cost 250 over sales 1000 gives 25, shown as " 25.00%" (width 6, two decimals).
                foodCostPercent = (totalCost / totalNetSales) * 100
            End If
        End If

        ' Success is always True, so this check only reports. With no groups configured or no
        ' sales the value stays 0.
        Return New DataAssuranceResult(entityId, Range, Category, foodCostPercent, True, String.Format("{0,6:0.00}%", foodCostPercent))

    End Function

    ''' <summary>
    ''' This method calculates the food cost percentage for every single spa in the list of entities.
    ''' Remark: According to the history of the code, even though this related to GAP analysis, had to be kept separated for performance reasons. Please also note
    ''' that since the requirement for the Food Cost Da check is just to display the numbers over a month, and it is based on the transactions, further changes to the
    ''' check did not require the logic to be moved to the generic base checkstorelist() since it handles weekly and monthly group anyway.
    ''' </summary>
    ''' <param name="entityIdList">the list of entityids</param>
    ''' <returns>a list of results of this check for every single spa in the list of entityids</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStoreList(entityIdList As List(Of Long)) As List(Of DataAssuranceResult)
        Dim costDictionary As New Dictionary(Of Long, Decimal)
        ' Every requested store gets a zero entry first so stores without cost rows still get a
        ' result. A duplicate ID in the list makes Add throw.
        entityIdList.ForEach(Sub(e) costDictionary.Add(e, 0))

        If _itemGroupIds.Any() Then
            Dim costByEntities As Dictionary(Of Long, Decimal)
            If _groupLevel = 0 Then
                ' This path costs over Range directly, not over the trading open-close times used
                ' by CheckStore.
                costByEntities = _transactionItemRepository.GetCostByGroupForMultipleEntitiesForRange(entityIdList, _itemGroupIds, Range)
            Else
                costByEntities = _transactionItemRepository.GetCostBySubGroupForMultipleEntitiesForRange(entityIdList, _itemGroupIds, Range)
            End If

            For Each costByEntity In costByEntities
                ' Assigning by key also adds any store the repository returns that was not
                ' requested, and that store then gets a result as well.
                costDictionary(costByEntity.Key) = costByEntity.Value
            Next
        End If

        Dim result As New List(Of DataAssuranceResult)

        For Each costByEntity In costDictionary
            ' Set before each GetTotal because one KPI instance serves every store in turn.
            _netSalesKpi.EntityId = costByEntity.Key
            Dim foodCostPercent As New Decimal
            Dim totalNetSales As Decimal = _netSalesKpi.GetTotal(New DateRange(Range.Start, Range.End)).Value

            If Not totalNetSales = 0 Then
                foodCostPercent = 100 * (costByEntity.Value / totalNetSales)
            End If

            result.Add(New DataAssuranceResult(costByEntity.Key, Range, Category, foodCostPercent, True, String.Format("{0,6:0.00}%", foodCostPercent)))
        Next

        Return result

    End Function

#End Region

End Class
