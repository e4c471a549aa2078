' Represents a fuel event tied to one tank and stores it through FuelManagementService. Each write
' first checks with FuelTankReconServices whether the tank's dip for that business day is
' authorised, and returns False without writing if it is. Successful writes are audited. A delete
' also clears tank reconciliation rows linked to the event, whatever its type.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.FuelManagement

Public Class TankEvent
    Inherits FuelEvent

    ''' <summary>
    ''' Assigned once, from the deviceID constructor argument.
    ''' </summary>
    Private _entityTankID As Long

    Public ReadOnly Property EntityTankID As Long
        Get
            Return _entityTankID
        End Get
    End Property

    Public Sub New(ByVal entityID As Long, ByVal eventTypeID As Short, ByVal eventTypeEnum As FuelEventType.FuelEventTypeEnum, ByVal salesItemID As Long, ByVal transactionTime As Date, ByVal businessDay As Date, ByVal value As Decimal, ByVal oldValue As Decimal, ByVal eventDetail As String, ByVal operatorID As Long, ByVal deviceID As Long)
        MyBase.New(entityID, eventTypeID, eventTypeEnum, salesItemID, transactionTime, businessDay, value, oldValue, eventDetail, operatorID)
        _entityTankID = deviceID
    End Sub

    ''' <summary>
    ''' Overload for an event that already has an ID. Update and delete rely on
    ''' TransactionFuelEventID, and the delete reads its Value, which requires the ID.
    ''' </summary>
    Public Sub New(ByVal entityID As Long, ByVal eventTypeID As Short, ByVal eventTypeEnum As FuelEventType.FuelEventTypeEnum, ByVal salesItemID As Long, ByVal transactionTime As Date, ByVal businessDay As Date, ByVal value As Decimal, ByVal oldValue As Decimal, ByVal eventDetail As String, ByVal operatorID As Long, ByVal deviceID As Long, ByVal transactionFuelEventID As Long)
        MyBase.New(entityID, eventTypeID, eventTypeEnum, salesItemID, transactionTime, businessDay, value, oldValue, eventDetail, operatorID, transactionFuelEventID)
        _entityTankID = deviceID
    End Sub

    Public Overrides Function InsertEvent(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim success As Boolean = False

        ' Checked in the caller's transaction, so a dip authorised earlier in the same transaction
        ' already blocks the insert. The False returned here looks the same as a failed insert.
        If FuelTankReconServices.IsTankDipAuthorised(EntityID, BusinessDay, EntityTankID, transaction) Then Return False

        ' The tank ID fills the tank slot and the pump slot is Nothing, the reverse of the pump
        ' event. Any affected count above 0 means success.
        If FuelManagementService.InsertFuelEventDetail(TransactionFuelEventID, EntityID, EventTypeID, EventCategory, SalesItemID, EntityTankID, Nothing, TransactionTime, BusinessDay, Value, OldValue, EventDetail, OperatorID, transaction) > 0 Then
            success = True
            Dim auditTitle As String = "Fuel Tank Event Added"
            Dim auditDetail As String = String.Format("Fuel Tank event is added. EntityID:{0}, EventTypeID:{1}, EventCategory:{2}, SalesItemID:{3}, TransactionTime:{4}, Value:{5}, EventDetail:{6}, OperatorID:{7}", EntityID, EventTypeID, EventCategory, SalesItemID, TransactionTime, Value, EventDetail, OperatorID)
            ' The audit runs only after the row is written. If EntityID is too large for CInt, the
            ' overflow is thrown after the insert has happened.
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelManagement, AuditItem.AuditEvent.FuelEventAdded, auditTitle, auditDetail, CInt(EntityID), Nothing), Nothing), False, Nothing)
        End If

        Return success
    End Function

    Public Overrides Function UpdateEvent(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim success As Boolean = False

        ' Once the dip is authorised, no event for that tank and day can be changed.
        If FuelTankReconServices.IsTankDipAuthorised(EntityID, BusinessDay, EntityTankID, transaction) Then Return False

        If FuelManagementService.UpdateFuelEventDetail(TransactionFuelEventID, EntityID, EventTypeID, EventCategory, SalesItemID, EntityTankID, Nothing, TransactionTime, BusinessDay, Value, OldValue, EventDetail, OperatorID, transaction) > 0 Then
            success = True
            Dim auditTitle As String = "Fuel Tank Event Updated"
            Dim auditDetail As String = String.Format("Fuel Tank event is updated. EntityID:{0}, EventTypeID:{1}, EventCategory:{2}, SalesItemID:{3}, TransactionTime:{4}, Value:{5}, EventDetail:{6}, OperatorID:{7}", EntityID, EventTypeID, EventCategory, SalesItemID, TransactionTime, Value, EventDetail, OperatorID)
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelManagement, AuditItem.AuditEvent.FuelEventUpdated, auditTitle, auditDetail, CInt(EntityID), Nothing), Nothing), False, Nothing)
        End If

        Return success
    End Function

    Public Overrides Function DeleteEvent(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        ' Stays True unless deleting the event row affects nothing.
        Dim success As Boolean = True

        If FuelTankReconServices.IsTankDipAuthorised(EntityID, BusinessDay, EntityTankID, transaction) Then Return False

        ' The event row goes first. The dependent reconciliation rows are removed only when that
        ' delete actually removed something.
        If FuelManagementService.DeleteFuelEventDetail(TransactionFuelEventID.Value, transaction) <= 0 Then
            success = False
        Else
            ' Called for every tank event type, unlike the pump event, which chooses by type. The
            ' number of rows removed is ignored.
            FuelTankReconServices.DeleteByDipEventID(TransactionFuelEventID.Value, transaction)

            If success Then
                Dim auditTitle As String = "Fuel Tank Event Deleted"
                Dim auditDetail As String = String.Format("Fuel Tank event is deleted. EntityID:{0}, EventTypeID:{1}, EventCategory:{2}, SalesItemID:{3}, TransactionTime:{4}, Value:{5}, EventDetail:{6}, OperatorID:{7}", EntityID, EventTypeID, EventCategory, SalesItemID, TransactionTime, Value, EventDetail, OperatorID)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelManagement, AuditItem.AuditEvent.FuelEventDeleted, auditTitle, auditDetail, CInt(EntityID), Nothing), Nothing), False, Nothing)
            End If
        End If

        Return success
    End Function

End Class
