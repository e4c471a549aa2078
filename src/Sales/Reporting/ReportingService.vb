' Builds report data for sales budgets and tax exempt transactions. For the sales budget, the code
' finds the date range of the requested fiscal year. It then finds the year before it, by sorting
' the fiscal year list newest first and taking the next entry, and sends both ranges to a single
' report query. For the tax exempt report, each transaction summary is expanded into report rows,
' and the combined list is sorted by customer name.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.BusinessObjects.Sales.Reporting
Imports Brinofen.Data.ADOConnectionHelper
Imports Brinofen.Data.Sales.Reporting

Namespace Sales.Reporting

	Public Class ReportingService

#Region "Sales Budget"
		''' <summary>
		''' The result is an empty SalesBudgetList, and the report query is never run, when the
		''' requested fiscal year has no predecessor or is not in the fiscal year list.
		''' </summary>
		Public Shared Function GetSalesBudgetReportData(ByVal entityID As Long, ByVal fiscalYear As String) As SalesBudgetList
			Dim salesBudgetList As New SalesBudgetList
			' Both dates keep DATETIME_NULL unless GetMinMaxDateByFiscalYear sets them.
			Dim startCurrYear As DateTime = MxConstants.DATETIME_NULL
			Dim endCurrYear As DateTime = MxConstants.DATETIME_NULL
			PeriodDetailService.GetMinMaxDateByFiscalYear(fiscalYear, startCurrYear, endCurrYear)
			Dim lastFiscalYear As String
			Dim startPrevYear As DateTime = MxConstants.DATETIME_NULL
			Dim endPrevYear As DateTime = MxConstants.DATETIME_NULL
			Dim periodList As PeriodList = PeriodService.ListFiscalYears()
			lastFiscalYear = GetLastFiscalYear(fiscalYear, periodList)
			' An empty string from GetLastFiscalYear means there is no year to compare against, so
			' the empty list built above is returned.
			If lastFiscalYear <> String.Empty Then
				PeriodDetailService.GetMinMaxDateByFiscalYear(lastFiscalYear, startPrevYear, endPrevYear)
				salesBudgetList = GetSalesBudgetReportDetails(entityID, fiscalYear, startCurrYear, endCurrYear, lastFiscalYear, startPrevYear, endPrevYear)
			End If

			Return salesBudgetList
		End Function

		Private Shared Function GetSalesBudgetReportDetails(ByVal EntityID As Long, ByVal FiscalYear As String, ByVal StartCurrYear As DateTime, ByVal EndCurrYear As DateTime, ByVal LastFiscalYear As String _
			, ByVal StartPrevYear As DateTime, ByVal EndPrevYear As DateTime) As SalesBudgetList
			Dim list As SalesBudgetList = Nothing
			Try
				' A single query gets the current and the previous fiscal year together with their
				' date ranges, so one reader supplies both years' figures.
				Using reader As IDataReader = SalesBudgetReportData.qryRENVATECReportData_SalesBudget_Reader(EntityID, FiscalYear, StartCurrYear, EndCurrYear, LastFiscalYear, StartPrevYear, EndPrevYear)
					list = New SalesBudgetList(reader)
				End Using
			Catch ex As Exception
				' The exception policy decides whether to rethrow; when it does not, list stays
				' Nothing and the caller gets Nothing rather than an empty list.
				If ExceptionPolicy.HandleException(ex, "Service Policy") Then
					Throw
				End If
			End Try
			Return list
		End Function

		Private Shared Function GetLastFiscalYear(ByVal fiscalYear As String, ByVal periodList As PeriodList) As String
			Dim returnFiscalYear As String
			' Sorts in place with the newest period start first, so the year after a match in the
			' list is the one before it in time. For example, with years sorted C, B, A, asking
			' for B gives index 1 and returns A.
			periodList.Sort(Function(x, y) y.iPeriodBegin_dt.CompareTo(x.iPeriodBegin_dt))
			Dim index As Integer = periodList.FindIndex(Function(p) p.sFiscalYear = fiscalYear)
			' The oldest year has no predecessor, so it yields an empty string. An unmatched year
			' gives index -1 and also yields an empty string.
			If index < 0 OrElse index + 1 >= periodList.Count Then
				returnFiscalYear = String.Empty
			Else
				returnFiscalYear = periodList.ElementAt(index + 1).sFiscalYear
			End If

			Return returnFiscalYear
		End Function

#End Region

#Region "TaxExempt"

		''' <summary>
		''' This is an instance method, unlike the other members, so callers need a ReportingService
		''' object to use it.
		''' </summary>
		Public Function GetTaxExemptReportData(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As TaxExemptTransactionList
			Dim taxExemptTransactions As TransactionSummaryList
			taxExemptTransactions = TransactionSummaryService.GetTaxExemptTransactions(entityID, startDate, endDate)
			Dim taxExemptTransactionListResponse = New TaxExemptTransactionList

			Dim items As TaxExemptTransactionList
			For Each taxExemptTransactionDetail In taxExemptTransactions
				' Each summary is turned into its own list of report rows, which is then appended
				' to the combined result.
				items = New TaxExemptTransactionList(taxExemptTransactionDetail)
				taxExemptTransactionListResponse.AddRange(items)

			Next
			' Orders rows by customer name with String.CompareTo, which compares by culture.
			' List.Sort is not stable, so rows for the same customer may come out in any order.
			taxExemptTransactionListResponse.Sort(Function(x, y) x.CustomerName.CompareTo(y.CustomerName))
			Return taxExemptTransactionListResponse

		End Function

#End Region

	End Class

End Namespace
