Imports Brinofen.BusinessObjects

''' <summary>
''' Typed reads of configuration settings: an entity's own value, else the setting's default.
''' Each setting is read once through ConfigurationSettingService and kept in ServiceCache
''' under its enum value.
''' </summary>
Public Class ConfigurationService

    Private Shared Function GetValue(ByVal configurationEnum As ConfigurationEnum, ByVal entityID As Long) As String
        ' The cache key is the enum's number as text, for example "42", and it is the same for
        ' every entity, because the cached setting resolves each entity's value itself.
        Dim extra As String = CInt(configurationEnum).ToString()
        Dim setting As ConfigurationSettingCache = ServiceCache.GetConfigurationSettings(extra)
        If setting Is Nothing Then
            setting = ConfigurationSettingService.GetByEnumForCache(configurationEnum)
            ' A setting that is not found is not cached, so every read of it queries again and the
            ' typed readers fall back to their empty values.
            If setting Is Nothing Then Return Nothing
            ServiceCache.InsertConfigurationSettings(setting, extra)
        End If
        Return setting.GetValue(entityID)
    End Function

    Public Shared Function GetConfigurationString(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As String
        ' A missing or null value becomes an empty string, never Nothing.
        Return If(GetValue(configurationEnum, entityID), String.Empty)
    End Function

    Public Shared Function GetConfigurationBoolean(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As Boolean
        Dim value As String = GetValue(configurationEnum, entityID)
        If String.IsNullOrWhiteSpace(value) Then Return False
        Dim number As Decimal
        ' A numeric text is true when it is not zero, so "0" gives False and "2" gives True.
        ' Decimal.TryParse uses the current culture here.
        If Decimal.TryParse(value, number) Then Return number <> 0
        ' Other text must be something CBool accepts, such as "True" or "False"; anything else
        ' throws.
        Return CBool(value)
    End Function

    Public Shared Function GetConfigurationInteger(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As Integer
        Dim value As String = GetValue(configurationEnum, entityID)
        ' CInt rounds fractional text to even and uses the current culture, so "2.5" gives 2; text
        ' that is not a number throws.
        Return If(String.IsNullOrWhiteSpace(value), 0, CInt(value))
    End Function

    Public Shared Function GetConfigurationByte(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As Byte
        Dim value As String = GetValue(configurationEnum, entityID)
        ' Values outside 0 to 255 overflow and throw.
        Return If(String.IsNullOrWhiteSpace(value), CByte(0), CByte(value))
    End Function

    Public Shared Function GetConfigurationLong(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As Long
        Dim value As String = GetValue(configurationEnum, entityID)
        Return If(String.IsNullOrWhiteSpace(value), 0L, CLng(value))
    End Function

    Public Shared Function GetConfigurationDecimal(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As Decimal
        Dim value As String = GetValue(configurationEnum, entityID)
        ' The invariant culture makes "1.5" read as one and a half, whatever the thread's culture.
        Return If(String.IsNullOrWhiteSpace(value), 0D, Decimal.Parse(value, Globalization.CultureInfo.InvariantCulture))
    End Function

    Public Shared Function GetConfigurationDouble(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As Double
        Dim value As String = GetValue(configurationEnum, entityID)
        Return If(String.IsNullOrWhiteSpace(value), 0.0, Double.Parse(value, Globalization.CultureInfo.InvariantCulture))
    End Function

    Public Shared Function GetConfigurationDateTime(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As Date
        Dim value As String = GetValue(configurationEnum, entityID)
        ' Date.MinValue stands for an unset date, so callers should test for it.
        Return If(String.IsNullOrWhiteSpace(value), Date.MinValue, Date.Parse(value, Globalization.CultureInfo.InvariantCulture))
    End Function

    ''' <summary>A comma separated list of whole numbers.</summary>
    Public Shared Function GetConfigurationMulti(ByVal configurationEnum As ConfigurationEnum, Optional ByVal entityID As Long = 0) As List(Of Integer)
        Dim value As String = GetValue(configurationEnum, entityID)
        If String.IsNullOrWhiteSpace(value) Then Return New List(Of Integer)
        ' Blank parts are skipped, so "3, ,7" gives 3 and 7; a part that is not a number throws.
        Return (From part In value.Split(","c) Where part.Trim() <> "" Select CInt(part.Trim())).ToList()
    End Function

    Public Shared Sub ClearConfigurationCache(ByVal configurationEnum As ConfigurationEnum)
        ' Only this setting's entry is removed, and the next read fetches it again.
        ServiceCache.RemoveConfigurationSettings(CInt(configurationEnum).ToString())
    End Sub

    Public Shared Sub ClearEntireConfigurationCache()
        ServiceCache.RemoveConfigurationSettingsMulti()
    End Sub

End Class
