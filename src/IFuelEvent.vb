' Contract for a fuel event tied to an entity and a sales item, exposing read-only event data plus
' insert, update and delete calls that can join a caller's SqlTransaction.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects.FuelManagement

Public Interface IFuelEvent
    ReadOnly Property EntityID As Long

    ReadOnly Property EventTypeID As Short

    ReadOnly Property EventTypeEnum As FuelEventType.FuelEventTypeEnum

    ReadOnly Property EventCategory() As String

    ReadOnly Property SalesItemID() As Long

    ReadOnly Property TransactionTime() As Date

    ReadOnly Property BusinessDay() As Date

    ReadOnly Property Value() As Decimal

    ReadOnly Property OldValue() As Decimal

    ReadOnly Property EventDetail() As String

    ReadOnly Property OperatorID() As Long

    ''' <summary>
    ''' This is the only settable member, and it is nullable, so it can hold Nothing.
    ''' </summary>
    Property TransactionFuelEventID() As Long?

    ''' <summary>
    ''' Passing no transaction leaves connection handling to the implementation, and each call
    ''' reports its outcome as a Boolean.
    ''' </summary>
    Function InsertEvent(Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
    Function UpdateEvent(Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
    Function DeleteEvent(Optional ByVal transaction As SqlTransaction = Nothing) As Boolean

End Interface
