Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Declares two user lookups: the group-user records for a user ID, and the employees in an
    ''' entity's franchisee group.
    ''' </summary>
    Public Interface IGroupUserService
        Function ListGroupUserByUserId(userId As Long) As GroupUserList
        Function GetUsersInFranchiseeGroupByEntityID(entityId As Long) As EmployeeList
    End Interface
End Namespace
