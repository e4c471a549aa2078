' Checks that sales were recorded for a store across Range, ending the check at the store's
' current trading day. The trading day and the MX day list are read under the invariant culture. A
' range whose first MX day lies after the trading day passes at once; otherwise the sales lookup
' decides the result.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.DataValidation

Public Class SalesDaCheck
    Inherits DaCheckBase

    Private _daTransactionSummaryRepository As IDaTransactionSummaryRepository

    Private ReadOnly Property DaTransactionSummaryRepository As IDaTransactionSummaryRepository
        Get
            If _daTransactionSummaryRepository Is Nothing Then
                _daTransactionSummaryRepository = Common.IoC.Resolve(Of IDaTransactionSummaryRepository)()
            End If
            Return _daTransactionSummaryRepository
        End Get
    End Property

    Public Overrides ReadOnly Property Category As DaCategoryEnum
        Get
            Return DaCategoryEnum.Transaction
        End Get
    End Property

    Public Overrides ReadOnly Property ActionItem As DataAssuranceActionItem
        Get
            Return New DataAssuranceActionItem(DaFailureTextEnum.SalesDaCheckMissingSales, DaActionItemEnum.ProcessEndOfDay, True, False)
        End Get
    End Property

    Public Overrides Function CheckStore(entityId As Long) As DataAssuranceResult
        Dim originalCulture = SwapCulture(Globalization.CultureInfo.InvariantCulture)
        Dim currentDate As Date
        Dim mdays As MxDayList
        Try
            currentDate = EntityService.GetEntityCurrentTradingDay(entityId, True)
            mdays = MXDayService.GetMXDayListByEntityDateRange(entityId, Range.Start, Range.End)
        Finally
            SwapCulture(originalCulture)
        End Try

        If mdays IsNot Nothing AndAlso mdays.Any Then
            ' Only the first MX day is compared, and a null or empty list skips this shortcut and
            ' goes straight to the sales lookup.
            If (mdays.FirstOrDefault().CalendarDay.Date > currentDate.Date) Then
                Return New DataAssuranceResult(entityId, Range, Category, True, True, New DataAssuranceActionItem(DaActionItemEnum.ProcessEndOfDay, True))
            End If
        End If
        ' The end date is clamped to the trading day: for a Range of Mon to Sun with the trading
        ' day on Wed, sales are looked up from Mon to Wed.
        Dim exists = DaTransactionSummaryRepository.CheckSalesExists(entityId, Range.Start, CDate(IIf(Range.End < currentDate, Range.End, currentDate)))
        Return New DataAssuranceResult(entityId, Range, Category, exists, exists, IIf(exists, New DataAssuranceActionItem(DaActionItemEnum.ProcessEndOfDay, True), ActionItem))
    End Function

End Class
