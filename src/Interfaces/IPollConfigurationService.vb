Namespace Interfaces
    ''' <summary>
    ''' Declares one lookup of the poll configuration for an entity ID.
    ''' </summary>
    Public Interface IPollConfigurationService
        Function GetPollConfigurationByEntity(entityID As Long) As Brinofen.BusinessObjects.PollConfiguration
    End Interface
End Namespace
