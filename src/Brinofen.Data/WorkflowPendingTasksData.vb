Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Four Shared wrappers for pending-task rows. Only the confirmation-query call also copies an
    ''' output value back to its caller.
    ''' </summary>
    Public Class WorkflowPendingTasksData

        ''' <summary>
        ''' taskStatusId is Object, so a caller can send DBNull.Value for SQL NULL or any number.
        ''' taskState goes as Int, and both values are sent together.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlowPendingTasks_Delete(
            ByVal taskStatusId As Object,
            ByVal taskState As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlowPendingTasks_Delete", {New SqlParameter("@taskStatusId", taskStatusId), New SqlParameter("@taskState", taskState)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECWorkFlowPendingTasks_Insert(
            ByVal workflowStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlowPendingTasks_Insert", {New SqlParameter("@workflowStatusID", workflowStatusID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECWorkFlowPendingTasks_RunConfirmationQuery(
            ByVal confirmationQuery As String,
            ByVal storeEntityId As Long,
            ByVal storeDate As DateTime,
            ByRef status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Because @status is InputOutput, the caller's current status is sent in and the
            ' command may overwrite it.
            Dim statusParameter As New SqlParameter("@status", status) With {.Direction = ParameterDirection.InputOutput}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECWorkFlowPendingTasks_RunConfirmationQuery", {
                New SqlParameter("@confirmationQuery", confirmationQuery),
                New SqlParameter("@storeEntityId", storeEntityId),
                New SqlParameter("@storeDate", storeDate),
                statusParameter}, Nothing, transaction)
            ' The output value is read only after ExecuteNonQuery returns, once ADO.NET has filled
            ' it. A caller passing status 7 gets back 0 if the command sets NULL, or 3 if it sets
            ' 3. A value CInt cannot convert throws instead.
            status = If(IsDBNull(statusParameter.Value), 0, CInt(statusParameter.Value))
            Return result
        End Function

        Public Shared Function qryRENVATECWorkFlowPendingTasks_SelectByInstance(
            ByVal instanceID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlowPendingTasks_SelectByInstance", {New SqlParameter("@instanceID", instanceID)}, tableName, connection, transaction)
        End Function
    End Class

End Namespace
