Imports Brinofen.Data.Core.FuelManagement

''' <summary>Shared wrappers over EntityFuelTankReconRepository, as FuelPumpReconServices is over the pump reconciliation.</summary>
Public Class FuelTankReconServices

    ''' <summary>True once the tank's dip for the business day is authorised; a day with no reconciliation row is not.</summary>
    Public Shared Function IsTankDipAuthorised(ByVal entityID As Long, ByVal businessDay As Date, ByVal entityTankID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim status = EntityFuelTankReconRepository.GetTankDipStatus_Scalar(entityID, businessDay, entityTankID, transaction)
        Return status IsNot Nothing AndAlso CBool(status)
    End Function

    Public Shared Function DeleteByDipEventID(ByVal dipEventID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Return EntityFuelTankReconRepository.DeleteByDipEventID(dipEventID, transaction)
    End Function

End Class
