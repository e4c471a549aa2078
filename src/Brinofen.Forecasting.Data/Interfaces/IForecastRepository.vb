Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.Cash.Forecasting
Imports Brinofen.BusinessObjects.DataImports
Imports Brinofen.BusinessObjects.DataImports.Forecasting
Imports Brinofen.BusinessObjects.Forecasting
Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.Forecasting.BusinessObjects.Forecasting

Namespace Global.Brinofen.Forecasting.Data.Interfaces

    Public Interface IForecastRepository
        Function GetForecastsByEntityIdAndDateRange(ByVal entityId As Long, ByVal startDate As DateTime, ByVal addDays As DateTime) As List(Of Brinofen.Forecasting.BusinessObjects.Forecast)
        Function GetForecastsWithManagerAdjustmentsByDate(ByVal businessDay As Object) As IList(Of BusinessObjects.Forecast)
        Function GetForecastsWithManagerSalesItemAdjustmentsByDate(ByVal businessDay As Object) As IList(Of BusinessObjects.Forecast)
        Sub UpdateReadOnlyFlag(ByVal entityId As Long, ByVal toString As String, ByVal endDate As DateTime, ByVal value4 As Boolean)
    End Interface

End Namespace
