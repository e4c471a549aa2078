' Exposes the shared methods of VendorEntityItemService through the IVendorEntityItemService
' interface, so StructureMap can hand callers an instance instead of a static call. The class
' holds no state, and each method forwards its arguments to the static method of the same name and
' returns that result.
Imports Brinofen.Services.Interfaces
Imports StructureMap


''' <summary>
''' Marks this class as pluggable under the key "IVendorEntityItemService".
''' </summary>
<Pluggable("IVendorEntityItemService")>
Public Class VendorEntityItemServiceWrapper
	Implements IVendorEntityItemService

	Public Function GetListByVendorIDEntityIDItemID(ByVal vendorID As Long, ByVal entityID As Long, ByVal itemID As Long) As BusinessObjects.VendorEntityItemList Implements Interfaces.IVendorEntityItemService.GetListByVendorIDEntityIDItemID
		' Passes Nothing as the fourth argument, which the interface method does not let callers
		' supply.
		Return VendorEntityItemService.GetListByVendorIDEntityIDItemID(vendorID, entityID, itemID, Nothing)
	End Function

	Public Function ListEntityItemStatus(ByVal vendorID As Long, ByVal entityID As Long, ByVal entityTime As Date, ByVal userHasOverridePermission As Boolean) As BusinessObjects.ProductManager.VendorEntityItemStatusList Implements Interfaces.IVendorEntityItemService.ListEntityItemStatus
		Return VendorEntityItemService.ListEntityItemStatus(vendorID, entityID, entityTime, userHasOverridePermission)
	End Function

	''' <summary>
	''' The optional transaction defaults to Nothing and is passed on as given, so a caller can run
	''' the lookup inside its own SqlTransaction.
	''' </summary>
	Function GetVendorEntityItemByVendorIdEntityIdVendorCode(vendorId As Long, entityId As Long, vendorCode As String, Optional transaction As SqlClient.SqlTransaction = Nothing) As BusinessObjects.VendorEntityItem Implements Interfaces.IVendorEntityItemService.GetVendorEntityItemByVendorIdEntityIdVendorCode
		Return VendorEntityItemService.GetVendorEntityItemByVendorIDEntityIDVendorCode(vendorId, entityId, vendorCode, transaction)
	End Function


End Class
