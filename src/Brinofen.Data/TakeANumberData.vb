Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Three procedures that all take the same two arguments, an entity ID and a takeANumber
    ''' string. The two DataSet variants also accept a table name, connection and timeout.
    ''' </summary>
    Public Class TakeANumberData

        Public Shared Function qryRENVATECTakeANumber_GetNextNumber(
            ByVal entityID As Long,
            ByVal takeANumber As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' timeout is forwarded to DataUtility. Its default of 0 leaves its meaning to that
            ' helper.
            Return DataUtility.ExecuteDataSet("qryRENVATECTakeANumber_GetNextNumber", {New SqlParameter("@entityID", entityID), New SqlParameter("@takeANumber", takeANumber)}, tableName, connection, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTakeANumber_Insert(
            ByVal entityID As Long,
            ByVal takeANumber As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            ' Returns the Integer from DataUtility.ExecuteNonQuery. No result set is read here.
            Return DataUtility.ExecuteNonQuery("qryRENVATECTakeANumber_Insert", {New SqlParameter("@entityID", entityID), New SqlParameter("@takeANumber", takeANumber)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryRENVATECTakeANumber_UpdateAndGetNextNumber(
            ByVal entityID As Long,
            ByVal takeANumber As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As DataSet
            ' Sends the same arguments as qryRENVATECTakeANumber_GetNextNumber, so moving between
            ' the two changes only the procedure name. Passing one transaction to this call and to
            ' related work lets them commit or roll back together.
            Return DataUtility.ExecuteDataSet("qryRENVATECTakeANumber_UpdateAndGetNextNumber", {New SqlParameter("@entityID", entityID), New SqlParameter("@takeANumber", takeANumber)}, tableName, connection, transaction, timeout)
        End Function
    End Class

End Namespace
