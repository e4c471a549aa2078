Imports System.Data.SqlClient

Namespace Global.Brinofen.QUAREBEX.Data.Interfaces

    Public Interface ICFAGoLiveData
        ''' <summary>
        ''' Runs inside the caller's transaction; changeAmount is passed as text, not as a number.
        ''' </summary>
        Sub UpdateStoreForGoLive(ByVal entityID As Long, ByVal goLiveDate As Date, ByVal changeAmount As String, ByVal transaction As SqlTransaction)
    End Interface

End Namespace
