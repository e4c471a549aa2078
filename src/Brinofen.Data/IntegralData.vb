Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Exposes a single Shared wrapper, so callers use it through the class name without creating
    ''' an instance.
    ''' </summary>
    Public Class IntegralData

        ''' <summary>
        ''' All five values are typed Object, so each SqlParameter takes its SQL type from the
        ''' runtime value, and DBNull.Value is how to send SQL NULL.
        ''' </summary>
        Public Shared Function qryINTPayrollEmployeesPassword_InsertUpdate(
            ByVal companyID As Object,
            ByVal divisionID As Object,
            ByVal departmentID As Object,
            ByVal employeeID As Object,
            ByVal employeePassword As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' The scalar is returned as Object, unconverted here, so the caller casts it and
            ' handles an empty result.
            Return DataUtility.ExecuteScalar("qryINTPayrollEmployeesPassword_InsertUpdate", {
                New SqlParameter("@companyID", companyID),
                New SqlParameter("@divisionID", divisionID),
                New SqlParameter("@departmentID", departmentID),
                New SqlParameter("@employeeID", employeeID),
                New SqlParameter("@employeePassword", employeePassword)}, Nothing, transaction)
        End Function
    End Class

End Namespace
