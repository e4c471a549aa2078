Imports System.Configuration
Imports System.IO
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Imports Brinofen.Common.Interfaces

Public Class ConfigurationSettingService

#Region "Methods"

#Region "List/Retrieval"

    ''' <summary>
    ''' Lists all of the ConfigurationSetting Items by ConfigurationSubGroupID
    ''' </summary>
    ''' <param name="configurationSubGroupID">The ConfigurationSubGroup's ID</param>
    ''' <returns>A ConfigurationSettingList filtered by the ConfigurationSubGroupID</returns>
    ''' <remarks></remarks>
    Public Shared Function ListConfigurationSettingsByConfigurationSubGroupID(configurationSubGroupID As Int32) _
        As ConfigurationSettingList

        ' Default to Nothing
        Dim configurationSettings As ConfigurationSettingList = Nothing

        ' The reader is closed by Using after the list is built, even when construction
        ' throws.
        Try
            ' Start in with no transaction (at this level)
            ' Check reader and if it has rows, return the set
            Using reader As System.Data.IDataReader =
                  ConfigurationSettingData.qryRENVATECConfigurationSetting_SelectAllByConfigurationSubGroupID_Reader(
                  configurationSubGroupID, Nothing)

                ' Build full list of ConfigurationSettings from the reader
                configurationSettings = New ConfigurationSettingList(reader)
            End Using

        Catch ex As Exception
            ' If the policy does not rethrow, Nothing is returned instead of an empty list.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return configurationSettings

    End Function


    ''' <summary>
    ''' Lists all of the ConfigurationSetting Items by a SearchTerm
    ''' </summary>
    ''' <param name="searchTerm">The SearchTerm</param>
    ''' <returns>A ConfigurationSettingList filtered by the SearchTerm</returns>
    ''' <remarks></remarks>
    Public Shared Function ListConfigurationSettingsBySearchTerm(searchTerm As String) As ConfigurationSettingList

        ' Default to Nothing
        Dim configurationSettings As ConfigurationSettingList = Nothing

        ' searchTerm is passed to the query as given, with no trimming or null check here.
        Try
            ' Start in with no transaction (at this level)
            ' Check reader and if it has rows, return the set
            Using reader As System.Data.IDataReader =
                  ConfigurationSettingData.qryRENVATECConfigurationSetting_SelectAllBySearchTerm_Reader(searchTerm, Nothing)

                ' Build full list of ConfigurationSettings from the reader
                configurationSettings = New ConfigurationSettingList(reader)
            End Using

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return configurationSettings

    End Function

Public Shared Function ListConfigurationSettings() As ConfigurationSettingList
' Default to Nothing
Dim configurationSettings As ConfigurationSettingList = Nothing

' Same pattern as the filtered lists: Nothing is returned when the policy swallows an
' error.
Try
' Start in with no transaction (at this level)
' Check reader and if it has rows, return the set
Using reader As System.Data.IDataReader =
		ConfigurationSettingData.qryRENVATECConfigurationSetting_SelectAll_Reader(Nothing)

	' Build full list of ConfigurationSettings from the reader
	configurationSettings = New ConfigurationSettingList(reader)
End Using

Catch ex As Exception
If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
End Try

Return configurationSettings
End Function

#End Region

#Region "Caching"

    ''' <summary>
    ''' Builds one cache entry from the reader. The factory is given the enum as well as the
    ''' reader.
    ''' </summary>
    Friend Shared Function GetByEnumForCache(configurationEnum As ConfigurationEnum) As ConfigurationSettingCache

        ' Default to Nothing
        Dim configurationSetting As ConfigurationSettingCache = Nothing

        Try
            ' Start in with no transaction (at this level)
            ' Check reader and if it has rows, return the set
            Using reader As System.Data.IDataReader =
                  ConfigurationSettingData.qryRENVATECConfigurationSetting_GetByEnumForCache_Reader(configurationEnum, Nothing)

                ' Get the ConfigurationSetting from the reader (if there is one)
                configurationSetting = ConfigurationSettingCacheFactory.Create(configurationEnum, reader)
            End Using

        Catch ex As Exception
            ' A swallowed exception returns Nothing, so the cache caller gets no entry for
            ' this enum.
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return configurationSetting

    End Function

