Imports Brinofen.Data

''' <summary>Which forecast each module (ordering, labour, ...) of a store uses.</summary>
Public Class ForecastService

    Public Enum ForecastModuleIdEnum
        Ordering = 1
        Labour = 2
        Production = 3
    End Enum

    ''' <summary>A module's forecast: the forecast entry it reads, or UseOriginal for the built-in projection.</summary>
    Public Class ModuleForecastSetting
        Public Property ForecastEntryId As Long
        Public Property UseOriginal As Boolean
    End Class

    ''' <summary>The store's setting for the module, or Nothing when the store has none.</summary>
    Public Shared Function GetModuleForecastSetting(ByVal entityId As Long, ByVal moduleId As ForecastModuleIdEnum) As ModuleForecastSetting
        Using reader As IDataReader = ForecastingData.qryMMSForecastModuleSetting_GetByEntityIDModuleID_Reader(entityId, CInt(moduleId))
            If Not reader.Read() Then Return Nothing
            Return New ModuleForecastSetting With {.ForecastEntryId = Convert.ToInt64(reader("ForecastEntryId")), .UseOriginal = Convert.ToBoolean(reader("UseOriginal"))}
        End Using
    End Function

End Class
