Imports Brinofen.BusinessObjects.Inventory.Reporting
Imports Brinofen.Data.Core.Interfaces.Reporting.Reports

Namespace Reporting
	Public Class UPTComparisonService
		Public Function GetUPTComparisonReportData(multipleEntityIDs As String, fiscalYear As String, month As Integer, itemList As String) As WeeklyUsageByMonthList
			Dim result As New WeeklyUsageByMonthList

			' Each comma-separated part must convert with CLng, so an empty input or a trailing
			' comma makes the conversion throw before any data is returned.
			Dim arrEntities As String() = multipleEntityIDs.Split(",")
			For Each eid As String In arrEntities
				Dim entityId As Long = CLng(eid)

				' Rows are appended in the order the IDs appear, and a repeated ID adds its rows
				' twice.
				Dim usage As WeeklyUsageByMonthList = Common.IoC.Resolve(Of IUPTComparisonRepository)().GetUPTPerEntityList(entityId, fiscalYear, month, itemList)
				result.AddRange(usage)
			Next

			Return result
		End Function
	End Class
End Namespace
