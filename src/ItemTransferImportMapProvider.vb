' Turns positional rows of item transfer data into ItemTransferImport records and resolves the
' source store, the transfer store and the item. As in the item summary provider, the constructor
' clears this cache key's item mappings and ItemMappings reloads and caches them on first use.
' PopulateRecordInternals tries several lookups in turn for the transfer store and the item; IDs
' it cannot resolve stay non-positive, which ItemTransferImportValidator reports as errors.
Imports System.Collections.Generic
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Data.SqlClient

Partial Public Class ItemTransferImportMapProvider
  Inherits ImportMapBaseProvider

  Public Sub New(mapDetails As DataImportMappedDetails)
    Me.MappingDetails = mapDetails
    Call ServiceCache.RemoveCustomIDMappedImportItemMappings(Me.ImportCacheKeyExtras)
  End Sub

#Region " Properties "
  Public ReadOnly Property ItemMappings() As CustomIDMappedImportMapSourceItemList
    Get
      Dim mapping As CustomIDMappedImportMapSourceItemList = ServiceCache.GetCustomIDMappedImportItemMappings(Me.ImportCacheKeyExtras)
      If mapping Is Nothing Then
        mapping = ImportMapSourceItemService.GetBySourceIDImportEntityID(Me.MappingDetails.ImportMapSourceSystemID, Me.MappingDetails.ImportEntityID)
        Call ServiceCache.InsertCustomIDMappedImportItemMappings(mapping, Me.ImportCacheKeyExtras)
      End If
      Return mapping
    End Get
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' Maps each column name to its zero-based position in a source row, e.g. Quantity is column 8;
  ''' Clear avoids duplicate-key errors on repeat calls.
  ''' </summary>
  Public Overrides Sub InitialisePositionMapping(mapping As Generic.Dictionary(Of String, Integer))
    mapping.Clear()
    mapping.Add("EntityID", 0)
    mapping.Add("StoreNumber", 1)
    mapping.Add("BusinessDay", 2)
    mapping.Add("TransferStore", 3)
    mapping.Add("Action", 4)
    mapping.Add("ItemCode", 5)
    mapping.Add("ItemDescription", 6)
    mapping.Add("ExternalLinkID", 7)
    mapping.Add("Quantity", 8)
    mapping.Add("Unit", 9)
    mapping.Add("User", 10)
    mapping.Add("Reason", 11)
    mapping.Add("DepartmentName", 12)
    mapping.Add("TotalSalePrice", 13)
    mapping.Add("TotalCost", 14)
  End Sub

  Public Overrides Function CreateEmptyRecord() As IImportable
    Return New ItemTransferImport(ItemTransferImport.Empty)
  End Function

  Public Overrides Function CreateRecord(dictionary As IDictionary) As IImportable
    Dim record As New ItemTransferImport(dictionary)
    Call PopulateRecordInternals(record)
    Return record
  End Function

  Public Overrides Sub PopulateRecordInternals(importRecord As Brinofen.BusinessObjects.IImportable)
    With CType(importRecord, ItemTransferImport)
      If .EntityID <= 0 Then
        .EntityID = EntityService.GetEntityIDByStoreNumber(.StoreNumber)
      End If

      ' TransferStore is tried first as an entity name, then as a store number, and last a
      ' customisation for the source entity supplies the ID; each fallback runs only on a
      ' non-positive result.
      .TransferEntityID = EntityService.GetIDByEntityName(.TransferStore)
      If .TransferEntityID <= 0 Then
        .TransferEntityID = EntityService.GetEntityIDByStoreNumber(.TransferStore)
        If .TransferEntityID <= 0 Then
          .TransferEntityID = CustomisationService.GetCustomisation(Brinofen.BusinessObjects.MxCustomisation.CustomisationFunction.ItemTransferImportMapping, .EntityID, Nothing)
        End If
      End If

      ' Unlike the item summary provider, a missing Item mapping type is not an error here; the
      ' mapping step is just skipped.
      If Me.MappingDetails.ImportMapFields.Contains(Brinofen.BusinessObjects.ImportMapSourceMappingTypes.Item) Then
        Dim itemID As Int64? = Me.ItemMappings.GetItemIdBySourceItemId(.ExternalLinkID)
        If itemID.HasValue Then
          ' Confirms the mapped item exists; if not, ItemID becomes 0 so the code lookup below
          ' runs.
          Dim item As Item = ItemService.GetByItemID_Reader(itemID.Value, Nothing)
          .ItemID = If(item IsNot Nothing, item.ItemID, 0)
        End If
      End If

      ' Falls back to a lookup by item code, e.g. when ExternalLinkID has no mapping.
      If .ItemID <= 0 Then
        .ItemID = ItemService.GetItemIDByItemCode(.ItemCode)
      End If

    End With
  End Sub


#End Region

End Class
