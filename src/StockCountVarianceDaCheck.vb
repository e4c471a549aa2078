Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.BusinessObjects
Imports Brinofen.Inventory.Data.Interfaces
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.Services.Interfaces

''' <summary>
''' The StockCountVarianceDaCheck checks for previously day, the percent variance for each stock count 
''' is within the configured threshold for stock count percent variance. It also handles some based scenarios 
''' that represent successful stock count such as no stock count has been done for the previously day.
''' </summary>
''' <remarks></remarks>
Public Class StockCountVarianceDaCheck
    Inherits DaCheckBase

#Region "Fields"

    Private _transactionStockCountLocationRepository As ITransactionStockCountLocationRepository
    Private _transactionStockCountService As IInvTransactionStockCountService
    Private _configurationService As IConfigurationService
    Private _mxDayService As IMxDayService

#End Region

#Region "Properties"

    Private ReadOnly Property TransactionStockCountLocationRepository As ITransactionStockCountLocationRepository
        Get
            If _transactionStockCountLocationRepository Is Nothing Then
                ' Resolved on first use and kept for the life of this instance.
                _transactionStockCountLocationRepository = Common.IoC.Resolve(Of ITransactionStockCountLocationRepository)()
            End If
            Return _transactionStockCountLocationRepository
        End Get
    End Property

    Private ReadOnly Property TransactionStockCountService As IInvTransactionStockCountService
        Get
            If _transactionStockCountService Is Nothing Then
                _transactionStockCountService = Common.IoC.Resolve(Of IInvTransactionStockCountService)()
            End If
            Return _transactionStockCountService
        End Get
    End Property

    Private ReadOnly Property ConfigurationService As IConfigurationService
        Get
            If _configurationService Is Nothing Then
                _configurationService = Common.IoC.Resolve(Of IConfigurationService)()
            End If
            Return _configurationService
        End Get
    End Property

    Private ReadOnly Property MxDayService As IMxDayService
        Get
            If _mxDayService Is Nothing Then
                _mxDayService = Common.IoC.Resolve(Of IMxDayService)()
            End If
            Return _mxDayService
        End Get
    End Property

    Public Overrides ReadOnly Property Category() As DaCategoryEnum
        Get
            Category = DaCategoryEnum.StockCountVarianceDa
        End Get
    End Property

    Public Overrides ReadOnly Property ActionItem() As DataAssuranceActionItem
        Get
            ' This is to allow the user to mark the failure ignored
            Return New DataAssuranceActionItem(DaFailureTextEnum.StockCountVarianceExceedTolerance,
                                               DaActionItemEnum.ActInvestVarianceStockCount, True, False)
        End Get
    End Property

#End Region

#Region "Check"

    ''' <summary>
    ''' Check the variance for each stock count for previous trading day is within the configured threshold for stock count percent variance.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <returns>DataAssuranceResult</returns>
    ''' <remarks></remarks>
    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult

        ' This is a Daily check - there is no reason to check back more than one day
        If Range.Start = Range.End Then
            ' Only a single-day range is gated here; longer ranges go straight to the tolerance
            ' check.
            Dim mxDay As MxDay = MxDayService.GetForCalendarDay_ReturnDay(entityId, Range.Start)
            If mxDay Is Nothing Then
                ' No trading day found for the date counts as success.
                Return New DataAssuranceResult(entityId, Range, Category, True, True, Nothing, Nothing, Nothing)
            Else
                Dim stockCountLocations As List(Of StockCountLocation) = TransactionStockCountLocationRepository.GetByApplyDate(entityId, mxDay.DayOpen, mxDay.DayClose)
                ' A null list is treated like an empty one. Counts of other types alone do not
                ' lead to the variance check.
                If stockCountLocations Is Nothing OrElse Not stockCountLocations.Any(Function(x) x.StockCountTypeID = StockCountTypeEnum.Actual) Then
                    'No actual stock count exists for the day, or there is no data in DA then we success
                    Return New DataAssuranceResult(entityId, Range, Category, True, True, String.Empty, Nothing, String.Empty)
                End If
            End If
        End If

        ' Unlike the gap settings, the tolerance is read for this entity. Only counts of the
        ' Actual type are compared against it.
        Dim toleranceCount As Integer = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.DaCheckStockCountToleranceConfig, entityId)
        ' The service call runs under the invariant culture, and the caller's culture is restored
        ' right after.
        Dim oldCulture As Globalization.CultureInfo = SwapCulture(Globalization.CultureInfo.InvariantCulture)
        Dim StockCountsWithVariance As List(Of InvTransactionStockCountView) = Nothing
        Try
            StockCountsWithVariance = TransactionStockCountService.CheckVarianceExceedTolerance(entityId, Range, toleranceCount, StockCountTypeEnum.Actual).ToList()
        Finally
            SwapCulture(oldCulture)
        End Try
        Dim result As Boolean = Not StockCountsWithVariance.Any()

        Dim data As New List(Of KeyValuePair(Of Object, Object))

        ' Each entry maps the action value to a nested pair of stock count name and location ID,
        ' so the action can find the count.
        StockCountsWithVariance.ForEach(Sub(x) data.Add(New KeyValuePair(Of Object, Object)(ActionItem.ActionValue, New KeyValuePair(Of Object, Object)(x.StockCountName, x.StockCountLocationID))))

        ' On success there is no action item and the data list is empty.
        Return New DataAssuranceResult(entityId, Range, Category, result, result, Nothing,
                                              IIf(result, Nothing, ActionItem), Nothing, data)

    End Function

#End Region

End Class