#End Region

#Region "Create"

#End Region

#Region "Save"

#End Region

#Region "Update"

    ''' <summary>
    ''' Updates the value of a given Configuration Setting
    ''' </summary>
    ''' <param name="configurationEnum">The Configuration Setting to update</param>
    ''' <param name="value">The Configuration Setting to update</param>
    ''' <returns>1 (success) else failure</returns>
    ''' <remarks></remarks>
    Public Shared Function UpdateValue(configurationEnum As Integer, value As String) As Integer

        ' Assume failure
        Dim success As Integer = -1

        ' success stays -1 if an exception is swallowed before the update returns.
        Try
            ' A Configuration Setting is special b/c the underlying configuration setting data is stored on the
            ' ConfigurationSetting table, and the mxvalues stored in a separate mxvalue chain table.
            ' we cannot call or reference the Standard Brinofen Update pattern simply, because it may cause the 
            ' chain to re-point to a new ConfigurationSetting.  We must update the existing row with the
            ' new data instead of chaining to a new row.
            success = ConfigurationSettingData.qryRENVATECConfigurationSetting_UpdateValue(configurationEnum, value, Nothing, 0, False)

            ' Today, since we're so hooked into that Configuration Setting S-O-T-A-B (shit of the a** bucket),
            ' we have to reload everything.  In the future, we won't need to do this b/c the db cache
            ' area will be responsible for updating stuff, and we'll pull directly from the cache each time.
            ConfigurationService.ClearConfigurationCache(CType(configurationEnum, ConfigurationEnum))

            ' The title is the same for success and failure. Only the description tells them
            ' apart.
            Dim title = "Configuration Setting Updated"

            Dim description As String

            ' Only a result of exactly 1 counts as success. Any other value, including 0 or a
            ' higher row count, is audited as a failure.
            If success = 1 Then
                description = String.Format("Updated Configuration Setting Enum {0} with the Value '{1}'", configurationEnum, value)

                ' Invalidate the Cache
                InvalidateConfigurationsCache()

            Else
                description = String.Format("Failed to Update Configuration Setting Enum {0} with the Value '{1}'", configurationEnum, value)
            End If


' The audit entry is written for both outcomes. If auditing throws, the update has
' already run, and the policy decides whether the caller sees the exception.
AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationSetting, AuditItem.AuditEvent.ConfigurationSetting_ConfigurationSettingUpdated, title, description, Integer.MinValue, Nothing), Nothing), False, Nothing)

        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return success
    End Function

#End Region

#Region "Delete/Destroy"

#End Region

#Region "Converter/Type Specific Methods"

#End Region

#Region "Validation Methods"
    ' Validation Methods (Method Signatures): Should be looking at specific properties of the main business object
    '  to make a determination about the object (if anything)
    ' Verify*
#End Region

#Region "Misc."

#End Region

#Region "Other (NOT GENERATED)"

    ''' <summary>
    ''' Clears the whole Configurations section of the shared cache, not only the key of the
    ''' changed setting.
    ''' </summary>
    Private Shared Sub InvalidateConfigurationsCache()
        Try
            ' Invalidate the Cache
            Dim cacheProviderRestClient As Core.Services.CacheProviderRestClient = New Core.Services.CacheProviderRestClient

            ' When the cache is unavailable, nothing is deleted and nothing is logged.
            If cacheProviderRestClient.IsCacheAvailable() Then
                cacheProviderRestClient.DeleteAllKeysBySection(Core.BusinessObjects.Enums.CacheSection.Configurations)
            End If

        Catch ex As Exception
            ' Errors are logged and never rethrown, so a cache failure cannot change
            ' UpdateValue's result or stop its audit entry.
            MxLogger.LogError(MxLogger.LogCategory.Cache, $"Failed to Invalidate Cache For Configurations: {ex.Message}")
        End Try
    End Sub

#End Region

#End Region

End Class
