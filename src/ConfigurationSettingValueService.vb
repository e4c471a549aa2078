' Reads and maintains the values stored for configuration settings within a template. It lists
' values by template, entity, zone or setting and fetches a single value by ID. Insert, Update and
' Delete each call the data layer, clear the entire configuration cache so later lookups see the
' change, and then write an audit entry whose text depends on whether the call returned 1. All
' methods route exceptions through the "Service Policy" handler. When that handler does not
' request a rethrow, the method returns Nothing or -1 instead of raising.
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ConfigurationSettingValueService

    ''' <summary>
    ''' Returns the setting values belonging to one template, or Nothing if the read fails and is
    ''' swallowed.
    ''' </summary>
    Public Shared Function ListConfigurationSettingValue(ByVal configurationTemplateID As Integer) As ConfigurationSettingValueList
        
        Dim values As ConfigurationSettingValueList = Nothing

        Try
            Using reader As IDataReader = ConfigurationSettingValueData.qryRENVATECConfigurationSettingValue_SelectByConfigurationTemplateID_Reader(configurationTemplateID, Nothing)
                values = New ConfigurationSettingValueList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return values

    End Function

    ''' <summary>
    ''' The cache is cleared even when the data call returns something other than 1, as long as it
    ''' did not throw. The audit is skipped entirely if the call throws.
    ''' </summary>
    Public Shared Function Delete(ByVal configurationSettingValueID As Integer) As Integer

        Dim retVal As Integer = -1

        Try
            retVal = ConfigurationSettingValueData.qryRENVATECConfigurationSettingValue_Delete(configurationSettingValueID, Nothing, 0, False)
            ConfigurationService.ClearEntireConfigurationCache()

            Dim eventTitle As String = "Configuration Setting Value Deleted"
            Dim eventDesc As String
            If retVal = 1 Then
                eventDesc = String.Format("Configuration Setting Value {0} Deleted", configurationSettingValueID)
            Else
                eventDesc = String.Format("Failed to Delete Configuration Setting Value {0}", configurationSettingValueID)
            End If
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationTemplate, AuditItem.AuditEvent.Delete_ConfigurationSettingValue, eventTitle, eventDesc, Integer.MinValue, Nothing), Nothing), False, Nothing)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' configurationSettingValueID is handed to the data insert unchanged along with the setting,
    ''' template and value. The return value is the data call's result, with 1 treated as success in
    ''' the audit text.
    ''' </summary>
    Public Shared Function Insert(ByVal configurationSettingID As Integer, _
        ByVal configurationTemplateID As Integer, ByVal value As String, _
        ByRef configurationSettingValueID As Integer) As Integer

        Dim retVal As Integer = -1

        Try
            retVal = ConfigurationSettingValueData.qryRENVATECConfigurationSettingValue_Insert(configurationSettingID, configurationTemplateID, value, configurationSettingValueID, Nothing, 0, False)
            ConfigurationService.ClearEntireConfigurationCache()

            Dim eventTitle As String = "Configuration Setting Value Added"
            Dim eventDesc As String
            If retVal = 1 Then
                eventDesc = String.Format("Configuration Setting Value added to SettingID {0} and TemplateID {1}", configurationSettingID, configurationTemplateID)
            Else
                eventDesc = String.Format("Failed to Add Configuration Setting Value by SettingID {0} and TemplateID {1}", configurationSettingID, configurationTemplateID)
            End If
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationTemplate, AuditItem.AuditEvent.Add_ConfigurationSettingValue, eventTitle, eventDesc, Integer.MinValue, Nothing), Nothing), False, Nothing)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Replaces the stored text of one setting value. The new value is quoted in the audit
    ''' description, so an update to "30" reads "...Value 12 with the Value '30'".
    ''' </summary>
    Public Shared Function Update(ByVal configurationSettingValueID As Integer, ByVal value As String) As Integer

        Dim retVal As Integer = -1

        Try
            retVal = ConfigurationSettingValueData.qryRENVATECConfigurationSettingValue_Update(configurationSettingValueID, value, Nothing, 0, False)
            ConfigurationService.ClearEntireConfigurationCache()

            Dim eventTitle As String = "Configuration Setting Value Updated"
            Dim eventDesc As String
            If retVal = 1 Then
                eventDesc = String.Format("Updated Configuration Setting Value {0} with the Value '{1}'", configurationSettingValueID, value)
            Else
                eventDesc = String.Format("Failed to Update Configuration Setting Value {0} with the Value '{1}'", configurationSettingValueID, value)
            End If
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationTemplate, AuditItem.AuditEvent.Update_ConfigurationSettingValue, eventTitle, eventDesc, Integer.MinValue, Nothing), Nothing), False, Nothing)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Lists the setting values that apply to one entity, as returned by the entity-based query.
    ''' </summary>
    Public Shared Function ListByEntityID(ByVal entityID As Long) As ConfigurationSettingValueList

        Dim retVal As ConfigurationSettingValueList = Nothing

        Try
            Using reader As IDataReader = ConfigurationSettingValueData.qryRENVATECConfigurationSettingValue_ListByEntityID_Reader(entityID, Nothing)
                retVal = New ConfigurationSettingValueList(reader, True)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Same pattern as ListByEntityID, keyed by zone.
    ''' </summary>
    Public Shared Function ListByZoneID(ByVal zoneID As Long) As ConfigurationSettingValueList

        Dim retVal As ConfigurationSettingValueList = Nothing

        Try
            Using reader As IDataReader = ConfigurationSettingValueData.qryRENVATECConfigurationSettingValue_ListByZoneID_Reader(zoneID, Nothing)
                retVal = New ConfigurationSettingValueList(reader, True)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' This lookup reads through ConfigurationEntityTemplateData rather than
    ''' ConfigurationSettingValueData, and its rows are materialised as ConfigurationSettingValue
    ''' items.
    ''' </summary>
    Public Shared Function ListByConfigurationSettingID(ByVal configurationSettingID As Integer) As ConfigurationSettingValueList

        Dim values As ConfigurationSettingValueList = Nothing

        Try
            Using reader As IDataReader = ConfigurationEntityTemplateData.qryRENVATECConfigurationEntityTemplate_ListSettingValuesByConfigurationSettingID_Reader(configurationSettingID, Nothing)
                values = New ConfigurationSettingValueList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return values

    End Function

    ''' <summary>
    ''' Only the first row is read. If the query returns no rows, or the read fails and is
    ''' swallowed, the result is Nothing, so callers must check for Nothing.
    ''' </summary>
    Public Shared Function GetByID(ByVal configurationSettingValueID As Integer) As ConfigurationSettingValue
        Dim value As ConfigurationSettingValue = Nothing

        Try
            Using reader As IDataReader = ConfigurationSettingValueData.qryRENVATECConfigurationSettingValue_GetByID_Reader(configurationSettingValueID, Nothing)
                If reader.Read Then
                    value = New ConfigurationSettingValue(reader, True)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return value

    End Function

End Class
