Imports System.Data.SqlClient
Imports Brinofen.BusinessObjects
Imports Brinofen.Data.ItemData
Imports Brinofen.Data.TransactionPurchaseJournalData
Imports Brinofen.Data.TransactionStocktakeData

Imports MMS.Utilities
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class ItemBalanceService

    ''' <summary>
    ''' Key is entity|item|start|end, with dates as yyyyMMdd. Example: entity 12, item 345 gives
    ''' "12|345|" followed by the two dates. The time of day is dropped, and fiscalYear and periodNo
    ''' are not part of the key, so they must not vary for the same dates.
    ''' </summary>
    Private Shared Function GetCacheKey(ByVal entityId As Long, ByVal itemId As Long, ByVal startDate As Date, ByVal endDate As Date) As String

        Return String.Format("{0}|{1}|{2}|{3}", _
                entityId, _
                itemId, _
                startDate.ToString("yyyyMMdd"), _
                endDate.ToString("yyyyMMdd"))
    End Function

    ''' <summary>
    ''' Must be given the same entity, item and dates as the read, or it removes a different key.
    ''' </summary>
    Public Shared Sub ClearItemBalanceCache(ByVal entityId As Long, ByVal itemId As Long, ByVal startDate As Date, ByVal endDate As Date)
        ServiceCache.RemoveItemBalance(GetCacheKey(entityId, itemId, startDate, endDate))
    End Sub

    ''' <summary>
    ''' Attempts to load item balance from cache. If not in cache, ask data 
    ''' to create and/or return the ItemBalance object for the given
    ''' parameters
    ''' </summary>
    ''' <param name="itemId"></param>
    ''' <param name="entityId"></param>
    ''' <param name="fiscalYear"></param>
    ''' <param name="periodNo"></param>
    ''' <param name="startDate"></param>
    ''' <param name="endDate"></param>
    ''' <param name="transaction"></param>
    ''' <remarks>
    ''' Clear item balance cache after any perpetual inventory update.
    ''' </remarks>
    Public Shared Function GetOrCreateItemBalanceObject(ByVal itemId As Long, _
                                                        ByVal entityId As Long, _
                                                        ByVal fiscalYear As String, _
                                                        ByVal periodNo As Integer, _
                                                        ByVal startDate As Date, _
                                                        ByVal endDate As Date, _
                                                        Optional useCache As Boolean = True, _
                                                        Optional ByVal transaction As SqlTransaction = Nothing) As ItemBalance

        Dim balance As ItemBalance = Nothing
        Dim cacheKey As String = GetCacheKey(entityId, itemId, startDate, endDate)

        ' When the cache is bypassed, the old entry is evicted so stale data cannot be served to
        ' later cached reads.
        If useCache Then
            ' attempt to load item balance from cache
            balance = ServiceCache.GetItemBalance(cacheKey)
        Else
            ' omitted from cache
            ServiceCache.RemoveItemBalance(cacheKey)
        End If

        ' for genuine perpetual inventory items this should never happen, 
        ' but for items brought in from a master ERP system, this could be 
        ' a real case - the data layer will create the object if it doesn't 
        ' exist (it exists for one item, one week)
        If (balance Is Nothing) Then
            ' populate a new copy
            ' - bypass cache when in the middle of a transaction
            ' - they get updated
            Dim omitCache As Boolean = Not useCache
            Dim rc As Integer = 0

            ' load itembalance into cache prior to any updates
            balance = ItemBalanceService.GetItemBalanceObject(itemId, entityId, fiscalYear, startDate, endDate, omitCache, transaction)
            ' The read above passes omitCache as withLock. The locking query runs only when the
            ' cache is bypassed; cached reads use the NoLock query. If no row exists, one is
            ' inserted for this item and period and then read back.
            If balance Is Nothing Then
                Try
                    rc = qryMMSItemBalance_InsertByItemIDEntityID(itemId, entityId, fiscalYear, _
                        startDate, endDate, periodNo, _
                        transaction, 0, False)
                Catch ex As Exception
                    If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                        Throw
                    End If
                End Try

                ' A zero rc or a swallowed insert failure leaves balance Nothing.
                If rc > 0 Then
                    balance = ItemBalanceService.GetItemBalanceObject(itemId, entityId, fiscalYear, startDate, endDate, omitCache, transaction)
                End If
            End If

            ' load itembalance into cache after any updates
            ServiceCache.AddItemBalance(balance, Nothing, DateTime.Now.AddMinutes(5), Nothing, System.Web.Caching.CacheItemPriority.Normal, Nothing, cacheKey)
        End If

        ' The loaded copy was cached with an absolute five-minute expiry, also when useCache is
        ' False. Clear the cache after updating the balance, as the remarks require.
        Return balance
    End Function

    ''' <summary>
    ''' Returns the first row of the item balance for the week, or Nothing. withLock chooses between
    ''' the locking and NoLock queries.
    ''' </summary>
    Public Shared Function GetItemBalance(ByVal itemId As Long, ByVal entityId As Long, ByVal fiscalYear As String, _
                        ByVal startDate As Date, ByVal endDate As Date, _
                        Optional ByVal withLock As Boolean = True, _
                        Optional ByVal transaction As SqlTransaction = Nothing) As DataRow
        Dim ds As DataSet = Nothing
        Dim dr As DataRow = Nothing
        Try
            If withLock Then
                ds = qryMMSItemBalance_GetByEntityIDWeek(itemId, entityId, fiscalYear, _
                                                            startDate, endDate, _
                                                            "table0", Nothing, transaction, 0, False)
            Else
                ds = qryMMSItemBalance_GetByEntityIDWeek_NoLock(itemId, entityId, fiscalYear, _
                                                            startDate, endDate, _
                                                            "table0", Nothing, transaction, 0, False)
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If ServicesUtility.DataSetHasRows(ds) Then
            dr = ServicesUtility.GetFirstRow(ds)
        End If

        Return dr
    End Function

    ''' <summary>
    ''' Same lookup as GetItemBalance, read into an ItemBalance through a reader. Nothing when no
    ''' row exists or a failure is swallowed.
    ''' </summary>
    Public Shared Function GetItemBalanceObject(ByVal itemId As Long, ByVal entityId As Long, ByVal fiscalYear As String, _
                       ByVal startDate As Date, ByVal endDate As Date, _
                       Optional ByVal withLock As Boolean = True, _
                       Optional ByVal transaction As SqlTransaction = Nothing) As ItemBalance
        Dim balance As ItemBalance = Nothing
        Try
            If withLock Then
                Using dr As IDataReader = qryMMSItemBalance_GetByEntityIDWeek_Reader(itemId, entityId, fiscalYear, startDate, endDate, transaction)
                    If dr.Read Then
                        balance = New ItemBalance(dr, True)
                    End If
                End Using
            Else
                Using dr As IDataReader = qryMMSItemBalance_GetByEntityIDWeek_NoLock_Reader(itemId, entityId, fiscalYear, startDate, endDate, transaction)
                    If dr.Read Then
                        balance = New ItemBalance(dr, True)
                    End If
                End Using
            End If
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return balance
    End Function

    ''' <summary>
    ''' Corresponds to qry_MMS_TransactionStocktakeDetail_UpdateItemBalance.sql,
    ''' which updates QtyAfter stored in stocktake detail records with the
    ''' already-updated Qty from item balance
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="period"></param>
    ''' <param name="transaction"></param>
    Public Shared Function UpdateStockTakeDetail(ByVal entityID As Long, ByVal period As MxPeriod, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        ' Run after the item balances for the period are updated, because QtyAfter is copied from
        ' them. Returns -1 if the update fails and the policy swallows it.
        Dim retval As Integer = -1
        Try
            retval = qryMMSTransactionStocktakeDetail_UpdateFromItemBalance(entityID, period.FiscalYear, period.StartDate, period.EndDate, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Corresponds to qry_MMS_TransactionPurchaseJournal_UpdateTransferOutFromItemBalance.sql,
    ''' which updates QtyAfterOut stored in purchase journal records with the
    ''' already-updated Qty from item balance
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="period"></param>
    ''' <param name="transaction"></param>
    Public Shared Function UpdatePurchaseJournalTransferOut(ByVal entityID As Long, ByVal period As MxPeriod, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim retval As Integer = -1
        Try
            ' Unlike the stocktake update, this also passes PeriodNo. Run after the balances are
            ' updated.
            retval = qryMMSTransactionPurchaseJournal_UpdateTransferOutFromItemBalance(entityID, period.FiscalYear, period.StartDate, period.EndDate, period.PeriodNo, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

    ''' <summary>
    ''' Corresponds to qry_MMS_TransactionPurchaseJournal_UpdateTransferInFromItemBalance.sql,
    ''' which updates QtyAfterIn stored in purchase journal records with the
    ''' already-updated Qty from item balance
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="period"></param>
    ''' <param name="transaction"></param>
    Public Shared Function UpdatePurchaseJournalTransferIn(ByVal entityID As Long, ByVal period As MxPeriod, Optional ByVal transaction As SqlTransaction = Nothing) As Integer
        Dim retval As Integer = -1
        Try
            ' Same ordering rule as the transfer-out update. Returns -1 on a swallowed failure.
            retval = qryMMSTransactionPurchaseJournal_UpdateTransferInFromItemBalance(entityID, period.FiscalYear, period.StartDate, period.EndDate, period.PeriodNo, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return retval
    End Function

End Class
