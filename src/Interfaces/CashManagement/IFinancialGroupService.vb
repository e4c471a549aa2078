Imports Brinofen.BusinessObjects.CashManagement

Namespace Interfaces.CashManagement
    Public Interface IFinancialGroupService
        Function GetFinancialGroupMembersAssociatedWithPettyCashTypeId(financialType As FinancialType.Type, pettyCashId As Integer) As IEnumerable(Of BusinessObjects.CashManagement.FinancialGroupMember)
    End Interface
End Namespace
