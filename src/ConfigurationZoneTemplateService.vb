' Reads, links and unlinks configuration zone templates, each of which pairs a zone ID with a
' configuration template ID. The list readers load a ConfigurationZoneTemplateList from a data
' reader inside a Using block. Bulk Insert and Delete pass each pair to a private per-pair method,
' which writes one audit entry per pair, and then clear the entire configuration cache once. The
' public single-ID Delete clears the cache itself. Exceptions go to the "Service Policy" and are
' rethrown only when it says so.
Imports Brinofen.Business.Entity
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Configuration
Imports Brinofen.Core.Services
Imports Brinofen.Data
Imports Brinofen.Data.Cash
Imports Brinofen.Data.Core
Imports Brinofen.Data.Core.BaseSystem
Imports Brinofen.Data.Core.BaseSystem.SystemSetup
Imports Brinofen.Data.Customer
Imports Brinofen.Data.Inventory
Imports Brinofen.Data.Loyalty
Imports Brinofen.Data.Ordering
Imports Brinofen.Data.Reporting
Imports Brinofen.Data.Scheduling
Imports Brinofen.Data.Services
Imports Brinofen.Data.StoredValue
Imports Brinofen.Data.SystemSetup
Imports Brinofen.Exports.Data
Imports Brinofen.Exports.Interfaces
Imports Brinofen.FileSystem
Imports Brinofen.Media
Imports Brinofen.Services.Core.Printing
Imports Brinofen.Services.Loyalty
Imports Brinofen.Services.StructureConfiguration
Imports Brinofen.Services.StructureTree
Imports Brinofen.Utility
Imports Brinofen.WebService
Imports RENVATEC.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling


Public Class ConfigurationZoneTemplateService

#Region "Read"
	Public Shared Function ListZoneTemplates() As ConfigurationZoneTemplateList
		Dim q As ConfigurationZoneTemplateList = Nothing
		Try
			' Using disposes the reader even if building the list throws; if the exception is
			' swallowed, q stays Nothing and Nothing is returned.
			Using reader As IDataReader = Brinofen.Data.ConfigurationZoneTemplateData.qryRENVATECConfigurationZoneTemplate_SelectAll_Reader()
				q = New ConfigurationZoneTemplateList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return q
	End Function

	Public Shared Function ListZoneTemplatesByTemplateID(ByVal configurationTemplateID As Integer) As ConfigurationZoneTemplateList
		Dim q As ConfigurationZoneTemplateList = Nothing
		Try
			Using reader As IDataReader = Brinofen.Data.ConfigurationZoneTemplateData.qryRENVATECConfigurationZoneTemplate_SelectByTemplateID_Reader(configurationTemplateID)
				q = New ConfigurationZoneTemplateList(reader)
			End Using
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return q
	End Function
#End Region


#Region "Insert and Delete"
	''' <summary>
	''' Each pair holds the zone ID as Key and the template ID as Value. The cache is cleared only
	''' after the whole list has run; an exception that escapes partway skips the remaining pairs
	''' and leaves the cache uncleared.
	''' </summary>
	Public Shared Sub Insert(values As List(Of KeyValuePair(Of Long, Integer)))
		values.ForEach(Sub(tem)
						   Dim zoneID As Long = tem.Key
						   Dim configurationTemplateID As Integer = tem.Value

						   Dim i = 0
						   Insert(zoneID, configurationTemplateID, i)
					   End Sub)
		ConfigurationService.ClearEntireConfigurationCache()
	End Sub
	''' <summary>
	''' Returns the query's result; only a value of exactly 1 is reported as success in the audit
	''' entry.
	''' </summary>
	Private Shared Function Insert(ByVal zoneID As Long, ByVal configurationTemplateID As Integer, ByRef configurationZoneTemplateID As Integer) As Integer

		Dim result As Integer = -1
		Try
			result = Brinofen.Data.ConfigurationZoneTemplateData.qryRENVATECConfigurationZoneTemplate_Insert(zoneID, configurationTemplateID, configurationZoneTemplateID)
		Catch ex As MxUniqueIndexException
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		Finally
			Dim auditItemName As String = "Zone Template Insert"
			Dim auditItemDetail As String
			If result = 1 Then
				auditItemDetail = String.Format("ZoneID {0} has been assigned to TemplateID {1}", zoneID, configurationTemplateID)
			Else
				auditItemDetail = String.Format("Failed to Insert ZoneID {0} to TemplateID {1}", zoneID, configurationTemplateID)
			End If
			AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Setup, AuditItem.AuditEvent.Configuration_ConfigurationZoneTemplate_Insert, auditItemName, auditItemDetail, zoneID)))
		End Try
		Return result

	End Function

	Public Shared Sub Delete(ByVal templates As List(Of ConfigurationZoneTemplate))
		' Each template is removed by its zone and template ID pair rather than by its own ID.
		templates.ForEach(Sub(x) Delete(x.ZoneID, x.ConfigurationTemplateID))
		ConfigurationService.ClearEntireConfigurationCache()
	End Sub
	Public Shared Function Delete(ByVal configurationZoneTemplateID As Integer) As Integer
		Dim result As Integer = -1
		Try
			result = Brinofen.Data.ConfigurationZoneTemplateData.qryRENVATECConfigurationZoneTemplate_Delete(configurationZoneTemplateID)
			' The cache is cleared right after the query, whatever its result; if the query
			' throws, both the cache clear and the audit are skipped.
			ConfigurationService.ClearEntireConfigurationCache()
			Dim auditItemName As String = "Zone Template Delete"
			Dim auditItemDetail As String
			' For example, a result of 0 rows is audited with the "Failed to Delete" message.
			If result = 1 Then
				auditItemDetail = String.Format("Configuration Zone Template {0} has been Deleted.", configurationZoneTemplateID)
			Else
				auditItemDetail = String.Format("Failed to Delete Configuration Zone Template {0}", configurationZoneTemplateID)
			End If
			AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Setup, AuditItem.AuditEvent.Configuration_ConfigurationZoneTemplate_Delete, auditItemName, auditItemDetail)))
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return result
	End Function

	Private Shared Function Delete(ByVal zoneID As Long, ByVal configurationTemplateID As Integer) As Integer
		Dim result As Integer = -1

		Try
			result = Brinofen.Data.ConfigurationZoneTemplateData.qryRENVATECConfigurationZoneTemplate_DeleteByTemplateAndZone(zoneID, configurationTemplateID)
			Dim auditItemName As String = "Zone Template Delete"
			Dim auditItemDetail As String
			If result = 1 Then
				auditItemDetail = String.Format("Configuration Zone Template Deleted by ZoneID {0} and TemplateID {1}", zoneID, configurationTemplateID)
			Else
				auditItemDetail = String.Format("Failed to Delete Configuration Zone Template by ZoneID {0} and TemplateID {1}", zoneID, configurationTemplateID)
			End If
			' CInt throws OverflowException for a zone ID outside the Integer range; that lands in
			' the catch after the delete has already run, and no audit entry is written.
			AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Setup, AuditItem.AuditEvent.Configuration_ConfigurationZoneTemplate_Delete, auditItemName, auditItemDetail, CInt(zoneID))))
		Catch ex As Exception
			If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
		End Try
		Return result
	End Function
#End Region

End Class
