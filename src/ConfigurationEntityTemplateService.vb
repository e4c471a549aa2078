' Manages which configuration templates are assigned to which entities, by reading, inserting and
' deleting entity-template links through the ConfigurationEntityTemplateData layer. Every data
' call is followed by an audit entry whose text depends on whether the call returned 1. The public
' batch overloads loop over private single-item overloads and clear the whole configuration cache
' once at the end. Exceptions go to the "Service Policy" Enterprise Library policy, and when the
' policy does not ask for a rethrow the method returns its default result (Nothing or -1).
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Brinofen.Services.Interfaces
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports System.Data.SqlClient

Public Class ConfigurationEntityTemplateService

    ''' <summary>
    ''' Reads all entity-template rows into a list. Returns Nothing if the read fails and the policy
    ''' swallows the exception.
    ''' </summary>
    Public Shared Function ListEntityTemplates() As ConfigurationEntityTemplateList

        Dim templates As ConfigurationEntityTemplateList = Nothing

        Try
            Using reader As IDataReader = ConfigurationEntityTemplateData.qryRENVATECConfigurationEntityTemplate_SelectAll_Reader(Nothing)
                templates = New ConfigurationEntityTemplateList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return templates

    End Function

    ''' <summary>
    ''' Same as ListEntityTemplates but filtered to one configuration template.
    ''' </summary>
    Public Shared Function ListEntityTemplatesByTemplateID(ByVal configurationTemplateID As Integer) As ConfigurationEntityTemplateList

        Dim templates As ConfigurationEntityTemplateList = Nothing

        Try
            Using reader As IDataReader = ConfigurationEntityTemplateData.qryRENVATECConfigurationEntityTemplate_SelectByTemplateID_Reader(configurationTemplateID, Nothing)
                templates = New ConfigurationEntityTemplateList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return templates

    End Function

    ''' <summary>
    ''' Each pair's Key is the entity ID and its Value is the template ID, so {(5, 2), (7, 2)}
    ''' assigns entities 5 and 7 to template 2. The cache is cleared once after the whole loop. It
    ''' is not cleared if a rethrown exception leaves the loop early.
    ''' </summary>
    Public Shared Sub Insert(ByVal values As List(Of KeyValuePair(Of Long, Integer)))

        values.ForEach(Sub(tem)
                           Dim e As Long = tem.Key
                           Dim t As Integer = tem.Value
                           Insert(e, t)
                       End Sub)

        ConfigurationService.ClearEntireConfigurationCache()

    End Sub

    ''' <summary>
    ''' Returns the data call's result, or -1 if the insert threw. configurationEntityTemplateID and
    ''' transaction are optional, and the batch overload supplies neither, so it runs with 0 and no
    ''' transaction.
    ''' </summary>
    Private Shared Function Insert( _
        ByVal entityID As Long, _
        ByVal configurationTemplateID As Integer, _
        Optional ByRef configurationEntityTemplateID As Integer = 0, _
        Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim retVal As Integer = -1
        Try
            retVal = ConfigurationEntityTemplateData.qryRENVATECConfigurationEntityTemplate_Insert(entityID, configurationTemplateID, configurationEntityTemplateID, transaction, 0, False)
        Catch muie As MxUniqueIndexException
            'do not need to add it again
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        Finally
            Dim eventTitle As String = "Entity Template Insert"
            Dim eventDesc As String
            If retVal = 1 Then
                eventDesc = String.Format("EntityID {0} has been assigned to TemplateID {1}", entityID, configurationTemplateID)
            Else
                eventDesc = String.Format("Failed to Insert EntityID {0} to TemplateID {1}", entityID, configurationTemplateID)
            End If
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationTemplate, AuditItem.AuditEvent.InsertEntityTemplate, eventTitle, eventDesc, CInt(entityID), Nothing), Nothing), False, Nothing)
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Deletes one link by its own ID. The cache is cleared right after the data call, before
    ''' auditing, and only when that call did not throw.
    ''' </summary>
    Public Shared Function Delete(ByVal configurationEntityTemplateID As Integer) As Integer

        Dim retVal As Integer = -1

        Try
            retVal = ConfigurationEntityTemplateData.qryRENVATECConfigurationEntityTemplate_Delete(configurationEntityTemplateID, Nothing, 0, False)
            ConfigurationService.ClearEntireConfigurationCache()

            Dim eventTitle As String = "Entity Template Delete"
            Dim eventDesc As String
            If retVal = 1 Then
                eventDesc = String.Format("Configuration Entity Template {0} has been Deleted.", configurationEntityTemplateID)
            Else
                eventDesc = String.Format("Failed to Delete Configuration Entity Template {0}", configurationEntityTemplateID)
            End If
            ' Integer.MinValue is passed where the other overloads pass the entity ID, since only
            ' the link ID is known here.
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationTemplate, AuditItem.AuditEvent.DeleteEntityTemplate, eventTitle, eventDesc, Integer.MinValue, Nothing), Nothing), False, Nothing)


        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' The two-argument call resolves to the private entity-and-template overload, which does not
    ''' clear the cache itself. The cache is therefore cleared once here after every item is
    ''' processed.
    ''' </summary>
    Public Shared Sub Delete(ByVal templates As List(Of ConfigurationEntityTemplate))

        templates.ForEach(Sub(x) Delete(x.EntityID, x.ConfigurationTemplateID))

        ConfigurationService.ClearEntireConfigurationCache()

    End Sub

    ''' <summary>
    ''' Deletes the link matching an entity and template pair. A result other than 1, for example 0
    ''' when no row matched, produces the "Failed to Delete" audit text.
    ''' </summary>
    Private Shared Function Delete( _
        ByVal entityID As Long, _
        ByVal configurationTemplateID As Integer) As Integer

        Dim retVal As Integer = -1

        Try
            retVal = ConfigurationEntityTemplateData.qryRENVATECConfigurationEntityTemplate_DeleteByTemplateAndEntity(entityID, configurationTemplateID, Nothing, 0, False)

            Dim eventTitle As String = "Entity Template Delete"
            Dim eventDesc As String
            If retVal = 1 Then
                eventDesc = String.Format("Configuration Entity Template Deleted by EntityID {0} and TemplateID {1}", entityID, configurationTemplateID)
            Else
                eventDesc = String.Format("Failed to Delete Configuration Entity Template by EntityID {0} and TemplateID {1}", entityID, configurationTemplateID)
            End If
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationTemplate, AuditItem.AuditEvent.DeleteEntityTemplate, eventTitle, eventDesc, CInt(entityID), Nothing), Nothing), False, Nothing)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

End Class
