Imports System.Data.SqlClient

Namespace Global.Brinofen.QUAREBEX.Data.Interfaces

    Public Interface ICFAGoLiveData
        Sub UpdateStoreForGoLive(ByVal entityID As Long, ByVal goLiveDate As Date, ByVal changeAmount As String, Optional ByVal transaction As SqlTransaction = Nothing)
    End Interface

End Namespace
