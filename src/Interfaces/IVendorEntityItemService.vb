Namespace Interfaces
    Public Interface IVendorEntityItemService
        Function GetListByVendorIDEntityIDItemID(vendorID As Long, entityID As Long, itemID As Long) As BusinessObjects.VendorEntityItemList
        ''' <summary>
        ''' Takes a point in time and the caller's override permission, so the status list it
        ''' returns can vary with both.
        ''' </summary>
        Function ListEntityItemStatus(vendorID As Long, entityID As Long, entityTime As Date, userHasOverridePermission As Boolean) As BusinessObjects.ProductManager.VendorEntityItemStatusList
        ''' <summary>
        ''' The optional transaction lets the lookup join an open SqlTransaction; when omitted it is
        ''' Nothing.
        ''' </summary>
        Function GetVendorEntityItemByVendorIdEntityIdVendorCode(vendorId As Long, entityId As Long, vendorCode As String, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.VendorEntityItem
    End Interface
End Namespace
