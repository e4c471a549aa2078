' Builds the cashier adjustment summary report for one entity over a span of trading dates.
' MXDayService first turns the start and end dates into the real open and close time window. The
' data layer's reader is then queried with that window, and the reader is consumed into a
' CashierAdjustmentSummaryReportList. Errors go through the "Service Policy" exception policy.
Imports System.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Reporting
Imports Brinofen.Data.Core.BaseSystem.AuditLogs.Reporting
Imports Brinofen.Common
Imports Brinofen.BusinessObjects.BaseSystem
Imports RENVATEC.Utilities
Imports StructureMap

Namespace BaseSystem.AuditLogs.Reporting
    Public Class ReportingService

#Region "Methods"

#Region "List/Retrieval"

		Public Shared Function GetCashierAdjustmentSummaryData(ByVal startDate As DateTime,
		                                                       ByVal endDate As DateTime,
		                                                       entityID As Int64) As CashierAdjustmentSummaryReportList
			'*** XBU Start ***
            Dim dateRange As DateRange = MXDayService.GetOpenCloseTimeForTradingDateRange(entityID, startDate, endDate)

			Dim report As CashierAdjustmentSummaryReportList = Nothing

			Try
                Using reportReader As IDataReader =
                    ReportingData.qryRENVATECCashierSettlementAudit_Report_Reader(dateRange.Start, dateRange.End, entityID)
					report = New CashierAdjustmentSummaryReportList(reportReader)
				End Using

			Catch ex As Exception
				' If the policy does not ask for a rethrow, the error is swallowed and Nothing is
				' returned, so callers must handle a null report.
				If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
			End Try

			Return report
			'*** XBU End ***
		End Function

#End Region

#End Region

	End Class
End Namespace
