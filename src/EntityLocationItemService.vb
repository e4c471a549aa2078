' Wraps the entity-location-item stored procedure calls in shared methods that list, insert, move,
' clone and delete the items assigned to stocktake locations and their travel-path order. Every
' call except InsertEntityLocationItemIfNotExist and the HasNewItem cache lookup runs inside a Try
' whose failures go to the "Service Policy" exception policy. If that policy does not ask for a
' rethrow, the error is swallowed and the method returns its default value (0, False or Nothing).
' Insert, Delete and DeleteByLocation clear the per-entity cached new-item count that HasNewItem
' reads, so the next HasNewItem call queries the database again.
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Brinofen.Inventory.Services.Interfaces
Imports Brinofen.Common

Public Class EntityLocationItemService

#Region "StoreProc methods"

  Public Shared Function UpdateStockTakeTravelPath(ByVal entityLocationID As Long, ByVal itemID As Long, ByVal travelPath As Integer) As Integer
    Dim result As Integer
    Try
      ' Runs with no transaction, so this update is never part of a caller's transaction.
      result = qryMMSEntityLocationItem_UpdateStockTakeTravelPath(entityLocationID, itemID, travelPath, Nothing, 0, False)
    Catch ex As Exception
      ' HandleException returns True when the policy asks for a rethrow; otherwise result stays 0
      ' and the caller gets no error.
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function


  Public Shared Function ListStocktakeSortOrderByEntityLocationStockTakeGroup(ByVal entityD As Long, ByVal locationID As Long, ByVal stockTakeGroupID As Long) As DataSet
    Dim ds As DataSet = Nothing
    Try
      ' The "tbEntityLocationItem" argument names the table that the returned DataSet holds.
      ds = qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDStockTakeGroupID(entityD, locationID, stockTakeGroupID, "tbEntityLocationItem", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try

    ' A DataSet is returned only when DataSetValid accepts it, so callers must handle Nothing both
    ' for a rejected result and for a swallowed failure.
    If DataSetValid(ds) Then
      Return ds
    Else
      Return Nothing
    End If

  End Function

  Public Shared Function Insert(ByVal entityID As Long, ByVal entityLocationID As Long, ByVal itemID As Long, ByVal travelPath As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    ' Clears the cached new-item count for this entity before any work, so HasNewItem rereads it
    ' even if the insert later fails.
    ServiceCache.RemoveNewItemInTravelPath(entityID.ToString)
    Dim result As Integer
    Try
      Dim itemTravelPath As Integer = 0
      ' travelPath picks the position: any value other than 0 or -1 is stored as given (5 stays
      ' 5); -1 first shifts the location's existing items and inserts at 0; 0 inserts at 0 with no
      ' shift.
      If travelPath <> 0 AndAlso travelPath <> -1 Then
        itemTravelPath = travelPath
      ElseIf travelPath = -1 Then
        ' The shift runs within the transaction passed in, so it is rolled back with the
        ' insert.
        qryMMSEntityLocationItem_UpdateIncreaseTravelPath(entityLocationID, 0, transaction, 0, False)
        itemTravelPath = 0
      End If

      result = qryMMSEntityLocationItem_Insert(entityLocationID, itemID, itemTravelPath, transaction, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function InsertByItemForAllEntity(ByVal itemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    Dim result As Integer
    Try
      Dim defaultValueAppName As String
      ' The configuration flag chooses which default-value set the insert uses: "SystemNewItem"
      ' when new-item travel-path sorting is on, otherwise "SystemDefault".
      If ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.UseNewItemsTravelPathSort, 0) Then
        defaultValueAppName = "SystemNewItem"
      Else
        defaultValueAppName = "SystemDefault"
      End If
      result = qryMMSEntityLocationItem_InsertByItem(itemID, defaultValueAppName, transaction, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function Delete(ByVal entityID As Long, ByVal entityLocationItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    ServiceCache.RemoveNewItemInTravelPath(entityID.ToString)
    Dim result As Integer
    Try
      ' The row count is kept and returned after the audit entry is written, even when it is 0.
      Dim rowsDeleted As Integer = qryMMSEntityLocationItem_DeleteByID(entityLocationItemID, transaction, 0, False)

      'audit
      Dim extendedDetails As String = String.Format("Entity Location Item Deleted. EntityId is {0}, EntityLocationItemId is {1}", entityID, entityLocationItemID)
      ' The audit item is built with transaction:=Nothing rather than the transaction passed in.
      AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Location,
                                AuditItem.AuditEvent.EntitylocationDeleted,
                                "Entity Location Item Deleted",
                                extendedDetails,
                                transaction:=Nothing
                                ), Nothing), False, Nothing)
      result = rowsDeleted
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function DeleteByLocation(ByVal entityLocation As EntityLocation, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    ServiceCache.RemoveNewItemInTravelPath(entityLocation.EntityID.ToString)
    Dim result As Integer
    Try
      ' Deletes every item in the given location in one call; the cache key comes from the
      ' location's EntityID.
      Dim rowsDeleted As Integer = qryMMSEntityLocationItem_DeleteByLocationID(entityLocation.EntityLocationID, transaction, 0, False)

      'audit
      Dim extendedDetails As String = String.Format("Entity Location Item Deleted. EntityId is {0}, EntityLocationItemId is {1}", entityLocation.EntityID.ToString, entityLocation.EntityLocationID)
      AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.Location,
                                AuditItem.AuditEvent.EntitylocationDeleted,
                                "Entity Location Item Deleted",
                                extendedDetails,
                                transaction:=Nothing
                                ), Nothing), False, Nothing)
      result = rowsDeleted
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function ListStocktakeSortOrderByEntityLocation(ByVal entityD As Long, ByVal locationID As Long) As DataSet
    Dim ds As DataSet = Nothing
    Try
      ds = qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationID(entityD, locationID, "tbEntityLocationItem", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try

    If DataSetValid(ds) Then
      Return ds
    Else
      Return Nothing
    End If

  End Function

  Public Shared Function ListByEntity(ByVal entityID As Long) As EntityLocationItemList
    ' Convenience overload that reads outside any transaction.
    Return ListByEntity(entityID, Nothing)
  End Function

  Public Shared Function ListByEntity(ByVal entityID As Long, ByVal transaction As SqlTransaction) As EntityLocationItemList
    Dim itemList As EntityLocationItemList = Nothing
    Try
      ' The reader is disposed when the Using block ends, so EntityLocationItemList must consume
      ' it fully in its constructor.
      Using dr As IDataReader = qryMMSEntityLocationItem_ListByEntityID_Reader(entityID, transaction)
        itemList = New EntityLocationItemList(dr, True)
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return itemList
  End Function

  Public Shared Function UpdateStockTakeLocation(ByVal entityLocationItemID As Long, ByVal entityLocationID As Long) As Integer
    Dim result As Integer
    Try
      result = qryMMSEntityLocationItem_UpdateStockTakeLocation(entityLocationItemID, entityLocationID, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function UpdateLocationByLocation(ByVal oldEntityLocationID As Long, ByVal newEntityLocationID As Long) As Integer
    Dim result As Integer
    Try
      ' Moves items from the old location to the new one; no cache invalidation happens here.
      result = qryMMSEntityLocationItem_UpdateLocationByLocation(oldEntityLocationID, newEntityLocationID, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function ListStocktakeSortOrderByEntityLocationCount(ByVal entityD As Long, ByVal locationID As Long, ByVal orderBy As Byte, ByVal countType As Long, ByVal isNew As Byte) As DataSet
    Dim ds As DataSet = Nothing
    Try
      ' orderBy, countType and isNew are passed straight to the query, which decides how they
      ' filter and sort the rows.
      ds = qryMMSEntityLocationItem_ListStocktakeSortOrderByEntityIDLocationIDCountGroup(entityD, locationID, orderBy, countType, isNew, "tbEntityLocationItem", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try

    If DataSetValid(ds) Then
      Return ds
    Else
      Return Nothing
    End If

  End Function

  Public Shared Function CloneByLocationID(ByVal EntityID As Long, ByVal sourceEntityLocationID As Long, ByVal destinationEntityLocationID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    Dim result As Integer
    Try
      ' Copies the source location's items to the destination location under the given entity,
      ' inside the caller's transaction if one is supplied.
      result = qryMMSEntityLocationItem_CloneByLocationID(EntityID, sourceEntityLocationID, destinationEntityLocationID, transaction, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function ListForTravelPath(ByVal entityD As Long, ByVal locationID As Long, ByVal orderBy As Byte, ByVal countType As Long, ByVal isNew As Byte) As DataSet
    Dim ds As DataSet = Nothing
    Try
      ' Takes the same filter arguments as ListStocktakeSortOrderByEntityLocationCount but calls
      ' the travel-path listing query.
      ds = qryMMSEntityLocationItem_ListForTravelPath(entityD, locationID, orderBy, countType, isNew, "tbEntityLocationItem", Nothing, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try

    If DataSetValid(ds) Then
      Return ds
    Else
      Return Nothing
    End If

  End Function

  Public Shared Function UpdateTravelPathSort(ByVal entityD As Long, ByVal locationID As Long, ByVal sortBy As Byte) As Integer
    Dim result As Integer
    Try
      ' sortBy is passed through unchanged to the query that reorders the location's travel path.
      result = qryMMSEntityLocationItem_UpdateTravelPathSort(entityD, locationID, sortBy, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function DoesItemExistInLocation(ByVal entityLocationItemID As Long, ByVal entityLocationID As Long) As Boolean
    Dim count As Integer
    Try
      count = qryMMSEntityLocationItem_GetCountInLocation_Scalar(entityLocationItemID, entityLocationID, Nothing)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    ' A swallowed failure leaves count at 0, so the method then reports False rather than raising
    ' an error.
    If count > 0 Then Return True Else Return False
  End Function

  Public Shared Function DeleteDefaultLocationItemByEntityIDItemID(ByVal entityID As Long, ByVal itemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
    Dim result As Integer
    Try
      result = qryMMSEntityLocationItem_DeleteDefaultLocationItem(entityID, itemID, transaction, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function UpdateIncreaseTravelPath(ByVal entityLocationID As Long, ByVal travelPath As Integer) As Integer
    Dim result As Integer
    Try
      ' The same shift that Insert runs for travelPath = -1, but here it is called outside any
      ' transaction and with the caller's starting position.
      result = qryMMSEntityLocationItem_UpdateIncreaseTravelPath(entityLocationID, travelPath, Nothing, 0, False)
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return result
  End Function

  Public Shared Function GetByEntityLocationItemID(ByVal entityLocationItemID As Long, Optional ByVal transaction As SqlTransaction = Nothing) As EntityLocationItem
    Dim current As EntityLocationItem = Nothing
    Try
      Using dr As IDataReader = qryMMSEntityLocationItem_GetByEntityLocationItemID_Reader(entityLocationItemID, transaction)
        ' Only the first row is read; if there is no row, Nothing is returned.
        If dr.Read Then
          current = New EntityLocationItem(dr, True)
        End If
      End Using
    Catch ex As Exception
      If ExceptionPolicy.HandleException(ex, "Service Policy") Then
        Throw
      End If
    End Try
    Return current
  End Function

  ''' <summary>
  ''' itemIDs and entityIDs are comma-separated ID lists. Nothing happens unless inUse is True, and
  ''' forceInsert skips both configuration checks.
  ''' </summary>
  Public Shared Sub InsertEntityLocationItemIfNotExist(ByVal inUse As Boolean, ByVal itemIDs As String, ByVal entityIDs As String, ByVal forceInsert As Boolean, Optional ByVal transaction As SqlTransaction = Nothing)
    If inUse Then
      ' The raw ID strings go straight to the bulk insert into the travel path; they are not
      ' parsed here.
      If forceInsert OrElse ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.AutoInsertNewItemsIntoTravelPath, 0) Then
        qryMMSEntityLocationItemByEntityIDs_Insert(itemIDs, entityIDs, transaction, 0, False)
      End If

      ' There is no Try here, so parse, resolve and service errors reach the caller without
      ' passing through the exception policy.
      If forceInsert OrElse ConfigurationService.GetConfigurationBoolean(ConfigurationEnum.RealTimeConsignmentTransferStockTakeCounts, 0) Then
        Dim service As ITransactionStockCountLocationDetailService = IoC.Resolve(Of ITransactionStockCountLocationDetailService)()
        ' Each list is split on commas and parsed with Long.Parse: "12,15" becomes {12, 15}. An
        ' empty entry, such as one from a trailing comma, throws FormatException.
        service.InsertNewItemsIntoOpenCounts((From x As String In entityIDs.Split(","c) Select Long.Parse(x)).ToList(), (From x As String In itemIDs.Split(","c) Select Long.Parse(x)).ToList())
      End If
    End If
  End Sub

  Public Shared Function HasNewItem(ByVal entityID As Long) As Boolean
    ' The cache is keyed by the entity ID string. A miss returns Nothing, which is different from
    ' a cached count of 0.
    Dim result As Nullable(Of Long) = ServiceCache.GetNewItemInTravelPath(entityID.ToString)

    If result Is Nothing Then
      Try
        ' If the query fails and the policy swallows the error, the Add below is skipped, nothing
        ' is cached, and result stays Nothing.
        result = qryMMSEntityLocationItem_GetNewItemsCount_Scalar(entityID, Nothing)
        ' The count is cached with an absolute one-hour expiry and no sliding renewal. Insert and
        ' the delete methods remove it sooner.
        ServiceCache.AddNewItemInTravelPath(result, Nothing, Date.Now.AddHours(1), System.Web.Caching.Cache.NoSlidingExpiration, System.Web.Caching.CacheItemPriority.Normal, Nothing, entityID.ToString)
      Catch ex As Exception
        If ExceptionPolicy.HandleException(ex, "Service Policy") Then
          Throw
        End If
      End Try
    End If

    ' A cached or queried count of 0, or no value at all, gives False; any positive count gives
    ' True.
    If result IsNot Nothing AndAlso result > 0 Then
      Return True
    Else
      Return False
    End If
  End Function

#End Region

End Class
