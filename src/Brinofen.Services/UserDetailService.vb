Imports Brinofen.BusinessObjects
Imports Brinofen.Services.Interfaces

''' <summary>Checks of an employee import against the employees already held.</summary>
Public Class UserDetailService
    Implements IUserDetailService

    ''' <summary>With system IDs as employee numbers, a new record whose first and last name are already an employee's at the store.</summary>
    Public Function DoesUserExistForImport(ByVal employeeImport As EmployeeImport) As Boolean Implements IUserDetailService.DoesUserExistForImport
        Return NameExists(employeeImport)
    End Function

    ''' <summary>The same check for a record without an employee number.</summary>
    Public Function DoesUserExistWhenEmployeeNumberEmpty(ByVal employeeImport As EmployeeImport) As Boolean Implements IUserDetailService.DoesUserExistWhenEmployeeNumberEmpty
        Return NameExists(employeeImport)
    End Function

    Private Shared Function NameExists(ByVal employeeImport As EmployeeImport) As Boolean
        Return employeeImport.UserID = Long.MinValue AndAlso
            UserService.GetUserList(employeeImport.EntityID).Any(Function(u) String.Equals(u.FirstName, employeeImport.FirstName, StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(u.LastName, employeeImport.LastName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Whether a user other than userId holds the number, padded with zeros to maxLength when that is above zero.</summary>
    Public Function CheckEmployeeNumberExists(ByVal employeeNumber As String, ByVal userId As Long, ByVal maxLength As Integer, ByVal entityId As Long) As Boolean Implements IUserDetailService.CheckEmployeeNumberExists
        Dim number As String = If(maxLength > 0, employeeNumber.PadLeft(maxLength, "0"c), employeeNumber)
        Return UserService.ListUsersByEmployeeNumber(number, 0L).Any(Function(u) u.UserID <> userId)
    End Function

End Class
