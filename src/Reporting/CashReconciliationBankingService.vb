' Turns an entity's fiscal year and period number into a begin and end date, then loads the cash
' reconciliation banking list for that range from a repository. The calendar service, the period
' service and the repository are resolved from the IoC container on every call, so nothing is kept
' between calls.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects.Reporting
Imports Brinofen.Data.Core.Interfaces.Reporting.Reports

Namespace Reporting
    Public Class CashReconciliationBankingService

        Public Function GetCashReconciliationBankingData(ByVal entityID As Long, ByVal periodNo As Integer, ByVal fiscalYear As String) As CashReconciliationBankingList

            Dim fromDate As Date
            Dim toDate As Date

            Dim calendarService As ICalendarService = Brinofen.Common.IoC.Resolve(Of ICalendarService)()

            ' A calendar ID of 0 selects the period detail lookup by fiscal year and period
            ' number. Any other ID reads the period from that entity's calendar, and the ID is
            ' fetched again for that lookup.
            If calendarService.GetEntityCalendarID(entityID) = 0 Then
                Dim periodService As IPeriodDetailService = Brinofen.Common.IoC.Resolve(Of IPeriodDetailService)()
                ' fromDate and toDate go in uninitialised, so they keep Date's default value
                ' unless this call sets them.
                periodService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, fromDate, toDate)
            Else
                Dim period = calendarService.GetPeriodByFiscalYearPeriodNo(calendarService.GetEntityCalendarID(entityID), fiscalYear, periodNo)
                fromDate = period.iPeriodBegin_dt
                toDate = period.iPeriodEnd_dt
            End If

            Dim cashReconciliationBNk As ICashReconciliationBankingRepository = Brinofen.Common.IoC.Resolve(Of ICashReconciliationBankingRepository)()
            Dim list As CashReconciliationBankingList = cashReconciliationBNk.GetCashReconciliationBankingList(entityID, fromDate, toDate)

            Return list

        End Function

    End Class
End Namespace
