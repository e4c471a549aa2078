Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common.Utils

Namespace Global.Brinofen.Data.Core.Operations.Forecasting

    Partial Public Class ForecastingRollingCacheRepository
        Implements Brinofen.Data.Core.Interfaces.Operations.Forecasting.IForecastingRollingCacheRepository

        Public Sub ClearAllCacheData() Implements Brinofen.Data.Core.Interfaces.Operations.Forecasting.IForecastingRollingCacheRepository.ClearAllCacheData
            DataUtility.ExecuteNonQuery("ForecastingRollingCache_ClearAllCacheData", New SqlParameter() {})
        End Sub
    End Class

End Namespace
