' Reports packaging cost as a percentage of net sales, either for one entity or for a list of
' entities, and always marks the result as successful. The constructor reads the configured
' packaging group ids and the grouping level once, and both check methods reuse them. Cost comes
' from the transaction item repository and net sales from the shared net sales KPI. The KPI's
' EntityId must be set before each GetTotal call, so calls for different entities must not
' interleave.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Cash.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.Common.Utils
Imports Brinofen.Common
Imports RENVATEC.Utilities

''' <summary>
''' The PackagingCostPercentDaCheck is used to report the packaging cost percentage for the trading date range.
''' </summary>
''' <remarks></remarks>
Public Class PackagingCostPercentDaCheck
    Inherits DaCheckBase

#Region "Fields"

    Private _configurationService As IConfigurationService
    Private _netSalesKpi As INetSalesKpi
    Private _transactionItemRepository As ITransactionItemRepository

    ''' <summary>
    ''' An empty array makes both checks skip every cost query and report 0%.
    ''' </summary>
    Private _itemGroupIds As String()
    Private _delimiters As Char() = {Constants.PIPE_DELIMITER}
    ''' <summary>
    ''' Zero selects the group-level cost queries; any other value selects the subgroup-level ones.
    ''' </summary>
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

        ' RemoveEmptyEntries drops only zero-length pieces between pipes, so pieces made only of
        ' whitespace are still in the array at this point.
        Dim itemGroupIds As String() = _configurationService.GetConfigurationString(ConfigurationEnum.ProductGroupsPackingsArray, BusinessConstants.DEFAULT_ENTITY_ID).Split(_delimiters, StringSplitOptions.RemoveEmptyEntries)
        ' The Where drops those whitespace-only pieces by comparing each piece's trimmed text with
        ' Constants.EMPTY.
        _itemGroupIds = itemGroupIds.Where(Function(x) x.Trim() <> Constants.EMPTY).ToArray()
        ' The grouping level comes from the GapTargetLevel setting, not from a packaging-specific
        ' one.
        _groupLevel = _configurationService.GetConfigurationInteger(ConfigurationEnum.GapTargetLevel, BusinessConstants.DEFAULT_ENTITY_ID)

    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property Category() As DaCategoryEnum
        Get
            Category = DaCategoryEnum.PackagingCostPercent
        End Get
    End Property

    Public Overrides ReadOnly Property ActionItem() As DataAssuranceActionItem
        Get
            Return Nothing

        End Get
    End Property

#End Region

#Region "Check Store"

    ''' <summary>
    ''' Calculate the packing cost percent for the trading date range.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <returns>DataAssuranceResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult

        ' Cost is measured between the trading open and close times, while net sales below use
        ' Range's start and end.
        Dim openCloseTime As DateTimeRange = GetOpenCloseTimeForTradingDateRange(entityId)
        Dim totalPacking As Decimal
        Dim totalNetSales As Decimal
        Dim totalPackingPercent As Decimal = 0

        If _itemGroupIds.Any() Then
            If _groupLevel = 0 Then
                totalPacking = _transactionItemRepository.GetCostByGroupByEntityForRange(entityId, _itemGroupIds, openCloseTime)
            Else
                totalPacking = _transactionItemRepository.GetCostBySubGroupByEntityForRange(entityId, _itemGroupIds, openCloseTime)
            End If

            ' total net product & service sales
            _netSalesKpi.EntityId = entityId
            totalNetSales = _netSalesKpi.GetTotal(New DateRange(Range.Start, Range.End)).Value

            ' Packing cost percent
            If totalNetSales <> 0 Then
                ' For example, a packing cost of 150 on net sales of 3000 gives 5.00. With zero
                ' sales the division is skipped and the percentage stays 0.
                totalPackingPercent = (totalPacking / totalNetSales) * 100
            End If
        End If

        ' The format pads the value to six characters with two decimals, so 5 becomes "  5.00%".
        Return New DataAssuranceResult(entityId, Range, Category, totalPackingPercent, True, String.Format("{0,6:0.00}%", totalPackingPercent))

    End Function

    ''' <summary>
    ''' This method calculates the packing cost percentage for every single spa in the list of entities.
    ''' </summary>
    ''' <param name="entityIdList">the list of entityids</param>
    ''' <returns>a list of results of this check for every single spa in the list of entityids</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStoreList(entityIdList As List(Of Long)) As List(Of DataAssuranceResult)
        Dim costDictionary As New Dictionary(Of Long, Decimal)
        ' Every entity is seeded with zero cost, so each one still gets a result when no groups
        ' are configured or the batch query omits it. Duplicate ids make Add throw.
        entityIdList.ForEach(Sub(e) costDictionary.Add(e, 0))

        If _itemGroupIds.Any() Then
            Dim costByEntities As Dictionary(Of Long, Decimal)

            If _groupLevel = 0 Then
                ' A single batch query covers all entities, and it uses Range itself rather than
                ' per-entity open and close times.
                costByEntities = _transactionItemRepository.GetCostByGroupForMultipleEntitiesForRange(entityIdList, _itemGroupIds, Range)
            Else
                costByEntities = _transactionItemRepository.GetCostBySubGroupForMultipleEntitiesForRange(entityIdList, _itemGroupIds, Range)
            End If

            For Each costByEntity In costByEntities
                ' The indexer overwrites the zero seeds, and it would add any key that the
                ' repository returns but the list lacks.
                costDictionary(costByEntity.Key) = costByEntity.Value
            Next
        End If

        Dim result As New List(Of DataAssuranceResult)

        For Each costByEntity In costDictionary
            ' The shared KPI is repointed to each entity before its net sales are read, which
            ' costs one GetTotal call per entity.
            _netSalesKpi.EntityId = costByEntity.Key
            Dim totalPercent As New Decimal
            Dim totalNetSales As Decimal = _netSalesKpi.GetTotal(New DateRange(Range.Start, Range.End)).Value

            If Not totalNetSales = 0 Then
                totalPercent = 100 * (costByEntity.Value / totalNetSales)
            End If

            result.Add(New DataAssuranceResult(costByEntity.Key, Range, Category, totalPercent, True, String.Format("{0,6:0.00}%", totalPercent)))
        Next

        Return result

    End Function

#End Region

End Class
