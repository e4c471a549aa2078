' Turns positional rows of item summary data into ExternalItemSummaryImport records and resolves
' their entity, item and existing summary IDs. The constructor drops cached source-item mappings
' under this provider's cache key, so ItemMappings reloads them from ImportMapSourceItemService on
' first use and caches them again. CreateRecord builds a record from a column dictionary, then
' PopulateRecordInternals fills EntityID, runs MapFields and looks up the summary ID, in that
' order.
Imports System.Collections.Generic
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports System.Data.SqlClient

Partial Public Class ExternalItemSummaryImportMapProvider
  Inherits ImportMapBaseProvider

  Public Sub New(mapDetails As DataImportMappedDetails)
    Me.MappingDetails = mapDetails
    ' Clearing here keeps mappings cached under the same key by an earlier import from being
    ' reused.
    Call ServiceCache.RemoveCustomIDMappedImportItemMappings(Me.ImportCacheKeyExtras)
  End Sub

  Public ReadOnly Property ItemMappings() As CustomIDMappedImportMapSourceItemList
    Get
      ' A cache miss loads this source system's mappings for the import entity and stores them for
      ' later records.
      Dim mapping As CustomIDMappedImportMapSourceItemList = ServiceCache.GetCustomIDMappedImportItemMappings(Me.ImportCacheKeyExtras)
      If mapping Is Nothing Then
        mapping = ImportMapSourceItemService.GetBySourceIDImportEntityID(Me.MappingDetails.ImportMapSourceSystemID, Me.MappingDetails.ImportEntityID)
        Call ServiceCache.InsertCustomIDMappedImportItemMappings(mapping, Me.ImportCacheKeyExtras)
      End If
      Return mapping
    End Get
  End Property

#Region " New-Style Import Methods "

  ''' <summary>
  ''' Maps each column name to its zero-based position in a source row, e.g. ExternalLinkID sits in
  ''' column 8; Clear comes first because Add throws on a key already present.
  ''' </summary>
  Public Overrides Sub InitialisePositionMapping(mapping As Dictionary(Of String, Integer))
    mapping.Clear()
    mapping.Add("EntityID", 0)
    mapping.Add("StoreNumber", 1)
    mapping.Add("BusinessDay", 2)
    mapping.Add("ItemType", 3)
    mapping.Add("DepartmentName", 4)
    mapping.Add("StockCode", 5)
    mapping.Add("ItemName", 6)
    mapping.Add("UnitType", 7)
    mapping.Add("ExternalLinkID", 8)
    mapping.Add("BeginQuantity", 9)
    mapping.Add("ReceivedQuantity", 10)
    mapping.Add("TransferQuantity", 11)
    mapping.Add("WasteQuantity", 12)
    mapping.Add("EndQuantity", 13)
    mapping.Add("ActualUsage", 14)
    mapping.Add("TheoreticalUsage", 15)
    mapping.Add("VarianceQuantity", 16)
    mapping.Add("VarianceCost", 17)
    mapping.Add("VariancePercentage", 18)
    mapping.Add("PercentageOfSales", 19)
    mapping.Add("ActualCost", 20)
  End Sub

  Public Overrides Function CreateEmptyRecord() As IImportable
    Return New ExternalItemSummaryImport(ExternalItemSummaryImport.Empty)
  End Function

  Public Overrides Function CreateRecord(dictionary As IDictionary) As IImportable
    Dim record As New ExternalItemSummaryImport(dictionary)
    Call PopulateRecordInternals(record)
    Return record
  End Function

  Public Overrides Sub PopulateRecordInternals(importRecord As IImportable)
    With DirectCast(importRecord, ExternalItemSummaryImport)
      ' A non-positive EntityID counts as unset and is found from the store number.
      If .EntityID <= 0 Then
        .EntityID = EntityService.GetEntityIDByStoreNumber(.StoreNumber)
      End If

      Call MapFields(DirectCast(importRecord, ExternalItemSummaryImport))

      ' MapFields above sets ItemID; without a positive one no summary lookup is made.
      If .ItemID > 0 Then
        .ExternalItemSummaryID = ExternalItemSummaryService.GetIDByItemID(.EntityID, .BusinessDay, .ItemID)
      End If
    End With
  End Sub

#End Region

  Private Sub MapFields(importRecord As ExternalItemSummaryImport)
    With importRecord
      ' Either missing details or an absent Item mapping type stops the record with an exception.
      If Me.MappingDetails Is Nothing Then
        Throw New MxException("External Item Summary missing required source mapping types. Item.")
      End If
      If Not Me.MappingDetails.ImportMapFields.Contains(Brinofen.BusinessObjects.ImportMapSourceMappingTypes.Item) Then
        Throw New MxException("External Item Summary missing required source mapping type, Item.")
      End If

      .ImportMapSourceID = Me.MappingDetails.ImportMapSourceSystemID
      .ImportEntityID = Me.MappingDetails.ImportEntityID
      .ImportCacheKeyExtras = Me.ImportCacheKeyExtras

      ' An unmapped ExternalLinkID leaves ItemID as the record already had it.
      Dim itemID As Int64? = Me.ItemMappings.GetItemIdBySourceItemId(.ExternalLinkID)
      If itemID.HasValue Then
        .ItemID = itemID.Value
      End If

    End With
  End Sub

End Class
