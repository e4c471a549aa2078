' Exposes PollPOSService.GetPollPOSByEntityID through the IPollPOSService interface, passing the
' entity ID and optional transaction straight to the shared method.
Imports System
Imports RENVATEC.Utilities
Imports Brinofen.Core
Imports Brinofen.BusinessObjects
Imports Brinofen.Core.Services.Interfaces

Public Class PollPOSServiceWrapper
   Implements Interfaces.IPollPOSService

   Public Function GetPollPOSByEntityID(ByVal entityID As Long, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As PollPos Implements Interfaces.IPollPOSService.GetPollPOSByEntityID
      Return PollPOSService.GetPollPOSByEntityID(entityID, transaction)
   End Function

End Class
