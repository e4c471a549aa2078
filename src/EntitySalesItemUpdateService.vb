' Thin static facade over the sales-item update repository. Each public method converts its status
' and type enum arguments to Byte, forwards them with an optional SQL transaction to the matching
' repository method, and returns that result unchanged. No state is kept, because the repository
' is fetched from the IoC container on every property read. Passing one transaction lets several
' of these calls share a unit of work, while leaving it Nothing hands the repository a null
' transaction.
Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Data.Core.Interfaces.Inventory.SalesItem

Public Class EntitySalesItemUpdateService

    ''' <summary>
    ''' Resolved on every read rather than cached, so the lifetime the container registers for the
    ''' repository governs each call here.
    ''' </summary>
    Private Shared ReadOnly Property EntitySalesItemUpdateRepository As IEntitySalesItemUpdateRepository
        Get
            Return IoC.Resolve(Of IEntitySalesItemUpdateRepository)()
        End Get
    End Property

    ''' <summary>
    ''' CByte narrows both enum values before the repository sees them, so an enum member whose
    ''' numeric value lies outside 0 to 255 raises OverflowException here. The Convert.ToByte
    ''' wrapper leaves an existing Byte as it is, and the three nullable prices pass through
    ''' unchanged, so Nothing stays Nothing.
    ''' </summary>
    Public Shared Function Insert(ByVal entityId As Long, ByVal salesItemId As Long, ByVal applyDate As DateTime,
                                  ByVal updateStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus,
                                  ByVal updateType As EntitySalesItemUpdate.EntitySalesItemUpdateType,
                                  ByVal salesUnitPrice As Decimal?, ByVal salesUnitPrice2 As Decimal?, ByVal salesUnitPrice3 As Decimal?,
                                  Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Return EntitySalesItemUpdateRepository.Insert(entityId, salesItemId, applyDate, Convert.ToByte(CByte(updateStatus)), Convert.ToByte(CByte(updateType)), salesUnitPrice, salesUnitPrice2, salesUnitPrice3, transaction)
    End Function

    ''' <summary>
    ''' The repository receives only the byte value of the status, so renumbering enum members
    ''' changes what it is asked for.
    ''' </summary>
    Public Shared Function ListForEntityByStatus(ByVal entityID As Long, ByVal updateStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        Return EntitySalesItemUpdateRepository.ListForEntityByStatus(entityID, CByte(updateStatus), transaction)
    End Function

    ''' <summary>
    ''' Takes two statuses plus a start and end date, passed in that order; GetCurrentCount takes an
    ''' identical parameter list.
    ''' </summary>
    Public Shared Function ListCurrent(ByVal entityID As Long, ByVal updateStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal updateStatus2 As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal startDate As DateTime, ByVal endDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        Return EntitySalesItemUpdateRepository.ListCurrent(entityID, CByte(updateStatus), CByte(updateStatus2), startDate, endDate, transaction)
    End Function

    ''' <summary>
    ''' Takes the same filter arguments as ListCurrent, plus startRow and endRow for a row window;
    ''' neither row number is checked here, so their meaning and range are set by the repository.
    ''' </summary>
    Public Shared Function ListCurrentUnappliedWithRange(ByVal entityID As Long, ByVal updateStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal updateStatus2 As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal startRow As Integer, ByVal endRow As Integer, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        Return EntitySalesItemUpdateRepository.ListCurrentUnappliedWithRange(entityID,
                                                                             CByte(updateStatus),
                                                                             CByte(updateStatus2),
                                                                             startDate,
                                                                             endDate,
                                                                             startRow,
                                                                             endRow,
                                                                             transaction)
    End Function

    ''' <summary>
    ''' Moves rows of the entity from searchStatus to newStatus; the Boolean is the repository's own
    ''' result, with nothing added.
    ''' </summary>
    Public Shared Function UpdateStatus(ByVal entityID As Long, ByVal searchStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal newStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Return EntitySalesItemUpdateRepository.UpdateStatus(entityID, CByte(searchStatus), CByte(newStatus), transaction)
    End Function

    ''' <summary>
    ''' Takes three distinct statuses for one entity, sales item and apply date; this layer only
    ''' keeps their order, and the repository decides their roles.
    ''' </summary>
    Public Shared Function UpdateStatusByEntityItemDate(ByVal entityID As Long, ByVal salesItemID As Long, ByVal pendingStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal preAppliedStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal overriddenStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal applyDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Return EntitySalesItemUpdateRepository.UpdateStatusByEntityItemDate(entityID,
                                                                            salesItemID,
                                                                            CByte(pendingStatus),
                                                                            CByte(preAppliedStatus),
                                                                            CByte(overriddenStatus),
                                                                            applyDate,
                                                                            transaction)
    End Function

    ''' <summary>
    ''' The public name differs from the repository method it calls, UpdateStatusToSend, which
    ''' matters when tracing callers into the data layer.
    ''' </summary>
    Public Shared Function SetUpdateStatusToSend(ByVal entityID As Long, ByVal salesItemID As Long, ByVal preAppliedStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal sendStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal applyDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Boolean
        Return EntitySalesItemUpdateRepository.UpdateStatusToSend(entityID,
                                                                  salesItemID,
                                                                  CByte(preAppliedStatus),
                                                                  CByte(sendStatus),
                                                                  applyDate,
                                                                  transaction)
    End Function

    ''' <summary>
    ''' Parameter order differs from ListCurrent: the dates come before the single status, and the
    ''' repository call keeps that order.
    ''' </summary>
    Public Shared Function ListExceptStatusByDateRange(ByVal entityID As Long, ByVal startDate As DateTime, ByVal endDate As DateTime, ByVal status As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList
        Return EntitySalesItemUpdateRepository.ListExceptStatusByDateRange(entityID, startDate, endDate, CByte(status), transaction)
    End Function

    ''' <summary>
    ''' Returns an Integer count for the same five filter values that ListCurrent and
    ''' ListCurrentUnappliedWithRange take, so a paging caller can get a total with matching
    ''' arguments.
    ''' </summary>
    Public Shared Function GetCurrentCount(ByVal entityID As Long, ByVal updateStatus As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal updateStatus2 As EntitySalesItemUpdate.EntitySalesItemUpdateStatus, ByVal startDate As DateTime, ByVal endDate As DateTime, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Return EntitySalesItemUpdateRepository.GetCurrentCount(entityID, CByte(updateStatus), CByte(updateStatus2), startDate, endDate, transaction)
    End Function

End Class
