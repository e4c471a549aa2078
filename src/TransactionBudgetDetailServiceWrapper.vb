' Implements ITransactionBudgetDetailService in two ways. Saves and single-record lookups pass
' straight through to the shared TransactionBudgetDetailService. The two list methods open a data
' reader on the budget detail data layer and copy each row into a DTO. Budget types are turned
' into the enum member's name before they reach a filter or query, so the stored type is matched
' as text. Failures in the list methods go to the "Service Policy" exception handler, which
' decides whether they reach the caller.
Imports System
Imports Brinofen.Services.Interfaces
Imports Brinofen.BusinessObjects
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary

Public Class TransactionBudgetDetailServiceWrapper
    Implements ITransactionBudgetDetailService

    ''' <summary>
    ''' Both save methods add no exception handling of their own, so anything the shared service
    ''' throws goes directly to the caller.
    ''' </summary>
    Public Sub Update(budgetDetail As TransactionBudgetDetail) Implements ITransactionBudgetDetailService.Update
        TransactionBudgetDetailService.Update(budgetDetail)
    End Sub

    Public Sub InsertUpdateDetailBudgetRecord(budgetDetail As TransactionBudgetDetail) Implements ITransactionBudgetDetailService.InsertUpdateDetailBudgetRecord
        TransactionBudgetDetailService.InsertUpdateDetailBudgetRecord(budgetDetail)
    End Sub

    Public Function GetByEntityIdAndBudgetDate(entityId As Long, budgetDate As DateTime) As TransactionBudgetDetail Implements ITransactionBudgetDetailService.GetByEntityIdAndBudgetDate
        Dim list As TransactionBudgetDetailList = Nothing
        list = TransactionBudgetDetailService.GetByEntityIDByBudgetDate(entityId, budgetDate)
        ' Only a single match is returned; zero rows, or two or more, both give Nothing.
        If list.Count = 1 Then
            GetByEntityIdAndBudgetDate = list(0)
        Else
            GetByEntityIdAndBudgetDate = Nothing
        End If
    End Function

    Public Function GetByEntityIdAndBudgetDateAndType(entityId As Long, budgetDate As DateTime, budgetType As BudgetPeriod.BudgetTypeEnum) As TransactionBudgetDetail Implements ITransactionBudgetDetailService.GetByEntityIdAndBudgetDateAndType
        Dim list As TransactionBudgetDetailList = Nothing
        list = TransactionBudgetDetailService.GetByEntityIDByBudgetDate(entityId, budgetDate)
        ' Loads every detail for the date and keeps the first whose BudgetType text equals the
        ' enum member's name; when none matches, FirstOrDefault gives Nothing.
        Return list.FirstOrDefault(Function(n) n.BudgetType = System.Enum.GetName(GetType(BudgetPeriod.BudgetTypeEnum), budgetType))
    End Function

    Public Function GetBudgetList(entityId As Long, budgetType As BudgetPeriod.BudgetTypeEnum, startDate As DateTime, endDate As DateTime) As IEnumerable(Of TransactionBudgetDto) Implements ITransactionBudgetDetailService.GetBudgetList

        Dim budgetList As List(Of TransactionBudgetDto) = New List(Of TransactionBudgetDto)
        ' The query takes the type as the member's name string, not its numeric value.
        Dim lBudgetType As String = System.Enum.GetName(GetType(BudgetPeriod.BudgetTypeEnum), budgetType)
        Try

            ' The Using block closes the reader even when a conversion throws, and it does so
            ' before the Catch runs.
            Using dr As IDataReader = Data.TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetBudgetList_ByDateAndType_Reader(entityId, lBudgetType, startDate, endDate, Nothing)
                Dim budget As TransactionBudgetDto
                While dr.Read

                    budget = New TransactionBudgetDto
                    'Set the values from the data record
                    budget.Budget = Convert.ToDecimal(dr.Item("Budget"))
                    budget.BudgetDate = Convert.ToDateTime(dr.Item("BudgetDate"))
                    budget.Id = Convert.ToInt64(dr.Item("TransactionBudgetDetailID"))
                    ' Convert.ToString turns a database null comment into an empty string, whereas
                    ' a null in the Budget, BudgetDate or ID column makes Convert throw and sends
                    ' the call to the Catch.
                    budget.Comment = Convert.ToString(dr.Item("Comment"))
                    
                    'add the budget object the the list
                    budgetList.Add(budget)

                End While
            End Using

        Catch ex As Exception
            ' When the policy does not ask for a rethrow, the error is swallowed and the returned
            ' list holds only the rows read before the failure, possibly none.
            If (ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                ' Exception Block configured for rethrow, so "throw;" didn't chain.
                Throw
            End If
        End Try

        'Return the budget list
        Return budgetList

    End Function

    ''' <summary>
    ''' Follows the same reader-to-list pattern as GetBudgetList, but each row carries its period's
    ''' StartDate and EndDate and has no Id or Comment.
    ''' </summary>
    Public Function GetBudgetPeriodList(entityId As Long, budgetType As BudgetPeriod.BudgetTypeEnum, startDate As DateTime, endDate As DateTime) As IEnumerable(Of TransactionBudgetPeriodDto) Implements ITransactionBudgetDetailService.GetBudgetPeriodList
        Dim budgetList As List(Of TransactionBudgetPeriodDto) = New List(Of TransactionBudgetPeriodDto)
        Dim lBudgetType As String = System.Enum.GetName(GetType(BudgetPeriod.BudgetTypeEnum), budgetType)
        Try
            Using dr As IDataReader = Data.TransactionBudgetDetailData.qryMMSTransactionBudgetDetail_GetPeriodBudgetList_ByDateOnPeriodAndType_Reader(entityId, lBudgetType, startDate, endDate, Nothing)
                Dim budget As TransactionBudgetPeriodDto
                While dr.Read
                    budget = New TransactionBudgetPeriodDto
                    'Set the values from the data record
                    budget.Budget = Convert.ToDecimal(dr.Item("Budget"))
                    budget.BudgetDate = Convert.ToDateTime(dr.Item("BudgetDate"))
                    budget.StartDate = Convert.ToDateTime(dr.Item("StartDate"))
                    budget.EndDate = Convert.ToDateTime(dr.Item("EndDate"))

                    'add the budget object the the list
                    budgetList.Add(budget)
                End While
            End Using
        Catch ex As Exception
            If (ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try
        'Return the budget list
        Return budgetList
    End Function
End Class
