Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.Core
Imports Brinofen.BusinessObjects.Inventory
Imports Brinofen.BusinessObjects.MxCustomisation
Imports Brinofen.Core.Services
Imports Brinofen.Services.Interfaces
Imports Brinofen.Services.Interfaces.Core
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' A stateless set of Shared wrappers over VendorItemData. Every call routes exceptions through
''' the "Service Policy" exception policy. When the policy asks for a rethrow, the original
''' exception propagates; otherwise the method returns its default (Nothing, 0 or -1), so
''' callers must handle those values.
''' </summary>
Public Class VendorItemService


#Region "get functions"

    ''' <summary>
    ''' determines whether the vendor item exists or not
    ''' </summary>
    ''' <param name="vendorId"></param>
    ''' <param name="itemId"></param>
    ''' <returns>true if exists, false if not</returns>
    ''' <remarks></remarks>
    Public Shared Function CheckVendorItemExists(ByVal vendorId As Long, ByVal itemId As Long) As Boolean
        'if a record exist (not null) return true, otherwise return false
        Return GetByVendorIDItemID(vendorId, itemId) IsNot Nothing
    End Function
    ''' <summary>
    ''' Retrieve VendorItem datarow by specifing the VendorID and ItemID
    ''' </summary>
    ''' <param name="vendorId"></param>
    ''' <param name="itemId"></param>
    ''' <returns></returns>
    ''' <remarks>uses the methods in VendorItemService to get the VendorItem datarow</remarks>
    Public Shared Function GetByVendorIDItemID(ByVal vendorId As Long, ByVal itemId As Long) As DataRow
        'Return the first (only) row of the dataset returned from retrieving the datarow of VendorItem using the Vendor and Item ID
        Return GetFirstRow(ListByVendorIDItemID(vendorId, itemId))
    End Function


#Region " Obsolete Functions - Do Not Use "

