Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Class UserData

        Public Shared Function qryMMSUser_GetByEmployeeNumber_Reader(
            ByVal employeeNumber As String,
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSUser_GetByEmployeeNumber", {New SqlParameter("@employeeNumber", employeeNumber), New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
