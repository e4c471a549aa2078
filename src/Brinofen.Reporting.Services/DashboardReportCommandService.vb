Imports Brinofen.Data
Imports Brinofen.Reporting.Services.Contracts.CommandServices
Imports Brinofen.Services

Namespace Global.Brinofen.Reporting.Services

    ''' <summary>Builds the dashboard's report measures for a store's day and rolls them up the entity tree.</summary>
    Public Class DashboardReportCommandService
        Implements IDashboardReportCommandService

        ''' <summary>The measures of the type under the parent for the day asked for, else the store's current trading day.</summary>
        Public Sub CreateMeasuresForStoreForDay(ByVal entityId As Integer, ByVal typeId As Long, ByVal parentId As Long, ByVal requestedDate As Date?) Implements IDashboardReportCommandService.CreateMeasuresForStoreForDay
            Dim day As Date = If(requestedDate.HasValue, requestedDate.Value.Date, EntityService.GetEntityCurrentTradingDay(entityId).Date)
            ReportMeasureData.qryMMSReportMeasure_CreateForStoreForDay(entityId, typeId, parentId, day)
        End Sub

        Public Sub AggregateMeasures() Implements IDashboardReportCommandService.AggregateMeasures
            ReportMeasureData.qryMMSReportMeasure_Aggregate()
        End Sub

    End Class

End Namespace
