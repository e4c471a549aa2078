' Exposes the shared FinancialGroupService methods through an instance that implements
' IFinancialGroupService, forwarding each call unchanged so callers can depend on the interface.
Imports Brinofen.BusinessObjects.CashManagement
Imports Brinofen.Services.Interfaces.CashManagement

Namespace CashManagement
Public Class FinancialGroupServiceWrapper
  Implements IFinancialGroupService

  Public Function GetLinkedGroupsByCashDeposit(
    ByVal financialType As FinancialType.Type,
    ByVal cashDepositId As Long
  ) As IEnumerable(Of BusinessObjects.CashManagement.FinancialLinkedGroups) Implements Interfaces.CashManagement.IFinancialGroupService.GetLinkedGroupsByCashDeposit
    Return FinancialGroupService.GetLinkedGroupsByCashDeposit(financialType, cashDepositId)
  End Function

  Public Function GetFinancialGroupMembersAssociatedWithPettyCashTypeId(
  financialType As FinancialType.Type,
  pettyCashId As Integer) As IEnumerable(Of BusinessObjects.CashManagement.FinancialGroupMember) Implements Interfaces.CashManagement.IFinancialGroupService.GetFinancialGroupMembersAssociatedWithPettyCashTypeId
    ' The interface name differs from the underlying List method, and Nothing is passed as its
    ' third argument.
    Return FinancialGroupService.ListFinancialGroupMembersByPettyCashTypeID(financialType, pettyCashId, Nothing)
  End Function

End Class
End Namespace
