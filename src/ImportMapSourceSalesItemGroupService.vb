' Reads and writes the mappings from a source system's sales item group IDs to local sales item
' group IDs for one import entity. When the Enterprise Library "Service Policy" swallows an
' exception, the list call returns Nothing and an insert returns -1 instead of raising it.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ImportMapSourceSalesItemGroupService

#Region "Gets"
  Public Shared Function ListBySourceIDImportEntityID(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64) As CustomIDMappedImportMapSourceSalesItemGroupList
    Dim importMapSourceSalesItemGroups As CustomIDMappedImportMapSourceSalesItemGroupList = Nothing
    Try
      Using reader As IDataReader = ImportMapSourceData.qryRENVATECImportMapSourceSalesItemGroup_Select_Reader(importMapSourceID, importEntityID, Nothing)
        importMapSourceSalesItemGroups = New CustomIDMappedImportMapSourceSalesItemGroupList(reader, True)
      End Using
    Catch ex As Exception
      ' HandleException returns True when the policy wants the exception rethrown; a bare Throw
      ' keeps its stack trace.
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return importMapSourceSalesItemGroups
  End Function
#End Region

#Region "Inserts"
  Public Shared Function Insert(ByVal importMapSourceSalesItemGroup As CustomIDMappedImportMapSourceSalesItemGroup) As Int32
    With importMapSourceSalesItemGroup
      Insert = Insert(.ImportMapSourceID, .ImportEntityID, .SourceGroupID, .SalesItemGroupID)
    End With
  End Function
  Public Shared Function Insert(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64, ByVal sourceSalesItemGroupID As String, ByVal salesItemGroupID As Int64) As Int32
    ' This stays the result if the data call throws and the policy swallows it.
    Insert = -1
    Try
      Insert = ImportMapSourceData.qryRENVATECImportMapSourceSalesItemGroup_Insert(importMapSourceID, importEntityID, sourceSalesItemGroupID, salesItemGroupID, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Forces the next read of group mappings to come from the database.
    ServiceCache.RemoveCustomIDMappedImportSalesItemGroupMappings("")
  End Function
#End Region

End Class
