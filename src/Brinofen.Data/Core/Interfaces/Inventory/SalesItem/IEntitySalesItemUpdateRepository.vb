Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects

Namespace Global.Brinofen.Data.Core.Interfaces.Inventory.SalesItem

    ''' <summary>
    ''' Price update rows per entity are counted, listed and inserted by status bytes and date
    ''' ranges, then moved between statuses; every member takes an optional SqlTransaction so
    ''' several steps can share one.
    ''' </summary>
    Public Interface IEntitySalesItemUpdateRepository
        ''' <summary>
        ''' Takes the same five filters as ListCurrent and ListCurrentUnappliedWithRange.
        ''' </summary>
        Function GetCurrentCount(ByVal entityID As Long, ByVal updateStatus As Byte, ByVal updateStatus2 As Byte, ByVal startDate As DateTime, ByVal endDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ''' <summary>
        ''' toByte and toByte5 are untyped; the implementation binds them to updateStatus and
        ''' updateType in that order, and any price left Nothing is sent as is.
        ''' </summary>
        Function Insert(ByVal entityId As Long, ByVal salesItemId As Long, ByVal applyDate As DateTime, ByVal toByte As Object, ByVal toByte5 As Object, ByVal salesUnitPrice As Nullable(Of Decimal), ByVal salesUnitPrice2 As Nullable(Of Decimal), ByVal salesUnitPrice3 As Nullable(Of Decimal), Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Function ListCurrent(ByVal entityID As Long, ByVal updateStatus As Byte, ByVal updateStatus2 As Byte, ByVal startDate As DateTime, ByVal endDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        ''' <summary>
        ''' startRow and endRow pick the slice of matching rows to return, for paging.
        ''' </summary>
        Function ListCurrentUnappliedWithRange(ByVal entityID As Long, ByVal updateStatus As Byte, ByVal updateStatus2 As Byte, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal startRow As Integer, ByVal endRow As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        Function ListExceptStatusByDateRange(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal status As Byte, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        Function ListForEntityByStatus(ByVal entityID As Long, ByVal updateStatus As Byte, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        ''' <summary>
        ''' Moves an entity's rows from searchStatus to newStatus; True only when at least one row
        ''' was affected.
        ''' </summary>
        Function UpdateStatus(ByVal entityID As Long, ByVal searchStatus As Byte, ByVal newStatus As Byte, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        ''' <summary>
        ''' Takes three status bytes plus the sales item and apply date, unlike UpdateStatus, which
        ''' takes two status bytes.
        ''' </summary>
        Function UpdateStatusByEntityItemDate(ByVal entityID As Long, ByVal salesItemID As Long, ByVal pendingStatus As Byte, ByVal preAppliedStatus As Byte, ByVal overriddenStatus As Byte, ByVal applyDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Function UpdateStatusToSend(ByVal entityID As Long, ByVal salesItemID As Long, ByVal preAppliedStatus As Byte, ByVal sendStatus As Byte, ByVal applyDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
    End Interface

End Namespace
