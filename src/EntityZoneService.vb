' Static service methods that read and change which zones an entity belongs to. Reads go through
' ZoneData or EntityData readers and datasets and come back as EntityZone, EntityZoneList,
' ZoneList, Zone or plain id lists. Writes share one order: change the link, call
' ClearEntityZoneCache, look up the zone, zone type and entity for the audit text, then call
' Audit. Every data call is wrapped in a try/catch that hands the exception to the "Service
' Policy" exception policy and rethrows only when the policy asks, so otherwise a method returns
' its starting value (Nothing, an empty list, -1 or False). Recipe zone ids are kept per entity in
' a cached dictionary that ClearEntityZoneCache drops.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data
Public Class EntityZoneService

    ''' <summary>
    ''' Returns the "table0" dataset of links for the entity and zone type, or Nothing both when the
    ''' policy swallows an error and when ServicesUtility.DataSetValid rejects the result, so
    ''' callers cannot tell the two apart.
    ''' </summary>
    Public Shared Function GetByEntityIDZoneType(ByVal entityID As Long, ByVal zoneType As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = ZoneData.qryMMSEntityZone_GetByEntityIDZoneType(entityID, zoneType, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            ' HandleException returns True when the policy wants the error rethrown, and Throw
            ' keeps the original stack trace; when it returns False, ds stays Nothing and falls
            ' through to the validity check.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not ServicesUtility.DataSetValid(ds) Then
            Return Nothing
        End If

        Return ds

    End Function

    ''' <summary>
    ''' Only the first row is turned into an EntityZone and any further rows are ignored; with no
    ''' rows, or when an error is swallowed, the result is Nothing.
    ''' </summary>
    Public Shared Function GetEntityZone(ByVal entityID As Long, ByVal zoneType As String) As EntityZone
        Dim toReturn As EntityZone = Nothing
        Try
            Using reader As IDataReader = ZoneData.qryMMSEntityZone_GetByEntityIDZoneType_Reader(entityID, zoneType, Nothing)
                If reader.Read Then
                    toReturn = New EntityZone(reader, True)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return toReturn
    End Function

    Public Shared Function GetEntityZoneIDsByEntityIDListZoneType(ByVal entityIDList As System.Collections.Generic.List(Of Long), ByVal zoneType As String) As EntityZoneList
        Dim toReturn As EntityZoneList = Nothing
        Try
            ' The id list goes through General.SplitIds with a comma separator before it is passed
            ' as one argument, and every row becomes part of the EntityZoneList; the result is
            ' Nothing only when an error was swallowed.
            Using reader As IDataReader = ZoneData.qryMMSEntityZone_GetZoneIDsByEntityIDListZoneType_Reader(General.SplitIds(entityIDList, ","), zoneType, Nothing)
                toReturn = New EntityZoneList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Collects the "Ordering" zone ids of a single entity by wrapping it in a one-item list for
    ''' the list-based query.
    ''' </summary>
    Public Shared Function GetOrderingZoneIds(ByVal entityID As Long,
                                              Optional ByVal ifEmptyIncludeIntegerNull As Boolean = True) As List(Of Integer)
        Dim orderingZones As EntityZoneList = GetEntityZoneIDsByEntityIDListZoneType(New List(Of Long) From {entityID}, "Ordering")
        Dim orderingZoneIds As List(Of Integer) = New List(Of Integer)
        If orderingZones IsNot Nothing Then
            orderingZoneIds = orderingZones.Select(Function(x) x.ZoneID).ToList
        End If

        If ifEmptyIncludeIntegerNull AndAlso Not orderingZoneIds.Any Then
            orderingZoneIds.Add(Int32.MinValue)
        End If

        Return orderingZoneIds
    End Function

    ''' <summary>
    ''' Returns the zone id from the first "Labour" row, or Int32.MinValue when there is none, so
    ''' callers must test for that value and not for 0.
    ''' </summary>
    Public Shared Function GetLabourZoneID(ByVal entityID As Long) As Integer
        Dim ez As EntityZone = GetEntityZone(entityID, "Labour")
        If ez IsNot Nothing Then
            Return ez.ZoneID
        End If
        Return Int32.MinValue
    End Function

    ''' <summary>
    ''' Same lookup for the "Checklist" zone type, again with Int32.MinValue meaning no zone.
    ''' </summary>
    Public Shared Function GetCheckListZoneID(ByVal entityID As Long) As Integer
        Dim ez As EntityZone = GetEntityZone(entityID, "Checklist")
        If ez IsNot Nothing Then
            Return ez.ZoneID
        End If
        Return Int32.MinValue
    End Function

    ''' <summary>
    ''' Returns the row count from the insert-or-update, or -1 if that call fails and the policy
    ''' swallows the error; if a later audit step fails and is swallowed, the write and cache clear
    ''' have already happened and the real row count is still returned.
    ''' </summary>
    Public Shared Function InsertUpdateEntityZone(ByVal entityID As Long, ByVal zoneID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rows As Integer = -1
        Try

            rows = ZoneData.qryMMSEntityZone_InsertUpdate(entityID, zoneID, transaction, 0, False)
            ClearEntityZoneCache()

            ' The zone and zone type are read with Nothing as the transaction while the entity
            ' read uses the caller's transaction.
            Dim zone As Zone = ZoneService.GetZoneByID(zoneID, Nothing)
            Dim zoneType As ZoneType = ZoneTypeService.GetZoneTypeByZoneTypeID(zone.ZoneTypeId, Nothing)
            Dim e As Entity = EntityService.GetEntityByEntityID(entityID, transaction, True)

            Audit(AuditItem.AuditEvent.AddStoreToZone,
                  String.Format("Entity {0} added or updated in zone {1}", e.Entity, zone.Zone),
                  String.Format("Entity {0} ({1}) added or updated in zone {2} ({3}) in zone type {4} ({5})", e.Entity, e.EntityID, zone.Zone, zone.ZoneId, zoneType.ZoneType, zoneType.ZoneTypeId),
                  e, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rows
    End Function

    ''' <summary>
    ''' The zone is read after its link is removed, which works because only the entity-zone row is
    ''' deleted; these lookups and the audit all run in the caller's transaction.
    ''' </summary>
    Public Shared Function DeleteEntityZone(ByVal entityID As Long, ByVal zoneID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim rows As Integer = -1
        Try
            rows = ZoneData.qryMMSEntityZone_Delete(entityID, zoneID, transaction, 0, False)
            ClearEntityZoneCache()

            Dim zone As Zone = ZoneService.GetZoneByID(zoneID, transaction)
            Dim zoneType As ZoneType = ZoneTypeService.GetZoneTypeByZoneTypeID(zone.ZoneTypeId, transaction)
            Dim e As Entity = EntityService.GetEntityByEntityID(entityID, transaction, True)

            Audit(AuditItem.AuditEvent.DeleteStoreFromZone,
                  String.Format("Entity {0} deleted from zone {1}", e.Entity, zone.Zone),
                  String.Format("Entity {0} ({1}) deleted from zone {2} ({3}) in zone type {4} ({5})", e.Entity, e.EntityID, zone.Zone, zone.ZoneId, zoneType.ZoneType, zoneType.ZoneTypeId),
                  e, transaction)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rows
    End Function

    ''' <summary>
    ''' Removes every link of the entity to zones of the named type, with no transaction; the audit
    ''' title shows the zoneType argument as passed, while the message shows the name and id stored
    ''' on the looked-up zone type.
    ''' </summary>
    Public Shared Function DeleteEntityZoneByType(ByVal entityID As Long, ByVal zoneType As String) As Integer
        Dim rows As Integer = -1
        Try
            rows = ZoneData.qryMMSEntityZone_DeleteByType(entityID, zoneType, Nothing, 0, False)
            ClearEntityZoneCache()

            Dim zt As ZoneType = ZoneTypeService.GetZoneTypeByZoneType(zoneType)
            Dim e As Entity = EntityService.GetEntityByEntityID(entityID, True)

            Audit(AuditItem.AuditEvent.DeleteStoreFromZone,
                  String.Format("Entity {0} deleted from all zones in zone type {1}", e.Entity, zoneType),
                  String.Format("Entity {0} ({1}) deleted all zones in zone type {2} ({3})", e.Entity, e.EntityID, zt.ZoneType, zt.ZoneTypeId),
                  e)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rows
    End Function

    Public Shared Function ListEntityByZoneID(ByVal zoneID As Integer) As EntityZoneList
        ' Passes Int64.MinValue for the user id and False for showing stores of every status.
        Return ListEntityByZoneID(zoneID, Int64.MinValue, False)
    End Function

    Public Shared Function ListEntityByZoneID(ByVal zoneID As Integer, ByVal userID As Long) As EntityZoneList
        Return ListEntityByZoneID(zoneID, userID, False)
    End Function
    ''' <summary>
    ''' Fullest overload; the 0 passed after the status flag is the entity type id slot that
    ''' GetEntityListByZoneIDAndEntityTypeID fills in.
    ''' </summary>
    Public Shared Function ListEntityByZoneID(ByVal zoneID As Integer, ByVal userID As Long, ByVal displayStoresOfAllStatus As Boolean) As EntityZoneList
        Dim toReturn As EntityZoneList = Nothing
        Try
            Using reader As IDataReader = ZoneData.qryMMSEntityZone_ListEntityByZoneID_Reader(zoneID, userID, displayStoresOfAllStatus, 0, Nothing)
                toReturn = New EntityZoneList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Reads every location zone row for the entity and keeps just its ZoneID, in reader order and
    ''' with duplicates kept; the list is empty, never Nothing, when nothing is found or an error is
    ''' swallowed.
    ''' </summary>
    Public Shared Function GetAllLocationZoneIdsForEntity(ByVal entityId As Long) As List(Of Long)
        Dim zaEntList As List(Of Long) = New List(Of Long)
        Try
            Using Reader As IDataReader = ZoneData.qryMMSEntityZone_GetAllLocationZonesForEntity_Reader(entityId, Nothing)
                While Reader.Read

                    Dim ez As EntityZone = New EntityZone(Reader, False)
                    zaEntList.Add(ez.ZoneID)
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return zaEntList
    End Function

    Public Shared Function GetEntityListByZoneID(ByVal zoneID As Integer) As List(Of Long)
        ' Each overload in this chain fills missing arguments with Int64.MinValue for the user id
        ' or 0 for the entity type id and ends at the four-argument overload.
        Return GetEntityListByZoneID(zoneID, Int64.MinValue)
    End Function

    Public Shared Function GetEntityListByZoneID(ByVal zoneID As Integer, ByVal userID As Long) As List(Of Long)
        Return GetEntityListByZoneIDAndEntityTypeID(zoneID, userID, 0)
    End Function

    Public Shared Function GetEntityListByZoneIDAndEntityTypeID(ByVal zoneID As Integer, ByVal entityTypeID As Integer) As List(Of Long)
        Return GetEntityListByZoneIDAndEntityTypeID(zoneID, Int64.MinValue, entityTypeID)
    End Function

    ''' <summary>
    ''' Uses the same query as ListEntityByZoneID with the status flag fixed at False, but keeps
    ''' only each row's EntityID.
    ''' </summary>
    Public Shared Function GetEntityListByZoneIDAndEntityTypeID(ByVal zoneID As Integer, ByVal userID As Long, ByVal entityTypeID As Integer) As List(Of Long)
        Dim toReturn As New List(Of Long)
        Try
            Using reader As IDataReader = ZoneData.qryMMSEntityZone_ListEntityByZoneID_Reader(zoneID, userID, False, entityTypeID, Nothing)
                While reader.Read
                    toReturn.Add(New EntityZone(reader, False).EntityID)
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return toReturn
    End Function

    Public Shared Function GetEntityStoreNumberListByZoneID(ByVal zoneID As Integer) As List(Of String)
        ' Same overload chain as above, ending in the StoreNumber variant.
        Return GetEntityStoreNumberListByZoneID(zoneID, Int64.MinValue)
    End Function

    Public Shared Function GetEntityStoreNumberListByZoneID(ByVal zoneID As Integer, ByVal userID As Long) As List(Of String)
        Return GetEntityStoreNumberListByZoneIDAndEntityTypeID(zoneID, userID, 0)
    End Function

    Public Shared Function GetEntityStoreNumberListByZoneIDAndEntityTypeID(ByVal zoneID As Integer, ByVal entityTypeID As Integer) As List(Of String)
        Return GetEntityStoreNumberListByZoneIDAndEntityTypeID(zoneID, Int64.MinValue, entityTypeID)
    End Function

    ''' <summary>
    ''' Each row is built into a full EntityZone only to take its StoreNumber, so the list follows
    ''' reader order and may repeat values.
    ''' </summary>
    Public Shared Function GetEntityStoreNumberListByZoneIDAndEntityTypeID(ByVal zoneID As Integer, ByVal userID As Long, ByVal entityTypeID As Integer) As List(Of String)
        Dim toReturn As New List(Of String)
        Try
            Using reader As IDataReader = ZoneData.qryMMSEntityZone_ListEntityByZoneID_Reader(zoneID, userID, False, entityTypeID, Nothing)
                While reader.Read
                    toReturn.Add(New EntityZone(reader, False).StoreNumber)
                End While
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Plain insert with no transaction, followed by the same cache clear and audit as the other
    ''' writes; it returns -1 only if the insert itself fails and is swallowed.
    ''' </summary>
    Public Shared Function Insert(ByVal entityID As Long, ByVal zoneID As Integer) As Integer
        Dim rows As Integer = -1
        Try
            rows = ZoneData.qryMMSEntityZone_Insert(entityID, zoneID, Nothing, 0, False)
            ClearEntityZoneCache()

            Dim zone As Zone = ZoneService.GetZoneByID(zoneID, Nothing)
            Dim zoneType As ZoneType = ZoneTypeService.GetZoneTypeByZoneTypeID(zone.ZoneTypeId, Nothing)
            Dim e As Entity = EntityService.GetEntityByEntityID(entityID, True)
            Audit(AuditItem.AuditEvent.AddStoreToZone,
                  String.Format("Entity {0} added to zone {1}", e.Entity, zone.Zone),
                  String.Format("Entity {0} ({1}) added to zone {2} ({3}) in zone type {4} ({5})", e.Entity, e.EntityID, zone.Zone, zone.ZoneId, zoneType.ZoneType, zoneType.ZoneTypeId),
                  e)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return rows
    End Function

    Public Shared Function GetStoresInSameZone(ByVal entityID As Long, ByVal zoneType As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ' Reads through EntityData rather than ZoneData, but treats a swallowed error and an
            ' invalid dataset the same way as GetByEntityIDZoneType, returning Nothing.
            ds = EntityData.qryMMSEntityZone_GetStoresInSameZoneAsEntityID(entityID, zoneType, "table0", Nothing, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If Not ServicesUtility.DataSetValid(ds) Then
            Return Nothing
        End If

        Return ds

    End Function

    ''' <summary>
    ''' Builds a standard audit item in the EntityRelationships category keyed by the entity id, and
    ''' passes the transaction both into the item and into AuditService.Audit so the audit write
    ''' joins the caller's transaction; a Nothing entity makes entity.EntityID throw, and in every
    ''' caller here that lands in its catch block.
    ''' </summary>
    Private Shared Sub Audit(ByVal auditEvent As AuditItem.AuditEvent,
                              ByVal title As String, ByVal message As String, ByVal entity As Entity,
                              Optional ByVal transaction As SqlClient.SqlTransaction = Nothing)
        AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.EntityRelationships,
                                                    auditEvent,
                                                    title,
                                                    message,
                                                    entity.EntityID,
                                                    transaction), Nothing), False, transaction)
    End Sub
    ''' <summary>
    ''' Returns every zone the entity belongs to, of any type, or Nothing when an error is
    ''' swallowed.
    ''' </summary>
    Public Shared Function GetAllZonesForEntity(ByVal entityID As Long) As ZoneList
        Dim toReturn As ZoneList = Nothing
        Try
            Using reader As IDataReader = ZoneData.qryMMSEntityZone_GetAllZonesForEntity_Reader(entityID, Nothing)
                toReturn = New ZoneList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return toReturn
    End Function

    ''' <summary>
    ''' Filters the full zone list in memory by zone type id, turning a Nothing list into an empty
    ''' one so callers can always enumerate the result.
    ''' </summary>
    Public Shared Function GetAllZonesForEntityAndZoneTypeId(ByVal entityID As Long, ByVal zoneTypeId As Integer) As List(Of Zone)
        Dim zones As ZoneList = GetAllZonesForEntity(entityID)
        If zones Is Nothing Then
            Return New List(Of Zone)
        End If
        Return zones.Where(Function(x) x.ZoneTypeId = zoneTypeId).ToList()
    End Function

    Public Shared Function IsEntityInZone(ByVal entityID As Long, ByVal zoneID As Integer) As Boolean
        Try
            ' The scalar result is converted to Boolean when assigned to the function name; if the
            ' policy swallows an error, the function returns the Boolean default, False.
            IsEntityInZone = ZoneData.qryMMSEntityZone_CheckEntityInZone_Scalar(entityID, zoneID, Nothing)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Function

    ''' <summary>
    ''' Only the first row is read; Nothing means no row came back or an error was swallowed.
    ''' </summary>
    Public Shared Function GetZoneIfEntityExistsInZoneCategory(ByVal entityId As Long, ByVal zoneId As Integer) As Zone
        Dim toReturn As Zone = Nothing

        Try
            Using reader As IDataReader = ZoneData.qryMMSEntityZone_GetZoneIfEntityExistsInZoneCategory_Reader(entityId, zoneId, Nothing)
                If reader.Read Then
                    toReturn = New Zone(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return toReturn
    End Function

    Public Shared Function GetRecipeZonesForStore(ByVal entityID As Long, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Generic.List(Of Integer)
        Dim toReturn As New Generic.List(Of Integer)
        Try
            ' The recipe-zone dictionary maps entity id to zone ids; when it is missing from the
            ' cache, an empty thread-safe one is stored with a one-hour absolute expiry and no
            ' sliding expiry, and later misses fill it in.
            Dim zones As IDictionary(Of Long, List(Of Integer)) = ServiceCache.GetEntityRecipeZones("")
            If zones Is Nothing Then
                zones = New ThreadSafeDictionary(Of Long, List(Of Integer))
                ServiceCache.InsertEntityRecipeZones(zones, Nothing, Date.UtcNow.AddHours(1.0), System.Web.Caching.Cache.NoSlidingExpiration, "")
            End If

            ' TryGetValue sets toReturn to Nothing on a miss, so a new list must be made before
            ' rows are added.
            If Not zones.TryGetValue(entityID, toReturn) Then
                toReturn = New List(Of Integer)
                Using Reader As IDataReader = ZoneData.qryMMSEntityZone_GetByEntityIDZoneType_Reader(entityID, "Recipe", transaction)
                    While Reader.Read()
                        ' DirectCast requires the ZoneID column to hold an Int32; any other stored
                        ' type throws InvalidCastException.
                        toReturn.Add(DirectCast(Reader("ZoneID"), Integer))
                    End While
                End Using
                ' The indexer adds or overwrites the entry, and the list stored is the same
                ' instance returned to this caller, so later calls for this entity get that
                ' instance until the cache is cleared or expires.
                zones(entityID) = toReturn
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return toReturn
    End Function

    ''' <summary>
    ''' Every write in this class calls this right after changing a link, so the entity-zone and
    ''' recipe-zone caches, the configuration cache and the BOM, recipe, combo and topping-count
    ''' caches are all reloaded on next use.
    ''' </summary>
    Public Shared Sub ClearEntityZoneCache()
        ServiceCache.RemoveEntityZones("")
        ServiceCache.RemoveEntityRecipeZones("")
        ConfigurationService.ClearEntireConfigurationCache()
        ServiceCache.RemoveBomCache("")
        ServiceCache.RemoveRecipeCache("")
        ServiceCache.RemoveComboCache("")
        ServiceCache.RemoveItemToppingCount("")
    End Sub

    ''' <summary>
    ''' Moves an entity from one named zone to another within a zone type: the old link is deleted
    ''' if that zone exists, then the new zone is found or created and linked; the delete and the
    ''' link are separate calls with no shared transaction.
    ''' </summary>
    Public Shared Sub ChangeEntityZoneByZoneAndZoneType(entityId As Long, oldZone As String, newZone As String, zoneType As String)
        Try
            Dim oldZoneOb As Zone = ZoneService.GetZoneByNameAndZoneType(oldZone, zoneType)
            If oldZoneOb IsNot Nothing Then
                DeleteEntityZone(entityId, oldZoneOb.ZoneId)
            End If
            ' Starts at 0 and is passed to the insert calls or set from an existing zone; if it is
            ' still 0 afterwards, no new link is made, so an empty newZone with an existing type
            ' only removes the old link.
            Dim newZoneId As Integer
            Dim ztype As ZoneType = ZoneTypeService.GetZoneTypeByZoneType(zoneType)
            If ztype Is Nothing Then
                ' When the zone type does not exist, the zone is inserted by name together with
                ' the type name, and this branch runs even when newZone is empty.
                ZoneData.qryMMSZone_Insert(newZone, zoneType, newZoneId, Nothing, 0, False)
            ElseIf Not String.IsNullOrEmpty(newZone) Then
                Dim newZoneOb As Zone = ZoneService.GetZoneByNameAndZoneType(newZone, zoneType)
                If newZoneOb Is Nothing Then
                    ZoneData.qryMMSZone_InsertExistingType(newZone, ztype.ZoneTypeId, newZoneId, "", Nothing, 0, False)
                Else
                    newZoneId = newZoneOb.ZoneId
                End If
            End If
            ' Links the entity only for a positive id, e.g. moving from "A" to an existing "B"
            ' with id 12 deletes the A link and then links zone 12.
            If newZoneId > 0 Then
                InsertUpdateEntityZone(entityId, newZoneId)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first zone of the named type linked to the entity, read in the caller's
    ''' transaction, or Nothing when there is none or an error is swallowed.
    ''' </summary>
    Public Shared Function GetZoneByEntityAndZoneType(ByVal entityID As Long, ByVal zoneType As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Zone
        Dim toReturn As Zone = Nothing

        Try
            Using Reader As IDataReader = ZoneData.qryMMSZone_GetByEntityAndZoneType_Reader(entityID, zoneType, transaction)
                If Reader.Read() Then
                    toReturn = New Zone(Reader)
                End If
            End Using
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return toReturn
    End Function
End Class
