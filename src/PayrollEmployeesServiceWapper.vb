' Instance adapter that exposes the shared employee lookup through IPayrollEmployeesService and
' always calls it with no transaction argument.
Imports Brinofen.Data.PayrollEmployeesData
Imports Brinofen.Services.Interfaces

Public Class PayrollEmployeesServiceWapper
    Implements Interfaces.IPayrollEmployeesService

#Region " Methods "

    Public Function GetPayrollEmployeeBySystemEmployeeID(ByVal systemEmployeeID As Long) As BusinessObjects.PayrollEmployee Implements Interfaces.IPayrollEmployeesService.GetPayrollEmployeeBySystemEmployeeID
        Return PayrollEmployeesService.GetPayrollEmployeeBySystemEmployeeID(systemEmployeeID)
    End Function

#End Region

End Class
