Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Thin wrappers over DataUtility. Each Shared function builds a fresh SqlParameter array from
    ''' its arguments and hands it, with a fixed command name, to ExecuteReader, ExecuteNonQuery or
    ''' ExecuteDataSet. Nothing is validated or converted here, so every value a caller passes
    ''' reaches the database as is. The optional transaction lets several of these calls run inside
    ''' one SqlTransaction that the caller owns.
    ''' </summary>
    Public Class WorkFlowInstanceData

        ''' <summary>
        ''' Sends the entity, user, both dates and the template name, and returns the resulting
        ''' reader without reading it. The caller owns that reader and must close or dispose it.
        ''' While the reader stays open, other commands on the same connection generally cannot run
        ''' unless the connection allows multiple active result sets.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_CreateInstanceTasksDefault_Reader(
            ByVal entityID As Long,
            ByVal userID As Long,
            ByVal currentDate As Date,
            ByVal businessDay As Date,
            ByVal templateName As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' SqlParameter infers each SQL type from the CLR value: the Long ids go as BigInt, the
            ' Date values as DateTime and templateName as NVarChar. A Nothing templateName is
            ' treated by ADO.NET as not supplied, which differs from DBNull.Value, which sends SQL
            ' NULL.
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlow_CreateInstanceTasksDefault", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@currentDate", currentDate),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@templateName", templateName)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Removes a task instance by its workflow status id and returns the integer that
        ''' DataUtility.ExecuteNonQuery reports. This is a different command from
        ''' qryRENVATECWorkFlowTasksStatus_Delete, even though both take the same single id.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_DeleteInstanceTask(
            ByVal workFlowStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_DeleteInstanceTask", {New SqlParameter("@workFlowStatusID", workFlowStatusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by instanceID rather than by one task's status id. Which rows are touched is
        ''' decided entirely by the command.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_DeleteOverridenTasksInInstance(
            ByVal instanceID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_DeleteOverridenTasksInInstance", {New SqlParameter("@instanceID", instanceID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns an open reader over the schedule for one date pattern id; the caller must
        ''' dispose it.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetSchedule_Reader(
            ByVal datePatternID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlow_GetSchedule", {New SqlParameter("@datePatternID", datePatternID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECWorkFlow_GetTaskInstanceByWorkflowStatusID_Reader(
            ByVal workflowStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlow_GetTaskInstanceByWorkflowStatusID", {New SqlParameter("@workflowStatusID", workflowStatusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' DataSet form: tableName (default "table0") is passed through to ExecuteDataSet with the
        ''' optional connection and transaction. The call can therefore run on its own or inside an
        ''' existing transaction. The returned DataSet is disconnected, so unlike the readers it
        ''' needs no closing.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetTasksByInstanceID(
            ByVal instanceID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetTasksByInstanceID", {New SqlParameter("@instanceID", instanceID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' dateValue is typed Object, so the caller decides what is sent: a Date goes as DateTime,
        ''' DBNull.Value sends SQL NULL, and Nothing leaves the parameter unsupplied. The DataSet is
        ''' returned as is, and no true or false is drawn from it here; the caller interprets the
        ''' rows.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_InstanceExists(
            ByVal entityId As Long,
            ByVal dateValue As Object,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_InstanceExists", {New SqlParameter("@entityId", entityId), New SqlParameter("@dateValue", dateValue)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' The only time the command receives is currentEntityTime as the caller computed it; no
        ''' clock is read here.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_MarkWorkFlowActionItemInstanceComplete(
            ByVal actionItemInstanceID As Long,
            ByVal currentEntityTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_MarkWorkFlowActionItemInstanceComplete", {
                New SqlParameter("@actionItemInstanceID", actionItemInstanceID),
                New SqlParameter("@currentEntityTime", currentEntityTime)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns the description rows for one instance in the same DataSet shape as the other
        ''' DataSet functions.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_SelectInstanceDescription(
            ByVal instanceID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_SelectInstanceDescription", {New SqlParameter("@instanceID", instanceID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes the same single id as qryRENVATECWorkFlow_DeleteInstanceTask but calls a separate
        ''' command, so the two are not interchangeable.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlowTasksStatus_Delete(
            ByVal workFlowStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlowTasksStatus_Delete", {New SqlParameter("@workFlowStatusID", workFlowStatusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Carries every field of a task status row in one call as fourteen named parameters, built
        ''' in signature order. Booleans go as Bit, DateTimes as DateTime, Longs as BigInt and the
        ''' two Strings as NVarChar. Nothing here branches on workFlowStatusID; whether the command
        ''' inserts or updates is decided by the command itself.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlowTasksStatus_InsertUpdate(
            ByVal workFlowStatusID As Long,
            ByVal taskID As Long,
            ByVal instanceID As Long,
            ByVal statusID As Long,
            ByVal override As String,
            ByVal overrideReason As String,
            ByVal overrideUserID As Long,
            ByVal userID As Long,
            ByVal actionDate As DateTime,
            ByVal startTime As DateTime,
            ByVal endTime As DateTime,
            ByVal workFlowStatusParentID As Long,
            ByVal confirmComplete As Boolean,
            ByVal actionItemID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The array is built anew on every call because a SqlParameter can belong to only one
            ' parameter collection at a time. Reusing these objects across calls would throw.
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlowTasksStatus_InsertUpdate", {
                New SqlParameter("@workFlowStatusID", workFlowStatusID),
                New SqlParameter("@taskID", taskID),
                New SqlParameter("@instanceID", instanceID),
                New SqlParameter("@statusID", statusID),
                New SqlParameter("@override", override),
                New SqlParameter("@overrideReason", overrideReason),
                New SqlParameter("@overrideUserID", overrideUserID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@actionDate", actionDate),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@workFlowStatusParentID", workFlowStatusParentID),
                New SqlParameter("@confirmComplete", confirmComplete),
                New SqlParameter("@actionItemID", actionItemID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
