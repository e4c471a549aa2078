Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    Public Module ControlInfoSystemCodeData

        Public Function qryMMSControlInfoSystemCode_ListAll(Optional ByVal tableName As String = "table0", Optional ByVal connection As SqlConnection = Nothing, Optional ByVal transaction As SqlTransaction = Nothing, Optional ByVal timeout As Integer = 0, Optional ByVal flag As Boolean = False) As DataSet
            Return DataUtility.ExecuteDataSet("qryMMSControlInfoSystemCode_ListAll", New SqlParameter() {}, tableName, connection, transaction, timeout)
        End Function

        Public Function qryMMSControlInfoSystemCode_ListAll_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSControlInfoSystemCode_ListAll", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Module

End Namespace