#Region " Dataset Functions "
    ''' <summary>
    ''' [ OBSOLETE FUNCTION - DO NOT USE ] Retrieves the DataSet from the VendorItem table using the vendorID and itemID parameters.  
    ''' </summary>
    ''' <param name="vendorID">the vendor's ID of the selected VendorItem</param>
    ''' <param name="itemID">the item's ID of the selected VendorItem</param>
    ''' <returns>DataSet</returns>
    ''' <remarks>
    ''' uses the data functions in VendorItemData
    ''' </remarks>
    Public Shared Function ListByVendorIDItemID(ByVal vendorID As Long, ByVal itemID As Long) As DataSet
        'Get the VendorItem object that will be populated with the DataSet below
        Dim ds As DataSet = Nothing

        ' Returns Nothing both when the policy swallows a query error and when DataSetValid
        ' rejects the result, so callers cannot tell an error from no data.
        Try
            'Populate the DataSet with the selected values from VendorItem table
            ds = VendorItemData.qryMMSVendorItem_GetByVendorIDItemID(vendorID, itemID, "tbVendorItem", Nothing, Nothing, 0, False)

        Catch ex As Exception
            'if any error is encountered
            'Re-Throw error if not handled.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        'Check the DataSet for any invalidations. Return the DataSet if valid, return Nothing instead.
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing


    End Function

#End Region

#End Region

#Region " Obsolete Functions - Do Not Use "

#Region " Dataset Functions "
    Public Shared Function ListByVendorIDSearchText(ByVal vendorID As Long, ByVal searchText As String) As DataSet
        'Get the VendorItem object that will be populated with the DataSet below
        Dim ds As DataSet = Nothing

        Try
            'Populate the DataSet with the selected values from VendorItem table
            ds = VendorItemData.qryMMSVendorItemPreferred_SearchItem(vendorID, searchText, "table0")

        Catch ex As Exception
            'if any error is encountered
            'Re-Throw error if not handled.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        'Check the DataSet for any invalidations. Return the DataSet if valid, return Nothing instead.
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing

    End Function

#End Region
#End Region

    ''' <summary>
    ''' Get a VendorItem Object by VendorID and ItemID
    ''' </summary>
    ''' <param name="vendor"></param>
    ''' <param name="itemID"></param>
    ''' <returns>the method sets up a VendorItem object that will be populated with the matching record using the unique VendorID and ItemID</returns>
    ''' <remarks></remarks>
    Public Shared Function GetVendorItemByVendorIDItemID(ByVal vendor As Long, ByVal itemID As Long) As VendorItem
        'GET VENDORITEM OBJECT

        'set up VendorItem object
        Dim vi As VendorItem = Nothing

        'use the data method to obtain a datareader using the VendorID and ItemID
        Try
            ' Only the first row is read. A vendor and item with several vendor codes yields
            ' several rows, so use GetVendorItemListByVendorIDItemID to get them all. Returns
            ' Nothing when no row matches.
            Using dataReader As IDataReader = VendorItemData.qryMMSVendorItem_GetByVendorIDItemID_Reader(vendor, itemID)
                'if found, populate VendorItem object with the datareader info
                If dataReader.Read Then vi = New VendorItem(dataReader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        'return the populated VendorItem object
        Return vi
    End Function

    ''' <summary>
    ''' Get a VendorItem Object by Vendor Code
    ''' </summary>
    ''' <param name="vendor"></param>
    ''' <param name="itemID"></param>
    ''' <param name="vendorCode"></param>
    ''' <returns></returns>
    ''' <remarks>uses the VendorItemData qryMMSVendorItem_GetByVendorIDItemIDVendorCode_Reader function
    ''' to obtain a VendorItem object after passing three items:  the Vendore ID, Item ID, and the Vendor Code</remarks>
    Public Shared Function GetVendorItemByVendorIDItemIDVendorCode(ByVal vendor As Long, ByVal itemID As Long, ByVal vendorCode As String) As VendorItem
        'Get VendorItem Object
        Dim vi As VendorItem = Nothing

        Try
            'Read VendorItem Object if exists
            Using dataReader As IDataReader = VendorItemData.qryMMSVendorItem_GetByVendorIDItemIDVendorCode_Reader(vendor, itemID, vendorCode)
                ' Returns Nothing when no row matches all three keys.
                If dataReader.Read Then vi = New VendorItem(dataReader)
            End Using

        Catch ex As Exception
            'Throw unhandled error
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return vi
    End Function

    Public Shared Function UpdateVendor(ByVal id As Long, ByVal vendorCode As String, ByVal vendorBin As String, ByVal vendorPrice As Decimal,
                ByVal minOrderQty As Double, ByVal maxOrderQty As Double, ByVal restrictedOrder As Boolean, introductionDate As Date, discontinueDate As Date, ByVal vendorDesc As String) As Integer
        ' -1 stays when the policy swallows an error, which sets it apart from a genuine 0
        ' rows affected.
        Dim iRet As Integer = -1
        Try
            ' The data call takes vendorDesc right after vendorPrice, not last as in this
            ' signature. Arguments are positional, so keep the order in step when adding
            ' parameters.
            iRet = VendorItemData.qryMMSVendorItem_UpdateVendor(id, vendorCode, vendorBin, vendorPrice, vendorDesc, minOrderQty, maxOrderQty, restrictedOrder, introductionDate, discontinueDate)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return iRet
    End Function
    Public Shared Function InsertVendorItem(ByVal vendorID As Long, ByVal itemID As Long) As Integer
        Dim iRet As Integer = -1
        Try
            ' Inserts with just the two ids; every other field is left to the data layer.
            iRet = VendorItemData.qryMMSVendorItem_Insert(vendorID, itemID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return iRet

    End Function
    Public Shared Function InsertVendorItem(ByVal vendorItem As VendorItem) As Integer
        Dim iRet As Integer = -1
        Try
            With vendorItem
                ' Nullable values are flattened before the data call. A missing introduction
                ' or discontinue date goes as Date.MinValue, and a missing BillingVendorID
                ' goes as Long.MinValue.
                iRet = VendorItemData.qryMMSVendorItem_InsertVendorItem(.VendorID, .ItemID, .VendorPrice, .VendorCode, .VendorBin, .VendorDescription, .PurchaseUnitID, .InnerUnitID, .MinOrderQty, .MaxOrderQty, .RestrictedOrder, If(.IntroductionDate.HasValue, .IntroductionDate.Value, Date.MinValue), If(.DiscontinueDate.HasValue, .DiscontinueDate.Value, Date.MinValue), If(.BillingVendorID.HasValue, .BillingVendorID.Value, Long.MinValue), .PurchaseUnitTranslation, .NewVendorItemComment, .VendorItemID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return iRet
    End Function

    ''' <summary>
    ''' used only for import purposes(so that it does not affect the other functions
    ''' </summary>
    ''' <param name="vendorItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertVendorItemForImport(ByVal vendorItem As VendorItem) As Integer
        Dim iRet As Integer = -1
        Try
            With vendorItem
                ' Uses the same sentinels as InsertVendorItem. The extra flags pass the import
                ' options through in the same call.
                iRet = VendorItemData.qryMMSVendorItem_InsertVendorItemForImport(.VendorID, .ItemID, .VendorPrice, .VendorCode, .VendorBin, .VendorDescription, .PurchaseUnitID, .InnerUnitID, .MinOrderQty, .MaxOrderQty, .RestrictedOrder, If(.IntroductionDate.HasValue, .IntroductionDate.Value, Date.MinValue), If(.DiscontinueDate.HasValue, .DiscontinueDate.Value, Date.MinValue), If(.BillingVendorID.HasValue, .BillingVendorID.Value, Long.MinValue), .PurchaseUnitTranslation, .NewVendorItemComment, .EntityDiscontinueDateOverrideEnabled, .EntityDiscontinueDateOverridden, .SetCostToLastPurchasePrice, .PerformStockCount, .InsertVendorEntityItem_VendorItemCode, .UpdateEntityItem_PurchaseUnit, .UpdateEntityItem_StockTakeInner, .DefaultToReportingUnit_PurchaseUnit, .VendorItemID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return iRet
    End Function


    ''' <summary>
    ''' Insert a vendor item if later editing code causes a VendorEntityItem to be made without a VendorItem (bug fixes required at some stage)
    ''' </summary>
    ''' <param name="vendorItem"></param>
    ''' <returns></returns>
    Public Shared Function InsertVendorItemWithTrigger(ByVal vendorItem As VendorItem) As Integer

        'Insert the default VendorItem record.
        Dim result As Integer = VendorItemService.InsertVendorItem(vendorItem)

        'Must trigger a vendorentityitem insert for all entities.
        If result > 0 AndAlso VendorService.GetVendorSecurity(vendorItem.CurrentUser) = UserSecurityType.ForVendorLocal AndAlso VendorService.GetVendorByVendorID(vendorItem.VendorID).LocalVendor Then
            ' Store-level rows are created only for a user with local-vendor security acting
            ' on a local vendor; for everyone else, only the VendorItem row is inserted. They
            ' follow only a VendorItem insert that succeeded, so no VendorEntityItem is made
            ' without its VendorItem.
            Dim idsLvc As New List(Of Long)
            ' The indent-zone list is used when the customisation is 1 or when the caller
            ' supplied no entity list. Otherwise the caller's EntityIds are used as given.
            If CustomisationService.GetCustomisation(CustomisationFunction.HOMenuUseIndentedViewForAllEntitiesOnVendorPages) = 1 OrElse vendorItem.EntityIds Is Nothing Then
                'Trigger a vendorentityitem for every entity at the indent tree views used for selecting entities. Don't want to trigger ALL entities.
                For Each ez As EntityZone In EntityZoneService.ListEntityByZoneID(ReportingZone.Indent, vendorItem.CurrentUser.UserID)
                    ' Only entities in the current user's indent zone are added, not every
                    ' entity.
                    idsLvc.Add(ez.EntityID)
                Next
            Else
                idsLvc = vendorItem.EntityIds
            End If

            'Creates new VendorEntityItems.
            VendorEntityItemService.UpdateByVendorIdItemIdVendorCodeEntities(New VendorEntityItem With {
                .VendorID = vendorItem.VendorID,
                .ItemID = vendorItem.ItemID,
                .VendorCode = vendorItem.VendorCode,
                .VendorDescription = vendorItem.VendorDescription,
                .EntityIds = idsLvc,
                .UpdateEntityItemPurchaseUnit = vendorItem.UpdateVendorEntityItem_PurchaseUnit,
                .UpdateEntityItemStockTakeInner = vendorItem.UpdateVendorEntityItem_StockTakeInner,
                .UpdateEntityItemPerformStockCount = vendorItem.UpdateVendorEntityItem_PerformStockCount
                })
        End If
        Return result
    End Function


    ''' <summary>
    ''' Adds a vendor code record for each item selected from the items in the specified item group.
    ''' </summary>
    ''' <param name="vendorID">the vendor to which we are adding the item group</param>
    ''' <param name="itemGroupID">the groups to which we are adding items</param>
    ''' <param name="localOrderItemsOnly">indicates if only local order items should be added.</param>
    ''' <returns>The number of records inserted</returns>
    ''' <remarks>Vendor code is initialized by the item code for the Item</remarks>
    Public Shared Function InsertVendorItemWithTriggerByItemGroup(ByVal vendorId As Long, ByVal itemGroupId As Long, ByVal localOrderItemsOnly As Boolean, currentUser As BusinessUser, updateEntityItemPurchaseUnit As Boolean, updateEntityItemStockTakeInner As Boolean, updateEntityItemPerformStockCount As Boolean) As Integer
        'Get all items in item group
        Dim itemList As ItemList = ItemService.ListByGroupID(itemGroupId)
        ' Both are ByRef outputs of CheckUniqueVendorCodeAndVendor and are overwritten on
        ' every call in the loop.
        Dim errType As VendorItemUniqueConstraintErrorType
        Dim duplicateItemId As Long
        Dim inserted As Integer
        'Iterate through each item, adding it to the VendorItem database
        For Each item As Item In itemList
            ' With localOrderItemsOnly False, every item in the group is taken; with True,
            ' only items flagged LocalOrderItem are taken.
            If Not localOrderItemsOnly OrElse item.LocalOrderItem Then
                'Get the unit of measure by name and vendor
                Dim piu As UnitOfMeasure = UnitOfMeasureService.GetByUomName(item.PurchaseUnit)
                ' Items whose PurchaseUnit name matches no unit of measure are skipped, since
                ' the new record takes its PurchaseUnitID from that unit.
                If piu Is Nothing Then Continue For
                ' Items whose vendor code (the item code) already clashes for this vendor are
                ' skipped silently. No error type or duplicate id is reported to the caller.
                If Not CheckUniqueVendorCodeAndVendor(item.ItemID, vendorId, item.ItemCode, 0, duplicateItemId, errType) Then
                    Continue For
                End If
                'insert vendor item
                If InsertVendorItemWithTrigger(New VendorItem With {.VendorID = vendorId, .ItemID = item.ItemID, .VendorCode = item.ItemCode, .VendorDescription = item.Description, .VendorPrice = item.InventoryUnitCost, .PurchaseUnitID = piu.UnitOfMeasureID, .CurrentUser = currentUser, .IntroductionDate = DateTime.Now.Date, .UpdateVendorEntityItem_PurchaseUnit = updateEntityItemPurchaseUnit, .UpdateVendorEntityItem_StockTakeInner = updateEntityItemStockTakeInner, .UpdateVendorEntityItem_PerformStockCount = updateEntityItemPerformStockCount}) > 0 Then inserted += 1
            End If
        Next
        Return inserted

    End Function

    Public Shared Function ListByVendorID(ByVal vendorID As Long, Optional search As String = "") As DataSet
        'set up new dataset
        Dim ds As DataSet = Nothing

        Try
            'populate dataset using vendorID and search string if required
            ds = VendorItemData.qryMMSVendorItem_ListByVendorID(vendorID, search, "table0")

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        'return the populated dataset
        If DataSetValid(ds) Then
            Return ds
        End If
        Return Nothing

    End Function


    ''' <summary>
    '''  update vendor related fields
    ''' </summary>
    ''' <param name="vendorID"></param>
    ''' <param name="itemID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UpdatePriceCodeByVendorIDItemID(ByVal vendorID As Long, ByVal itemID As Long, ByVal vendorPrice As Decimal, ByVal vendorCode As String) As Integer
        ' Left at 0 when the policy swallows an error, unlike the -1 used elsewhere. A result
        ' of 0 here can mean failure as well as no matching row.
        Dim numOfRecords As Integer

        Try
            numOfRecords = VendorItemData.qryMMSVendorItem_UpdatePriceCodeByVendorIDItemID(vendorID, itemID, vendorPrice, vendorCode)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numOfRecords

    End Function

    ''' <summary>
    ''' Delete the VendorItem record with the specified key.
    ''' </summary>
    ''' <param name="vendorID"></param>
    ''' <param name="itemID"></param>
    ''' <returns>The number of records deleted, 0 or 1</returns>
    ''' <remarks></remarks>
    Public Shared Function DeleteByVendorIDItemID(ByVal vendorID As Long, ByVal itemID As Long) As Integer
        ' As above, 0 covers both a swallowed error and no row to delete.
        Dim numOfRecords As Integer

        Try
            numOfRecords = VendorItemData.qryMMSVendorItem_DeleteByVendorIDItemID(vendorID, itemID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numOfRecords

    End Function

    ''' <summary>
    ''' gets a list of items assigned to the specified vendor
    ''' </summary>
    ''' <param name="VendorID"></param>
    ''' <returns></returns>
    ''' <remarks>uses qryMMSVendorItem_ListByVendor_Reader data function</remarks>
    Public Shared Function ListItemsByVendor(ByVal VendorID As Long) As VendorItemList
        'set up new VendorItemList
        Dim vil As VendorItemList = Nothing

        ' The list constructor always yields an object, so vil stays Nothing only when the
        ' policy swallows a query error. Otherwise the list may simply be empty.
        Try
            'get the dataReader based on the vendorID specified
            Using dataReader As IDataReader = VendorItemData.qryMMSVendorItem_ListByVendor_Reader(VendorID)
                'load the datareader info into the VendorItemList
                vil = New VendorItemList(dataReader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        'return the populated VendorItemList
        Return vil
    End Function

    ''' <summary>
    ''' Insert a vendor item if it is not existing in the database else update related fields
    ''' This should only happen for local vendor, for example when a new item is imported and new entity item record is setup
    ''' </summary>
    ''' <param name="vis"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertVendorItemIfNotExist(ByVal vis As VendorItemSelector) As Integer
        Dim numOfRecord As Integer = -1
        Try
            With vis
                ' Uses the same Date.MinValue sentinels as the other inserts. No billing
                ' vendor is passed on this path.
                numOfRecord = VendorItemData.qryMMSVendorItem_InsertLocal(.VendorID, .ItemID, .PurchasePrice, .PurchaseUnitID, .InnerUnitID, .VendorCode, .VendorDescription, .MinOrderQty, .MaxOrderQty, .RestrictedOrder, If(.IntroductionDate.HasValue, .IntroductionDate.Value, Date.MinValue), If(.DiscontinueDate.HasValue, .DiscontinueDate.Value, Date.MinValue))

            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return numOfRecord
    End Function

    ''' <summary>
    ''' called by AddreplaceItem (maintenance/vendoritemform
    ''' </summary>
    ''' <param name="vis"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertForEntity(ByVal vis As VendorItemSelector) As Integer
        ' The VendorItem row is ensured first, then the entity-level insert follows for the
        ' same selector.
        InsertVendorItemIfNotExist(vis)
        VendorEntityItemService.InsertForEntity(vis)
    End Function

    ''' <summary>
    ''' Insert new vendor item records if they do not already exist for all items for a vendor from an item group
    ''' </summary>
    ''' <param name="vendorID"></param>
    ''' <param name="itemGroupID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function InsertVendorItemsIfNotExist(ByVal vendorID As Long, ByVal itemGroupID As Long) As Integer
        Dim numOfRecords As Integer = -1

        Try
            ' Counterpart to InsertVendorItemWithTriggerByItemGroup that uses one data call
            ' for the whole group. No per-item uniqueness check or store-level trigger runs
            ' here.
            numOfRecords = VendorItemData.qryMMSVendorItem_InsertNewItems(vendorID, itemGroupID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numOfRecords

    End Function

    ''' <summary>
    ''' Insert into either the VendorItem table or the VendorEntityItem for and entity for all items of an item group 
    ''' </summary>
    ''' <param name="vis">VendorItemSelector: VendorID, ItemGroupID are the required fields in vis</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Not to be confused with InsertVendorItemsIfNotExist - this is for an entity... slight differences apply
    ''' Called by VendorEntityItemList (insert new)
    ''' </remarks>
    Public Shared Function InsertByItemGroup(ByVal vis As VendorItemSelector) As Integer
        'Insert or update records for the entity and for all items of the item group in the 
        'VendorItem table if the vendor item record doesn't exist
        'Insert or update records for the all items of the item group in the 
        'VendorEntityItem table for the entity if the vendor entity item record doesn't exist
        VendorEntityItemService.InsertByItemGroup(vis)
    End Function

    Public Shared Function GetByItemId(ByVal itemID As Long) As VendorItemList

        Dim lst As VendorItemList = Nothing
        Try
            Using dataReader As IDataReader = VendorItemData.qryMMSVendorItem_GetByItemId_Reader(itemID)
                'if found, populate VendorItem object with the datareader info
                lst = New VendorItemList(dataReader)

            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        'return the populated VendorItem object
        Return lst
    End Function

    ''' <summary>
    ''' Gets a list of all vendors that can be seen by the current user which have a vendor item for the given item ID.
    ''' Excludes the specified vendor ID.
    ''' </summary>
    ''' <param name="itemId"></param>
    ''' <param name="currentUserId"></param>
    ''' <param name="excludedVendorID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetVendorsByItemIdUserPermission(ByVal itemID As Long, ByVal currentUserId As Long, Optional ByVal excludedVendorID As Long = 0) As VendorList
        Dim vendors As New VendorList
        For Each vit As VendorItem In GetByItemIdUserPermission(itemID, 0, currentUserId)
            Dim itemFound As Boolean = False
            ' A vendor can have several VendorItem rows for one item, for example with several
            ' vendor codes. Vendors already added are skipped so each vendor is listed once.
            For Each vendor As Vendor In vendors
                If vendor.VendorID = vit.VendorID Then
                    itemFound = True
                    Exit For
                End If
            Next
            'Make sure this vendor is not the one we want to exclude
            If Not itemFound Then
                ' The exclusion is tested on every row, so an excluded vendor never enters the
                ' list however many rows it has.
                If Not vit.VendorID = excludedVendorID Then
                    ' Only VendorName, VendorID and LocalVendor come from the row. Every other
                    ' field is a blank placeholder, so read only those three from the result.
                    vendors.Add(New Vendor(vit.VendorName, vit.VendorID, "", "", False, vit.LocalVendor, "", "", False, False, False, "", "", "", "", "", "", Nothing, Nothing, "", "", "", 0, Nothing, False, False))
                End If
            End If
        Next
        Return vendors
    End Function

    Public Shared Function GetByItemIdUserPermission(ByVal itemID As Long, ByVal vendorId As Long, ByVal currentUserId As Long) As VendorItemList
        ' A security type not listed below leaves getLocalVendor at 0, the same value as
        ' HeadOffice.
        Dim getLocalVendor As Byte
        'check the user's security type
        Select Case VendorService.GetVendorSecurity(UserService.GetByUserID_Reader(currentUserId))
                'if user is a local vendor get only local vendors
            Case UserSecurityType.ForVendorLocal
                getLocalVendor = 2
                'if user belongs to multiple vendors get all
            Case UserSecurityType.Multiple
                getLocalVendor = 1
                'just return all
            Case UserSecurityType.HeadOffice
                getLocalVendor = 0
        End Select

        'use the GetByItemIdLocal function to finally get the list of VendorItem objects to be displayed
        Return GetByItemIdLocalVendorUserId(itemID, vendorId, getLocalVendor, currentUserId)


    End Function

    Private Shared Function GetByItemIdLocalVendorUserId(ByVal itemID As Long, ByVal vendorId As Long, ByVal getLocalVendor As Byte, ByVal userId As Long) As VendorItemList
        Dim lst As VendorItemList = Nothing
        Try
            Using dataReader As IDataReader = VendorItemData.qryMMSVendorItem_GetByItemIdLocalVendorUserId_Reader(itemID, vendorId, getLocalVendor, userId)
                'if found, populate VendorItem object with the datareader info
                lst = New VendorItemList(dataReader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        'return the populated VendorItem object
        Return lst
    End Function

    Public Shared Function UpdateVendorItem(ByVal vendorItem As VendorItem) As Integer

        Dim numOfRecord As Integer = -1
        ' The transaction is opened before Try so the Catch can always roll it back.
        ' RepeatableRead holds the rows read until commit or rollback, so the VendorItem
        ' update and the EntityItem update see the same data.
        Dim dbTrans As SqlTransaction = DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)

        Try
            With vendorItem
                ' Arguments are positional, and the order differs from the insert calls:
                ' RestrictedOrder comes before MinOrderQty and MaxOrderQty here. Missing dates
                ' become Date.MinValue and a missing billing vendor becomes Long.MinValue, as
                ' in the inserts.
                numOfRecord = VendorItemData.qryMMSVendorItem_UpdateVendorItem(.VendorItemID, .VendorCode, .VendorBin, .VendorPrice, .VendorDescription, .PurchaseUnitID, .InnerUnitID, .RestrictedOrder, .MinOrderQty, .MaxOrderQty, If(.IntroductionDate.HasValue, .IntroductionDate.Value, Date.MinValue), If(.DiscontinueDate.HasValue, .DiscontinueDate.Value, Date.MinValue), If(.BillingVendorID.HasValue, .BillingVendorID.Value, Long.MinValue), .UpdateStores, .PurchaseUnitTranslation, .NewVendorItemComment, dbTrans)

                'The official change to unit must be coordinated with the VendorEntityItem.
                If .UpdateVendorEntityItem_PerformStockCount OrElse .UpdateVendorEntityItem_PurchaseUnit OrElse .UpdateVendorEntityItem_StockTakeInner Then
                    ' Runs on the same transaction as the VendorItem update, so a unit or
                    ' stock-count change never reaches store level without the matching
                    ' VendorItem change, or the reverse. It only runs when at least one of the
                    ' three UpdateVendorEntityItem flags is set.
                    EntityItemService.UpdateFromVendorItem(.VendorID, .ItemID, .VendorCode, .UpdateVendorEntityItem_PerformStockCount, .UpdateVendorEntityItem_PurchaseUnit, .UpdateVendorEntityItem_StockTakeInner, dbTrans)
                End If

                ' Commit comes only after both writes. Moving it above the EntityItem call
                ' would let the VendorItem change survive an EntityItem failure.
                DataUtility.CommitTransaction(dbTrans)
            End With
        Catch ex As Exception
            ' Rollback happens before the exception policy runs, so nothing from this call
            ' stays written even when the policy swallows the error.
            DataUtility.RollbackTransaction(dbTrans)
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return numOfRecord
    End Function

    ''' <summary>
    ''' update vendor item record
    ''' </summary>
    ''' <param name="vendorItem">VendorItem object: VendorID, ItemID, VendorCode are the required fields in vendorItem</param>
    ''' <returns></returns>
    ''' <remarks>Caller: VendorEntityItemForm.aspx.cs</remarks>
    Public Shared Function UpdateVendorItemForImport(ByVal vendorItem As VendorItem) As Integer
        Dim numOfRecord As Integer = -1
        Try
            With vendorItem
                ' No BillingVendorID is passed on the import path, unlike UpdateVendorItem.
                ' Missing dates still go as Date.MinValue.
                numOfRecord = VendorItemData.qryMMSVendorItem_UpdateVendorItemForImport(.VendorItemID, .VendorID, .ItemID, .VendorCode, .VendorBin, .VendorPrice, .VendorDescription, .PurchaseUnitID, .RestrictedOrder, .MinOrderQty, .MaxOrderQty, If(.IntroductionDate.HasValue, .IntroductionDate.Value, Date.MinValue), If(.DiscontinueDate.HasValue, .DiscontinueDate.Value, Date.MinValue), .UpdateEntityPrice, .UpdateEntityUnit, .EntityDiscontinueDateOverrideEnabled, .EntityDiscontinueDateOverridden, .PurchaseUnitTranslation, .PerformStockCount, .InnerUnitID, .SetCostToLastPurchasePrice, .ReplacedVendorItemCode, .UpdateVendorEntityItem_PurchaseUnit, .UpdateVendorEntityItem_DiscontinueDate, .UpdateVendorEntityItem_PerformStockCount, .UpdateVendorEntityItem_StockTakeInner, .UpdateVendorEntityItem_SetCostToLastPurchasePrice, .UpdateVendorEntityItem_ReplacedVendorItemCode, .UpdateEntityItem_PurchaseUnit, .UpdateEntityItem_StockTakeInner, .DefaultToReportingUnit_PurchaseUnit)
            End With
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If

        End Try
        Return numOfRecord
    End Function

    ''' <summary>
    ''' About the only place that this should be used is in VendorItemService.Delete and UpgradeTool for Plan278.
    ''' Delete the specified vendor item record and all of its related records 
    ''' </summary>
    ''' <param name="vendorItem">VendorItem: valid VendorID and ItemID is required field.</param>
    ''' <returns></returns>
    ''' <remarks>Call by VendorEntityItemService.Delete method</remarks>
    Public Shared Function DeleteByVendorIDItemID(ByVal vendorItem As VendorItem, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' The transaction is passed through unchanged. Pass the caller's transaction to make
        ' this delete part of it, or leave it as Nothing.
        Dim numOfRecord As Integer = -1
        Try
            With vendorItem
                numOfRecord = VendorItemData.qryMMSVendorItem_DeleteByVendorIDItemID(.VendorID, .ItemID, transaction)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numOfRecord
    End Function

    ''' <summary>
    ''' shouldn't be calling this to delete something from VendorItem
    ''' </summary>
    ''' <param name="vendorItem">VendorItem</param>
    ''' <returns>The number of records deleted by qryMMSVendorItem_DeleteByVendorIDItemID, 0 or 1</returns>
    ''' <remarks>Called by: VendorEntityItemListForm and VendorItemForm</remarks>
    Public Shared Function DeleteWithTrigger(vendorItem As VendorItem, Optional source As String = "") As Integer
        Dim numOfRecord As Integer = -1
        ' An empty source stays empty, so the audit note is blank. Otherwise it is labelled;
        ' for example, "VendorItemForm" becomes "Source: VendorItemForm".
        If source <> "" Then
            source = "Source: " & source
        End If
        Try
            With vendorItem
                'Audit logging change
                AuditLogDeleteVendorItem(.VendorItemID, source)
                ' The audit must run before the delete. AuditLogDeleteVendorItem reads the row
                ' by VendorItemID to log its VendorID, ItemID and VendorCode; after the delete
                ' it would find nothing and write no audit entry.
                numOfRecord = VendorItemData.qryMMSVendorItem_Delete(.VendorItemID)
            End With

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return numOfRecord
    End Function

    Public Shared Function DeleteWithTrigger(vendorItemID As Long) As Integer
        Dim numOfRecord As Integer = -1
        Try
            ' Same order as the other overload: audit first, while the row can still be read.
            ' The note is fixed text because no source is passed in.
            AuditLogDeleteVendorItem(vendorItemID, "likely from HO_VendorEntityItem or HO_Distributors page")
            numOfRecord = VendorItemData.qryMMSVendorItem_Delete(vendorItemID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return numOfRecord
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' for common handling. Previously, the code in JobItemForm.aspx.cs, VendorItemForm.aspx.cs and VendorItemSelectForm.aspx.cs
    ' had different error messages delivered even though the situation was exactly the same.
    ''' <summary>
    ''' Look for exact duplicity of VendorID and VendorCode for the specified item.
    ''' This differs from other unique checks in that at entity level, the same Vendor Code can exist.
    ''' </summary>
    ''' <param name="itemId"></param>
    ''' <param name="vendorID"></param>
    ''' <param name="vendorCode"></param>
    ''' <param name="exclVendorItemId">Exclude the specified vendoritemid from the check.</param>
    ''' <param name="dupItemId">Reference to dups if it is false, otherwise the 1st should be returned.</param>
    ''' <param name="errorType">The kind of error, if there is one.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CheckUniqueVendorCodeAndVendor(itemId As Long, vendorID As Long, vendorCode As String, exclVendorItemId As Long, ByRef dupItemId As Long, ByRef errorType As VendorItemUniqueConstraintErrorType) As Boolean
        ' Read up front because it decides which error type a same-item duplicate gets. Only
        ' multi-order items have a distinct same-item error.
        Dim multiOrder As Boolean = ItemService.GetByItemID_Reader(itemId).MultiOrder

        ' On a clash, dupItemId decides the error kind. If it equals itemId, this item already
        ' holds the vendor and code; otherwise another item does.
        If Not CheckUniqueForItem(itemId, vendorID, vendorCode, exclVendorItemId, dupItemId) Then
            If itemId = dupItemId Then
                'Duplicate is in this item
                If multiOrder Then
                    errorType = VendorItemUniqueConstraintErrorType.VendorIdVendorCodeNotUniqueInSameItem
                Else
                    'Should never return here when not multi order. The item hasn't changed so the only duplicate possible is self which we don't allow/
                    errorType = VendorItemUniqueConstraintErrorType.VendorIdNotUnique
                End If
            Else
                'Duplicate is another item
                errorType = VendorItemUniqueConstraintErrorType.VendorIdVendorCodeNotUniqueInDifferentItem
            End If
            Return False
        End If

        Return True
    End Function
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Enum VendorItemUniqueConstraintErrorType
        ''' <summary>
        ''' As the first member, this is the default value of any variable of this type. It
        ''' stays Unknown when CheckUniqueVendorCodeAndVendor returns True, since errorType is
        ''' only set on failure.
        ''' </summary>
        Unknown
        VendorIdNotUnique 'Item is multioder false; should never happen because the only conflict is self but that record is excluded. 
        VendorIdVendorCodeNotUniqueInSameItem
        VendorIdVendorCodeNotUniqueInDifferentItem
    End Enum

    ''' <summary>
    ''' Check the uniqueness for an item's vendor item record
    ''' </summary>
    ''' <param name="itemID"></param>
    ''' <param name="vendorID"></param>
    ''' <param name="vendorCode"></param>
    ''' <param name="excludeVendorItemID"></param>
    ''' <returns></returns>
    ''' <remarks>Used in VendorItemForm.aspx to check for uniques when saving a new item code for an entity</remarks>
    Private Shared Function CheckUniqueForItem(itemID As Long, vendorID As Long, vendorCode As String, excludeVendorItemID As Long, ByRef dupItemId As Long) As Boolean
        Dim dups As Integer = 0
        Try
            dups = VendorItemData.qryMMSVendorItem_CheckUniqueForItem_Scalar(itemID, vendorID, vendorCode, excludeVendorItemID)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' The scalar serves as both the duplicate test and the duplicate's item id. A value of
        ' 0 or less means no clash; anything above is handed back for the caller to compare.
        ' Example: for itemID 42, a result of 42 means the clash is within item 42, and a
        ' result of 57 means item 57 already uses this vendor and code.
        dupItemId = dups

        Return (dups <= 0)
    End Function

    ''' <summary>
    ''' Show the item's vendor that are NOT for the local vendor. (display purpose only)
    ''' </summary>
    ''' <param name="itemID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
#Disable Warning BC42105 ' Function 'GetVendorsByItemID' doesn't return a value on all code paths. Are you missing a 'Return' statement?
    Public Shared Function GetVendorsByItemID(ByVal itemID As Long) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = VendorItemData.qryMMSVendorItem_GetVendorsByItemID(itemID, "table0")

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetValid(ds) Then
            Return ds
        End If
#Enable Warning BC42105 ' Function 'GetVendorsByItemID' doesn't return a value on all code paths. Are you missing a 'Return' statement?

    End Function

    ''' <summary>
    ''' Query record with the specified VendorID and VendorCode
    ''' </summary>
    ''' <param name="vendorID"></param>
    ''' <param name="vendorCode"></param>
    ''' <returns>The returned record if found, otherwise Nothing</returns>
    ''' <remarks></remarks>
    Public Shared Function ListByVendorIDVendorCode(ByVal vendorID As Long, ByVal vendorCode As String) As VendorItem
        Dim record As VendorItem = Nothing

        Try
            Using dataReader As IDataReader = VendorItemData.qryMMSVendorItem_GetByVendorIDVendorCode_Reader(vendorID, vendorCode)
                If dataReader.Read Then
                    record = New VendorItem(dataReader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return record

    End Function

    ''' <summary>
    ''' deals with the VendorItem table (if your query requires the VendorEntityItem table items, use a different function: GetByEntityID
    ''' </summary>
    ''' <param name="vendor"></param>
    ''' <param name="itemID"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function GetVendorItemListByVendorIDItemID(ByVal vendor As Long, ByVal itemID As Long) As VendorItemList
        '3. GET VENDORITEM OBJECT(S)

        'set up VendorItem object
        Dim vil As VendorItemList = Nothing

        'use the data method to obtain a datareader using the VendorID and ItemID
        Try
            ' Returns every row for the vendor and item, unlike GetVendorItemByVendorIDItemID,
            ' which keeps only the first.
            Using dataReader As IDataReader = VendorItemData.qryMMSVendorItem_GetByVendorIDItemID_Reader(vendor, itemID)
                'if found, populate VendorItem object with the datareader info
                vil = New VendorItemList(dataReader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try


        'return the populated VendorItem object
        Return vil
    End Function

    Public Shared Function DoesItemHaveMultiVendorCodes(ByVal itemID As Long) As Boolean
        'there is at least one vendor with more than one code for the item?
        Dim num As Integer
        Try
            num = VendorItemData.qryMMSVendorItem_GetMaxVendorCodeCountForItem_Scalar(itemID)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        ' The scalar is treated as the largest number of codes any one vendor has for the
        ' item: 1 gives False, and 2 or more gives True. A swallowed error leaves num at 0 and
        ' gives False.
        Return num > 1
    End Function

    Public Shared Function GetItemsNotInVendorItem(ByVal vendorID As Long, ByVal itemGroupId As Long, ByVal showLocalOrderItemOnly As Boolean, ByVal searchText As String) As VendorItemList
        Dim vendorItemList As VendorItemList = Nothing
        Try
            Using reader As IDataReader = VendorItemData.qryMMSVendorItem_GetItemsNotInVendorItem_Reader(vendorID, itemGroupId, showLocalOrderItemOnly, searchText)
                vendorItemList = New VendorItemList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return vendorItemList
    End Function

    Public Shared Function GetByVendorItemId(ByVal vendorItemId As Long) As VendorItem
        Dim vi As VendorItem = Nothing
        Try
            'Read VendorItem Object if exists
            Using reader As IDataReader = VendorItemData.qryMMSVendorItem_GetByVendorItemID_Reader(vendorItemId)
                If reader.Read Then vi = New VendorItem(reader)
            End Using

        Catch ex As Exception
            'Throw unhandled error
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return vi
    End Function

    Public Shared Sub AuditLogDeleteVendorItem(vendorItemId As Long, Optional ByVal note As String = "")
        ' Reads the row by id before anything is deleted, which is why DeleteWithTrigger calls
        ' this first.
        Dim vi As VendorItem = GetByVendorItemId(vendorItemId)
        ' When the row is already gone, no audit entry is written, and the caller still goes
        ' on to the delete.
        If (vi IsNot Nothing) Then
            ' Example text: Deleted VendorID='5',ItemID='12',VendorCode'AB1' - Source:
            ' VendorItemForm. An empty note leaves the message ending in " - ".
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Maintenance, AuditItem.AuditEvent.HOVendorItemDeleted, "Vendor Item Deleted", String.Format("Deleted VendorID='{0}',ItemID='{1}',VendorCode'{2}' - {3}", vi.VendorID, vi.ItemID, vi.VendorCode, note))), False)
        End If
    End Sub
    ''' <summary>
    ''' Matches the code across all vendors, so the list can hold rows for several vendors.
    ''' </summary>
    Public Shared Function ListByVendorCode(ByVal vendorCode As String) As VendorItemList
        Dim vi As VendorItemList = Nothing
        Try
            'Read VendorItem Object Options
            Using reader As IDataReader = VendorItemData.qryMMSVendorItem_GetByVendorCode_Reader(vendorCode)
                vi = New VendorItemList(reader)
            End Using

        Catch ex As Exception
            'Throw unhandled error
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return vi
    End Function

#Region "export functions"

    Public Shared Function ListAllForExport() As ExportVendorItemList
        Dim vis As ExportVendorItemList = Nothing
        Try
            Using idr As IDataReader = VendorItemData.qryMMSVendorItem_ListAllForExport_Reader
                ' With no rows, vis stays Nothing rather than becoming an empty list.
                If idr.Read Then vis = New ExportVendorItemList(idr)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return vis
    End Function
#End Region

#Region "genericvendorcode"

    Public Shared Function GetGenericVendorCode(ByVal vendorID As Long, ByVal vendorCode As String) As String
        'return 1 conclusion - a VendorItem record exists or not for the VendorID for vendor code
        Dim conclusion As String = Nothing
        Try
            ' Returns Nothing when the policy swallows an error.
            conclusion = VendorItemData.qryMMSVendorItem_GetGenericVendorCode_Scalar(vendorID, vendorCode)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return conclusion
    End Function
#End Region
#End Region
End Class
