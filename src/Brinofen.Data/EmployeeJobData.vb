Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Fetches an employee's primary job through one named query, returned as a DataSet under
    ''' tableName.
    ''' </summary>
    Public Class EmployeeJobData

        Public Shared Function qryMMSEmployeeJob_GetPrimaryJobID_ByEmployeeID(
            ByVal employeeID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' The result is a DataSet, not a scalar, so the caller reads the job id from the rows
            ' of the table named tableName.
            Return DataUtility.ExecuteDataSet("qryMMSEmployeeJob_GetPrimaryJobID_ByEmployeeID", {New SqlParameter("@employeeID", employeeID)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
