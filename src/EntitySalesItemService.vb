Imports Brinofen.Data
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces
Imports Brinofen.Data.Core.Administration
Imports Brinofen.Common
Imports Brinofen.BusinessObjects.Sales
Imports Brinofen.BusinessObjects.Inventory
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' Static service over EntitySalesItemData for per-store sales item rows. Every write that can
''' change a price, tax code or in-use flag then clears the entity sales item cache, so till
''' polling does not keep serving old values. When ExceptionPolicy.HandleException returns True
''' the exception is rethrown. Otherwise the method returns its starting value (-1 or Nothing).
''' </summary>
Public Class EntitySalesItemService


    Public Shared Function ClonePOSDepartmentIDandSalesPrice(ByVal EntityIDFrom As Long, ByVal EntityIDTo As Long) As Integer

        ' Stays -1 when the policy swallows an exception, so callers cannot tell a failure
        ' from a data layer result of -1.
        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATEC_EntitySalesItem_ClonePOSDepartmentIDandSalesPrice(EntityIDFrom, EntityIDTo, Nothing, 0, False)
            ClearEntitySalesItemCache()

        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function ClonePOSDepartmentID(ByVal EntityIDFrom As Long, ByVal EntityIDTo As Long) As Integer

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATEC_EntitySalesItem_ClonePOSDepartmentID(EntityIDFrom, EntityIDTo, Nothing, 0, False)

        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function GetByEntityIdSalesItemIdForPOS(ByVal entityID As Long, ByVal salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.EntitySalesItemPolling

        Dim theEntitySalesItem As EntitySalesItemPolling = Nothing
        Try
            Using reader As IDataReader = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByEntityIDSalesItemIDForPOS_Reader(entityID, salesItemID, transaction)
                ' Only the first row is read. No row gives Nothing rather than an empty
                ' object.
                If reader.Read Then
                    theEntitySalesItem = New EntitySalesItemPolling(reader)
                End If
            End Using
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        ' Nothing here means either no row or a swallowed exception.
        Return theEntitySalesItem
    End Function

    ''' <remarks>Call ListByEntityIDSalesItemID if you want a list</remarks>
    Public Shared Function GetByEntityIDSalesItemID_Reader(ByVal entityID As Long, ByVal salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As BusinessObjects.EntitySalesItem

        Dim theEntitySalesItem As EntitySalesItem = Nothing
        Try
            Using reader As IDataReader = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByEntityIDSalesItemID_Reader(entityID, salesItemID, transaction)
                ' Only the first row is used. Call ListByEntityIDSalesItemID to get all of
                ' them.
                If reader.Read Then
                    theEntitySalesItem = New EntitySalesItem(reader)
                End If
            End Using
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return theEntitySalesItem
    End Function

    Public Shared Function ListByEntityIDSalesItemID(ByVal entityID As Long, ByVal salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByEntityIDItemID(entityID, salesItemID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return ds
    End Function
    Public Shared Function ListByEntityIDGroupID(ByVal entityID As Long, ByVal GroupID As Long, ByVal inUseOnly As Integer, ByVal brandID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByEntityIDGroupID(entityID, GroupID, inUseOnly, brandID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return ds
    End Function
    Public Shared Function ListByEntityIDGroupID(ByVal entityID As Long, ByVal GroupID As Long, ByVal inUseOnly As Integer, ByVal brandID As Integer, ByVal performStockCountOnly As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByEntityIDGroupID(entityID, GroupID, inUseOnly, brandID, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return ds
    End Function


    Public Shared Function ListByEntityIDBySearch(ByVal entityID As Long, ByVal inUseOnly As Integer, ByVal brandID As Integer, ByVal searchStr As String, Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByEntityIDBySearch(entityID, inUseOnly, brandID, searchStr, "table0", Nothing, transaction, 0, False)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return ds
    End Function

    Public Shared Function ListByGroupSearch(ByVal entityID As Long, ByVal groupID As Long, ByVal itemCode As String) As DataSet
        Dim ds As DataSet = Nothing
        Try

            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByGroupSearch( _
                entityID, _
                groupID, _
                itemCode, _
                "table0", _
                Nothing, _
                Nothing, _
                0, _
                False)

        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' The dataset is handed back only when ServicesUtility.DataSetValid accepts it.
        ' Otherwise callers get Nothing and must check for it. ds is also still Nothing when
        ' the policy swallowed an exception.
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListBySearch(ByVal entityID As Long, ByVal itemCode As String) As DataSet
        Dim ds As DataSet = Nothing
        Try

            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListBySearch( _
                entityID, _
                itemCode, _
                "table0", _
                Nothing, _
                Nothing, _
                0, _
                False)

        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function
    Public Shared Function ListByGroupSearchType(ByVal entityID As Long, _
    ByVal groupID As Long, _
    ByVal itemCode As String, _
    ByVal type As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListByGroupSearchType(entityID, groupID, itemCode, type, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function
    Public Shared Function ListBySearchType(ByVal entityID As Long, ByVal itemCode As String, ByVal type As String) As DataSet
        Dim ds As DataSet = Nothing
        Try

            ds = EntitySalesItemData.qryRENVATECEntitySalesItem_ListBySearchType( _
                entityID, _
                itemCode, type, _
                "table0", _
                Nothing, _
                Nothing, _
                0, _
                False)

        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If ServicesUtility.DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function
    Public Shared Function InsertBySalesItem(ByVal salesItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItem_InsertByItem(salesItemID, transaction, 0, False)
            ' The cache is cleared only after the insert returns. If the insert throws, the
            ' clear is skipped and the cache stays as it was.
            ClearEntitySalesItemCache(salesItemID)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function EntitySalesItemTaxCode_InsertNewSalesItem(ByVal salesItemID As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItemTaxCode_InsertNewSalesItem(salesItemID, transaction, 0, False)
            ClearEntitySalesItemCache(salesItemID)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function SetEntitySalesItemDefault(ByVal defaultID As Long, ByVal setupIDs As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnCode As Integer = -1
        Try

            ' setupIDs is passed as one string, unchanged, to both the repository and the
            ' audit record.
            returnCode = Brinofen.Data.Core.Administration.EntitySalesItemRepository.qryRENVATECEntitySalesItem_SetDefault(defaultID, setupIDs, transaction)
            ' The cache is cleared and the copy audited only when the repository reports a
            ' count above zero. A copy that changes nothing leaves no audit entry.
            If returnCode > 0 Then
                ' The whole cache is cleared, not one item, because the copy can touch many
                ' stores and items at once.
                ClearEntitySalesItemCache()
                AuditService.AuditCopyDefault(defaultID, setupIDs, "Copy Entity Sales Item from Default Store", AuditItem.AuditCategory.Administration, AuditItem.AuditEvent.CopyDefault, Nothing)
            End If

        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function SetEntitySalesItemTaxCodeDefault(ByVal defaultID As Long, ByVal setupIDs As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim returnCode As Integer = -1
        Try

            ' As in the sales item copy above, this repository call is given the caller's
            ' transaction.
            returnCode = Brinofen.Data.Core.Administration.EntitySalesItemRepository.qryRENVATECEntitySalesItemTaxCode_SetDefault(defaultID, setupIDs, transaction)
            If returnCode > 0 Then
                ClearEntitySalesItemCache()
                AuditService.AuditCopyDefault(defaultID, setupIDs, "Copy Entity Sales Item Tax Code from Default Store", AuditItem.AuditCategory.Administration, AuditItem.AuditEvent.CopyDefault, Nothing)
            End If
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function ListByEntityIDBySearchTopNumber(ByVal entityID As Long, ByVal inUseOnly As Integer, ByVal brandId As Integer, ByVal searchStr As String, ByVal topNumberOfRecords As Integer) As BusinessObjects.SalesItemList

        Dim salesItemListById As BusinessObjects.SalesItemList = Nothing

        ' There is no Try here, so exceptions reach the caller without going through the
        ' Service Policy. The reader is disposed as soon as SalesItemList has been built from
        ' it.
        Using reader As IDataReader = Brinofen.Data.Core.Administration.EntitySalesItemRepository.ListByEntityIDBySearchFetchTop_Reader(entityID, inUseOnly, brandId, searchStr, topNumberOfRecords)
            salesItemListById = New BusinessObjects.SalesItemList(reader)
        End Using

        Return salesItemListById

    End Function
    Public Shared Function InsertForImport(ByVal entityID As Long, ByVal salesItemID As Long, ByVal salesUnitPrice As Decimal, ByVal inUse As Integer, ByVal taxable As Integer, ByVal waste As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItem_InsertForImport(entityID, salesItemID, salesUnitPrice, inUse, taxable, waste, transaction, 0, False)
            ClearEntitySalesItemCache(salesItemID)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function Update(ByVal entityID As Long, ByVal salesItemID As Long, ByVal salesUnitPrice As Decimal, ByVal inUse As Integer, ByVal waste As Integer, ByVal tax As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItem_Update(entityID, salesItemID, salesUnitPrice, inUse, waste, tax, transaction, 0, False)
            ClearEntitySalesItemCache(salesItemID)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        ' Zero or a negative count means no row was updated. This includes the -1 left when
        ' the policy swallowed an exception.
        If returnCode <= 0 Then
            Return False
        End If

        Return True
    End Function

    Public Shared Function UpdateSalesUnitPrice(ByVal entityID As Long, ByVal salesItemID As Long, ByVal salesUnitPrice As Decimal, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

        Dim returnCode As Integer = -1
        Try
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItem_UpdateSalesUnitPrice(entityID, salesItemID, salesUnitPrice, transaction, 0, False)
            ClearEntitySalesItemCache(salesItemID)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        If returnCode <= 0 Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function UpdateInUse(ByVal salesItemId As Long, ByVal inUse As Integer, ByVal countryCode As String, Optional ByVal transaction As SqlTransaction = Nothing) As Integer

        Dim returnCode As Integer = -1
        Try
            ' The update is keyed by sales item and country code, not by store, so one call
            ' can change many stores. Only that sales item's cache entries are cleared.
            returnCode = EntitySalesItemData.qryRENVATECEntitySalesItem_UpdateInUseBySalesItemID(salesItemId, inUse, countryCode, transaction, 0, False)
            ClearEntitySalesItemCache(salesItemId)
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function UpdateDnGItemsCanSample_QUAREBEX() As Integer

        Dim returnCode As Integer = -1
        Try
            returnCode = Brinofen.Data.Core.Inventory.SalesItem.EntitySalesItemRepository.qryRENVATECEntitySalesItem_UpdateSampleItems_QUAREBEX()
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    Public Shared Function ListAllForProjection(ByVal entityId As Long) As SalesItemDescriptionList

        Dim salesItems As SalesItemDescriptionList = Nothing

        Try
            Using reader As IDataReader = EntitySalesItemData.qryRENVATECEntitySalesItem_ListForProjection_Reader(entityId, Nothing)
                salesItems = New SalesItemDescriptionList(reader, True)
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try

        Return salesItems
    End Function

    Public Shared Function GetEntitySalesItemCost(ByVal entityId As Long, ByVal salesItemId As Long) As Decimal

        ' The same timestamp is used both to find the period and to build the item, so the two
        ' always agree.
        Dim now As DateTime = System.DateTime.Now
        ' The period lookup sits outside the Try. A failure here reaches the caller instead of
        ' becoming a zero cost.
        Dim currentPeriod As BusinessObjects.MxPeriod = PeriodDetailService.GetPeriodForDate_MXPeriod(now, Nothing)

        Try
            ' A missing item gives Decimal.Zero. Exceptions go through the Service Policy and
            ' are rethrown when it asks for that.
            Dim salesItem = SalesItemFactory.CreateSalesItem(
                entityId, salesItemId, now, currentPeriod, 1, Decimal.Zero, 0, 9, Today, Nothing)

            If salesItem IsNot Nothing Then
                Return salesItem.Cost
            Else
                Return Decimal.Zero
            End If
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
            Return Decimal.Zero
        End Try
    End Function

    Public Shared Function UpdateWaste_QUAREBEX() As Integer
        ' The repository is resolved from the IoC container outside the Try, so a resolution
        ' failure is not passed through the Service Policy.
        Dim salesItemRepository = Brinofen.Common.IoC.Resolve(Of Brinofen.Inventory.Data.Interfaces.ISalesItemRepository)()
        Dim returnCode As Integer = -1
        Try
            salesItemRepository.UpdateWaste()
            returnCode = 0
        Catch ex As Exception
            ' we want to rethrow the exception so that the presentation layer knows about it.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw
        End Try
        Return returnCode
    End Function

    ''' <summary>
    ''' Returns the price and GST a till polls for. It uses the entity sales item cache when the
    ''' DeltaPollingCashing setting allows it, and otherwise reads the database directly.
    ''' </summary>
    Public Shared Function GetByEntityIdSalesItemForPolling(ByVal entityId As Long, ByVal salesItemId As Long,
                                                        ByVal transaction As SqlTransaction) As BusinessObjects.EntitySalesItemPolling


        ' A setting of zero or below disables caching. A missing setting is read as 0, so
        ' caching stays off unless it is configured.
        If ConfigurationService.GetConfigurationInteger(ConfigurationEnum.DeltaPollingCashing, 0) <= 0 Then
            Return GetByEntityIdSalesItemIdForPOS(entityId, salesItemId, transaction)
        End If

        Dim result As EntitySalesItemPolling = Nothing
        Dim addOnDemand As Boolean

        ' Every ServiceCache entity sales item call in these classes passes the same key
        ' argument, so they all share one cache instance.
        Dim cache = ServiceCache.GetEntitySalesItems("")
        If cache Is Nothing Then
            ' The cache is created on first use and inserted with a fixed four-hour expiry and
            ' no sliding expiry. Reads do not extend its life.
            cache = New BaseSystem.Polling.SmartCache.EntitySalesItemCache
            ServiceCache.InsertEntitySalesItems(cache, Nothing, DateTime.Now.AddHours(4), System.Web.Caching.Cache.NoSlidingExpiration, "")
        End If

        Dim cachedData As BaseSystem.Polling.SmartCache.EntitySalesItemInfo = Nothing


        ' True with cachedData Nothing is a cached "not found". False means a miss. In that
        ' case addOnDemand says whether the value loaded from the database should be stored.
        Dim gotCachedItem = cache.TryGetDetailItemFromCache(Of BaseSystem.Polling.SmartCache.MainDetailInfo(Of BaseSystem.Polling.SmartCache.EntitySalesItemInfo))(salesItemId, entityId, addOnDemand, cachedData)
        If gotCachedItem AndAlso cachedData Is Nothing Then 'Not found
            Return Nothing
        End If

        If cachedData IsNot Nothing Then
            ' Only the sales unit price and GST come from the cache. The constructor takes the
            ' price first, then GST.
            result = New EntitySalesItemPolling(entityId, salesItemId, cachedData.SalesUnitPrice, cachedData.GST)
        Else
            result = GetByEntityIdSalesItemIdForPOS(entityId, salesItemId, transaction)

            'If requested add to Cache
            If addOnDemand Then
                ' Nothing is stored when the database has no row, so later polls for this
                ' store and item return Nothing from the cache. EntitySalesItemInfo takes GST
                ' first, then price, which is the opposite order to the constructor above.
                cache.TryAddDetailInfoToCache(salesItemId, entityId, If(result Is Nothing, Nothing, New BaseSystem.Polling.SmartCache.EntitySalesItemInfo(result.GST, result.SalesUnitPrice)))
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' With no id, the whole cache is removed. With an id, only entries for that sales item are
    ''' removed, across every store.
    ''' </summary>
    Friend Shared Sub ClearEntitySalesItemCache(Optional ByVal salesItemId As Long? = Nothing)
        If Not salesItemId.HasValue Then
            ServiceCache.RemoveEntitySalesItems("")
        Else
            ' Entries held under the specific key and entries indexed in the main cache are
            ' separate, so both must be cleared.
            ServiceCache.RemoveEntitySalesItemsSpecific(salesItemId.Value)

            'Remove items related by index
            ClearEntitySalesItemCacheSpecific(salesItemId.Value)
        End If
    End Sub

    Friend Shared Sub ClearEntitySalesItemCacheSpecific(ByVal salesItemId As Long)
        Dim cache = ServiceCache.GetEntitySalesItems("")

        ' If no cache exists yet there is nothing to clear.
        If cache IsNot Nothing Then
            cache.ClearMainCacheEntry(salesItemId)
        End If
    End Sub

End Class


''' <summary>
''' This class allows non-static versions of select methods to access the static methods in the EntitySalesItemService class
''' </summary>
''' <remarks>All implemented methods must simply call the equivalent method on the appropriate static class</remarks>
Public Class EntitySalesItemServiceWrapper
    Implements Interfaces.IEntitySalesItemService

    ''' <summary>
    ''' Gives interface-based callers an instance method. It only delegates, so the behaviour
    ''' stays identical to the static version.
    ''' </summary>
    Public Function GetEntitySalesItemCost(ByVal entityId As Long, ByVal salesItemId As Long) As Decimal Implements Interfaces.IEntitySalesItemService.GetEntitySalesItemCost

        Return EntitySalesItemService.GetEntitySalesItemCost(entityId, salesItemId)

    End Function

End Class
