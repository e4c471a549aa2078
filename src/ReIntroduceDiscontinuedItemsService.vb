' Finds vendor codes whose order guide rules need to reach mobile clients and queues one rule
' change message naming them. Codes come from three sources: expired excluded rules, un-applied
' rules and rules covering new stores. Each source is read from both the entity-level and
' zone-level rule repositories and merged with Union, so each code appears once. Each gathering
' step writes an audit entry describing what it found. The message utility and both repositories
' are resolved in the constructor. Exceptions in the public methods go through the "Service
' Policy" exception policy, which decides whether they are rethrown.
Imports MMS.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.Mobile
Imports Brinofen.Common
Imports Brinofen.MessageQueuing
Imports Brinofen.MessageQueuing.Interfaces
Imports Brinofen.MessageQueuing.Messages
Imports Brinofen.MessageQueuing.Queues
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

''' <summary>
''' The service class for the Order Guide Rules Processing Task
''' </summary>
Public Class ReIntroduceDiscontinuedItemsService
#Region "Fields"
    Private ReadOnly _messageUtility As IMxMessageUtility
    Private ReadOnly _vizrRepository As IVendorItemZoneRuleRepository
    Private ReadOnly _vieRepository As IVendorItemEntityRuleRepository
#End Region

#Region "Constructor"
    Sub New()
        _messageUtility = IoC.Resolve(Of IMxMessageUtility)()
        _vizrRepository = IoC.Resolve(Of IVendorItemZoneRuleRepository)()
        _vieRepository = IoC.Resolve(Of IVendorItemEntityRuleRepository)()
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Queues a rule change message for the Vendors of expired excluded,
    ''' un applied and new store rules.
    ''' </summary>
    Public Sub QueueMessagesForExpiredExludedRules()
        Try
            ' All three lookups run and write their audit entries before anything is sent, even
            ' when an earlier lookup finds nothing.
            Dim expiredActiveExcludedRuleVendorCodes As List(Of String) = GetVendorCodesForExpiredExcludedRules()
            Dim unAppliedRulesVendorCodes As List(Of String) = GetVendorCodesForUnAppliedVendorItemRules()
            Dim newStoresRulesVendorCodes As List(Of String) = GetVendorCodesForNewStoresRules()

            ' Union keeps the first occurrence of each code in order. For example, {"A","B"},
            ' {"B","C"} and {} give {"A","B","C"}. Default string equality is used, so codes that
            ' differ only in case stay separate.
            Dim mergedSupplierCodes As List(Of String) = New List(Of String) _
                (expiredActiveExcludedRuleVendorCodes.
                Union(unAppliedRulesVendorCodes).
                Union(newStoresRulesVendorCodes))

            ' No message is queued when none of the sources produced a code.
            If mergedSupplierCodes.Count > 0 Then
                SendMessage(mergedSupplierCodes)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

    End Sub

    Public Sub ClearApplyDate_ForVendorItemZoneRule(zoneId As Integer, zoneTypeId As Integer, queueMessageNow As Boolean)
        Try
            ' The zone's apply dates are cleared before the un-applied lookup runs, so that lookup
            ' sees the cleared state. With queueMessageNow False, nothing is sent here.
            _vizrRepository.ClearApplyDateByZone(zoneId, zoneTypeId, Nothing)
            If queueMessageNow Then
                Dim unAppliedRulesVendorCodes As List(Of String) = GetVendorCodesForUnAppliedVendorItemRules()

                If unAppliedRulesVendorCodes.Count > 0 Then
                    SendMessage(unAppliedRulesVendorCodes)
                End If

            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
    End Sub


#Region "Private Members"
    ''' <summary>
    ''' Retrieves the list of Vendors for Excluded expired rules
    ''' in Mobile DB.
    ''' </summary>
    ''' <returns></returns>
    Private Function GetVendorCodesForExpiredExcludedRules() As List(Of String)
        Dim vendorCodesForVieExpiredExcludedRules As IList(Of String) = _vieRepository.GetExpiredExludedRulesVendorCodes()
        Dim vendorCodesForVizrExpiredExcludedRules As IList(Of String) = _vizrRepository.GetExpiredExludedRulesVendorCodes()
        ' Entity-level codes come first in the merged list, followed by zone-level codes not
        ' already present.
        Dim mergedSupplierCodes As List(Of String) = vendorCodesForVieExpiredExcludedRules.Union(vendorCodesForVizrExpiredExcludedRules).ToList()

        If mergedSupplierCodes.Count > 0 Then
            AuditLog($"Order Guide Rules Processing Task has found expired excluded rules to queue message for Vendor Code(s) ({MMS.Utilities.General.SplitIds(Of String)(mergedSupplierCodes, ",")})")
        Else
            AuditLog($"There is no excluded rules found to queue from Order Guide Rules Processing Task.")
        End If

        Return mergedSupplierCodes
    End Function

    ''' <summary>
    ''' Retrieves the list of Vendors for Un applied rules
    ''' in Mobile DB.
    ''' </summary>
    ''' <returns></returns>
    Private Function GetVendorCodesForUnAppliedVendorItemRules() As List(Of String)
        Dim vendorCodesForVieUnAppliedRules As IList(Of String) = _vieRepository.GetUnAppliedRulesVendorCodes()
        Dim vendorCodesForVizrUnAppliedRules As IList(Of String) = _vizrRepository.GetUnAppliedRulesVendorCodes()
        ' Uses the same merge as the expired excluded lookup: entity-level codes first, with
        ' duplicates removed.
        Dim mergedSupplierCodes As List(Of String) = vendorCodesForVieUnAppliedRules.Union(vendorCodesForVizrUnAppliedRules).ToList()

        If mergedSupplierCodes.Count > 0 Then
            AuditLog($"Order Guide Rules Processing Task has found un applied rules to queue message for Vendor Code(s) ({MMS.Utilities.General.SplitIds(Of String)(mergedSupplierCodes, ",")})")
        Else
            AuditLog($"There is no un applied rules found to queue from Order Guide Rules Processing Task.")
        End If

        Return mergedSupplierCodes
    End Function

    ''' <summary>
    ''' Retrieves the list of Vendors for New Stores
    ''' in Mobile DB.
    ''' </summary>
    ''' <returns></returns>
    Private Function GetVendorCodesForNewStoresRules() As List(Of String)
        Dim vendorCodesForVieNewStoresRules As New List(Of String)
        Dim simpleEntityList As SimpleEntityList = EntityService.GetNewStoresForOrderGuideRules

        'It is expected that there is no rules for new stores.
        If simpleEntityList Is Nothing OrElse simpleEntityList.Count = 0 Then
            AuditLog($"There is no new stores found to apply order guide rules.")
            Return vendorCodesForVieNewStoresRules
        End If

        'Get Zone ids for the list of stores
        Dim zoneIds As New List(Of Integer)
        ' Zone ids of all new stores are merged into one distinct list. For example, one store in
        ' zones 3 and 5 and another in zones 5 and 7 give {3,5,7}.
        For Each storeId As Long In simpleEntityList.EntityIdList
            Dim zoneList As ZoneList = EntityZoneService.GetAllZonesForEntity(storeId)
            Dim storeZoneIds = zoneList.Select(Function(x) (x.ZoneId)).ToList()
            zoneIds = zoneIds.Union(storeZoneIds).ToList()
        Next

        'Now ready to query database
        Dim vendorCodesForVieNewStores As IList(Of String) = _vieRepository.GetVendorCodesByEntityIds(simpleEntityList.EntityIdList)
        Dim vendorCodesForVizrNewStores As IList(Of String) = _vizrRepository.GetVendorCodesByZoneIds(zoneIds)

        'Return distinct vendor codes
        vendorCodesForVieNewStoresRules = vendorCodesForVieNewStores.Union(vendorCodesForVizrNewStores).ToList()

        If vendorCodesForVieNewStoresRules.Count > 0 Then
            AuditLog($"Order Guide Rules Processing Task has found new store rules to queue message for Vendor Code(s) ({MMS.Utilities.General.SplitIds(Of String)(vendorCodesForVieNewStoresRules, ",")})")
        Else
            AuditLog($"There is no rules found for the new stores from Order Guide Rules Processing Task.")
        End If

        Return vendorCodesForVieNewStoresRules
    End Function

    ''' <summary>
    ''' Builds a single header carrying every vendor code, with rule id 0, empty zone lists and the
    ''' local time as apply date, then sends it to the MobileClient queue at normal priority.
    ''' </summary>
    Private Sub SendMessage(Optional vendorCodes As List(Of String) = Nothing)
        ' create message for notification...
        Dim rule As New MobileVendorItemRuleHeader
        rule.ApplyDate = Date.Now
        rule.Id = 0
        rule.VendorCodes = vendorCodes
        rule.CurrentlyInZoneIds = New List(Of Integer)
        rule.RemovedFromZoneIds = New List(Of Integer)

        Dim mobileMessage As New BaseSystem.Queues.MobileClientVendorItemRuleChange()
        mobileMessage.EntityId = 1 'change rule when instead of using the centeral entity id
        mobileMessage.MobileVendorItemRuleHeader = rule
        _messageUtility.Send(mobileMessage, MxQueueType.MobileClient, 1, System.Messaging.MessagePriority.Normal, Nothing)
    End Sub

    ''' <summary>
    ''' Both "found" and "nothing found" messages are written under the item update category with
    ''' the batch-successful event.
    ''' </summary>
    Private Shared Sub AuditLog(message As String)
        AuditService.Audit(New AuditableItem(
                           AuditService.GetStandardAuditItem(BusinessObjects.AuditItem.AuditCategory.ItemUpdate,
                                                           BusinessObjects.AuditItem.AuditEvent.SystemBatchSuccessful,
                                                           "ReIntroduce Discontinued Items",
                                                           message,
                                                           transaction:=Nothing), Nothing), False, Nothing)
    End Sub

#End Region
#End Region
End Class
