' Records and reads stock adjustments for an entity's items, sending the adjustment kind to the
' database as the name of a StockAdjustType value. Insert writes one adjustment and can run inside
' a caller's SQL transaction. The readers return adjustments by type over a time range, weekly
' waste by accounting inventory group, item waste over business days, or one adjustment for
' export. GetTransactionStockAdjustByDateType turns a trading date into a time range and hands it
' to GetTransactionStockAdjustByTimeRange. Errors go through the "Service Policy" handler, and if
' not rethrown they leave the starting return value.
Imports RENVATEC.Utilities
Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class TransactionStockAdjustService
    ''' <summary>
    ''' The optional transaction is handed straight to the query, so the insert can share the
    ''' caller's SqlTransaction.
    ''' </summary>
    Public Shared Function Insert(ByVal entityID As Long, ByVal itemID As Long, ByVal fiscalYear As String, ByVal startDate As Date, _
        ByVal endDate As Date, ByVal periodNo As Integer, ByVal clerkID As Long, ByVal clerkName As String, ByVal adjustType As StockAdjustType, _
        ByVal applyDate As Date, ByVal stockAdjust_amt As Decimal, ByVal stockAdjust_qty As Double, _
        ByVal stockOnHand1 As Double, ByVal stockOnHand2 As Double, ByVal stockOnHand3 As Double, _
        ByVal stockOnHand4 As Double, _
        ByVal stockUnit1 As String, ByVal stockUnit2 As String, ByVal stockUnit3 As String, _
        ByVal stockUnit4 As String, ByVal reason As String, ByVal salesItemID As Long, _
        ByVal businessDay As Date, ByVal transactionWasteID As Long, _
        ByVal comment As String, _
        Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Long

        Dim iRet As Long = -1

        Try
            ' The query's own return value is ignored. The method returns iRet, which is passed in
            ' as an argument and starts at -1, the value a swallowed error leaves.
            qryRENVATECTransactionStockAdjust_Insert(entityID, itemID, fiscalYear, startDate, _
                endDate, periodNo, clerkID, clerkName, adjustType.ToString(), applyDate, stockAdjust_amt, stockAdjust_qty, _
                stockOnHand1, stockOnHand2, stockOnHand3, stockOnHand4, _
                stockUnit1, stockUnit2, stockUnit3, stockUnit4, reason, salesItemID, _
                businessDay, transactionWasteID, comment, iRet, transaction)

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If

        End Try

        Return iRet

    End Function 'Insert

    Public Shared Function GetTransactionStockAdjustByDateType(ByVal entityID As Long, ByVal tradingDate As DateTime, ByVal type As StockAdjustType, Optional ByVal useBusinessDayLogic As Boolean = False) As TransactionStockAdjustList
        ' With useBusinessDayLogic, both ends of the range are tradingDate and the same flag is
        ' passed on to the query. Otherwise the day service supplies the open and close times for
        ' that trading date as the start and end.
        Dim dateRange = If(useBusinessDayLogic, New DateRange(tradingDate, tradingDate), Brinofen.Services.MXDayService.GetOpenCloseTimeForTradingDateRange(entityID, tradingDate, tradingDate))
        Return GetTransactionStockAdjustByTimeRange(entityID, dateRange.Start, dateRange.End, type, useBusinessDayLogic)
    End Function

    Public Shared Function GetTransactionStockAdjustByTimeRange(ByVal entityID As Long, ByVal startDateTime As DateTime, ByVal endDateTime As DateTime, ByVal type As StockAdjustType, Optional ByVal useBusinessDayLogic As Boolean = False) As TransactionStockAdjustList
        Dim transactionStockAdjustList As TransactionStockAdjustList = Nothing

        Try
            ' The enum's name, not its numeric value, is sent as the type filter, so renaming a
            ' StockAdjustType member changes which rows match.
            Using dr As IDataReader = qryRENVATECTransactionStockAdjust_GetByType_Reader(entityID, startDateTime, endDateTime, type.ToString(), useBusinessDayLogic, Nothing)
                transactionStockAdjustList = New TransactionStockAdjustList(dr)
            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return transactionStockAdjustList
    End Function

    Public Shared Function GetWasteForAccountInventoryGroup_CFG(ByVal entityID As Long, ByVal fiscalYear As String, ByVal weekNo As Integer) As WasteByAccountInventoryGroupList
        Dim wasteByAccountInventoryGroupList As WasteByAccountInventoryGroupList = Nothing

        Try
            ' weekNo goes where the other methods pass a period number; the reader yields waste
            ' amounts grouped by accounting inventory group.
            Using dr As IDataReader = qryRENVATECTransactionStockAdjust_WeeklyTotalWasteAmtByAccInventoryGroup_CFG_Reader(entityID, fiscalYear, weekNo, Nothing)
                wasteByAccountInventoryGroupList = New WasteByAccountInventoryGroupList(dr)
            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return wasteByAccountInventoryGroupList
    End Function

    Public Shared Function GetItemWasteByEntityBusinessDayRange(ByVal entityId As Long, ByVal startBusinessDay As Date, ByVal endBusinessDay As Date) As TransactionStockAdjustList
        Dim transactionStockAdjustList As TransactionStockAdjustList = Nothing

        Try
            Using dataReader = qryRENVATECTransactionStockAdjust_GetItemWasteByEntityBusinessDayRange_Reader(entityId, startBusinessDay, endBusinessDay, Nothing)
                transactionStockAdjustList = New TransactionStockAdjustList(dataReader)

            End Using
        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw

            End If

        End Try

        Return transactionStockAdjustList

    End Function
    
    Public Shared Function GetTransactionStockAdjustById(ByVal transactionStockAdjustId As Long) As TransactionStockAdjustExportList
        ' Because the list starts empty rather than Nothing, a swallowed error returns an empty
        ' list, unlike the other readers in this class, which return Nothing.
        Dim transactionStockAdjustExportList As New TransactionStockAdjustExportList

        Try

            Using dr As IDataReader = qryRENVATECTransactionStockAdjust_GetByID_Reader(transactionStockAdjustId, Nothing)
                transactionStockAdjustExportList = New TransactionStockAdjustExportList(dr)
            End Using

        Catch ex As Exception
            If (ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return transactionStockAdjustExportList
    End Function

End Class
