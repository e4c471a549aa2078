Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.DataImports
Imports Brinofen.Forecasting.BusinessObjects

Namespace Global.Brinofen.Forecasting.Data.Interfaces

    ''' <summary>
    ''' Forecast data access; the shown implementation runs one named command per member and maps
    ''' the rows into Forecast objects.
    ''' </summary>
    Public Interface IForecastRepository
        Function GetForecastsByEntityIdAndDateRange(ByVal entityId As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As List(Of Brinofen.Forecasting.BusinessObjects.Forecast)
        ''' <summary>
        ''' businessDay is typed as Object in both date queries; the implementation passes it on to
        ''' the command as given.
        ''' </summary>
        Function GetForecastsWithManagerAdjustmentsByDate(ByVal businessDay As Object) As IList(Of Forecasting.BusinessObjects.Forecast)
        Function GetForecastsWithManagerSalesItemAdjustmentsByDate(ByVal businessDay As Object) As IList(Of Forecasting.BusinessObjects.Forecast)
        ''' <summary>
        ''' Sends the entity, the local time text, the end date and the flag to a single update
        ''' command.
        ''' </summary>
        Sub UpdateReadOnlyFlag(ByVal entityId As Long, ByVal localTime As String, ByVal endDate As DateTime, ByVal value4 As Boolean)
    End Interface

End Namespace
