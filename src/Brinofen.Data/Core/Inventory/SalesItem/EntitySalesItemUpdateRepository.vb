Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.Core.Interfaces.Inventory.SalesItem

Namespace Global.Brinofen.Data.Core.Inventory.SalesItem

    Partial Public Class EntitySalesItemUpdateRepository
        Implements IEntitySalesItemUpdateRepository

        ''' <summary>
        ''' Counts rows with the same five filters that ListCurrent sends, returned as a scalar.
        ''' </summary>
        Public Function GetCurrentCount(
            ByVal entityID As Long,
            ByVal updateStatus As Byte,
            ByVal updateStatus2 As Byte,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer Implements IEntitySalesItemUpdateRepository.GetCurrentCount
            ' RepositoryMapper.Parameters pairs the comma-separated names with the values by
            ' position, so a new parameter must go into both at the same index. CInt turns a
            ' Nothing result into 0 but throws InvalidCastException on DBNull.
            Return CInt(DataUtility.ExecuteScalar("EntitySalesItemUpdate_GetCurrentCount", RepositoryMapper.Parameters(
                "entityID,updateStatus,updateStatus2,startDate,endDate",
                entityID, updateStatus, updateStatus2, startDate, endDate), Nothing, transaction))
        End Function

        ''' <summary>
        ''' toByte and toByte5 are untyped Object, so the compiler checks nothing; they are bound to
        ''' updateStatus and updateType purely by their position.
        ''' </summary>
        Public Function Insert(
            ByVal entityId As Long,
            ByVal salesItemId As Long,
            ByVal applyDate As DateTime,
            ByVal toByte As Object,
            ByVal toByte5 As Object,
            ByVal salesUnitPrice As Nullable(Of Decimal),
            ByVal salesUnitPrice2 As Nullable(Of Decimal),
            ByVal salesUnitPrice3 As Nullable(Of Decimal),
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IEntitySalesItemUpdateRepository.Insert
            ' The prices are Nullable(Of Decimal) and travel as given; the result is True when
            ' ExecuteNonQuery reports more than zero rows, so a count of 1 gives True and 0 gives
            ' False.
            Return DataUtility.ExecuteNonQuery("EntitySalesItemUpdate_Insert", RepositoryMapper.Parameters(
                "entityId,salesItemId,applyDate,updateStatus,updateType,salesUnitPrice,salesUnitPrice2,salesUnitPrice3",
                entityId, salesItemId, applyDate, toByte, toByte5, salesUnitPrice, salesUnitPrice2, salesUnitPrice3), Nothing, transaction) > 0
        End Function

        ''' <summary>
        ''' Returns the rows matching one entity, two status bytes and a start and end date.
        ''' </summary>
        Public Function ListCurrent(
            ByVal entityID As Long,
            ByVal updateStatus As Byte,
            ByVal updateStatus2 As Byte,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList Implements IEntitySalesItemUpdateRepository.ListCurrent
            ' Return inside Using evaluates ReadList first and disposes the reader afterwards, so
            ' ReadList must have read every row it needs before it returns.
            Using reader As IDataReader = DataUtility.ExecuteReader("EntitySalesItemUpdate_ListCurrent", RepositoryMapper.Parameters(
                "entityID,updateStatus,updateStatus2,startDate,endDate",
                entityID, updateStatus, updateStatus2, startDate, endDate), Nothing, transaction)
                ' Maps the reader's rows into an EntitySalesItemUpdateList through
                ' RepositoryMapper.
                Return RepositoryMapper.ReadList(Of EntitySalesItemUpdateList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Same filters as ListCurrent plus startRow and endRow, which are forwarded unchanged, so
        ''' their meaning and bounds are set by the command.
        ''' </summary>
        Public Function ListCurrentUnappliedWithRange(
            ByVal entityID As Long,
            ByVal updateStatus As Byte,
            ByVal updateStatus2 As Byte,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal startRow As Integer,
            ByVal endRow As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList Implements IEntitySalesItemUpdateRepository.ListCurrentUnappliedWithRange
            ' Same reader pattern as ListCurrent: the Using block closes the reader once the list
            ' is built.
            Using reader As IDataReader = DataUtility.ExecuteReader("EntitySalesItemUpdate_ListCurrentUnappliedWithRange", RepositoryMapper.Parameters(
                "entityID,updateStatus,updateStatus2,startDate,endDate,startRow,endRow",
                entityID, updateStatus, updateStatus2, startDate, endDate, startRow, endRow), Nothing, transaction)
                Return RepositoryMapper.ReadList(Of EntitySalesItemUpdateList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Unlike the other lists, takes a single status byte and no second status.
        ''' </summary>
        Public Function ListExceptStatusByDateRange(
            ByVal entityID As Long,
            ByVal startDate As DateTime,
            ByVal endDate As DateTime,
            ByVal status As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList Implements IEntitySalesItemUpdateRepository.ListExceptStatusByDateRange
            Using reader As IDataReader = DataUtility.ExecuteReader("EntitySalesItemUpdate_ListExceptStatusByDateRange", RepositoryMapper.Parameters("entityID,startDate,endDate,status", entityID, startDate, endDate, status), Nothing, transaction)
                Return RepositoryMapper.ReadList(Of EntitySalesItemUpdateList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Filters on entity and one status only, with no date range.
        ''' </summary>
        Public Function ListForEntityByStatus(
            ByVal entityID As Long,
            ByVal updateStatus As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As EntitySalesItemUpdateList Implements IEntitySalesItemUpdateRepository.ListForEntityByStatus
            Using reader As IDataReader = DataUtility.ExecuteReader("EntitySalesItemUpdate_ListForEntityByStatus", RepositoryMapper.Parameters("entityID,updateStatus", entityID, updateStatus), Nothing, transaction)
                Return RepositoryMapper.ReadList(Of EntitySalesItemUpdateList)(reader)
            End Using
        End Function

        ''' <summary>
        ''' Bulk status change for one entity from searchStatus to newStatus; with no item or date
        ''' it is not scoped to one sales item.
        ''' </summary>
        Public Function UpdateStatus(
            ByVal entityID As Long,
            ByVal searchStatus As Byte,
            ByVal newStatus As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IEntitySalesItemUpdateRepository.UpdateStatus
            ' A result of 5 affected rows gives 5 > 0, so True; a result of 0 gives False.
            Return DataUtility.ExecuteNonQuery("EntitySalesItemUpdate_UpdateStatus", RepositoryMapper.Parameters("entityID,searchStatus,newStatus", entityID, searchStatus, newStatus), Nothing, transaction) > 0
        End Function

        ''' <summary>
        ''' Scopes the change to one sales item and apply date, and sends three status bytes,
        ''' pendingStatus, preAppliedStatus and overriddenStatus, to the command.
        ''' </summary>
        Public Function UpdateStatusByEntityItemDate(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal pendingStatus As Byte,
            ByVal preAppliedStatus As Byte,
            ByVal overriddenStatus As Byte,
            ByVal applyDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IEntitySalesItemUpdateRepository.UpdateStatusByEntityItemDate
            ' Returns True only when at least one row was affected.
            Return DataUtility.ExecuteNonQuery("EntitySalesItemUpdate_UpdateStatusByEntityItemDate", RepositoryMapper.Parameters(
                "entityID,salesItemID,pendingStatus,preAppliedStatus,overriddenStatus,applyDate",
                entityID, salesItemID, pendingStatus, preAppliedStatus, overriddenStatus, applyDate), Nothing, transaction) > 0
        End Function

        ''' <summary>
        ''' Same scope as UpdateStatusByEntityItemDate, but with two status bytes, preAppliedStatus
        ''' and sendStatus.
        ''' </summary>
        Public Function UpdateStatusToSend(
            ByVal entityID As Long,
            ByVal salesItemID As Long,
            ByVal preAppliedStatus As Byte,
            ByVal sendStatus As Byte,
            ByVal applyDate As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Boolean Implements IEntitySalesItemUpdateRepository.UpdateStatusToSend
            ' The Boolean result follows the same more-than-zero-rows rule as the other updates.
            Return DataUtility.ExecuteNonQuery("EntitySalesItemUpdate_UpdateStatusToSend", RepositoryMapper.Parameters(
                "entityID,salesItemID,preAppliedStatus,sendStatus,applyDate",
                entityID, salesItemID, preAppliedStatus, sendStatus, applyDate), Nothing, transaction) > 0
        End Function
    End Class

End Namespace
