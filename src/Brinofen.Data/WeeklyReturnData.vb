Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module WeeklyReturnData

        Public Function qryMMSWeeklyReturn_ListHyperLinks(Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSWeeklyReturn_ListHyperLinks", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function
    End Module

End Namespace
