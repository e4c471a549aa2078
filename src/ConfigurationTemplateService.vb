' Creates and lists configuration templates through ConfigurationTemplateData. Insert audits the
' outcome, treating a result of 1 as success. Unlike the setting-value and entity-template
' services, it does not clear the configuration cache. Exceptions go through the "Service Policy"
' handler, and unhandled failures yield -1 or Nothing.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ConfigurationTemplateService

    ''' <summary>
    ''' configurationTemplateID is passed to the data insert along with the name. The audit records
    ''' the template name rather than an ID.
    ''' </summary>
    Public Shared Function Insert(ByVal name As String, _
    ByRef configurationTemplateID As Integer) As Integer

        Dim retVal As Integer = -1

        Try
            retVal = ConfigurationTemplateData.qryRENVATECConfigurationTemplate_Insert(name, configurationTemplateID, Nothing, 0, False)

            Dim eventTitle As String = "Configuration Template Added"
            Dim eventDesc As String
            If retVal = 1 Then
                eventDesc = String.Format("Added Configuration Template '{0}'", name)
            Else
                eventDesc = String.Format("Failed to Add Configuration Template '{0}'", name)
            End If
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.ConfigurationTemplate, AuditItem.AuditEvent.Add_Configuration_Template, eventTitle, eventDesc, Integer.MinValue, Nothing), Nothing), False, Nothing)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' Returns every template, or Nothing if the read fails without a rethrow.
    ''' </summary>
    Public Shared Function ListConfigurationTemplate() As ConfigurationTemplateList

        Dim templates As ConfigurationTemplateList = Nothing

        Try
            Using Reader As IDataReader = ConfigurationTemplateData.qryRENVATECConfigurationTemplate_SelectAll_Reader(Nothing)
                templates = New ConfigurationTemplateList(Reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") = True Then
                Throw
            End If
        End Try

        Return templates

    End Function

End Class
