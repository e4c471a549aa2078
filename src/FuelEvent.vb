' Holds one fuel event for an entity and sales item and persists it through FuelManagementService,
' writing an audit entry after each successful write. All values arrive through the constructors
' and are read-only afterwards, except TransactionFuelEventID, which stays settable so a caller
' can attach the stored record's ID. InsertEvent, UpdateEvent and DeleteEvent share one pattern:
' call the service, treat a result above zero as success, then build an audit detail string from
' the same fields and send it to AuditService. Delete needs TransactionFuelEventID to hold a
' value, while insert and update pass the nullable ID through as it is.
Imports System
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.FuelManagement.FuelEventType

Public Class FuelEvent
    Implements IFuelEvent

#Region "Initialization"

    ' constructor
    Sub New(ByVal entityID As Long, _
            ByVal eventTypeID As Short, _
            ByVal eventTypeEnum As FuelEventTypeEnum, _
            ByVal salesItemID As Long, _
            ByVal transactionTime As System.DateTime, _
            ByVal businessDay As System.DateTime, _
            ByVal value As Decimal, _
            ByVal oldValue As Decimal, _
            ByVal eventDetail As String, _
            ByVal operatorID As Long)

        ' EventCategory is not a parameter: both constructors fix it to Fuel, and that string is
        ' what the service and the audit detail receive.
        Me._entityID = entityID
        Me._eventTypeID = eventTypeID
        Me._eventTypeEnum = eventTypeEnum
        Me._eventCategory = "Fuel"
        Me._salesItemID = salesItemID
        Me._transactionTime = transactionTime
        Me._businessDay = businessDay
        Me._value = value
        Me._oldValue = oldValue
        Me._eventDetail = eventDetail
        Me._operatorID = operatorID

        ' New record: no TransactionFuelEventID yet
        Me._transactionFuelEventID = Nothing

    End Sub

    ' constructor
    Sub New(ByVal entityID As Long, _
            ByVal eventTypeID As Short, _
            ByVal eventTypeEnum As FuelEventTypeEnum, _
            ByVal salesItemID As Long, _
            ByVal transactionTime As System.DateTime, _
            ByVal businessDay As System.DateTime, _
            ByVal value As Decimal, _
            ByVal oldValue As Decimal, _
            ByVal eventDetail As String, _
            ByVal operatorID As Long, _
            ByVal transactionFuelEventID As Long)

        ' Identical to the first constructor except that the ID is supplied; an event built this
        ' way can go to DeleteEvent, which reads the ID's Value.
        Me._entityID = entityID
        Me._eventTypeID = eventTypeID
        Me._eventTypeEnum = eventTypeEnum
        Me._eventCategory = "Fuel"
        Me._salesItemID = salesItemID
        Me._transactionTime = transactionTime
        Me._businessDay = businessDay
        Me._value = value
        Me._oldValue = oldValue
        Me._eventDetail = eventDetail
        Me._operatorID = operatorID

        ' Insert TransactionFuelEventId
        Me._transactionFuelEventID = transactionFuelEventID

    End Sub

#End Region

