Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Projections
Imports Brinofen.Common.Utils

Namespace Global.Brinofen.Data.Core.Interfaces.Operations.Forecasting

    Public Interface IForecastingRollingCacheRepository
        ''' <summary>
        ''' Takes no entity, date or transaction, so one call covers the whole cache.
        ''' </summary>
        Sub ClearAllCacheData()
    End Interface

End Namespace
