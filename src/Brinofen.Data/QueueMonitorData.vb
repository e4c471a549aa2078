Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Reads queue data and writes queue status. Neither method accepts a timeout, and GetQueueData
    ''' passes none to ExecuteDataSet.
    ''' </summary>
    Public Class QueueMonitorData

        ''' <summary>
        ''' value1 is Object, so its SQL type follows the runtime value: an Integer becomes int and
        ''' a String becomes nvarchar. A Nothing value leaves the parameter unsupplied.
        ''' </summary>
        Public Shared Function GetQueueData(
            ByVal value1 As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("GetQueueData", {New SqlParameter("@value1", value1)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Only statusMsg is typed. The other three arguments are Object, so they accept
        ''' DBNull.Value for NULL and take their SQL types from the values passed.
        ''' </summary>
        Public Shared Function UpdateQueueStatus(
            ByVal machineName As Object,
            ByVal queueName As Object,
            ByVal statusMsg As String,
            ByVal value4 As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("UpdateQueueStatus", {
                New SqlParameter("@machineName", machineName),
                New SqlParameter("@queueName", queueName),
                New SqlParameter("@statusMsg", statusMsg),
                New SqlParameter("@value4", value4)}, Nothing, transaction)
        End Function
    End Class

End Namespace
