Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data

''' <summary>
''' What a store buys from a vendor (tbVendorEntityItem): vendor codes, purchase units, order
''' limits and the store's local status.
''' </summary>
Public Class VendorEntityItemService

    Private Shared Function ToList(ByVal reader As IDataReader) As VendorEntityItemList
        Dim list As New VendorEntityItemList
        Using reader
            list.AddRange(Data.RepositoryMapper.ReadList(Of List(Of VendorEntityItem))(reader))
        End Using
        Return list
    End Function

    Public Shared Function GetVendorEntityItemByVendorIDEntityIDVendorCode(ByVal vendorId As Long, ByVal entityId As Long, ByVal vendorCode As String, Optional ByVal transaction As SqlTransaction = Nothing) As VendorEntityItem
        Return ToList(VendorEntityItemData.qryMMSVendorEntityItem_GetByVendorIDEntityIDVendorCode_Reader(vendorId, entityId, vendorCode, transaction)).FirstOrDefault()
    End Function

    Public Shared Function GetListByVendorIDEntityIDItemID(ByVal vendorId As Long, ByVal entityId As Long, ByVal itemId As Long, ByVal transaction As SqlTransaction) As VendorEntityItemList
        Return ToList(VendorEntityItemData.qryMMSVendorEntityItem_ListByVendorIDEntityIDItemID_Reader(vendorId, entityId, itemId, False, transaction))
    End Function

    ''' <summary>As GetListByVendorIDEntityIDItemID, keeping only the lines the store may order.</summary>
    Public Shared Function GetListByVendorIDEntityIDItemIDIncludeForOrder(ByVal vendorId As Long, ByVal entityId As Long, ByVal itemId As Long, ByVal transaction As SqlTransaction) As VendorEntityItemList
        Return ToList(VendorEntityItemData.qryMMSVendorEntityItem_ListByVendorIDEntityIDItemID_Reader(vendorId, entityId, itemId, True, transaction))
    End Function

    Public Shared Function GetVendorEntityItemList(ByVal vendorId As Long, ByVal entityId As Long, ByVal itemId As Long) As VendorEntityItemList
        Return GetListByVendorIDEntityIDItemID(vendorId, entityId, itemId, Nothing)
    End Function

    ''' <summary>Of the supplier's lines for the fulfillment centre, the one linked to the centre's own vendor code, else the one with the order's code.</summary>
    Public Shared Function GetByFulfillmentCentreSupplierLink(ByVal supplierId As Long, ByVal entityId As Long, ByVal centreVendorId As Long, ByVal itemId As Long, ByVal vendorItemCode As String) As VendorEntityItem
        Return ToList(VendorEntityItemData.qryMMSVendorEntityItem_GetByFulfillmentCentreSupplierLink_Reader(supplierId, entityId, centreVendorId, itemId, vendorItemCode)).FirstOrDefault()
    End Function

    Public Shared Function GetListByVendorIDItemIDVendorItemCode(ByVal vendorId As Long, ByVal itemId As Long, ByVal vendorItemCode As String, ByVal transaction As SqlTransaction) As VendorEntityItemList
        Return ToList(VendorEntityItemData.qryMMSVendorEntityItem_ListByVendorIDItemIDVendorCode_Reader(vendorId, itemId, vendorItemCode, transaction))
    End Function

    Public Shared Function ListByEntityItemID(ByVal entityId As Long, ByVal itemId As Long, ByVal transaction As SqlTransaction) As VendorEntityItemList
        Return ToList(VendorEntityItemData.qryMMSVendorEntityItem_ListByEntityIDItemID_Reader(entityId, itemId, transaction))
    End Function

    ''' <summary>The vendor's items for the store with their status at the store's time; override lets the user see locally overridden lines as changeable.</summary>
    Public Shared Function ListEntityItemStatus(ByVal vendorId As Long, ByVal entityId As Long, ByVal entityTime As Date, ByVal userHasOverridePermission As Boolean) As BusinessObjects.ProductManager.VendorEntityItemStatusList
        Dim list As New BusinessObjects.ProductManager.VendorEntityItemStatusList
        Using reader As IDataReader = VendorEntityItemData.qryMMSVendorEntityItem_ListEntityItemStatus_Reader(vendorId, entityId, entityTime, userHasOverridePermission)
            list.AddRange(Data.RepositoryMapper.ReadList(Of List(Of BusinessObjects.ProductManager.VendorEntityItemStatus))(reader))
        End Using
        Return list
    End Function

    ''' <summary>The vendor's orderable items for the store with on hand, back order and limits as of endDate, for a forecasted order of the order class.</summary>
    Public Shared Function ListForForecastedOrder(ByVal entityId As Long, ByVal vendorId As Long, ByVal orderClassId As Integer, ByVal endDate As Date, Optional ByVal transaction As SqlTransaction = Nothing) As SimpleOrderItemList
        Dim list As New SimpleOrderItemList
        Using reader As IDataReader = VendorEntityItemData.qryMMSVendorEntityItem_ListForForecastedOrder_Reader(entityId, vendorId, orderClassId, endDate, transaction)
            list.AddRange(Data.RepositoryMapper.ReadList(Of List(Of SimpleOrderItem))(reader))
        End Using
        Return list
    End Function

    Public Shared Function InsertVendorEntityItemDetail(ByVal vendorEntityItem As VendorEntityItem, ByVal transaction As SqlTransaction) As Integer
        Return VendorEntityItemData.qryMMSVendorEntityItem_Insert(vendorEntityItem, transaction)
    End Function

    ''' <summary>Saves the line; overrideLocalStatus also writes its status over the store's local one.</summary>
    Public Shared Function UpdateVendorEntityItemDetail(ByVal vendorEntityItem As VendorEntityItem, ByVal overrideLocalStatus As Boolean, ByVal transaction As SqlTransaction) As Integer
        Return VendorEntityItemData.qryMMSVendorEntityItem_Update(vendorEntityItem, overrideLocalStatus, transaction)
    End Function

    Public Shared Function DeleteByVendorEntityItemID(ByVal vendorEntityItem As VendorEntityItem, ByVal transaction As SqlTransaction) As Integer
        Return VendorEntityItemData.qryMMSVendorEntityItem_Delete(vendorEntityItem.VendorEntityItemID, transaction)
    End Function

    ''' <summary>Adds the selected vendor item to the selector's store.</summary>
    Public Shared Function InsertForEntity(ByVal vis As VendorItemSelector) As Integer
        Return VendorEntityItemData.qryMMSVendorEntityItem_InsertForEntity(vis)
    End Function

    ''' <summary>Adds to the selector's store every item of its item group that the vendor sells.</summary>
    Public Shared Function InsertByItemGroup(ByVal vis As VendorItemSelector) As Integer
        Return VendorEntityItemData.qryMMSVendorEntityItem_InsertByItemGroup(vis)
    End Function

    ''' <summary>Creates (or updates) the vendor item's line for each store listed in EntityIds, copying units onto the stores' items as flagged.</summary>
    Public Shared Function UpdateByVendorIdItemIdVendorCodeEntities(ByVal vendorEntityItem As VendorEntityItem) As Integer
        Return VendorEntityItemData.qryMMSVendorEntityItem_UpdateByVendorIDItemIDVendorCodeEntities(vendorEntityItem)
    End Function

    ''' <summary>
    ''' Sets the min and max levels of the order's lines from the last totalOrders orders: the
    ''' average quantity less / plus totalStandardDeviations standard deviations; zero quantities
    ''' count only with useZeroValues.
    ''' </summary>
    Public Shared Function UpdateVendorEntityItemMinMax(ByVal supplyOrderId As Long, ByVal entityId As Long, ByVal vendorId As Long, ByVal totalOrders As Integer, ByVal totalStandardDeviations As Double, ByVal useZeroValues As Boolean) As Integer
        Return VendorEntityItemData.qryMMSVendorEntityItem_UpdateMinMax(supplyOrderId, entityId, vendorId, totalOrders, totalStandardDeviations, useZeroValues)
    End Function

End Class
