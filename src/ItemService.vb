' Exposes inventory items to the rest of the program as shared functions that call ItemData
' queries and turn their readers or DataSets into Item objects, typed lists, DataSets or scalars.
' Nearly every call routes exceptions through the Enterprise Library "Service Policy", rethrowing
' only when HandleException returns True and otherwise returning Nothing, -1, 0 or False.
' ServiceCache holds two caches: single Items keyed by item code, filled by GetByItemCode_Reader,
' and a dictionary of InventoryMovement items keyed by ID, filled by GetPollingInfo and
' UpdatePollingInfoCache. Item writes call RemoveItemCache first, and Update also evicts the
' code-keyed entries, so later reads go back to the database. Multi-store setup runs its two
' updates in one RepeatableRead transaction, and the activity, usage, delivery, transfer and waste
' queries first turn a fiscal period or a pair of stock counts into dates, then delegate to a
' date-range query.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports System.Data.SqlClient
Imports System.Web.Caching
Imports Brinofen.Data
Imports Brinofen.Common
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Holds no instance state: every member is Shared, and the only data kept between calls lives in
''' ServiceCache.
''' </summary>
Public Class ItemService
    ''' <summary>
    ''' Compared against Item.InventoryUpdateMethod; together with BomString it marks the one case
    ''' IsProductionItem reports as True.
    ''' </summary>
    Private Const ProductionString As String = "Production"
    ''' <summary>
    ''' ItemType value for a bill of materials. Insert and Update clear InventoryUpdateMethod for
    ''' any other type, and CanUpdateBOMItemTypeInvUpdateMethod only guards items whose stored type
    ''' equals this value.
    ''' </summary>
    Private Const BomString As String = "BOM"

#Region "Inventory Item"

    ''' <summary>
    ''' Reads one Item by ID straight from the database, bypassing the code-keyed cache, and builds
    ''' it from the first row only; any further rows are ignored. Passing a transaction lets callers
    ''' such as Update read the row inside their own unit of work. Returns Nothing when no row
    ''' matches or when the policy swallows an exception.
    ''' </summary>
    Public Shared Function GetByItemID_Reader(ByVal itemID As Int64, Optional ByVal transaction As SqlTransaction = Nothing) As Item
        Dim returnvalue As Item = Nothing
        Try
            ' The Using block disposes the reader on every exit path, including an exception
            ' thrown by the Item constructor, so the reader is closed before the Catch block runs.
            Using reader As IDataReader = ItemData.qryMMSItem_GetByItemID_Reader(itemID, transaction)
                If reader.Read Then
                    returnvalue = New Item(reader)
                End If
            End Using
        Catch ex As Exception
            ' HandleException applies the handlers configured for the named policy and returns
            ' True when the caller should rethrow; the bare Throw keeps the original stack trace.
            ' When it returns False, execution falls through and the method returns whatever
            ' returnvalue held, here Nothing. The same pattern recurs throughout this class.
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Cache-first lookup by item code. A hit returns the cached Item without touching the
    ''' database, so the transaction argument is only used on a miss, and a change made but not yet
    ''' committed in that transaction is not seen on a hit. A miss reads the first row and caches
    ''' it; a code with no matching row is not cached, so each such call queries again.
    ''' </summary>
    Public Shared Function GetByItemCode_Reader(ByVal itemCode As String, Optional ByVal transaction As SqlTransaction = Nothing) As Item
        Dim returnvalue As Item = Nothing

        returnvalue = ServiceCache.GetItem(itemCode)

        If returnvalue Is Nothing Then
            Try
                Using reader As IDataReader = ItemData.qryMMSItem_GetByItemCode_Reader(itemCode, transaction)
                    If reader.Read Then
                        returnvalue = New Item(reader)

                        ' Caches the new Item under its code with an absolute time one hour from
                        ' local now and a zero TimeSpan, at normal priority. Update evicts this
                        ' entry by code, including the previous code when an item is renamed, so a
                        ' saved change does not stay hidden behind the cache.
                        ServiceCache.AddItem(returnvalue, Nothing, Date.Now.AddHours(1), New TimeSpan(0), CacheItemPriority.Normal, Nothing, itemCode)
                    End If
                End Using
            Catch ex As Exception
                If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                    Throw
                End If
            End Try
        End If

        Return returnvalue
    End Function

    'added Function for Item stock By ItemCode 
    Public Shared Function GetStockTakeOuterByItemCode(ByVal itemCode As String) As String
        ' Reads through GetByItemCode_Reader, so this function and the two after it share the
        ' one-hour code cache; a missing item and a missing first stock-take unit both come back
        ' as String.Empty.
        Dim item As Item = GetByItemCode_Reader(itemCode)

        If item Is Nothing Then
            Return String.Empty
        Else
            ' IIf evaluates both branches before choosing; that is harmless here because neither
            ' branch has side effects, and CStr turns the Object result back into a String.
            Return CStr(IIf(item.StocktakeUnit1 Is Nothing, String.Empty, item.StocktakeUnit1))
        End If

    End Function

    ''' <summary>
    ''' Same as the outer-unit version but returns StocktakeUnit2, with String.Empty for a missing
    ''' item or unit.
    ''' </summary>
    Public Shared Function GetStockTakeInnerByItemCode(ByVal itemCode As String) As String
        Dim item As Item = GetByItemCode_Reader(itemCode)

        If item Is Nothing Then
            Return String.Empty
        Else
            Return CStr(IIf(item.StocktakeUnit2 Is Nothing, String.Empty, item.StocktakeUnit2))
        End If
    End Function

    ''' <summary>
    ''' Same pattern for StocktakeUnit4, again reading through the code cache.
    ''' </summary>
    Public Shared Function GetStockTakeUnit4ByItemCode(ByVal itemCode As String) As String
        Dim item As Item = GetByItemCode_Reader(itemCode)

        If item Is Nothing Then
            Return String.Empty
        Else
            Return CStr(IIf(item.StocktakeUnit4 Is Nothing, String.Empty, item.StocktakeUnit4))
        End If
    End Function

    ''' <summary>
    ''' Runs the same query as GetByItemID_Reader, but without a transaction and without stopping at
    ''' the first row: the ItemList is built from the whole reader. An ID with no rows is reported
    ''' through the list itself, which GetItemListByItemIdWithDefault checks through Count.
    ''' </summary>
    Public Shared Function GetItemListByItemId(ByVal itemID As Int64) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetByItemID_Reader(itemID, Nothing)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Lists items for projection in one call; the query takes no filter arguments, so the rows are
    ''' whatever the query itself selects.
    ''' </summary>
    Public Shared Function ListAllForProjection() As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListForProjection_Reader()
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Entity, group and the wastable and sample flags go straight to the query, and every returned
    ''' row becomes part of the ItemList for a drop-down.
    ''' </summary>
    Public Shared Function ListByGroupIDInUseForDDL(ByVal entityID As Int64, ByVal groupID As Int64, ByVal isWastable As Boolean, ByVal canSample As Boolean) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByGroupIDInUseForDDL_Reader(entityID, groupID, isWastable, canSample)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Same as ListByGroupIDInUseForDDL with an extra sub-group filter passed to its own query.
    ''' </summary>
    Public Shared Function ListByGroupIDSubGroupIDInUseForDDL(ByVal entityID As Int64, ByVal groupID As Int64, ByVal subGroupID As Int64, ByVal isWastable As Boolean, ByVal canSample As Boolean) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByGroupIDSubGroupIDInUseForDDL_Reader(entityID, groupID, subGroupID, isWastable, canSample)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Wraps GetItemListByItemId so that an ID with no rows yields a list holding one new, blank
    ''' Item instead of an empty list, which gives a bound control one entry to show.
    ''' </summary>
    Public Shared Function GetItemListByItemIdWithDefault(ByVal itemID As Int64) As ItemList
        Dim returnValue As ItemList = GetItemListByItemId(itemID)

        If returnValue.Count = 0 Then
            returnValue.Add(New Item)
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Inserts a new item row from every field on item and returns the query's result, or -1 when
    ''' the policy swallows an error. The caller's Item is changed in place, since
    ''' InventoryUpdateMethod is cleared for non-BOM types. ItemID is passed last along with the
    ''' other fields, and the audit entry written afterwards reads .ItemID and .ItemCode from the
    ''' same object.
    ''' </summary>
    Public Shared Function Insert(ByVal item As Item, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Clears the movement, BOM and topping caches before the write, so they are dropped even
        ' if the insert then fails; the code-keyed Item cache is not touched here.
        RemoveItemCache()

        Dim returnvalue As Integer = -1

        Try

            With item
                ' Only a BOM item keeps its InventoryUpdateMethod; for any other ItemType the
                ' value is set to Nothing on the caller's object before it is sent, so a non-BOM
                ' row is saved without one and IsProductionItem cannot report it as a production
                ' item.
                If .ItemType <> BomString Then
                    .InventoryUpdateMethod = Nothing
                End If

                ' The arguments follow the query's parameter order one for one, so adding or
                ' moving a field here must match ItemData.qryMMSItem_InsertAllFields exactly.
                ' Unlike the update call further down, this list has no ZeroLineOnDeliveryFlag or
                ' BOMImportHash.
                returnvalue = ItemData.qryMMSItem_InsertAllFields( _
                                    .ItemCode, _
                                    .Description, _
                                    .Barcode, _
                                    .GroupID, _
                                    .ItemKitID, _
                                    .Supplier, _
                                    .SalesUnitPrice, _
                                    .Brand_Make, _
                                    .Flavour_Model, _
                                    .ItemSize, _
                                    .PurchaseUnit, _
                                    .ItemClassID, _
                                    .SalesUnit, _
                                    .InventoryUnit, _
                                    .InventoryUnitCost, _
                                    .PerformStockTake, _
                                    .PerformStockTakeAnalysis, _
                                    .PerformSalesAnalysis, _
                                    .ItemSalesCategoryID, _
                                    .SubCategoryID, _
                                    .BaseUnit, _
                                    .PerformForecast, _
                                    .ForecastUnit, _
                                    .ClassCode, _
                                    .ItemType, _
                                    .TaxableFlag, _
                                    .TrackSalesFlag, _
                                    .AverageCost, _
                                    .LastCost, _
                                    .LastSalesDate, _
                                    .LastSalesReturnDate, _
                                    .LastPurcahseDate, _
                                    .LastPurchaseRetrunDate, _
                                    .LastVendor, _
                                    .ManufacturerID, _
                                    .EasyOrderFlag, _
                                    .ItemRoyaltyGroupID, _
                                    .SubGroupID, _
                                    .StocktakeUnit1, _
                                    .StocktakeUnit2, _
                                    .StocktakeUnit4, _
                                    .TrackSales, _
                                    .Rebate, _
                                    .StocktakeGroupID, _
                                    .YieldClassID, _
                                    .IncludeInYield, _
                                    .LastPriceChange, _
                                    .LastPriceChangeUpdatedBy, _
                                    .CountType, _
                                    .OtherID, _
                                    .InventoryUpdateMethod, _
                                    .OrderClassID, _
                                    .MultiOrder, _
                                    .ExpiryTime, _
                                    .OrderCategoryID, _
                                    .LocalOrderItem, _
                                    .IncludeInForecast, _
                                    .Description2, _
                                    .PurchasesItemDeptID, _
                                    .BrandID, _
                                    .PreparationUnitID, _
                                    .PreparationGroupID, _
                                    .PreparationThawGroupID, _
                                    .GenericItem, _
                                    .ReplacementItem, _
                                    .OuterBarcode, _
                                    .ProductionUnitID, _
                                    .YieldUnitID, _
                                    .YieldQty, _
                                    .BOMQty, _
                                    .LowVariance, _
                                    .HighVariance, _
                                    .UPTDepletionItem, _
                                    .PullFromStockroom, _
                                    .IngredientTypeID, _
                                    .NewItemComment, _
                                    .ItemID, transaction)

                ' Built after the insert returns, so it shows whatever ItemID the object holds at
                ' this point together with its code.
                Dim auditItemText As String = String.Format("Item Added. ItemID is {0} Item Code is{1}", .ItemID, .ItemCode)
                ' The audit item is created with transaction Nothing even when the insert ran
                ' inside a caller's transaction. An audit failure lands in the same Catch as an
                ' insert failure, so the policy treats both alike and the insert result may
                ' already be saved.
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Inventory, AuditItem.AuditEvent.EntityItemAddedInvSetup, "Entity Item added", auditItemText, transaction:=Nothing), Nothing), False, Nothing)
            End With

        Catch ex As Exception

            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Convenience overload with no transaction. It clears the shared caches and then calls the
    ''' transactional overload, which clears them again before its own work.
    ''' </summary>
    Public Shared Function Update(ByVal item As Item) As Integer
        RemoveItemCache()

        Return Update(item, Nothing)
    End Function

    ''' <summary>
    ''' Saves every field of item over the row with its ItemID and returns the query's result, or -1
    ''' when the policy swallows an error. Like Insert, it clears InventoryUpdateMethod on non-BOM
    ''' objects, and after the write it evicts the code-keyed Item cache for both the new and the
    ''' old code.
    ''' </summary>
    Public Shared Function Update(ByVal item As Item, ByVal transaction As SqlTransaction) As Integer
        RemoveItemCache()

        Dim returnvalue As Integer = -1

        Try
            With item
                If .ItemType <> BomString Then
                    .InventoryUpdateMethod = Nothing
                End If

                ' Read before the update and inside the same transaction, so the stored ItemCode
                ' is captured before it can be overwritten; that old code is what gets evicted
                ' when the code changes. Reading it after the save would only return the new code.
                Dim previousItem As Item = GetByItemID_Reader(.ItemID, transaction)

                ' Argument order must match ItemData.qryMMSItem_Update exactly. ItemID comes first
                ' as the row key, and this list carries ZeroLineOnDeliveryFlag and BOMImportHash,
                ' which the insert call does not.
                returnvalue = ItemData.qryMMSItem_Update(.ItemID, _
                                                         .ItemCode, _
                                                         .Description, _
                                                         .Barcode, _
                                                         .GroupID, _
                                                         .ItemKitID, _
                                                         .Supplier, _
                                                         .SalesUnitPrice, _
                                                         .Brand_Make, _
                                                         .Flavour_Model, _
                                                         .ItemSize, _
                                                         .PurchaseUnit, _
                                                         .ItemClassID, _
                                                         .SalesUnit, _
                                                         .InventoryUnit, _
                                                         .InventoryUnitCost, _
                                                         .PerformStockTake, _
                                                         .PerformStockTakeAnalysis, _
                                                         .PerformSalesAnalysis, _
                                                         .ItemSalesCategoryID, _
                                                         .SubCategoryID, _
                                                         .BaseUnit, _
                                                         .PerformForecast, _
                                                         .ForecastUnit, _
                                                         .ClassCode, _
                                                         .ItemType, _
                                                         .TaxableFlag, _
                                                         .TrackSalesFlag, _
                                                         .AverageCost, _
                                                         .LastCost, _
                                                         .LastSalesDate, _
                                                         .LastSalesReturnDate, _
                                                         .LastPurcahseDate, _
                                                         .LastPurchaseRetrunDate, _
                                                         .LastVendor, _
                                                         .ManufacturerID, _
                                                         .EasyOrderFlag, _
                                                         .ItemRoyaltyGroupID, _
                                                         .SubGroupID, _
                                                         .StocktakeUnit1, _
                                                         .StocktakeUnit2, _
                                                         .StocktakeUnit4, _
                                                         .TrackSales, _
                                                         .Rebate, _
                                                         .StocktakeGroupID, _
                                                         .YieldClassID, _
                                                         .IncludeInYield, _
                                                         .LastPriceChange, _
                                                         .LastPriceChangeUpdatedBy, _
                                                         .CountType, _
                                                         .OtherID, _
                                                         .InventoryUpdateMethod, _
                                                         .OrderClassID, _
                                                         .MultiOrder, _
                                                         .ExpiryTime, _
                                                         .OrderCategoryID, _
                                                         .LocalOrderItem, _
                                                         .IncludeInForecast, _
                                                         .Description2, _
                                                         .PurchasesItemDeptID, _
                                                         .BrandID, _
                                                         .PreparationUnitID, _
                                                         .PreparationGroupID, _
                                                         .PreparationThawGroupID, _
                                                         .GenericItem, _
                                                         .ReplacementItem, _
                                                         .OuterBarcode, _
                                                         .ZeroLineOnDeliveryFlag, _
                                                         .ProductionUnitID, _
                                                         .YieldUnitID, _
                                                         .YieldQty, _
                                                         .BOMQty, _
                                                         .LowVariance, _
                                                         .HighVariance, _
                                                         .UPTDepletionItem, _
                                                         .PullFromStockroom, _
                                                         .IngredientTypeID, _
                                                         .BOMImportHash, _
                                                         .NewItemComment, _
                                                         transaction)
                ' Drops the cached Item for the code now on the object and for the code stored
                ' before this save, so GetByItemCode_Reader reloads it on its next call.
                ServiceCache.RemoveItem(item.ItemCode)
                ' Example: renaming code A100 to B200 first evicts B200, then A100, because
                ' previousItem still holds A100; without the second removal a lookup by A100 could
                ' keep returning the cached old Item until its hour runs out. The null check
                ' covers an ID with no stored row.
                If previousItem IsNot Nothing AndAlso previousItem.ItemCode <> item.ItemCode Then
                    ServiceCache.RemoveItem(previousItem.ItemCode)
                End If

            End With

        Catch ex As Exception

            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return returnvalue
    End Function

    Public Shared Function Delete(ByVal item As Item) As Integer
        Dim returnvalue As Integer = -1

        Return returnvalue
    End Function

    ''' <summary>
    ''' Returns every row the code query yields as an ItemList with no caching, unlike
    ''' GetByItemCode_Reader, which caches one Item per code.
    ''' </summary>
    Public Shared Function GetItemListByItemCode(ByVal itemCode As String) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByItemCode_Reader(itemCode)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' True only when the item exists, its ItemType is BOM and its InventoryUpdateMethod is
    ''' Production; a missing item or a swallowed read error gives False. It reads by ID through
    ''' GetByItemID_Reader, so it queries the database on every call.
    ''' </summary>
    Public Shared Function IsProductionItem(ByVal itemID As Int64) As Boolean
        Dim returnValue As Boolean = False

        Dim item As Item = GetByItemID_Reader(itemID)
        If item IsNot Nothing AndAlso item.ItemType = BomString AndAlso item.InventoryUpdateMethod = ProductionString Then
            returnValue = True
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Same query as ListAllItems; only the container differs, ItemCollection here and ItemList
    ''' there.
    ''' </summary>
    Public Shared Function ListAll() As ItemCollection
        Dim returnvalue As ItemCollection = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListAllItems_Reader
                returnvalue = New ItemCollection(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Same all-items query as ListAll, returned as an ItemList.
    ''' </summary>
    Public Shared Function ListAllItems() As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListAllItems_Reader
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Returns the InventoryMovement.Item form of one item from a dictionary keyed by ID that
    ''' ServiceCache holds for an hour from its insertion, measured in UTC. Only a miss reaches the
    ''' database, and the transaction is used only then. RemoveItemCache drops the whole dictionary
    ''' whenever items are written, and UpdatePollingInfoCache can merge fresh entries into it.
    ''' </summary>
    Public Shared Function GetPollingInfo(ByVal itemID As Int64, Optional ByVal transaction As SqlTransaction = Nothing) As Brinofen.BusinessObjects.InventoryMovement.Item
        Dim returnvalue As Brinofen.BusinessObjects.InventoryMovement.Item = Nothing

        Try
            ' Fetches the dictionary shared by all callers; when none is cached, an empty
            ' ThreadSafeDictionary is created and inserted first, so the lookup below and the
            ' store at the end work on the cached instance.
            Dim itemCache As IDictionary(Of Int64, Brinofen.BusinessObjects.InventoryMovement.Item) = ServiceCache.GetInventoryMovementItemCache()
            If itemCache Is Nothing Then
                itemCache = New ThreadSafeDictionary(Of Int64, Brinofen.BusinessObjects.InventoryMovement.Item)
                ServiceCache.InsertInventoryMovementItemCache(itemCache, Nothing, DateTime.UtcNow.AddHours(1), Cache.NoSlidingExpiration, "")
            End If

            ' TryGetValue both tests for the key and sets returnvalue on a hit, so a hit skips the
            ' query entirely.
            If Not itemCache.TryGetValue(itemID, returnvalue) Then
                Using reader As IDataReader = ItemData.qryMMSItem_GetPollingInfo_Reader(itemID, transaction)

                    If reader.Read Then
                        returnvalue = New Brinofen.BusinessObjects.InventoryMovement.Item(reader)
                    End If
                    ' Stored whether or not a row was read. An ID with no row is kept as Nothing,
                    ' so later calls find the key and return Nothing without querying again until
                    ' the dictionary is removed or expires.
                    itemCache(itemID) = returnvalue
                End Using
            End If
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Merges already-built InventoryMovement items into the shared dictionary; a Nothing or empty
    ''' collection does nothing. Each item overwrites any entry with the same ItemID, so the later
    ''' of two duplicates wins, and the dictionary is then inserted again, which restarts its
    ''' one-hour UTC expiry.
    ''' </summary>
    Public Shared Sub UpdatePollingInfoCache(ByVal newPollingInfo As ICollection(Of Brinofen.BusinessObjects.InventoryMovement.Item))
        If newPollingInfo IsNot Nothing AndAlso newPollingInfo.Count <> 0 Then
            Dim itemCache As IDictionary(Of Int64, Brinofen.BusinessObjects.InventoryMovement.Item) = ServiceCache.GetInventoryMovementItemCache()
            If itemCache Is Nothing Then
                ' When no dictionary is cached, a new one is started here; unlike GetPollingInfo,
                ' it is only put into the cache after the loop has filled it.
                itemCache = New ThreadSafeDictionary(Of Int64, Brinofen.BusinessObjects.InventoryMovement.Item)
            End If

            For Each item As Brinofen.BusinessObjects.InventoryMovement.Item In newPollingInfo
                itemCache(item.ItemID) = item
            Next

            ServiceCache.InsertInventoryMovementItemCache(itemCache, Nothing, DateTime.UtcNow.AddHours(1), Cache.NoSlidingExpiration, "")
        End If
    End Sub

    ''' <summary>
    ''' Passes the four filters straight to the query and returns the DataSet or Nothing. A
    ''' swallowed error leaves ds as Nothing and a DataSet that ServicesUtility.DataSetValid rejects
    ''' also ends as Nothing, so callers cannot tell the two apart.
    ''' </summary>
    Public Shared Function ListItemsByFilter(ByVal groupID As Int64, ByVal brandID As Int64, ByVal plStatus As Int16, ByVal searchText As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = ItemData.qryMMSItem_ListByFilter(groupID, brandID, plStatus, searchText)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Most DataSet-returning methods in this class end with this check, so their callers test
        ' for Nothing rather than inspecting tables.
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first DataRow of ListByItemID, which may be Nothing when that method found
    ''' nothing usable.
    ''' </summary>
    Public Shared Function GetByItemID(ByVal itemID As Int64) As DataRow
        Return ServicesUtility.GetFirstRow(ListByItemID(itemID))
    End Function

    ''' <summary>
    ''' Unlike most readers here it has no exception-policy wrapper, so database errors reach the
    ''' caller unchanged; a DataSet that fails DataSetValid still comes back as Nothing.
    ''' </summary>
    Public Shared Function ListByItemID(ByVal itemID As Int64) As DataSet
        Dim ds As DataSet = ItemData.qryMMSItem_GetByItemID(itemID)
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Writes an edited DataSet for one item ID through ItemData.Update_qryMMSItem_GetByItemID. The
    ''' movement, BOM and topping caches are cleared first, while the code-keyed Item cache is not
    ''' touched by this method.
    ''' </summary>
    Public Shared Sub UpdateByItemId(ByVal ds As DataSet, ByVal itemId As Int64)
        RemoveItemCache()

        Try
            ItemData.Update_qryMMSItem_GetByItemID(itemId, ds)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the code through the DataSet path rather than the Item cache and reads the ItemID
    ''' column of the first row; 0 means no row matched. GetItemIdFromCode gets the same kind of ID
    ''' from a scalar query instead.
    ''' </summary>
    Public Shared Function GetItemIDByItemCode(ByVal itemCode As String) As Int64
        Dim row As DataRow = GetByItemCode(itemCode)
        If row Is Nothing Then
            Return 0
        End If
        Return MxDataUtility.LongValue(row("ItemID"), 0)
    End Function

    ''' <summary>
    ''' First DataRow of ListByItemCode, or Nothing when there is none to take.
    ''' </summary>
    Public Shared Function GetByItemCode(ByVal itemCode As String) As DataRow
        Return ServicesUtility.GetFirstRow(ListByItemCode(itemCode))
    End Function

    ''' <summary>
    ''' Like ListByItemID, it has no exception-policy wrapper, so errors propagate directly to the
    ''' caller.
    ''' </summary>
    Public Shared Function ListByItemCode(ByVal itemCode As String) As DataSet
        Dim ds As DataSet = ItemData.qryMMSItem_ListByItemCode(itemCode)
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Builds an ItemList from every item row the query returns for the entity, with no
    ''' transaction.
    ''' </summary>
    Public Shared Function ListByEntityID(ByVal entityID As Int64) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByEntityID_Reader(entityID, Nothing)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Same query as ListByEntityID, but the rows become a MobileInventoryItemList.
    ''' </summary>
    Public Shared Function ListForMobileByEntityID(ByVal entityID As Int64) As MobileInventoryItemList
        Dim returnvalue As MobileInventoryItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByEntityID_Reader(entityID, Nothing)
                returnvalue = New MobileInventoryItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Uses its own mobile-inventory query, unlike ListForMobileByEntityID, which reuses the
    ''' general entity query.
    ''' </summary>
    Public Shared Function ListMobileInventoryByEntityID(ByVal entityID As Int64) As MobileInventoryItemList
        Dim returnvalue As MobileInventoryItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListMobileInventoryByEntityID_Reader(entityID, Nothing)
                returnvalue = New MobileInventoryItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Narrows the mobile-inventory list to one item group; this query takes no transaction
    ''' argument.
    ''' </summary>
    Public Shared Function ListMobileInventoryByEntityIDAndGroupID(ByVal entityID As Int64, ByVal groupID As Int64) As MobileInventoryItemList
        Dim returnvalue As MobileInventoryItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListMobileInventoryByEntityIDAndGroupID_Reader(entityID, groupID)
                returnvalue = New MobileInventoryItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Reads the ItemCodeExists column of the first row through MxDataUtility.BooleanValue. False
    ''' is returned when no row comes back or when the policy swallows an error, so False alone does
    ''' not prove the code is free.
    ''' </summary>
    Public Shared Function CheckIfItemCodeExists(ByVal itemCode As String) As Boolean
        Dim returnValue As Boolean = False
        Dim ds As DataSet = Nothing

        Try
            ds = ItemData.qryMMSItem_CheckIfItemCodeExists(itemCode)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Dim row As DataRow = ServicesUtility.GetFirstRow(ds)
        If Not (row Is Nothing) Then
            returnValue = MxDataUtility.BooleanValue(row("ItemCodeExists"))
        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Creates an item from just its code and returns the new key, or 0 when the insert returns no
    ''' rows. The key is read from the keycolumn field of the first row, and only then is
    ''' qryMMSItem_InsertOther called with it; that order is needed because the second call takes
    ''' the key. Neither call has an exception-policy wrapper.
    ''' </summary>
    Public Shared Function InsertItem(ByVal itemCode As String) As Int64
        RemoveItemCache()

        Dim ds As DataSet = ItemData.qryMMSItem_Insert(itemCode)
        Dim key As Int64 = 0
        If Not (ServicesUtility.DataSetHasRows(ds)) Then
            Return 0
        Else
            Dim row As DataRow = ServicesUtility.GetFirstRow(ds)
            If Not (row Is Nothing) Then
                key = MxDataUtility.LongValue(row("keycolumn"), 0)
                ItemData.qryMMSItem_InsertOther(key)
            End If
            Return key
        End If
    End Function

    ''' <summary>
    ''' Calls qryMMSItem_SetDefaults for one item with no caching, auditing or cache clearing around
    ''' it.
    ''' </summary>
    Public Shared Sub SetItemDefaults(ByVal itemID As Int64)
        ItemData.qryMMSItem_SetDefaults(itemID)
    End Sub

    Public Shared Sub DeleteItem(ByVal itemID As Int64)
        RemoveItemCache()

    End Sub

    ''' <summary>
    ''' Price-list rows for all items, with the usual policy wrapper and DataSetValid check.
    ''' </summary>
    Public Shared Function ListAllForPriceList() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListForPriceList()
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' No exception-policy wrapper: errors from the units query propagate to the caller, and an
    ''' invalid result comes back as Nothing.
    ''' </summary>
    Public Shared Function ListAllForUnits() As DataSet
        Dim ds As DataSet = ItemData.qryMMSItem_ListAllUnits()
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Per-entity form of ListAllForPriceList, using its own query.
    ''' </summary>
    Public Shared Function ListAllForPriceListByEntity(ByVal entityID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListForPriceListByEntity(entityID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Per-vendor form of ListAllForPriceList, using its own query.
    ''' </summary>
    Public Shared Function ListAllForPriceListByVendor(ByVal vendorID As Int64) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = ItemData.qryMMSItem_ListForPriceListByVendor(vendorID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Runs qryMMSItem_ListItemAndID with no arguments and returns Nothing when the result fails
    ''' DataSetValid.
    ''' </summary>
    Public Shared Function ListItemAndID() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListItemAndID
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' searchText goes to the query unchanged; any matching rules belong to the query.
    ''' </summary>
    Public Shared Function SearchByCodeAndDescription(ByVal searchText As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_SearchByCodeAndDescription(searchText)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Runs the distinct-flavours query with no arguments and applies the usual Nothing-on-invalid
    ''' rule.
    ''' </summary>
    Public Shared Function ListDistinctFlavours() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListDistinctFlavours
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Same shape as ListItemAndID but through the reverse-code query.
    ''' </summary>
    Public Shared Function ListItemsReverseCode() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListItemAndIDReverseCode()
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' textToMatch is passed unchanged to qryMMSItem_ListLike, which does the matching.
    ''' </summary>
    Public Shared Function ListMatching(ByVal textToMatch As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListLike(textToMatch)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Same inputs as SearchByCodeAndDescription but through a separate query; any difference in
    ''' which rows come back is decided there.
    ''' </summary>
    Public Shared Function SearchByCodeAndDescriptionWithOutBOM(ByVal searchText As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_SearchByCodeAndDescriptionWithOutBOM(searchText)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' userID is the only filter passed; the Object-array wrapper further down forwards to this
    ''' method.
    ''' </summary>
    Public Shared Function ListByItemCodes_AtoZ(ByVal userID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListByItemCodes_AtoZ(userID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Same shape as ListByItemCodes_AtoZ but through the description query, with its own
    ''' Object-array wrapper below.
    ''' </summary>
    Public Shared Function ListByItemDescription_AtoZ(ByVal userID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListByItemDescription_AtoZ(userID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' userID is passed to the grouping query; an Object-array wrapper further down calls this.
    ''' </summary>
    Public Shared Function ListForGroupingByItemGroup(ByVal userID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListForGroupingByItemGroup(userID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Takes no arguments; its Object-array wrapper ignores whatever array it receives.
    ''' </summary>
    Public Shared Function ListForGroupingByItemSubGroup() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListForGroupingByItemSubGroup
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' userID is passed to the stocktake-group query; an Object-array wrapper further down calls
    ''' this.
    ''' </summary>
    Public Shared Function ListForGroupingByItemStocktakeGroup(ByVal userID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListForGroupingByItemStocktakeGroup(userID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' One entity's items as a DataSet for a drop-down, Nothing when invalid.
    ''' </summary>
    Public Shared Function ListByEntityForDDL(ByVal entityID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListByEntityForDDL(entityID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Loads the multi-store setup rows for one entity and item, then rewrites each row in place
    ''' before returning: the first stock-take unit ID is turned into its unit name, and
    ''' UOMConvertibleService converts the row to display units. Both steps run while the reader is
    ''' still open, because the loop sits inside the Using block.
    ''' </summary>
    Public Shared Function ListByEntityIDItemIDForMultiStoreSetup(ByVal entityID As Int64, ByVal itemID As Int64) As EntityInventoryItemList
        Dim returnvalue As EntityInventoryItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_MultiStoreSetup_ListByEntityIDItemID_Reader(entityID, itemID)
                returnvalue = New EntityInventoryItemList(reader)
                'CR #30075  
                'Check for Stock Take Units & Convert into the Display Units 
                'Replacement of the Code & Flag called Stock Take on both means convertion of the units not required.
                For Each item As EntityInventoryItem In returnvalue

                    ' Short.MinValue is the no-unit marker; for any other ID the name comes from
                    ' UnitOfMeasureService, and that lookup has to find the unit because UomName
                    ' is read from its result directly.
                    If item.StocktakeUnit1ID <> Short.MinValue Then
                        item.StockTakeUnit1 = UnitOfMeasureService.GetByUnitOfMeasureId(item.StocktakeUnit1ID).UomName
                    End If

                    ' Runs for every row, whether or not a stock-take unit was set.
                    UOMConvertibleService.ConvertToDisplayUnits(item)

                Next

            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Applies one set of settings to many items across many entities in a single RepeatableRead
    ''' transaction: SetupMultiStores writes the per-item settings and EntityLocationItem rows, then
    ''' SetupMultiStoresItemQty writes the build-to, minimum, maximum and reorder levels. Both
    ''' commit together or the transaction is rolled back. Returns SetupMultiStores' result, or 0
    ''' when an error is swallowed here before that result is set.
    ''' </summary>
    Public Shared Function SetupMultipleStores(ByVal applyToItems As String, ByVal applyToEntities As String, ByVal inventoryUnitCost As Decimal, ByVal inUse As Int32, ByVal countDefault As Int32, ByVal countSpecific As Int32, ByVal applyCount As Int32, ByVal waste As Int32, ByVal varianceCheck As Int32, ByVal performStockCount As Int32, ByVal easyOrderFlag As Integer, ByVal BuildToLevelQty As Double, ByVal MinLevelQty As Double, ByVal MaxLevelQty As Double, ByVal ReorderLevelQty As Double, ByVal autoOrderTypeId As Integer, ByVal safetyStockNumber As Double, ByVal safetyStockAutoCalc As Integer, ByVal safetyStockUnit As Integer, ByVal UPTQty As Double, ByVal UPTAutoCalc As Integer, ByVal taxableFlag As Int16, ByVal taxCodeID As Int16, ByVal taxEffectiveFromDate As DateTime, ByVal taxDiscontinueFrom As DateTime) As Integer
        Dim returnvalue As Integer

        ' String.Empty is the first argument to BeginTransaction; RepeatableRead keeps rows read
        ' inside the transaction locked until commit or rollback.
        Dim ts As SqlTransaction = DataUtility.BeginTransaction(String.Empty, IsolationLevel.RepeatableRead)
        Try

            returnvalue = SetupMultiStores(applyToItems, applyToEntities, inventoryUnitCost, inUse, countDefault, countSpecific, applyCount, waste, varianceCheck, performStockCount, easyOrderFlag, autoOrderTypeId, safetyStockNumber, safetyStockAutoCalc, safetyStockUnit, UPTQty, UPTAutoCalc, taxableFlag, taxCodeID, taxEffectiveFromDate, taxDiscontinueFrom, ts)
            ' Runs after SetupMultiStores on the same transaction, so the quantity levels are only
            ' committed together with the settings.
            SetupMultiStoresItemQty(applyToItems, applyToEntities, BuildToLevelQty, MinLevelQty, MaxLevelQty, ReorderLevelQty, ts)

            DataUtility.CommitTransaction(ts)
        Catch ex As Exception
            ' SetupMultiStores already rolls this transaction back in its own Catch before the
            ' policy decides on rethrow, so this can be a second rollback call on the same
            ' transaction.
            DataUtility.RollbackTransaction(ts)
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Does the per-item part of the multi-store setup. Each optional setting uses its type's
    ''' MinValue, or MxConstants.DATETIME_NULL for dates, to mean no value supplied; the query
    ''' receives those markers as they are, and the audit text leaves such fields out. In the audit
    ''' text a flag reads True only when it equals 1 and False for any other value.
    ''' </summary>
    Public Shared Function SetupMultiStores(ByVal applyToItems As String, ByVal applyToEntities As String, ByVal inventoryUnitCost As Decimal, ByVal inUse As Int32, ByVal countDefault As Int32, ByVal countSpecific As Int32, ByVal applyCount As Int32, ByVal waste As Int32, ByVal varianceCheck As Int32, ByVal performStockCount As Int32, ByVal easyOrderFlag As Integer, ByVal autoOrderTypeId As Integer, ByVal safetyStockNumber As Double, ByVal safetyStockAutoCalc As Integer, ByVal safetyStockUnit As Integer, ByVal UPTQty As Double, ByVal UPTAutoCalc As Integer, ByVal taxableFlag As Int16, ByVal taxCodeID As Int16, ByVal taxEffectiveFromDate As DateTime, ByVal taxDiscontinueFrom As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = ItemData.qryMMSItem_MultiStoreSetup(applyToItems, applyToEntities, inventoryUnitCost, inUse, countDefault, countSpecific, applyCount, waste, varianceCheck, performStockCount, easyOrderFlag, autoOrderTypeId, safetyStockNumber, safetyStockAutoCalc, safetyStockUnit, UPTQty, UPTAutoCalc, taxableFlag, taxCodeID, taxEffectiveFromDate, taxDiscontinueFrom, transaction)
            ' The audit is written only when the query reports a value above 0. The
            ' EntityLocationItem insert after this block runs regardless of that value, with InUse
            ' True only when inUse is exactly 1, so the Int32.MinValue marker counts as False
            ' there.
            If returnValue > 0 Then
                ' Example: items "1,2", entities "5", inUse 1 and every other audited field at its
                ' marker give "- ItemIds - 1,2, EntityIds - 5, InUse - True". The count,
                ' apply-count, auto-order, safety-stock and UPT settings are not part of the text.
                Try
                    'Auditing Operations
                    'If some field does not have value audit string does not shows anything related to that field.
                    Dim auditText As String = String.Format("{0}{1}{2}{3}{4}{5}{6}{7}{8}{9}{10}{11}", _
                                                            String.Format("- ItemIds - {0}", applyToItems), _
                                                            String.Format(", EntityIds - {0}", applyToEntities), _
                                                            If(inventoryUnitCost = Decimal.MinValue, "", _
                                                            String.Format(", InventoryUnitCost - {0}", inventoryUnitCost)), _
                                                            If(inUse = Int32.MinValue, "", If(inUse = 1, ", InUse - True", ", InUse - False")), _
                                                            If(waste = Int32.MinValue, "", If(waste = 1, ", Waste - True", ", Waste - False")), _
                                                            If(varianceCheck = Int32.MinValue, "", If(varianceCheck = 1, ", VarianceCheck - True", ", VarianceCheck - False")), _
                                                            If(performStockCount = Int32.MinValue, "", If(performStockCount = 1, ", PerformStockCount - True", ", PerformStockCount - False")), _
                                                            If(easyOrderFlag = Int32.MinValue, "", If(easyOrderFlag = 1, ", EasyOrderFlag - True", ", EasyOrderFlag - False")), _
                                                            If(taxableFlag = Short.MinValue, "", If(taxableFlag = 1, ", TaxableFlag - True", ", TaxableFlag - False")), _
                                                            If(taxCodeID = Short.MinValue, "", String.Format(", TaxCodeID - {0}", taxCodeID)), _
                                                            If(taxEffectiveFromDate = MxConstants.DATETIME_NULL, "", String.Format(", TaxEffectiveFromDate - {0}", taxEffectiveFromDate)), _
                                                            If(taxDiscontinueFrom = MxConstants.DATETIME_NULL, "", String.Format(", TaxDiscontinueFromDate - {0}", taxDiscontinueFrom)))

                    ' The audit entry is attributed to the first entity of type Restaurant that
                    ' EntityService lists. If that list is empty, FirstOrDefault yields Nothing
                    ' and reading EntityID throws, which the inner Catch hands to the policy.
                    Dim sourceEntityID As Integer = CInt(EntityService.SimpleListByEntityTypeID(EntityType.Restaurant).FirstOrDefault().EntityID)

                    ' AuditInventoryChange adds the current time and the event's description in
                    ' front of this text.
                    AuditInventoryChange(DateTime.Now, AuditItem.AuditEvent.InventorySetupChanged, auditText, sourceEntityID)
                Catch ex As Exception
                    If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                        Throw
                    End If
                End Try
            End If
            ' PLU count items which are not in EntityLocationItem should insert with InUse flag checked
            EntityLocationItemService.InsertEntityLocationItemIfNotExist(If(inUse = 1, True, False), applyToItems, applyToEntities, True, transaction)
        Catch ex As Exception
            ' The caller's transaction is rolled back here, before the policy runs, so it is
            ' already rolled back by the time the policy decides whether to rethrow.
            DataUtility.RollbackTransaction(transaction)
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Writes one Inventory audit entry. The event's description comes from its enum through
    ''' EnumUtils, the text is the current local time, that description and auditText joined by
    ''' spaces, and eventEntityID is passed to GetStandardAuditItem with the category, event and
    ''' description. The entry is built without a transaction.
    ''' </summary>
    Public Shared Sub AuditInventoryChange(ByVal adjustmentDate As DateTime, ByVal type As AuditItem.AuditEvent, ByVal auditText As String, ByVal eventEntityID As Integer)
        Dim et As String = EnumUtils(Of AuditItem.AuditEvent).GetDescription(type)
        ' The format dd-MMM-yyyy HH:mm gives a two-digit day, the current culture's abbreviated
        ' month name, a four-digit year and a 24-hour time.
        Dim auditItemText As String = String.Format("{0:dd-MMM-yyyy HH:mm} {1} {2}", DateTime.Now, et, auditText)

        AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Inventory, type, et, auditItemText, eventEntityID, Nothing), Nothing), False, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the build-to, minimum, maximum and reorder quantities for the listed items and
    ''' entities through one query, taking the same item and entity strings that SetupMultiStores
    ''' receives. Returns -1 when the policy swallows an error.
    ''' </summary>
    Public Shared Function SetupMultiStoresItemQty(ByVal applyToItems As String, ByVal applyToEntities As String, ByVal BuildToLevelQty As Double, ByVal MinLevelQty As Double, ByVal MaxLevelQty As Double, ByVal ReorderLevelQty As Double, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = ItemData.qryMMSItem_MultiStoreSetupItemQty(applyToItems, applyToEntities, BuildToLevelQty, MinLevelQty, MaxLevelQty, ReorderLevelQty, transaction)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Runs qryMMSItemBOMEntity_SyncCostingWithInventory with no arguments and returns its result,
    ''' or -1 when the policy swallows an error.
    ''' </summary>
    Public Shared Function SyncEntityBOMCostings() As Integer
        Dim returnValue As Integer = -1
        Try
            returnValue = ItemData.qryMMSItemBOMEntity_SyncCostingWithInventory()
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Takes a source entity, a target entity and a group and leaves the cross-entity matching to
    ''' the query.
    ''' </summary>
    Public Shared Function ListByGroupAvailableAcrossEntitiesForDDL(ByVal fromEntityID As Int64, ByVal toEntityID As Int64, ByVal itemGroupID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListByGroupAvailableAcrossEntitiesForDDL(fromEntityID, toEntityID, itemGroupID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Unit rows for one item, Nothing when the result fails DataSetValid.
    ''' </summary>
    Public Shared Function ListUnit(ByVal itemID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListUnit(itemID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Entity and group filter on the general item query; ListWasteItemsByEntityIDGroupID sends the
    ''' same arguments to a separate waste query.
    ''' </summary>
    Public Shared Function ListItemsByEntityIDGroupID(ByVal EntityID As Int64, ByVal GroupID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListByEntityIDGroupId(EntityID, GroupID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Item and ID rows limited to one vendor, Nothing when invalid.
    ''' </summary>
    Public Shared Function ListItemAndIDByVendorID(ByVal vendorID As Int64) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = ItemData.qryMMSItem_ListItemAndIDByVendorID(vendorID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Waste counterpart of ListItemsByEntityIDGroupID with the same arguments.
    ''' </summary>
    Public Shared Function ListWasteItemsByEntityIDGroupID(ByVal EntityID As Int64, ByVal GroupID As Int64) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListWasteByEntityIDGroupId(EntityID, GroupID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Search text, entity and order class go to the query unchanged; the rows become a
    ''' SimpleItemList for drop-downs.
    ''' </summary>
    Public Shared Function ListByDescriptionEntity(ByVal entityID As Int64, ByVal search As String, ByVal orderClassId As Integer) As SimpleItemList
        Dim returnvalue As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByDescriptionEntityForDDL_Reader(entityID, search, orderClassId)
                returnvalue = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Adds a vendor filter to ListByDescriptionEntity through a separate query.
    ''' </summary>
    Public Shared Function ListByDescriptionEntityBySupplier(ByVal entityID As Int64, ByVal search As String, ByVal vendorID As Int64, ByVal orderClassId As Integer) As SimpleItemList
        Dim returnvalue As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByDescriptionEntityForDDLBySupplier_Reader(entityID, search, vendorID, orderClassId)
                returnvalue = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Group-based counterpart of ListByDescriptionEntity with the same order-class filter.
    ''' </summary>
    Public Shared Function ListByGroupIDEntity(ByVal entityID As Int64, ByVal groupID As Int64, ByVal orderClassId As Integer) As SimpleItemList
        Dim returnvalue As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByGroupIDEntityForDDL_Reader(entityID, groupID, orderClassId)
                returnvalue = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Lists the items linked to one characteristic value as a full ItemList.
    ''' </summary>
    Public Shared Function GetItemsByCharacteristicValueID(ByVal characteristicValueID As Integer) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByCharacteristicValueID_Reader(characteristicValueID)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Group and vendor form of the SimpleItemList queries.
    ''' </summary>
    Public Shared Function ListByGroupIDEntityBySupplier(ByVal entityID As Int64, ByVal groupID As Int64, ByVal vendorID As Int64, ByVal orderClassId As Integer) As SimpleItemList
        Dim returnvalue As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByGroupIDEntityForDDLBySupplier_Reader(entityID, groupID, vendorID, orderClassId)
                returnvalue = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' In-use counterpart of ListByDescriptionEntity, through its own query.
    ''' </summary>
    Public Shared Function ListInUseByDescriptionEntity(ByVal entityID As Int64, ByVal search As String, ByVal orderClassId As Integer) As SimpleItemList
        Dim returnvalue As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListInUseByDescriptionEntityForDDL_Reader(entityID, search, orderClassId)
                returnvalue = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' In-use counterpart of ListByGroupIDEntity, through its own query.
    ''' </summary>
    Public Shared Function ListInUseByGroupIDEntity(ByVal entityID As Int64, ByVal groupID As Int64, ByVal orderClassId As Integer) As SimpleItemList
        Dim returnvalue As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListInUseByGroupIDEntityForDDL_Reader(entityID, groupID, orderClassId)
                returnvalue = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Returns the item's inventory unit rows; ListUnitsConvertibleToInventoryUnit reads
    ''' UnitOfMeasureID from the first row of this result.
    ''' </summary>
    Public Shared Function ListInventoryUnit(ByVal itemID As Integer) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_ListInventoryUnit(itemID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Works out the once-off vendor flag and delegates to the overload that takes it.
    ''' </summary>
    Public Shared Function ListItemGroupByVendorEntity(ByVal vendorID As Int64, ByVal entityID As Int64, ByVal orderClassID As Integer, ByVal showRestrictedOrder As Boolean, ByVal showLocalOrderOnly As Boolean, ByVal showActiveVendorEntityItem As VendorEntityItemDisplayType) As DataSet
        Dim ds As DataSet = Nothing

        Dim onceOffVendor As Boolean = False

        ' AndAlso short-circuits, so VendorService is only asked for the once-off vendor when both
        ' IDs are positive; for example vendorID 0 or entityID -1 gives False without that lookup.
        If vendorID > 0 AndAlso entityID > 0 AndAlso vendorID = VendorService.GetOnceOffVendor() Then
            onceOffVendor = True
        End If

        Return ListItemGroupByVendorEntity(vendorID, entityID, orderClassID, onceOffVendor, showRestrictedOrder, showLocalOrderOnly, showActiveVendorEntityItem)
    End Function

    ''' <summary>
    ''' Takes the once-off flag ready-made. The date passed to the query is the entity's local time
    ''' plus five minutes, from EntityService.
    ''' </summary>
    Public Shared Function ListItemGroupByVendorEntity(ByVal vendorID As Int64, ByVal entityID As Int64, ByVal orderClassID As Integer, ByVal onceOffVendor As Boolean, ByVal showRestrictedOrder As Boolean, ByVal showLocalOrderOnly As Boolean, ByVal showActiveVendorEntityItem As VendorEntityItemDisplayType) As DataSet
        Dim ds As DataSet = Nothing
        Try
            Dim FromDate As DateTime = EntityService.GetLocalEntityTime(entityID).AddMinutes(5)
            ds = ItemData.qryMMSItemSelector_ListItemGroups(vendorID, entityID, onceOffVendor, orderClassID, showRestrictedOrder, showLocalOrderOnly, showActiveVendorEntityItem, FromDate)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Public entry point; like the group overload it sets onceOffVendor only for positive IDs that
    ''' match the once-off vendor, then calls the private overload.
    ''' </summary>
    Public Shared Function ListItemByVendorEntity(ByVal itemGroupID As Int64, ByVal vendorID As Int64, ByVal entityID As Int64, ByVal displayVendorCode As Boolean, ByVal displayPurchaseUnit As Boolean, ByVal orderClassId As Integer, ByVal showRestrictedOrder As Boolean, ByVal showLocalOrderOnly As Boolean, ByVal showActiveVendorEntityItem As VendorEntityItemDisplayType, ByVal matchingText As String) As DataSet
        Dim onceOffVendor As Boolean = False

        If vendorID > 0 AndAlso entityID > 0 AndAlso vendorID = VendorService.GetOnceOffVendor() Then
            onceOffVendor = True
        End If

        Return ListItemByVendorEntity(itemGroupID, vendorID, entityID, displayVendorCode, displayPurchaseUnit, onceOffVendor, orderClassId, showRestrictedOrder, showLocalOrderOnly, showActiveVendorEntityItem, matchingText)
    End Function

    ''' <summary>
    ''' Loads the selectable items and then rewrites each row's ListItemText in place before
    ''' returning the DataSet, or Nothing when it fails DataSetValid.
    ''' </summary>
    Private Shared Function ListItemByVendorEntity(ByVal itemGroupID As Int64, ByVal vendorID As Int64, ByVal entityID As Int64, ByVal displayVendorCode As Boolean, ByVal displayPurchaseUnit As Boolean, ByVal onceOffVendor As Boolean, ByVal orderClassId As Integer, ByVal showRestrictedOrder As Boolean, ByVal showLocalOrderOnly As Boolean, ByVal showActiveVendorEntityItem As VendorEntityItemDisplayType, ByVal matchingText As String) As DataSet
        Dim ds As DataSet = Nothing
        Dim FromDate As DateTime
        Dim Accounting As DateTime
        Try
            ' Accounting is the entity's local time; FromDate, five minutes later, is what the
            ' query receives.
            Accounting = EntityService.GetLocalEntityTime(entityID)
            FromDate = Accounting.AddMinutes(5)
            ds = ItemData.qryMMSItemSelector_ListItems(itemGroupID, vendorID, entityID, displayVendorCode, displayPurchaseUnit, onceOffVendor, orderClassId, showRestrictedOrder, showLocalOrderOnly, showActiveVendorEntityItem, matchingText, FromDate)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        ' Read even when the query failed; only a customisation value of exactly 1 for this entity
        ' turns on the swap.
        Dim DisplayItemDescriptionAndCode As Boolean = CustomisationService.GetCustomisation(MxCustomisation.CustomisationFunction.PurchaseProductSelection, entityID) = 1

        If (ServicesUtility.DataSetValid(ds)) Then
        For Each row As DataRow In ds.Tables(0).Rows
            ' Rows whose ListItemText is DBNull are left as they are, since ToString and the swap
            ' need a value.
            If Not TypeOf row("ListItemText") Is DBNull Then
                If DisplayItemDescriptionAndCode Then
                    ' The swap runs before the quote replacement, so the replacement also applies
                    ' to the swapped text.
                    row("ListItemText") = SwapItemDescriptionAndCode(row("ListItemText").ToString)
                End If
                ' Chr(34) is the double-quote character; each one becomes two single quotes, so a
                ' text ending in 5" ends in 5'' afterwards.
                row("ListItemText") = row("ListItemText").ToString.Replace(Chr(34), "''")
            End If
        Next
        End If

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Reorders a list text of the form 'first : second [rest'. The part before the first '[' is
    ''' split on ':', its first two pieces are trimmed and exchanged, all pieces are joined again
    ''' with ' : ', and the part after the first '[' is put back behind ' ['. The text must contain
    ''' a ':' before any '['; with no colon there, itmCde has a single element and itmCde(1) is out
    ''' of range.
    ''' </summary>
    Private Shared Function SwapItemDescriptionAndCode(ByVal txt As String) As String
        ' Example: 'AB12 : Olive Oil [Case]' splits into 'AB12 : Olive Oil ' and 'Case]'.
        Dim preArr As String() = Split(txt, "[")
        ' Continuing the example, itmCde becomes 'AB12 ' and ' Olive Oil '; further colons would
        ' add pieces that keep their places after the first two.
        Dim itmCde As String() = Split(preArr(0), ":")
        Dim itm As String = itmCde(0).Trim()
        itmCde(0) = itmCde(1).Trim()
        itmCde(1) = itm
        ' Join gives 'Olive Oil : AB12', then ' [Case]' is added back, so the result is 'Olive Oil
        ' : AB12 [Case]'. Only preArr(1) is appended, so text after a second '[' is not carried
        ' over.
        Return (Join(itmCde, " : ")) & If(preArr.Length >= 2, " [" & preArr(1), "")
    End Function

    ''' <summary>
    ''' Returns details for one combination of item, vendor item and vendor-entity item from the
    ''' first row only, or Nothing.
    ''' </summary>
    Public Shared Function ListVendorItemSelectionDetails(ByVal itemID As Int64, ByVal vendorItemID As Int64, ByVal vendorEntityItemID As Int64) As VendorItemSelector
        Dim returnvalue As VendorItemSelector = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItemSelector_ListVendorItemDetails_Reader(itemID, vendorItemID, vendorEntityItemID)
                If reader.Read() Then
                    returnvalue = New VendorItemSelector(reader)
                End If
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Finds the item's inventory unit and returns the units that
    ''' UnitOfMeasureService.LoadConvertibleUnits reports for it.
    ''' </summary>
    Public Shared Function ListUnitsConvertibleToInventoryUnit(ByVal itemId As Integer) As DataSet
        'Bug ID# 12795: With item purchased in inventory unit   
        '               Accept Goods Received.
        '               if this or other option, again allow to select "inventory unit" in the UnitID selectier="UnitID"
        Dim ds As DataSet = ListInventoryUnit(itemId)

        Dim inventoryUnitID As Integer = 0
        ' When ListInventoryUnit returns Nothing or no rows, inventoryUnitID stays 0 and that 0 is
        ' what LoadConvertibleUnits receives.
        If ds IsNot Nothing AndAlso ds.Tables(0).Rows.Count > 0 Then
            inventoryUnitID = CInt(ds.Tables(0).Rows(0).Item("UnitOfMeasureID"))
        End If

        ' Returned without a DataSetValid check, unlike most DataSet methods here.
        Return UnitOfMeasureService.LoadConvertibleUnits(inventoryUnitID)
    End Function

    ''' <summary>
    ''' Reads item sub-groups through ItemSubGroupData rather than ItemData.
    ''' </summary>
    Public Shared Function ListAllItemSubGroups() As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemSubGroupData.qryMMSItemSubGroup_ListAll
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Entity-specific default settings for one item, one list entry per row.
    ''' </summary>
    Public Shared Function GetDefaultStoreItemSettings(ByVal itemID As Int64, ByVal entityID As Int64) As DefaultStoreItemSettingsList
        Dim returnValue As DefaultStoreItemSettingsList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetDefaultStoreSettings_Reader(itemID, entityID)
                returnValue = New DefaultStoreItemSettingsList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Calls the same query as GetDefaultStoreItemSettings with entity 0 and keeps only the first
    ''' row, so it returns one DefaultStoreItemSettings or Nothing.
    ''' </summary>
    Public Shared Function GetItemDefaultStoreItemSettings(ByVal itemID As Int64) As DefaultStoreItemSettings
        Dim returnValue As DefaultStoreItemSettings = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetDefaultStoreSettings_Reader(itemID, 0)
                If reader.Read Then
                    returnValue = New DefaultStoreItemSettings(reader)
                End If
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Saves default store settings for one item and writes an audit entry. Before the save it
    ''' fills gaps on the passed object itself: StocktakeUnit1 and ReportingUnitID fall back to the
    ''' purchase unit. Tax code and tax dates are sent only for a taxable item, and a separate
    ''' default tax status is derived from the TaxFlow setting. Returns the query result, or -1 when
    ''' the policy swallows an error.
    ''' </summary>
    Public Shared Function UpdateDefaultStoreItemSettings(ByVal defaultStoreItemSettings As DefaultStoreItemSettings, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnvalue As Integer = -1

        Try
            Dim auditItemText As String
            With defaultStoreItemSettings
                ' Both configuration reads in this block pass 0 in the position where
                ' GetItemTaxRate passes an entity ID. source becomes SystemNewItem when
                ' EnableItemStaffListSetup is on and SystemDefault otherwise, and the query
                ' receives it as a plain string.
                Dim source As String = If(ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.EnableItemStaffListSetup, 0), "SystemNewItem", "SystemDefault")

                Dim defaultTaxStatus As Int16 = .TaxableFlag
                ' -32768 equals Short.MinValue, the no-value marker used elsewhere in this class,
                ' so the item's TaxableFlag is kept as the default tax status only when TaxFlow is
                ' exactly 1.
                If ConfigurationService.GetConfigurationInteger(ConfigurationEnum.TaxFlow, 0) <> 1 Then defaultTaxStatus = -32768
                ' A missing first stock-take unit takes the purchase unit, on the caller's object
                ' as well as in the saved row.
                If .PurchaseUnit IsNot Nothing And .StocktakeUnit1 Is Nothing Then .StocktakeUnit1 = .PurchaseUnit
                ' An unset ReportingUnitID (-32768) is replaced by the ID of the unit whose name
                ' is PurchaseUnit; GetByUomName has to find that name, because UnitOfMeasureID is
                ' read from its result directly.
                If .PurchaseUnit IsNot Nothing And .ReportingUnitID = -32768 Then
                    .ReportingUnitID = UnitOfMeasureService.GetByUomName(.PurchaseUnit).UnitOfMeasureID
                End If

                ' Argument order must match the query. Tax code and both tax dates go through only
                ' when TaxableFlag is above 0, otherwise their markers are sent; unset nullable
                ' flags are sent as False, and UPTAutoCalc and SafetyStockAutoCalc as their type's
                ' default.
                returnvalue = ItemData.qryMMSItem_UpdateDefaultStoreSettings(.ItemID, _
                                                                             .InventoryUnitCost, _
                                                                             .PurchaseUnit, _
                                                                             .EasyOrderFlag, _
                                                                             .StocktakeUnit1, _
                                                                             .StocktakeUnit2, _
                                                                             .StocktakeUnit4, _
                                                                             .CountType, _
                                                                             .InUse, _
                                                                             .PerformStockCount, _
                                                                             .Waste, _
                                                                             .ReportingUnitID, _
                                                                             .TaxableFlag, _
                                                                             .Transferable, _
                                                                             .OrderCategoryID, _
                                                                             .UpdateEntityItem, _
                                                                             .AutoStockCount, _
                                                                             .ZeroLineOnDeliveryFlag, _
                                                                             .ReceiveUnitID, _
                                                                             source, _
                                                                             If(.TaxableFlag > 0, .TaxCodeID, Short.MinValue), _
                                                                             If(.TaxableFlag > 0, .TaxEffectiveFrom, MxConstants.DATETIME_NULL), _
                                                                             If(.TaxableFlag > 0, .TaxDiscontinueFrom, MxConstants.DATETIME_NULL), _
                                                                             defaultTaxStatus, _
                                                                             .ZeroCostItem, _
                                                                             .DisableCountStkUnit1.GetValueOrDefault(False), _
                                                                             .DisableCountStkUnit2.GetValueOrDefault(False), _
                                                                             .DisableCountStkInvUnit.GetValueOrDefault(False), _
                                                                             .DisableCountStkUnit4.GetValueOrDefault(False), _
                                                                             .CanSample.GetValueOrDefault(False), _
                                                                             .UPTAutoCalc.GetValueOrDefault, _
                                                                             .SafetyStockAutoCalc.GetValueOrDefault, _
                                                                             .IsSuggestedItem, _
                                                                             .IsKeyItem, _
                                                                             .ProcessingTime, _
                                                                             .UseProcessingTime, _
                                                                             transaction)
            End With

            ' Written only after the save returns; an audit failure reaches the same policy as a
            ' save failure, and the entry is created with no transaction.
            auditItemText = String.Format("Item settings updated. ItemID is {0}", defaultStoreItemSettings.ItemID)
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Inventory, AuditItem.AuditEvent.InventorySetupChanged, "Entity Item updated", auditItemText, transaction:=Nothing), Nothing), False, Nothing)

        Catch ex As Exception

            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Writes one entity's minimum level for one item; the value is nullable, so Nothing can be
    ''' sent. returnvalue is set to -1 again in the Catch, so a swallowed error returns -1.
    ''' </summary>
    Public Shared Function UpdateMinQtyLevel(ByVal EntityID As Int64, ByVal ItemID As Int64, ByVal MinLevel_Qty As Double?) As Integer
        Dim returnvalue As Integer = -1
        Try
            returnvalue = ItemData.qryMMSItemQty_UpdateMinQtyLevel(EntityID, ItemID, MinLevel_Qty)
        Catch ex As Exception
            returnvalue = -1
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function


    ''' <summary>
    ''' BOM items of one group as a full ItemList.
    ''' </summary>
    Public Shared Function ListBomByGroup(ByVal itemGroupID As Int64) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListBomByGroup_Reader(itemGroupID)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' On-hand quantity for one entity and item from the first row only, read inside the given
    ''' transaction; Nothing when no row comes back.
    ''' </summary>
    Public Shared Function GetOnHandQty(ByVal entityID As Int64, ByVal itemID As Int64, ByVal transaction As SqlTransaction) As ItemQty
        Dim returnvalue As ItemQty = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItemQty_ListByEntityIDOnHand_Reader(entityID, itemID, transaction)
                If reader.Read Then
                    returnvalue = New ItemQty(reader)
                End If
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' inventoryUpdateMethod is passed with the search text as a second filter; the query decides
    ''' how it is applied.
    ''' </summary>
    Public Shared Function SearchByCodeAndDescriptionWithSingleLevelBOM(ByVal searchText As String, ByVal inventoryUpdateMethod As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = ItemData.qryMMSItem_SearchByCodeAndDescriptionWithSingleLevelBOM(searchText, inventoryUpdateMethod)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Only a scalar of exactly 2 yields True, while IsBomUsedInAnotherBomOrHavingBomChildren,
    ''' using the same query, accepts any positive value. returnvalue starts at 0, so a swallowed
    ''' error gives False.
    ''' </summary>
    Public Shared Function IsBomUsedInAnotherBom(ByVal itemID As Int64) As Boolean
        Dim returnvalue As Integer

        Try
            returnvalue = ItemData.qryMMSItemBOM_CheckBOMInUse_Scalar(itemID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue = 2
    End Function

    ''' <summary>
    ''' Same scalar as IsBomUsedInAnotherBom, but any value above 0 counts, so a result of 1 is True
    ''' here and False there.
    ''' </summary>
    Public Shared Function IsBomUsedInAnotherBomOrHavingBomChildren(ByVal itemID As Int64) As Boolean
        Dim returnvalue As Integer

        Try
            returnvalue = ItemData.qryMMSItemBOM_CheckBOMInUse_Scalar(itemID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue > 0
    End Function

    ' CR #2904: Determine whether the Bil Of Materials could be saved or not.
    Public Shared Function CanUpdateBOMItemTypeInvUpdateMethod(ByVal itemId As Long, ByVal newItemType As String, ByVal newInvUpdateMethod As String) As Boolean
        ' Starts as allowed; the only refusing path is the early Return False below.
        Dim returnvalue As Boolean = True
        ' Only stored items are checked: an ID of 0 or below, such as a new item, is allowed
        ' without any lookup.
        If (itemId > 0 AndAlso itemId <> Int64.MinValue) Then
            Dim confirmItem As Item = ItemService.GetByItemID_Reader(itemId) ' Prior values from the database.
            ' CR #2904: Not allow to update this "BOM" item if it is used as ingredient in other BOM
            If confirmItem IsNot Nothing AndAlso confirmItem.ItemType = ItemService.BomString Then
                ' A change is refused only when the stored ItemType is BOM, the new type or method
                ' differs from the stored one, and the BOM query returns a positive value.
                ' Example: a stored BOM with method Production saved again as BOM and Production
                ' skips the query and is allowed; switching it to another method while the query
                ' returns 1 is refused.
                If newItemType <> confirmItem.ItemType OrElse newInvUpdateMethod <> confirmItem.InventoryUpdateMethod Then
                    If ItemService.IsBomUsedInAnotherBomOrHavingBomChildren(itemId) Then
                        Return False
                    End If
                End If
            End If
        End If

        Return returnvalue

    End Function

    ''' <summary>
    ''' Linked standard items, optionally read inside the caller's transaction.
    ''' </summary>
    Public Shared Function ListLinkedStandardItems(Optional ByVal transaction As SqlTransaction = Nothing) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListLinkedStandardItems_Reader(transaction)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Recipe counterpart of ListLinkedStandardItems, with the same optional transaction.
    ''' </summary>
    Public Shared Function ListLinkedRecipeItems(Optional ByVal transaction As SqlTransaction = Nothing) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListLinkedRecipeItems_Reader(transaction)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' All items in one group as a full ItemList; ListByGroupIDForDDL returns the same group as a
    ''' DataSet from its own query.
    ''' </summary>
    Public Shared Function ListByGroupID(ByVal groupID As Int64) As ItemList
        Dim returnvalue As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByGroup_Reader(groupID)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Retrieve items data set of item group id.
    ''' </summary>
    Public Shared Function ListByGroupIDForDDL(ByVal groupID As Int64) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = ItemData.qryMMSItem_ListByGroupForDDL(groupID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        If (ServicesUtility.DataSetValid(ds)) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Gets the ID from a scalar query; returnvalue starts at 0, so a swallowed error returns 0,
    ''' and the value for an unknown code is whatever qryMMSItem_GetIdFromCode_Scalar yields.
    ''' </summary>
    Public Shared Function GetItemIdFromCode(ByVal itemCode As String) As Long
        Dim returnvalue As Long
        Try
            returnvalue = ItemData.qryMMSItem_GetIdFromCode_Scalar(itemCode)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Discontinued items for one entity narrowed by group, vendor and search term, as a
    ''' SimpleItemList.
    ''' </summary>
    Public Shared Function ListDiscontinuedItemsByEntity(ByVal entityID As Int64, ByVal groupID As Int64, ByVal vendorID As Int64, ByVal searchTerm As String) As SimpleItemList
        Dim retval As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListDiscontinuedItemsByEntity_Reader(entityID, groupID, vendorID, searchTerm)
                retval = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Builds an ItemList from qryMMSItemBOM_ListParentsBOM_Reader; ListChildrenBOM below uses the
    ''' children query the same way.
    ''' </summary>
    Public Shared Function ListParentsBOM(ByVal itemID As Int64) As ItemList
        Dim retval As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItemBOM_ListParentsBOM_Reader(itemID)
                retval = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Counterpart of ListParentsBOM through the children query.
    ''' </summary>
    Public Shared Function ListChildrenBOM(ByVal itemID As Int64) As ItemList
        Dim retval As ItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItemBOM_ListChildrenBOM_Reader(itemID)
                retval = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' True for any positive scalar; a swallowed error leaves 0 and gives False.
    ''' </summary>
    Public Shared Function CheckIfItemLinkedToSalesItem(ByVal itemID As Int64) As Boolean
        Dim returnValue As Integer

        Try
            returnValue = ItemData.qryMMSItem_CheckIfItemLinkedToSalesItem_Scalar(itemID)
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue > 0
    End Function

    'this is a wrapper function added to remove the complier warning
    Public Shared Function ListForGroupingByItemGroup(ByVal params() As Object) As DataSet
        ' params(0) must hold a boxed Int64, because DirectCast does no conversion: a boxed
        ' Integer throws InvalidCastException, and an empty array throws IndexOutOfRangeException.
        Return ListForGroupingByItemGroup(DirectCast(params(0), Int64))
    End Function

    'this is a wrapper function added to remove the complier warning
    Public Shared Function ListForGroupingByItemSubGroup(ByVal params() As Object) As DataSet
        ' params is ignored, since the sub-group listing takes no arguments.
        Return ListForGroupingByItemSubGroup()
    End Function

    'this is a wrapper function added to remove the complier warning
    Public Shared Function ListForGroupingByItemStocktakeGroup(ByVal params() As Object) As DataSet
        ' Same rule as the other wrappers: params(0) must be a boxed Int64.
        Return ListForGroupingByItemStocktakeGroup(DirectCast(params(0), Int64))
    End Function

    'this is a wrapper function added to remove the complier warning
    Public Shared Function ListByItemCodes_AtoZ(ByVal params() As Object) As DataSet
        ' params(0) must be a boxed Int64 for the DirectCast to succeed.
        Return ListByItemCodes_AtoZ(DirectCast(params(0), Int64))
    End Function

    'this is a wrapper function added to remove the complier warning
    Public Shared Function ListByItemDescription_AtoZ(ByVal params() As Object) As DataSet
        ' params(0) must be a boxed Int64 for the DirectCast to succeed.
        Return ListByItemDescription_AtoZ(DirectCast(params(0), Int64))
    End Function

    ''' <summary>
    ''' Activity for one item at one entity between two dates, as an InventoryActivityList; the
    ''' stock-count form below turns two counts into these dates first.
    ''' </summary>
    Public Shared Function GetActivityByItemId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As InventoryActivityList
        Dim returnvalue As InventoryActivityList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetActivityWithBeginningAndEnding_Reader(entityID, itemID, startDate, endDate)
                returnvalue = New InventoryActivityList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Turns two stock count IDs into a date range and returns GetActivityByItemId for it.
    ''' </summary>
    Public Shared Function GetActivityByItemIdStockCountId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startId As Int64, ByVal endId As Int64) As InventoryActivityList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        ' fromDate and toDate start at DateTime's default and are handed to
        ' GetCountStartEndApplyDateById with both IDs; whatever they hold afterwards bounds the
        ' activity query.
        TransactionStockCountLocationService.GetCountStartEndApplyDateById(startId, endId, fromDate, toDate)

        Return GetActivityByItemId(entityID, itemID, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Recipe usage between two dates; the fiscal-period and stock-count forms below work out their
    ''' dates and call this.
    ''' </summary>
    Public Shared Function GetRecipeUsageByItemId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As ItemRecipeUsageList
        Dim returnvalue As ItemRecipeUsageList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetRecipeUsage_Reader(entityID, itemID, startDate, endDate)
                returnvalue = New ItemRecipeUsageList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function


    ''' <summary>
    ''' Converts a fiscal year and period number into dates, then returns GetRecipeUsageByItemId for
    ''' that range.
    ''' </summary>
    Public Shared Function GetRecipeUsageByItemIdAndFiscalPeriod(ByVal entityId As Int64, ByVal itemId As Int64, ByVal fiscalYear As String, ByVal periodNo As Integer) As ItemRecipeUsageList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        ' fromDate and toDate are handed to PeriodDetailService with the year string and period
        ' number, and the values they hold afterwards bound the query.
        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, fromDate, toDate)

        Return GetRecipeUsageByItemId(entityId, itemId, fromDate, toDate)
    End Function


    ''' <summary>
    ''' Same stock-count conversion as GetActivityByItemIdStockCountId, feeding recipe usage
    ''' instead.
    ''' </summary>
    Public Shared Function GetRecipeUsageByItemIdStockCountId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startId As Int64, ByVal endId As Int64) As ItemRecipeUsageList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        TransactionStockCountLocationService.GetCountStartEndApplyDateById(startId, endId, fromDate, toDate)

        Return GetRecipeUsageByItemId(entityID, itemID, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Deliveries of one item to one entity between two dates, as an ItemDeliveryList.
    ''' </summary>
    Public Shared Function GetDeliveriesByItemId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As ItemDeliveryList
        Dim returnvalue As ItemDeliveryList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetDeliveriesByItemId_Reader(entityID, itemID, startDate, endDate)
                returnvalue = New ItemDeliveryList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Fiscal-period form of GetDeliveriesByItemId, resolving its dates through
    ''' PeriodDetailService.
    ''' </summary>
    Public Shared Function GetDeliveriesByItemIdAndFiscalPeriod(ByVal entityId As Int64, ByVal itemId As Int64, ByVal fiscalYear As String, ByVal periodNo As Integer) As ItemDeliveryList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, fromDate, toDate)

        Return GetDeliveriesByItemId(entityId, itemId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Stock-count form of GetDeliveriesByItemId, resolving its dates from the two count IDs.
    ''' </summary>
    Public Shared Function GetDeliveriesByItemIdStockCountId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startId As Int64, ByVal endId As Int64) As ItemDeliveryList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        TransactionStockCountLocationService.GetCountStartEndApplyDateById(startId, endId, fromDate, toDate)

        Return GetDeliveriesByItemId(entityID, itemID, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Transfers in of one item at one entity between two dates, as an ItemTransferInList.
    ''' </summary>
    Public Shared Function GetTransferInByItemId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As ItemTransferInList
        Dim returnvalue As ItemTransferInList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetTransferInByItemId_Reader(entityID, itemID, startDate, endDate)
                returnvalue = New ItemTransferInList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Fiscal-period form of GetTransferInByItemId.
    ''' </summary>
    Public Shared Function GetTransferInByItemIdAndFiscalPeriod(ByVal entityId As Int64, ByVal itemId As Int64, ByVal fiscalYear As String, ByVal periodNo As Integer) As ItemTransferInList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, fromDate, toDate)

        Return GetTransferInByItemId(entityId, itemId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Stock-count form of GetTransferInByItemId.
    ''' </summary>
    Public Shared Function GetTransferInByItemIdStockCountId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startId As Int64, ByVal endId As Int64) As ItemTransferInList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        TransactionStockCountLocationService.GetCountStartEndApplyDateById(startId, endId, fromDate, toDate)

        Return GetTransferInByItemId(entityID, itemID, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Transfers out of one item at one entity between two dates, as an ItemTransferOutList.
    ''' </summary>
    Public Shared Function GetTransferOutByItemId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As ItemTransferOutList
        Dim returnvalue As ItemTransferOutList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetTransferOutByItemId_Reader(entityID, itemID, startDate, endDate)
                returnvalue = New ItemTransferOutList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Fiscal-period form of GetTransferOutByItemId.
    ''' </summary>
    Public Shared Function GetTransferOutByItemIdAndFiscalPeriod(ByVal entityId As Int64, ByVal itemId As Int64, ByVal fiscalYear As String, ByVal periodNo As Integer) As ItemTransferOutList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, fromDate, toDate)

        Return GetTransferOutByItemId(entityId, itemId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Stock-count form of GetTransferOutByItemId.
    ''' </summary>
    Public Shared Function GetTransferOutByItemIdStockCountId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startId As Int64, ByVal endId As Int64) As ItemTransferOutList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        TransactionStockCountLocationService.GetCountStartEndApplyDateById(startId, endId, fromDate, toDate)

        Return GetTransferOutByItemId(entityID, itemID, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Waste of one item at one entity between two dates, as an ItemWasteList.
    ''' </summary>
    Public Shared Function GetWasteByItemId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startDate As DateTime, ByVal endDate As DateTime) As ItemWasteList
        Dim returnvalue As ItemWasteList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_GetWasteByItemId_Reader(entityID, itemID, startDate, endDate)
                returnvalue = New ItemWasteList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Fiscal-period form of GetWasteByItemId.
    ''' </summary>
    Public Shared Function GetWasteByItemIdAndFiscalPeriod(ByVal entityId As Int64, ByVal itemId As Int64, ByVal fiscalYear As String, ByVal periodNo As Integer) As ItemWasteList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        PeriodDetailService.GetStartEndByFiscalYearPeriodNo(fiscalYear, periodNo, fromDate, toDate)

        Return GetWasteByItemId(entityId, itemId, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Stock-count form of GetWasteByItemId.
    ''' </summary>
    Public Shared Function GetWasteByItemIdStockCountId(ByVal entityID As Int64, ByVal itemID As Int64, ByVal startId As Int64, ByVal endId As Int64) As ItemWasteList
        Dim fromDate As DateTime
        Dim toDate As DateTime

        TransactionStockCountLocationService.GetCountStartEndApplyDateById(startId, endId, fromDate, toDate)

        Return GetWasteByItemId(entityID, itemID, fromDate, toDate)
    End Function

    ''' <summary>
    ''' Clears the three caches that hold item-derived data: the InventoryMovement dictionary used
    ''' by GetPollingInfo, the BOM cache and the topping count. It leaves the Item entries cached by
    ''' code alone. Each method in this class that calls it does so before its database work, so the
    ''' caches are dropped even when the write then fails.
    ''' </summary>
    Private Shared Sub RemoveItemCache()
        ServiceCache.RemoveInventoryMovementItemCache()

        ServiceCache.RemoveBomCache()

        ServiceCache.RemoveItemToppingCount()
    End Sub

    ''' <summary>
    ''' Items for the daily stock task as a SimpleItemList; the query takes no arguments.
    ''' </summary>
    Public Shared Function ListForDailyStockTask() As SimpleItemList
        Dim returnValue As SimpleItemList = Nothing

        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListForDailyStockTask_Reader
                returnValue = New SimpleItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' itemIds is a single string passed unchanged to the query, so its format is whatever
    ''' qryMMSItem_ListByItemIds_Reader accepts.
    ''' </summary>
    Public Shared Function ListByItemIds(ByVal itemIds As String) As ItemList
        Dim returnvalue As ItemList = Nothing
        Try
            Using reader As IDataReader = ItemData.qryMMSItem_ListByItemIds_Reader(itemIds)
                returnvalue = New ItemList(reader)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return returnvalue
    End Function

    ''' <summary>
    ''' Picks the source of the tax rate from the entity's TaxFlow setting: 0 uses the entity's tax
    ''' code, 1 uses the item's own tax code and falls back to the entity's when none is set, and
    ''' any other value leaves the rate at 0.0.
    ''' </summary>
    Public Shared Function GetItemTaxRate(ByVal itemId As Long, ByVal entityId As Long) As Double
        Dim taxRate As Double = 0.0

        ' Determine the tax status of an item. 
        Dim taxFlow As Integer = ConfigurationService.GetConfigurationInteger(ConfigurationEnum.TaxFlow, entityId)
        Select Case taxFlow
            Case 0  ' Get Entity tax code tax rate.
                taxRate = TaxCodeService.GetTaxByEntityId(entityId)
            Case 1  ' Get Item tax code tax rate.
                ' Reads the item's TaxCodeID from its entity-item record; Short.MinValue marks an
                ' item with no tax code of its own.
                Dim itemTaxId As Int16 = EntityItemService.GetByEntityIDItemID_Reader(entityId, itemId).TaxCodeID
                If itemTaxId <> Short.MinValue Then
                    ' Example: with TaxFlow 1 and an entity-item tax code ID of 3, that code's Tax
                    ' is returned; an ID of Short.MinValue takes the entity rate in the Else
                    ' branch instead.
                    taxRate = TaxCodeService.GetTaxByTaxCodeID(itemTaxId).Tax
                Else ' No item tax code ID defined, get entity tax code tax rate.
                    taxRate = TaxCodeService.GetTaxByEntityId(entityId)
                End If
        End Select

        Return taxRate
    End Function

    ''' <summary>
    ''' Returns the result of converting a quantity of 1 from the item's purchase unit to its
    ''' inventory unit through UnitService.ConvertQuantity, or 0 when the item is not found.
    ''' </summary>
    Public Shared Function GetPurchaseUnitToInventoryUnitConversionRate(ByVal itemId As Long) As Double
        Dim retVal As Double
        ' Takes the first entry of the list from GetItemListByItemId, which reads the database
        ' without caching.
        Dim item As Item = GetItemListByItemId(itemId).FirstOrDefault
        If item IsNot Nothing Then
            retVal = UnitService.ConvertQuantity(item.PurchaseUnit, item.InventoryUnit, 1)
        Else
            retVal = 0
        End If
        Return retVal
    End Function

#End Region

End Class
