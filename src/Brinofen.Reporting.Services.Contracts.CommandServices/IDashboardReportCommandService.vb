Namespace Global.Brinofen.Reporting.Services.Contracts.CommandServices
    Public Interface IDashboardReportCommandService
        ''' <summary>
        ''' When requestedDate is Nothing, DashboardReportCommandService uses the store's current
        ''' trading day.
        ''' </summary>
        Sub CreateMeasuresForStoreForDay(entityId As Integer, typeId As Long, parentId As Long, requestedDate As Date?)
        Sub AggregateMeasures()
    End Interface
End Namespace
