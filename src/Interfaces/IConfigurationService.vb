Imports Brinofen.BusinessObjects

Namespace Interfaces
    Public Interface IConfigurationService
        ''' <summary>
        ''' One getter per value type, each keyed by ConfigurationEnum and entity ID; a caller has
        ''' to pick the getter that matches the setting's type.
        ''' </summary>
        Function GetConfigurationBoolean(configurationEnum As ConfigurationEnum, entityID As Long) As Boolean
        Function GetConfigurationInteger(configurationEnum As ConfigurationEnum, entityID As Long) As Integer
        Function GetConfigurationByte(configurationEnum As ConfigurationEnum, entityID As Long) As Byte
        Function GetConfigurationDateTime(configurationEnum As ConfigurationEnum, entityID As Long) As Date
        Function GetConfigurationDecimal(configurationEnum As ConfigurationEnum, entityID As Long) As Decimal
        Function GetConfigurationString(configurationEnum As ConfigurationEnum, entityID As Long) As String
        Function GetConfigurationLong(configurationEnum As ConfigurationEnum, entityID As Long) As Long
        Function GetConfigurationDouble(configurationEnum As ConfigurationEnum, entityId As Long) As Double
        ''' <summary>
        ''' Unlike the scalar getters, the Multi form returns a List(Of Integer).
        ''' </summary>
        Function GetConfigurationMulti(configurationEnum As ConfigurationEnum, entityId As Long) As List(Of Integer)
    End Interface
End Namespace
