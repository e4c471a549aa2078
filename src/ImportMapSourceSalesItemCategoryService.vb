' Reads and writes the mappings between a source system's sales item category IDs and local item
' sales category IDs for one import entity. Errors go through the Enterprise Library "Service
' Policy"; when the policy does not ask for a rethrow, the list comes back as Nothing and an
' insert as -1, so callers must check.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ImportMapSourceSalesItemCategoryService

#Region "Gets"
  Public Shared Function ListBySourceIDImportEntityID(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64) As CustomIDMappedImportMapSourceSalesItemCategoryList
    Dim importMapSourceSalesItemCategories As CustomIDMappedImportMapSourceSalesItemCategoryList = Nothing
    Try
      ' Using closes the reader even if building the list fails.
      Using reader As IDataReader = ImportMapSourceData.qryRENVATECImportMapSourceSalesItemCategory_Select_Reader(importMapSourceID, importEntityID, Nothing)
        importMapSourceSalesItemCategories = New CustomIDMappedImportMapSourceSalesItemCategoryList(reader, True)
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return importMapSourceSalesItemCategories
  End Function
#End Region

#Region "Inserts"
  Public Shared Function Insert(ByVal importMapSourceSalesItemCategory As CustomIDMappedImportMapSourceSalesItemCategory) As Int32
    With importMapSourceSalesItemCategory
      Insert = Insert(.ImportMapSourceID, .ImportEntityID, .SourceCategoryID, .ItemSalesCategoryID)
    End With
  End Function
  Public Shared Function Insert(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64, ByVal sourceSalesItemCategoryID As String, ByVal itemSalesCategoryID As Int64) As Int32
    ' This is the result when the insert fails and the policy swallows the error.
    Insert = -1
    Try
      Insert = ImportMapSourceData.qryRENVATECImportMapSourceSalesItemCategory_Insert(importMapSourceID, importEntityID, sourceSalesItemCategoryID, itemSalesCategoryID, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Clears cached category mappings so the next read reloads them; it also runs after a
    ' swallowed failure.
    ServiceCache.RemoveCustomIDMappedImportSalesItemCategoryMappings("")
  End Function
#End Region

End Class
