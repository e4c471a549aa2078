Namespace Global.Brinofen.Reporting.Services.Contracts.CommandServices
    Public Interface IDashboardReportCommandService
    End Interface
End Namespace
