' Represents a fuel event tied to one pump and persists it through FuelManagementService. Insert,
' update and delete each first ask FuelPumpReconServices whether that pump's meter reading is
' authorised for the business day, and refuse with False if it is. Successful writes are recorded
' in the audit log. The delete also removes pump reconciliation rows linked to the event for two
' event types.
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.FuelManagement

Public Class PumpEvent
    Inherits FuelEvent

    ''' <summary>
    ''' Set only by the constructors, from their deviceID argument.
    ''' </summary>
    Private _entityPumpID As Long

    Public ReadOnly Property EntityPumpID As Long
        Get
            Return _entityPumpID
        End Get
    End Property

    Public Sub New(ByVal entityID As Long, ByVal eventTypeID As Short, ByVal eventTypeEnum As FuelEventType.FuelEventTypeEnum, ByVal salesItemID As Long, ByVal transactionTime As Date, ByVal businessDay As Date, ByVal value As Decimal, ByVal oldValue As Decimal, ByVal eventDetail As String, ByVal operatorID As Long, ByVal deviceID As Long)
        MyBase.New(entityID, eventTypeID, eventTypeEnum, salesItemID, transactionTime, businessDay, value, oldValue, eventDetail, operatorID)
        _entityPumpID = deviceID
    End Sub

    ''' <summary>
    ''' Use this overload when the event already exists. DeleteEvent reads
    ''' TransactionFuelEventID.Value, so the ID must be present.
    ''' </summary>
    Public Sub New(ByVal entityID As Long, ByVal eventTypeID As Short, ByVal eventTypeEnum As FuelEventType.FuelEventTypeEnum, ByVal salesItemID As Long, ByVal transactionTime As Date, ByVal businessDay As Date, ByVal value As Decimal, ByVal oldValue As Decimal, ByVal eventDetail As String, ByVal operatorID As Long, ByVal deviceID As Long, ByVal transactionFuelEventID As Long)
        MyBase.New(entityID, eventTypeID, eventTypeEnum, salesItemID, transactionTime, businessDay, value, oldValue, eventDetail, operatorID, transactionFuelEventID)
        _entityPumpID = deviceID
    End Sub

    Public Overrides Function InsertEvent(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim success As Boolean = False

        ' The lock check runs in the same transaction as the write, so it sees the caller's
        ' uncommitted changes. A refusal returns False just like a failed insert.
        If FuelPumpReconServices.IsMeterReadingAuthorised(EntityID, BusinessDay, EntityPumpID, transaction) Then Return False

        ' The pump ID goes in the pump slot and the tank slot gets Nothing. Any positive affected
        ' count counts as success.
        If FuelManagementService.InsertFuelEventDetail(TransactionFuelEventID, EntityID, EventTypeID, EventCategory, SalesItemID, Nothing, EntityPumpID, TransactionTime, BusinessDay, Value, OldValue, EventDetail, OperatorID, transaction) > 0 Then
            success = True
            Dim auditTitle As String = "Fuel Pump Event Added"
            Dim auditDetail As String = String.Format("Fuel Pump event is added. EntityID:{0}, EventTypeID:{1}, EventCategory:{2}, SalesItemID:{3}, TransactionTime:{4}, Value:{5}, EventDetail:{6}, OperatorID:{7}", EntityID, EventTypeID, EventCategory, SalesItemID, TransactionTime, Value, EventDetail, OperatorID)
            ' CInt throws OverflowException if EntityID is outside the Integer range. Because this
            ' happens after the insert, the row would already be written when that exception is
            ' raised.
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelManagement, AuditItem.AuditEvent.FuelEventAdded, auditTitle, auditDetail, CInt(EntityID), Nothing), Nothing), False, Nothing)
        End If

        Return success
    End Function

    Public Overrides Function UpdateEvent(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim success As Boolean = False

        ' Blocks edits to any event for a pump whose reading is authorised for the day, even if
        ' the edit changes other fields.
        If FuelPumpReconServices.IsMeterReadingAuthorised(EntityID, BusinessDay, EntityPumpID, transaction) Then Return False

        If FuelManagementService.UpdateFuelEventDetail(TransactionFuelEventID, EntityID, EventTypeID, EventCategory, SalesItemID, Nothing, EntityPumpID, TransactionTime, BusinessDay, Value, OldValue, EventDetail, OperatorID, transaction) > 0 Then
            success = True
            Dim auditTitle As String = "Fuel Pump Event Updated"
            Dim auditDetail As String = String.Format("Fuel Pump event is updated. EntityID:{0}, EventTypeID:{1}, EventCategory:{2}, SalesItemID:{3}, TransactionTime:{4}, Value:{5}, EventDetail:{6}, OperatorID:{7}", EntityID, EventTypeID, EventCategory, SalesItemID, TransactionTime, Value, EventDetail, OperatorID)
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelManagement, AuditItem.AuditEvent.FuelEventUpdated, auditTitle, auditDetail, CInt(EntityID), Nothing), Nothing), False, Nothing)
        End If

        Return success
    End Function

    Public Overrides Function DeleteEvent(Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        ' Starts as True and becomes False only when the event delete affects no rows.
        Dim success As Boolean = True

        If FuelPumpReconServices.IsMeterReadingAuthorised(EntityID, BusinessDay, EntityPumpID, transaction) Then Return False

        ' The event row is deleted before its reconciliation rows. If the event delete removes
        ' nothing, the reconciliation rows are left untouched.
        If FuelManagementService.DeleteFuelEventDetail(TransactionFuelEventID.Value, transaction) <= 0 Then
            success = False
        Else
            ' Type 4 clears rows linked as reading events and type 6 clears rows linked as manual
            ' reading events. Other types remove no reconciliation rows. The counts returned here
            ' do not affect the result.
            Select Case EventTypeID
                Case 4
                    FuelPumpReconServices.DeleteByReadingEventID(TransactionFuelEventID.Value, transaction)
                Case 6
                    FuelPumpReconServices.DeleteByManualReadingEventID(TransactionFuelEventID.Value, transaction)
            End Select

            If success Then
                Dim auditTitle As String = "Fuel Pump Event Deleted"
                Dim auditDetail As String = String.Format("Fuel Pump event is deleted. EntityID:{0}, EventTypeID:{1}, EventCategory:{2}, SalesItemID:{3}, TransactionTime:{4}, Value:{5}, EventDetail:{6}, OperatorID:{7}", EntityID, EventTypeID, EventCategory, SalesItemID, TransactionTime, Value, EventDetail, OperatorID)
                AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelManagement, AuditItem.AuditEvent.FuelEventDeleted, auditTitle, auditDetail, CInt(EntityID), Nothing), Nothing), False, Nothing)
            End If
        End If

        Return success
    End Function

End Class
