' Exposes the shared ConfigurationService lookups through the IConfigurationService interface so
' callers can obtain them as an injected instance rather than through static calls. Each member
' forwards its configuration enum and entity ID unchanged and returns the shared method's result
' as is. The StructureMap PluggableAttribute registers the class under the name
' "IConfigurationService". The class holds no state of its own, so any caching or defaulting comes
' from ConfigurationService.
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports StructureMap

<PluggableAttribute("IConfigurationService")> _
Public Class ConfigurationServiceWrapper
    Implements IConfigurationService

    ''' <summary>
    ''' The typed getters below differ only in return type. Each one picks the matching
    ''' ConfigurationService method, so adding a new type means adding both an interface member and
    ''' a forwarding method here.
    ''' </summary>
    Public Function GetConfigurationBoolean(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As Boolean Implements IConfigurationService.GetConfigurationBoolean
        Return ConfigurationService.GetConfigurationBoolean(configurationEnum, entityID)
    End Function

    Public Function GetConfigurationInteger(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As Integer Implements IConfigurationService.GetConfigurationInteger
        Return ConfigurationService.GetConfigurationInteger(configurationEnum, entityID)
    End Function

    Public Function GetConfigurationByte(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As Byte Implements IConfigurationService.GetConfigurationByte
        Return ConfigurationService.GetConfigurationByte(configurationEnum, entityID)
    End Function

    Public Function GetConfigurationDateTime(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As Date Implements IConfigurationService.GetConfigurationDateTime
        Return ConfigurationService.GetConfigurationDateTime(configurationEnum, entityID)
    End Function

    Public Function GetConfigurationDecimal(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As Decimal Implements IConfigurationService.GetConfigurationDecimal
        Return ConfigurationService.GetConfigurationDecimal(configurationEnum, entityID)
    End Function

    Public Function GetConfigurationString(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As String Implements IConfigurationService.GetConfigurationString
        Return ConfigurationService.GetConfigurationString(configurationEnum, entityID)
    End Function

    Public Function GetConfigurationLong(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As Long Implements IConfigurationService.GetConfigurationLong
        Return ConfigurationService.GetConfigurationLong(configurationEnum, entityID)
    End Function

    Public Function GetConfigurationDouble(ByVal configurationEnum As ConfigurationEnum, ByVal entityId As Long) As Double Implements IConfigurationService.GetConfigurationDouble
        Return ConfigurationService.GetConfigurationDouble(configurationEnum, entityId)
    End Function

    ''' <summary>
    ''' Returns the multi-valued setting as the list of integers produced by ConfigurationService.
    ''' </summary>
    Public Function GetConfigurationMulti(ByVal configurationEnum As ConfigurationEnum, ByVal entityId As Long) As List(Of Integer) Implements IConfigurationService.GetConfigurationMulti
        Return ConfigurationService.GetConfigurationMulti(configurationEnum, entityId)
    End Function
End Class
