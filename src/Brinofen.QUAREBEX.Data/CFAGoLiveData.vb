Imports System.Data.SqlClient
Imports Brinofen.Data
Imports Brinofen.QUAREBEX.Data.Interfaces

Namespace Global.Brinofen.QUAREBEX.Data

    Public Class CFAGoLiveData
        Implements ICFAGoLiveData

        ''' <summary>Sets the store to go live on the date with the change amount of its go-live record.</summary>
        Public Sub UpdateStoreForGoLive(ByVal entityID As Long, ByVal goLiveDate As Date, ByVal changeAmount As String, ByVal transaction As SqlTransaction) Implements ICFAGoLiveData.UpdateStoreForGoLive
            DataUtility.ExecuteNonQuery("CFAGoLive_UpdateStoreForGoLive", RepositoryMapper.Parameters("entityID,goLiveDate,changeAmount", entityID, goLiveDate, changeAmount), Nothing, transaction)
        End Sub

    End Class

End Namespace
