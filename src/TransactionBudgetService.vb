' Shared functions read and change budget data through the Data layer's
' TransactionBudgetDetailData and TransactionBudgetData queries. The read functions take the last
' row of the first returned table as the budget for a date range. TransactionBudgetDetailByDate
' narrows that range to one day, starting from the fiscal period that contains the date. The write
' functions return the Integer the query gives back, or -1 when the "Service Policy" handler deals
' with an error without rethrowing it. TransferBetweenEntitiesByDateRange is the one place where
' two writes are grouped under a single database transaction.
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.Practices.EnterpriseLibrary
''' <summary>
''' Handles retrieving budget data which is only used by MMS
''' </summary>
''' <remarks></remarks>
''' <summary>
''' Shared helpers over the budget data layer; only the transfer passes a transaction, the other
''' calls pass Nothing.
''' </summary>
Public Class TransactionBudgetService

    ''' <summary>
    ''' Returns Nothing when no table or no row comes back, so callers can tell a missing budget
    ''' from a zero one; the same happens when a handled error is not rethrown.
    ''' </summary>
    Shared Function GetByDateRange(ByVal entityId As Long, ByVal dateRange As DateRangeInfo) As Nullable(Of Double)
        Dim budget As Nullable(Of Double) = Nothing
        Try
            Dim result As DataSet = Data.TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetByStartDateEndDate(entityId, dateRange.FiscalYear, "", "", dateRange.StartDate, dateRange.EndDate, "table0", Nothing, Nothing, 0, False)
            ' All three checks are needed before indexing, because the dataset can be Nothing, can
            ' have no tables, or can have an empty first table.
            If Not result Is Nothing AndAlso result.Tables.Count > 0 AndAlso result.Tables(0).Rows.Count > 0 Then
                ' The last row is the one taken: with three rows, Rows.Count - 1 = 2 selects the
                ' third.
                budget = CDbl(result.Tables(0).Rows(result.Tables(0).Rows.Count - 1)("Budget"))
            End If
        Catch ex As Exception
            If (ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                ' Exception Block configured for rethrow, so "throw;" didn't chain.
                Throw
            End If
        End Try
        Return budget
    End Function

    ''' <summary>
    ''' Runs the same query as GetByDateRange but copies the whole last row into a
    ''' TransactionBudgetDetail; Nothing means there were no rows or an error was swallowed.
    ''' </summary>
    Shared Function TransactionBudgetDetailByDateRange(ByVal entityId As Long, ByVal dateRange As DateRangeInfo) As TransactionBudgetDetail
        Dim budgetDetail As TransactionBudgetDetail = Nothing
        Try
            Dim result As DataSet = Data.TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetByStartDateEndDate(entityId, dateRange.FiscalYear, "", "", dateRange.StartDate, dateRange.EndDate, "table0", Nothing, Nothing, 0, False)
            If Not result Is Nothing AndAlso result.Tables.Count > 0 AndAlso result.Tables(0).Rows.Count > 0 Then
                budgetDetail = New TransactionBudgetDetail
                ' As in GetByDateRange, the last row is kept when the query returns several.
                Dim theRow As DataRow = result.Tables(0).Rows(result.Tables(0).Rows.Count - 1)
                budgetDetail.EntityID = entityId
                ' Each TryParse writes straight into the object; a value that is empty (as a
                ' database null becomes through ToString) or unparseable leaves 0 instead of
                ' throwing.
                Int32.TryParse(theRow("TransactionBudgetDetailID").ToString(), budgetDetail.TransactionBudgetDetailID)
                budgetDetail.FiscalYear = theRow("FiscalYear").ToString
                ' The dates come from the requested range, not from the row, so the object reports
                ' the range that was asked for.
                budgetDetail.StartDate = dateRange.StartDate
                budgetDetail.EndDate = dateRange.EndDate
                Decimal.TryParse(theRow("Budget").ToString(), budgetDetail.Budget)
                budgetDetail.BudgetStatus = theRow("BudgetStatus").ToString
                Decimal.TryParse(theRow("Quantity").ToString(), budgetDetail.Quantity)
                Double.TryParse(theRow("Sales_Current").ToString(), budgetDetail.Sales_Current)
                Double.TryParse(theRow("Sales_Prev1").ToString(), budgetDetail.Sales_Prev1)
                Double.TryParse(theRow("Sales_Prev2").ToString(), budgetDetail.Sales_Prev2)
                Double.TryParse(theRow("VarianceBudget").ToString(), budgetDetail.VarianceBudget)
                Double.TryParse(theRow("VarianceCurrent").ToString(), budgetDetail.VarianceCurrent)
                Double.TryParse(theRow("VariancePrev1").ToString(), budgetDetail.VariancePrev1)
                Decimal.TryParse(theRow("Forecast").ToString(), budgetDetail.Forecast)
                Decimal.TryParse(theRow("Plan").ToString(), budgetDetail.Plan)
            End If
        Catch ex As Exception
            If (ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                ' Exception Block configured for rethrow, so "throw;" didn't chain.
                Throw
            End If
        End Try
        Return budgetDetail
    End Function


    ''' <summary>
    ''' Builds a one-day range: the DateRangeInfo made from the date's fiscal period keeps whatever
    ''' its constructor sets, while its start and end are overwritten with selectedDate before the
    ''' range lookup runs.
    ''' </summary>
    Shared Function TransactionBudgetDetailByDate(ByVal entityId As Long, ByVal selectedDate As Date) As TransactionBudgetDetail
        Dim theBusinessObject As TransactionBudgetDetail = Nothing
        Dim fiscalPeriod As Period = PeriodDetailService.GetForDate(selectedDate)
        Dim dateRange As New DateRangeInfo(fiscalPeriod)
        dateRange.StartDate = selectedDate
        dateRange.EndDate = selectedDate
        theBusinessObject = TransactionBudgetDetailByDateRange(entityId, dateRange)
        Return theBusinessObject
    End Function

    ''' <summary>
    ''' Calls the reset query over the span from startDateRange's fiscal year and period to
    ''' endDateRange's; only FiscalYear and PeriodNumber of each range are used, and no transaction
    ''' is passed.
    ''' </summary>
    Shared Function DeleteByDateRange(ByVal entityID As Long, ByVal startDateRange As DateRangeInfo, ByVal endDateRange As DateRangeInfo) As Integer
        ' Starting at -1 means a swallowed exception shows up to the caller as -1.
        Dim their As Integer = -1
        Try
            their = Data.TransactionBudgetData.qryMMSTransactionBudget_ResetByEntityByDateRange(entityID, startDateRange.FiscalYear, startDateRange.PeriodNumber, endDateRange.FiscalYear, endDateRange.PeriodNumber, "Open", "Sales", Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                ' Exception Block configured for rethrow, so "throw;" didn't chain.
                Throw
            End If
        End Try
        Return their
    End Function
    
    ''' <summary>
    ''' Runs the transfer query from SourceEntityID to TargetEntityID and, when deleteFromSource is
    ''' True, the same reset query as DeleteByDateRange on the source. Both run inside one
    ''' RepeatableRead transaction so they commit or roll back together. The result adds the two
    ''' Integers: 5 from the transfer and 3 from the reset give 8.
    ''' </summary>
    Shared Function TransferBetweenEntitiesByDateRange(ByVal SourceEntityID As Long, ByVal TargetEntityID As Long, ByVal startDateRange As DateRangeInfo, ByVal endDateRange As DateRangeInfo, Optional ByVal deleteFromSource As Boolean = False) As Integer
        Dim their As Integer = -1

        ' Attempt to perform the save and delete within a transaction 
        Dim transaction As SqlClient.SqlTransaction = Data.DataUtility.BeginTransaction("", IsolationLevel.RepeatableRead)

        ' Get the data
        Try
            ' The transaction is begun before this Try, so an error while beginning it reaches the
            ' caller without going through the policy or a rollback.
            their = Data.TransactionBudgetData.qryMMSTransactionBudget_TransferBetweenEntitiesByDateRange(SourceEntityID, TargetEntityID, startDateRange.FiscalYear, startDateRange.PeriodNumber, endDateRange.FiscalYear, endDateRange.PeriodNumber, "Sales", transaction, 0, False)
            If deleteFromSource Then
                their += Data.TransactionBudgetData.qryMMSTransactionBudget_ResetByEntityByDateRange(SourceEntityID, startDateRange.FiscalYear, startDateRange.PeriodNumber, endDateRange.FiscalYear, endDateRange.PeriodNumber, "Open", "Sales", transaction, 0, False)
            End If
            ' Commit the changes.
            Data.DataUtility.CommitTransaction(transaction)
        Catch e As Exception
            ' The rollback runs first; the exception is then rethrown if the policy says so,
            ' otherwise -1 is returned.
            Dim rethrow As Boolean = ExceptionHandling.ExceptionPolicy.HandleException(e, "Service Policy")
            ' Roll back the changes.
            Data.DataUtility.RollbackTransaction(transaction)
            ' The partial sum is dropped because the rollback undoes whatever the transfer step
            ' had done.
            their = -1
            If rethrow Then
                ' Exception Block configured for rethrow, so "throw;" didn't chain.
                Throw
            End If
        End Try
        Return their
    End Function

    ''' <summary>
    ''' Passes the entity and date span to the update query outside any transaction; the caller gets
    ''' its Integer, or -1 after a handled error.
    ''' </summary>
    Shared Function UpdateFromBudgetDetail(ByVal entityID As Long, ByVal startdate As Date, ByVal endDate As Date) As Integer
        Dim their As Integer = -1
        Try
            their = Data.TransactionBudgetData.qryMMSTransactionBudget_UpdateFromBudgetDetail(entityID, startdate, endDate, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                ' Exception Block configured for rethrow, so "throw;" didn't chain.
                Throw
            End If
        End Try
        Return their
    End Function

    ''' <summary>
    ''' Works like UpdateFromBudgetDetail but for a single BudgetDate, through a separate query.
    ''' </summary>
    Shared Function UpdateBudgetFromBudgetDetail(ByVal entityID As Long, ByVal BudgetDate As Date) As Integer
        Dim their As Integer = -1
        Try
            their = Data.TransactionBudgetData.qryMMSTransactionBudget_UpdateBudgetFromBudgetDetail(entityID, BudgetDate, Nothing, 0, False)
        Catch ex As Exception
            If (ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                ' Exception Block configured for rethrow, so "throw;" didn't chain.
                Throw
            End If
        End Try
        Return their
    End Function
End Class
