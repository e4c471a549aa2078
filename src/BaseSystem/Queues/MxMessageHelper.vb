' Picks an entity's inventory queue number from per-entity configuration, falling back to queue 1.
Imports Brinofen.BusinessObjects
Imports Brinofen.Configuration

Namespace BaseSystem.Queues

    Public Class MxMessageHelper

        ''' <summary>
        ''' An explicit InventoryQueueNumber above zero wins; otherwise a count above 1 spreads
        ''' entities by remainder, e.g. entity 17 with count 4 gives 17 Mod 4 + 1 = 2. Every other
        ''' case gives 1.
        ''' </summary>
        Public Shared Function GetInventoryQueueNumber(entityId As Integer) As Integer
            If ConfigurationHelper.IsBaseConfigured() AndAlso MxAppSettings.ConnectionString_KeyExists Then
                Dim queueSetting As Long = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.InventoryQueueNumber, entityId)
                If queueSetting > 0 Then
                    Return CInt(queueSetting)
                End If

                queueSetting = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.InventoryQueueCount, entityId)
                If queueSetting > 1 Then
                    Return entityId Mod CInt(queueSetting) + 1
                End If
            End If

            Return 1
        End Function

    End Class

End Namespace
