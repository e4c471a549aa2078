Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares transaction-budget detail access for an entity: updating a record, inserting or
    ''' updating a record, looking one up by budget date with or without a budget type, and listing
    ''' budget or budget-period DTOs for a type and date range.
    ''' </summary>
    Public Interface ITransactionBudgetDetailService
        Sub Update(budgetDetail As TransactionBudgetDetail)
        Sub InsertUpdateDetailBudgetRecord(budgetDetail As TransactionBudgetDetail)
        Function GetByEntityIdAndBudgetDate(entityId As Long, budgetDate As DateTime) As TransactionBudgetDetail
        Function GetByEntityIdAndBudgetDateAndType(entityId As Long, budgetDate As DateTime, budgetType As BudgetPeriod.BudgetTypeEnum) As TransactionBudgetDetail
        Function GetBudgetList(entityId As Long, budgetType As BudgetPeriod.BudgetTypeEnum, startDate As DateTime, endDate As DateTime) As IEnumerable(Of TransactionBudgetDto)
        Function GetBudgetPeriodList(entityId As Long, budgetType As BudgetPeriod.BudgetTypeEnum, startDate As DateTime, endDate As DateTime) As IEnumerable(Of TransactionBudgetPeriodDto)
    End Interface
End Namespace
