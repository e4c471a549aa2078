' Reads each entity's PeriodCloseUsesPeriodCloseObject configuration flag and also maps it to a
' lock module type number.
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Public Class PeriodCloseConfig
    Implements IPeriodCloseConfig

    ''' <summary>
    ''' Returns 0 when the entity's flag is true and 1 when it is false.
    ''' </summary>
    Public Function GetLockModuleType(ByVal entityID As Long) As Integer Implements IPeriodCloseConfig.GetLockModuleType
        If UseStandardPeriodClose(entityID) Then Return 0

        Return 1
    End Function

    Public Function UseStandardPeriodClose(ByVal entityId As Long) As Boolean Implements IPeriodCloseConfig.UseStandardPeriodClose
        Return ConfigurationService.GetConfigurationBoolean(BusinessObjects.ConfigurationEnum.PeriodCloseUsesPeriodCloseObject, entityId)
    End Function
End Class
