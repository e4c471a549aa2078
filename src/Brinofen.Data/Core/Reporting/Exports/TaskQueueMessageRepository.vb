Imports System.Data.SqlClient

Namespace Global.Brinofen.Data.Core.Reporting.Exports

    ''' <summary>
    ''' Stores and reads task queue messages and the event-driven tasks they come from. A message is
    ''' created by InsertTaskQueueMessage, which reports its new id through a ByRef nullable. That
    ''' id then keys SelectTaskQueueMessage_Reader, QueueTaskRetryCount_Scalar and
    ''' UpdateTaskQueueMessage. Every method is Shared, keeps no state, and forwards an optional
    ''' SqlTransaction, so the same transaction can be passed to an insert and to its later updates.
    ''' Methods ending in _Reader return an open IDataReader that the caller must dispose.
    ''' </summary>
    Public Class TaskQueueMessageRepository

        ''' <summary>
        ''' The reader is returned still open; the caller owns it and must dispose it, for example
        ''' with a Using block.
        ''' </summary>
        Public Shared Function GetEventDrivenServiceMethodTaskById_Reader(
            ByVal taskNameId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("GetEventDrivenServiceMethodTaskById", {New SqlParameter("@taskNameId", taskNameId)}, Nothing, transaction)
        End Function

        Public Shared Function InsertTaskQueueMessage(
            ByRef taskQueueMessageID As Long?,
            ByVal taskNameID As Long,
            ByVal eventID As Long,
            ByVal eventName As String,
            ByVal entityEventTime As DateTime,
            ByVal entityID As Long,
            ByVal businessDay As DateTime,
            ByVal vendorID As Nullable(Of Long),
            ByVal integerKeyType As String,
            ByVal integerKey As Integer?,
            ByVal longKeyType As String,
            ByVal longKey As Long?,
            ByVal stringKeyType As String,
            ByVal stringKey As String,
            ByVal executionTime As DateTime,
            ByVal retryCount As Integer,
            ByVal status As Integer,
            ByVal comment As String,
            ByVal completeTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The new message id comes back through this BigInt output parameter, so the parameter
            ' is held in a local where its value can be read after the command has run.
            Dim idParameter As New SqlParameter("@taskQueueMessageID", SqlDbType.BigInt) With {.Direction = ParameterDirection.Output}
            ' The incoming value of the ByRef taskQueueMessageID is never read; whatever the
            ' caller holds is replaced below.
            Dim result As Integer = DataUtility.ExecuteNonQuery("InsertTaskQueueMessage", {
                idParameter,
                New SqlParameter("@taskNameID", taskNameID),
                New SqlParameter("@eventID", eventID),
                New SqlParameter("@eventName", eventName),
                New SqlParameter("@entityEventTime", entityEventTime),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@integerKeyType", integerKeyType),
                New SqlParameter("@integerKey", integerKey),
                New SqlParameter("@longKeyType", longKeyType),
                New SqlParameter("@longKey", longKey),
                New SqlParameter("@stringKeyType", stringKeyType),
                New SqlParameter("@stringKey", stringKey),
                New SqlParameter("@executionTime", executionTime),
                New SqlParameter("@retryCount", retryCount),
                New SqlParameter("@status", status),
                New SqlParameter("@comment", comment),
                New SqlParameter("@completeTime", completeTime)}, Nothing, transaction)
            ' Converts the output into a nullable. A returned id of 42 sets taskQueueMessageID to
            ' 42, while DBNull gives an empty Long? whose HasValue is False. This step runs only
            ' after ExecuteNonQuery has returned, which is when the output value is available.
            taskQueueMessageID = If(IsDBNull(idParameter.Value), New Long?, CLng(idParameter.Value))
            ' The return value is the result of ExecuteNonQuery, not the new id; read the id from
            ' the ByRef argument.
            Return result
        End Function

        Public Shared Function IsEntityIncluded_Scalar(
            ByVal taskId As Integer,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt turns a Nothing scalar into 0 and throws InvalidCastException on DBNull.
            Return CInt(DataUtility.ExecuteScalar("IsEntityIncluded", {New SqlParameter("@taskId", taskId), New SqlParameter("@entityId", entityId)}, Nothing, transaction))
        End Function

        Public Shared Function ListEventDrivenServiceMethodTasksByEvent_Reader(
            ByVal eventId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListEventDrivenServiceMethodTasksByEvent", {New SqlParameter("@eventId", eventId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The command takes no arguments, so an empty SqlParameter array is sent; the returned
        ''' reader must be closed by the caller.
        ''' </summary>
        Public Shared Function ListWaitingQueueTasks_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("ListWaitingQueueTasks", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function QueueTaskRetryCount_Scalar(
            ByVal taskQueueMessageID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Pass the id that InsertTaskQueueMessage wrote back. CInt makes a Nothing scalar 0
            ' and throws on DBNull.
            Return CInt(DataUtility.ExecuteScalar("QueueTaskRetryCount", {New SqlParameter("@taskQueueMessageID", taskQueueMessageID)}, Nothing, transaction))
        End Function

        Public Shared Function SelectTaskQueueMessage_Reader(
            ByVal taskQueueMessageID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("SelectTaskQueueMessage", {New SqlParameter("@taskQueueMessageID", taskQueueMessageID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Rewrites a message by its id using all eighteen fields that follow the id. A caller that
        ''' changes only status or retryCount must still pass every other field, for example values
        ''' read first through SelectTaskQueueMessage_Reader, because each field is sent exactly as
        ''' passed.
        ''' </summary>
        Public Shared Function UpdateTaskQueueMessage(
            ByVal taskQueueMessageID As Long,
            ByVal taskNameID As Long,
            ByVal eventID As Long,
            ByVal eventName As String,
            ByVal entityEventTime As DateTime,
            ByVal entityID As Long,
            ByVal businessDay As DateTime,
            ByVal vendorID As Nullable(Of Long),
            ByVal integerKeyType As String,
            ByVal integerKey As Integer?,
            ByVal longKeyType As String,
            ByVal longKey As Long?,
            ByVal stringKeyType As String,
            ByVal stringKey As String,
            ByVal executionTime As DateTime,
            ByVal retryCount As Integer,
            ByVal status As Integer,
            ByVal comment As String,
            ByVal completeTime As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' The parameter names and order mirror InsertTaskQueueMessage, except that the id here
            ' is an input value rather than an output.
            Return DataUtility.ExecuteNonQuery("UpdateTaskQueueMessage", {
                New SqlParameter("@taskQueueMessageID", taskQueueMessageID),
                New SqlParameter("@taskNameID", taskNameID),
                New SqlParameter("@eventID", eventID),
                New SqlParameter("@eventName", eventName),
                New SqlParameter("@entityEventTime", entityEventTime),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@vendorID", vendorID),
                New SqlParameter("@integerKeyType", integerKeyType),
                New SqlParameter("@integerKey", integerKey),
                New SqlParameter("@longKeyType", longKeyType),
                New SqlParameter("@longKey", longKey),
                New SqlParameter("@stringKeyType", stringKeyType),
                New SqlParameter("@stringKey", stringKey),
                New SqlParameter("@executionTime", executionTime),
                New SqlParameter("@retryCount", retryCount),
                New SqlParameter("@status", status),
                New SqlParameter("@comment", comment),
                New SqlParameter("@completeTime", completeTime)}, Nothing, transaction)
        End Function
    End Class

End Namespace
