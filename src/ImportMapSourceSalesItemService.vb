' Reads and writes the mappings from a source system's sales item IDs to local sales item IDs for
' one import entity, loading lists through a data reader and inserting rows one at a time.
' Failures handled by the Enterprise Library "Service Policy" without a rethrow yield Nothing from
' the list call and -1 from an insert.
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports System.Data.SqlClient
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ImportMapSourceSalesItemService

#Region "Gets"
  Public Shared Function ListBySourceIDImportEntityID(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64) As CustomIDMappedImportMapSourceSalesItemList
    Dim importMapSourceSalesItems As CustomIDMappedImportMapSourceSalesItemList = Nothing
    Try
      ' Using disposes the reader even when the list constructor throws.
      Using reader As IDataReader = ImportMapSourceData.qryRENVATECImportMapSourceSalesItem_Select_Reader(importMapSourceID, importEntityID, Nothing)
        importMapSourceSalesItems = New CustomIDMappedImportMapSourceSalesItemList(reader, True)
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    Return importMapSourceSalesItems
  End Function
#End Region

#Region "Inserts"
  Public Shared Function Insert(ByVal importMapSourceSalesItem As CustomIDMappedImportMapSourceSalesItem) As Int32
    With importMapSourceSalesItem
      Insert = Insert(.ImportMapSourceID, .ImportEntityID, .SourceSalesItemID, .SalesItemID)
    End With
  End Function
  Public Shared Function Insert(ByVal importMapSourceID As Int64, ByVal importEntityID As Int64, ByVal sourceSalesItemID As String, ByVal salesItemID As Int64) As Int32
    Insert = -1
    Try
      Insert = ImportMapSourceData.qryRENVATECImportMapSourceSalesItem_Insert(importMapSourceID, importEntityID, sourceSalesItemID, salesItemID, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
    End Try
    ' Clears cached sales item mappings after every insert attempt that does not rethrow, so later
    ' reads see the new row.
    ServiceCache.RemoveCustomIDMappedImportSalesItemMappings("")
  End Function
#End Region

End Class
