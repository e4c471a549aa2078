Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common.Utils
Imports Brinofen.Data.Core.Interfaces.Operations.Forecasting

Namespace Global.Brinofen.Data.Core.Operations.Forecasting

    Partial Public Class ForecastingRollingCacheRepository
        Implements IForecastingRollingCacheRepository

        ''' <summary>
        ''' Sends an empty parameter array and no transaction, and discards the row count; the Sub
        ''' signature gives callers no way to join it to their own transaction.
        ''' </summary>
        Public Sub ClearAllCacheData() Implements IForecastingRollingCacheRepository.ClearAllCacheData
            DataUtility.ExecuteNonQuery("ForecastingRollingCache_ClearAllCacheData", New SqlParameter() {})
        End Sub
    End Class

End Namespace
