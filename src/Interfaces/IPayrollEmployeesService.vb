Namespace Interfaces
    ''' <summary>
    ''' Declares one lookup of the payroll employee for a system employee ID.
    ''' </summary>
    Public Interface IPayrollEmployeesService
        Function GetPayrollEmployeeBySystemEmployeeID(systemEmployeeID As Long) As BusinessObjects.PayrollEmployee
    End Interface
End Namespace
