' Exposes two GroupUserService lookups through the IGroupUserService interface, so callers can
' depend on an instance instead of shared methods; each member forwards its argument unchanged.
Option Strict On
Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

Public Class GroupUserServiceWrapper
    Implements IGroupUserService

    Public Function ListGroupUserByUserId(ByVal userId As Long) As GroupUserList Implements Interfaces.IGroupUserService.ListGroupUserByUserId
        Return GroupUserService.ListGroupUserByUserID(userId)
    End Function

    Public Function GetUsersInFranchiseeGroupByEntityID(ByVal entityId As Long) As EmployeeList Implements Interfaces.IGroupUserService.GetUsersInFranchiseeGroupByEntityID
        Return GroupUserService.GetUsersInFranchiseeGroupByEntityID(entityId)
    End Function

End Class
