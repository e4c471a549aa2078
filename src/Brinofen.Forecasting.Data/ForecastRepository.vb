Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Cash
Imports Brinofen.BusinessObjects.DataImports
Imports Brinofen.Forecasting.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Forecasting.Data.Interfaces

Namespace Global.Brinofen.Forecasting.Data

    Partial Public Class ForecastRepository
        Implements IForecastRepository

        Public Function GetForecastsByEntityIdAndDateRange(ByVal entityId As Long, ByVal startDate As DateTime, ByVal endDate As DateTime) As List(Of Brinofen.Forecasting.BusinessObjects.Forecast) Implements IForecastRepository.GetForecastsByEntityIdAndDateRange
            ' Parameters pairs the comma-separated names with the values in the same order, so the
            ' name list and the values must change together; ReadList builds the whole list before
            ' Return completes, which matters because Using disposes the reader right after.
            Using reader As IDataReader = DataUtility.ExecuteReader("Forecast_GetForecastsByEntityIdAndDateRange", RepositoryMapper.Parameters("entityId,startDate,endDate", entityId, startDate, endDate))
                Return RepositoryMapper.ReadList(Of List(Of Brinofen.Forecasting.BusinessObjects.Forecast))(reader)
            End Using
        End Function

        ''' <summary>
        ''' businessDay is typed as Object and handed to Parameters as given, so no date conversion
        ''' happens here.
        ''' </summary>
        Public Function GetForecastsWithManagerAdjustmentsByDate(ByVal businessDay As Object) As IList(Of Forecasting.BusinessObjects.Forecast) Implements IForecastRepository.GetForecastsWithManagerAdjustmentsByDate
            Using reader As IDataReader = DataUtility.ExecuteReader("Forecast_GetForecastsWithManagerAdjustmentsByDate", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadList(Of List(Of Forecasting.BusinessObjects.Forecast))(reader)
            End Using
        End Function

        ''' <summary>
        ''' Same read path as the manager adjustments query; only the command name differs.
        ''' </summary>
        Public Function GetForecastsWithManagerSalesItemAdjustmentsByDate(ByVal businessDay As Object) As IList(Of Forecasting.BusinessObjects.Forecast) Implements IForecastRepository.GetForecastsWithManagerSalesItemAdjustmentsByDate
            Using reader As IDataReader = DataUtility.ExecuteReader("Forecast_GetForecastsWithManagerSalesItemAdjustmentsByDate", RepositoryMapper.Parameters("businessDay", businessDay))
                Return RepositoryMapper.ReadList(Of List(Of Forecasting.BusinessObjects.Forecast))(reader)
            End Using
        End Function

        Public Sub UpdateReadOnlyFlag(
            ByVal entityId As Long,
            ByVal localTime As String,
            ByVal endDate As DateTime,
            ByVal value4 As Boolean) Implements IForecastRepository.UpdateReadOnlyFlag
            ' The four values go out under their own names, in the same order as the name list;
            ' nothing is returned to the caller.
            DataUtility.ExecuteNonQuery("Forecast_UpdateReadOnlyFlag", RepositoryMapper.Parameters("entityId,localTime,endDate,value4", entityId, localTime, endDate, value4))
        End Sub
    End Class

End Namespace
