Imports Brinofen.BusinessObjects.CashManagement

Namespace Interfaces.CashManagement
    Public Interface IFinancialGroupService
        ''' <summary>
        ''' Both lookups are scoped by FinancialType.Type; the petty-cash ID is an Integer, while
        ''' the cash-deposit ID is a Long.
        ''' </summary>
        Function GetFinancialGroupMembersAssociatedWithPettyCashTypeId(financialType As FinancialType.Type, pettyCashId As Integer) As IEnumerable(Of BusinessObjects.CashManagement.FinancialGroupMember)
        Function GetLinkedGroupsByCashDeposit(financialType As FinancialType.Type, cashDepositId As Long) As IEnumerable(Of BusinessObjects.CashManagement.FinancialLinkedGroups)
    End Interface
End Namespace