#Region "Shared Data"

    'BusinessDay
    Private _businessDay As System.DateTime
    ''' <summary>
    ''' BusinessDay is sent to the service on insert and update, but unlike TransactionTime it
    ''' appears in no audit detail string.
    ''' </summary>
    Public ReadOnly Property BusinessDay() As System.DateTime Implements IFuelEvent.BusinessDay
        Get
            Return Me._businessDay
        End Get
    End Property

    'EntityID
    Private _entityID As Long
    Public ReadOnly Property EntityID() As Long Implements IFuelEvent.EntityID
        Get
            Return Me._entityID
        End Get
    End Property

    'EventTypeID
    Private _eventTypeID As Short
    Public ReadOnly Property EventTypeID() As Short Implements IFuelEvent.EventTypeID
        Get
            Return Me._eventTypeID
        End Get
    End Property

    'EventTypeEnum
    Private _eventTypeEnum As FuelEventTypeEnum
    ''' <summary>
    ''' EventTypeEnum is kept alongside the numeric EventTypeID with no check that the two agree;
    ''' only EventTypeID reaches the service and the audit.
    ''' </summary>
    Public ReadOnly Property EventTypeEnum() As FuelEventTypeEnum Implements IFuelEvent.EventTypeEnum
        Get
            Return Me._eventTypeEnum
        End Get
    End Property

    'EventCategory
    Private _eventCategory As String
    Public ReadOnly Property EventCategory() As String Implements IFuelEvent.EventCategory
        Get
            Return Me._eventCategory
        End Get
    End Property

    'SalesItemId
    Private _salesItemID As Long
    Public ReadOnly Property SalesItemID() As Long Implements IFuelEvent.SalesItemID
        Get
            Return Me._salesItemID
        End Get
    End Property

    'TransactionTime
    Private _transactionTime As System.DateTime
    Public ReadOnly Property TransactionTime() As System.DateTime Implements IFuelEvent.TransactionTime
        Get
            Return Me._transactionTime
        End Get
    End Property

    'Value
    Private _value As Decimal
    Public ReadOnly Property Value() As Decimal Implements IFuelEvent.Value
        Get
            Return Me._value
        End Get
    End Property

    'OldValue
    Private _oldValue As Decimal
    Public ReadOnly Property OldValue() As Decimal Implements IFuelEvent.OldValue
        Get
            Return Me._oldValue
        End Get
    End Property

    'EventDetail
    Private _eventDetail As String
    Public ReadOnly Property EventDetail() As String Implements IFuelEvent.EventDetail
        Get
            Return Me._eventDetail
        End Get
    End Property

    'OperatorID
    Private _operatorID As Long
    Public ReadOnly Property OperatorID() As Long Implements IFuelEvent.OperatorID
        Get
            Return Me._operatorID
        End Get
    End Property

    ' TransactionFuelEventID
    Private _transactionFuelEventID As Nullable(Of Long)
    ''' <summary>
    ''' This is the only writable property: it is Nothing after the first constructor and holds a
    ''' value after the second, and callers may change it between calls. DeleteEvent reads its
    ''' Value, so when it is Nothing an InvalidOperationException is thrown before the service is
    ''' called.
    ''' </summary>
    Public Property TransactionFuelEventID() As Nullable(Of Long) Implements IFuelEvent.TransactionFuelEventID
        Get
            Return Me._transactionFuelEventID
        End Get
        Set(ByVal value As Nullable(Of Long))
            Me._transactionFuelEventID = value
        End Set
    End Property

#End Region

