Imports RENVATEC.Utilities
Imports Brinofen.Core
Imports Brinofen.BusinessObjects
Imports Brinofen.Core.Services.Interfaces

Namespace Interfaces
    ''' <summary>
    ''' Declares one lookup of an entity's PollPos record. Its SqlTransaction argument is Optional
    ''' and defaults to Nothing.
    ''' </summary>
    Public Interface IPollPOSService
        Function GetPollPOSByEntityID(entityID As Long, Optional transaction As System.Data.SqlClient.SqlTransaction = Nothing) As PollPos
    End Interface
End Namespace
