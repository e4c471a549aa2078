Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.QUAREBEX.Data.Interfaces

Namespace Global.Brinofen.QUAREBEX.Data

    Public Class CFAGoLiveData
        Implements ICFAGoLiveData

        Public Sub UpdateStoreForGoLive(ByVal entityID As Long, ByVal goLiveDate As Date, ByVal changeAmount As String, Optional ByVal transaction As SqlTransaction = Nothing) Implements ICFAGoLiveData.UpdateStoreForGoLive
            DataUtility.ExecuteNonQuery("CFAGoLive_UpdateStoreForGoLive", RepositoryMapper.Parameters("entityID,goLiveDate,changeAmount", entityID, goLiveDate, changeAmount), Nothing, transaction)
        End Sub
    End Class

End Namespace