#Region "Data Modifiers"

    Public Overridable Function DeleteEvent(Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IFuelEvent.DeleteEvent

        ' Starts True and is cleared only when the service reports zero or less; an exception from
        ' the service or the audit propagates instead of producing False.
        Dim ret As Boolean = True

        ' For example, a service result of 1 leads to an audit entry and True, while a result of 0
        ' skips the audit and returns False, so a False return means nothing was audited.
        If FuelManagementService.DeleteFuelEventDetail(Me.TransactionFuelEventID.Value, transaction) > 0 Then
            ' Add Audit entry
            Dim auditMessage As String = "Fuel Event Deleted"
            ' The detail text lists nine fields in a fixed order, for example EntityID:12,
            ' EventTypeID:3, EventCategory:Fuel, ending with OperatorID; all three methods build
            ' it the same way apart from the leading sentence.
            Dim auditDetail As String = String.Format("Fuel event is Deleted. " _
                                          + "EntityID:{0}, " _
                                          + "EventTypeID:{1}, " _
                                          + "EventCategory:{2}, " _
                                          + "SalesItemID:{3}, " _
                                          + "TransactionTime:{4}, " _
                                          + "Value:{5}, " _
                                          + "OldValue:{6}, " _
                                          + "EventDetail:{7}, " _
                                          + "OperatorID:{8}", _
                                          Me.EntityID, _
                                          Me.EventTypeID, _
                                          Me.EventCategory, _
                                          Me.SalesItemID, _
                                          Me.TransactionTime, _
                                          Me.Value, _
                                          Me.OldValue, _
                                          Me.EventDetail, _
                                          Me.OperatorID)
            ' CInt narrows the entity ID and throws OverflowException for an EntityID beyond the
            ' Int32 range. This method's transaction is not handed to the audit call, which
            ' receives Nothing, False and Nothing.
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelEventAddEdit, AuditItem.AuditEvent.DeletedFuelEvent, auditMessage, auditDetail, CInt(Me.EntityID), Nothing), Nothing), False, Nothing)
        Else
            ret = False
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Overridable, so a subclass can replace the persistence and auditing step; the nullable ID
    ''' goes to the service as it is, so an event from the first constructor is inserted with
    ''' Nothing there.
    ''' </summary>
    Public Overridable Function InsertEvent(Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IFuelEvent.InsertEvent

        Dim ret As Boolean = True

        ' The two Nothing arguments after SalesItemID are fixed here and in UpdateEvent; every
        ' other value comes from this object's properties.
        If FuelManagementService.InsertFuelEventDetail(Me.TransactionFuelEventID, Me.EntityID, Me.EventTypeID, Me.EventCategory, Me.SalesItemID, Nothing, Nothing, Me.TransactionTime, Me.BusinessDay, Me.Value, Me.OldValue, Me.EventDetail, Me.OperatorID, transaction) > 0 Then
            ' Add Audit entry
            Dim auditMessage As String = "Fuel Event Added"
            Dim auditDetail As String = String.Format("Fuel event is added. " _
                                          + "EntityID:{0}, " _
                                          + "EventTypeID:{1}, " _
                                          + "EventCategory:{2}, " _
                                          + "SalesItemID:{3}, " _
                                          + "TransactionTime:{4}, " _
                                          + "Value:{5}, " _
                                          + "OldValue:{6}, " _
                                          + "EventDetail:{7}, " _
                                          + "OperatorID:{8}", _
                                          Me.EntityID, _
                                          Me.EventTypeID, _
                                          Me.EventCategory, _
                                          Me.SalesItemID, _
                                          Me.TransactionTime, _
                                          Me.Value, _
                                          Me.OldValue, _
                                          Me.EventDetail, _
                                          Me.OperatorID)
            ' Audited under AddedFuelEvent in the same FuelEventAddEdit category that update and
            ' delete use, so only the audit event value tells the three apart.
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelEventAddEdit, AuditItem.AuditEvent.AddedFuelEvent, auditMessage, auditDetail, CInt(Me.EntityID), Nothing), Nothing), False, Nothing)
        Else
            ret = False
        End If

        Return ret

    End Function

    ''' <summary>
    ''' Mirrors InsertEvent argument for argument; only the service method, the message text and the
    ''' audit event differ.
    ''' </summary>
    Public Overridable Function UpdateEvent(Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IFuelEvent.UpdateEvent

        Dim ret As Boolean = True

        ' As in InsertEvent, success means a result above zero, and zero leaves ret False without
        ' auditing.
        If FuelManagementService.UpdateFuelEventDetail(Me.TransactionFuelEventID, Me.EntityID, Me.EventTypeID, Me.EventCategory, Me.SalesItemID, Nothing, Nothing, Me.TransactionTime, Me.BusinessDay, Me.Value, Me.OldValue, Me.EventDetail, Me.OperatorID, transaction) > 0 Then
            ' Add Audit entry
            Dim auditMessage As String = "Fuel Event Updated"
            Dim auditDetail As String = String.Format("Fuel event is updated. " _
                                          + "EntityID:{0}, " _
                                          + "EventTypeID:{1}, " _
                                          + "EventCategory:{2}, " _
                                          + "SalesItemID:{3}, " _
                                          + "TransactionTime:{4}, " _
                                          + "Value:{5}, " _
                                          + "OldValue:{6}, " _
                                          + "EventDetail:{7}, " _
                                          + "OperatorID:{8}", _
                                          Me.EntityID, _
                                          Me.EventTypeID, _
                                          Me.EventCategory, _
                                          Me.SalesItemID, _
                                          Me.TransactionTime, _
                                          Me.Value, _
                                          Me.OldValue, _
                                          Me.EventDetail, _
                                          Me.OperatorID)
            ' EditedFuelEvent marks the update in the audit trail; the detail records OldValue
            ' next to Value, so the entry shows the change as held on this object.
            AuditService.Audit(New AuditableItem(AuditService.GetStandardAuditItem(AuditItem.AuditCategory.FuelEventAddEdit, AuditItem.AuditEvent.EditedFuelEvent, auditMessage, auditDetail, CInt(Me.EntityID), Nothing), Nothing), False, Nothing)
        Else
            ret = False
        End If

        Return ret

    End Function

#End Region

End Class
