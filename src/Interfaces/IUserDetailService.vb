Imports Brinofen.BusinessObjects

Namespace Interfaces
    ''' <summary>
    ''' Every member answers only True or False, taking either a whole EmployeeImport record or an
    ''' employee number with user, length and entity arguments.
    ''' </summary>
    Public Interface IUserDetailService
        Function DoesUserExistForImport(employeeImport As EmployeeImport) As Boolean
        Function DoesUserExistWhenEmployeeNumberEmpty(employeeImport As EmployeeImport) As Boolean
        Function CheckEmployeeNumberExists(employeeNumber As String, userId As Long, maxLength As Integer, entityId As Long) As Boolean
    End Interface
End Namespace
