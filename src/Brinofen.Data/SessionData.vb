Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Stateless wrapper in which every member is Shared and maps one stored procedure onto one
    ''' DataUtility call. Each call builds a fresh SqlParameter array, so no parameter object is
    ''' shared between commands. The optional transaction is always the last argument passed on,
    ''' which lets a caller holding one SqlTransaction enlist several of these calls in it.
    ''' </summary>
    Public Class SessionData

        ''' <summary>
        ''' Returns the IDataReader produced for the ActivateService procedure. Nothing here reads
        ''' or disposes it, so the caller owns the reader and must close it.
        ''' </summary>
        Public Shared Function qryRENVATECSession_ActivateService_Reader(
            ByVal machineId As String,
            ByVal serviceType As String,
            ByVal entityId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Each SqlParameter is built from a name and a value only, so its SqlDbType is
            ' inferred from the .NET type: the Strings go as nvarchar and entityId as int. A
            ' Nothing string leaves the parameter Value null, which ADO.NET does not turn into
            ' DBNull.Value; pass DBNull.Value explicitly when the procedure must see SQL NULL.
            Return DataUtility.ExecuteReader("qryRENVATECSession_ActivateService", {
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Extends the ActivateService key with the POS type and client IP strings. All five values
        ''' are forwarded unchanged, and no format check on the IP is made here.
        ''' </summary>
        Public Shared Function qryRENVATECSession_CheckConfig_Reader(
            ByVal machineId As String,
            ByVal serviceType As String,
            ByVal entityId As Integer,
            ByVal posType As String,
            ByVal clientIP As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSession_CheckConfig", {
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@posType", posType),
                New SqlParameter("@clientIP", clientIP)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes no entity ID, unlike CheckConfig and ActivateService, so only the machine and
        ''' service type reach the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECSession_CheckLease_Reader(
            ByVal machineId As String,
            ByVal serviceType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSession_CheckLease", {New SqlParameter("@machineId", machineId), New SqlParameter("@serviceType", serviceType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Shares entityId, serviceType, commandType and commandText with SendMachineCommand. It
        ''' omits preventDuplicates, multiCommand and the output ID.
        ''' </summary>
        Public Shared Function qryRENVATECSession_CheckMachineCommand_Reader(
            ByVal entityId As Integer,
            ByVal serviceType As String,
            ByVal commandType As String,
            ByVal commandText As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSession_CheckMachineCommand", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@commandType", commandType),
                New SqlParameter("@commandText", commandText)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSession_CheckPOSCommand_Reader(
            ByVal entityId As Integer,
            ByVal pOSCommand As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSession_CheckPOSCommand", {New SqlParameter("@entityId", entityId), New SqlParameter("@pOSCommand", pOSCommand)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keys the command ID and status by machine ID, where RetrieveSpecificMessage keys them by
        ''' entity ID. The Integer returned is whatever DataUtility.ExecuteNonQuery returns, passed
        ''' through untouched.
        ''' </summary>
        Public Shared Function qryRENVATECSession_ClearMessage(
            ByVal machineId As String,
            ByVal serviceType As String,
            ByVal commandId As Integer,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSession_ClearMessage", {
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@commandId", commandId),
                New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' One of two Session calls here that fill a DataSet instead of returning a reader.
        ''' tableName (default "table0") is handed to ExecuteDataSet, and an explicit SqlConnection
        ''' can be supplied alongside the transaction. leaseMinutes is sent as int with no range
        ''' check.
        ''' </summary>
        Public Shared Function qryRENVATECSession_CreateLease(
            ByVal machineId As String,
            ByVal serviceType As String,
            ByVal sessionKey As String,
            ByVal leaseMinutes As Integer,
            ByVal leaseIP As String,
            ByVal version As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSession_CreateLease", {
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@sessionKey", sessionKey),
                New SqlParameter("@leaseMinutes", leaseMinutes),
                New SqlParameter("@leaseIP", leaseIP),
                New SqlParameter("@version", version)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader keyed only by machine and service type; the columns returned are whatever the
        ''' procedure selects.
        ''' </summary>
        Public Shared Function qryRENVATECSession_GetEntity_Reader(
            ByVal machineId As String,
            ByVal serviceType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSession_GetEntity", {New SqlParameter("@machineId", machineId), New SqlParameter("@serviceType", serviceType)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Obtains the queue number through an output parameter rather than a result set. The
        ''' Integer returned is the ExecuteNonQuery result, and the number itself comes back through
        ''' the ByRef argument.
        ''' </summary>
        Public Shared Function qryRENVATECSession_GetQueueNumber(
            ByVal entityId As Integer,
            ByVal serviceType As String,
            ByRef queueNumber As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Seeding the parameter with the Integer argument makes its inferred type int. Because
            ' Direction is Output, the procedure's value replaces the seed after execution.
            Dim queueNumberParameter As New SqlParameter("@queueNumber", queueNumber) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECSession_GetQueueNumber", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                queueNumberParameter}, Nothing, transaction)
            ' The output is read only after the command has completed. A NULL output makes the If
            ' yield Nothing, which becomes 0 in the Integer ByRef: output 7 gives queueNumber = 7,
            ' while output NULL gives 0, so a NULL cannot be told apart from a real 0.
            queueNumber = If(IsDBNull(queueNumberParameter.Value), Nothing, queueNumberParameter.Value)
            Return result
        End Function

        Public Shared Function qryRENVATECSession_Information_Insert(
            ByVal machineId As String,
            ByVal serviceType As String,
            ByVal messageType As String,
            ByVal messageName As String,
            ByVal messageDescription As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' CInt converts the scalar. Nothing becomes 0, a numeric value or numeric string
            ' converts, and DBNull.Value throws InvalidCastException, so the procedure must return
            ' a non-null value.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECSession_Information_Insert", {
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@messageType", messageType),
                New SqlParameter("@messageName", messageName),
                New SqlParameter("@messageDescription", messageDescription)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Fills a DataSet rather than returning a reader, so the rows stay usable after the call
        ''' returns. tableName (default "table0") names the filled table.
        ''' </summary>
        Public Shared Function qryRENVATECSession_RetrieveMessage(
            ByVal machineId As String,
            ByVal serviceType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECSession_RetrieveMessage", {New SqlParameter("@machineId", machineId), New SqlParameter("@serviceType", serviceType)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Same command ID and status as ClearMessage, but keyed by entity ID instead of machine
        ''' ID.
        ''' </summary>
        Public Shared Function qryRENVATECSession_RetrieveSpecificMessage_Reader(
            ByVal entityId As Integer,
            ByVal serviceType As String,
            ByVal commandId As Integer,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSession_RetrieveSpecificMessage", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@commandId", commandId),
                New SqlParameter("@status", status)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSession_SendMachineCommand(
            ByVal entityId As Integer,
            ByVal serviceType As String,
            ByVal commandType As String,
            ByVal commandText As String,
            ByVal preventDuplicates As Integer,
            ByVal multiCommand As Byte,
            ByRef newId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Seeding with the Integer newId gives the output parameter an int type.
            Dim newIdParameter As New SqlParameter("@newId", newId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECSession_SendMachineCommand", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@commandType", commandType),
                New SqlParameter("@commandText", commandText),
                New SqlParameter("@preventDuplicates", preventDuplicates),
                New SqlParameter("@multiCommand", multiCommand),
                newIdParameter}, Nothing, transaction)
            ' Same NULL rule as the queue number: after the call, a 0 in newId means the procedure
            ' set NULL or 0.
            newId = If(IsDBNull(newIdParameter.Value), Nothing, newIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Has no output parameter, so the ExecuteNonQuery return is the only feedback. noCheck is
        ''' an Integer sent as int.
        ''' </summary>
        Public Shared Function qryRENVATECSession_SendPOSCommand(
            ByVal entityId As Integer,
            ByVal pOSCommand As String,
            ByVal noCheck As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSession_SendPOSCommand", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@pOSCommand", pOSCommand),
                New SqlParameter("@noCheck", noCheck)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Like SendMachineCommand, but preventDuplicates is replaced by sessionCommandId, sent as
        ''' int. newId comes back the same way.
        ''' </summary>
        Public Shared Function qryRENVATECSession_SendSingleMachineCommand(
            ByVal entityId As Integer,
            ByVal serviceType As String,
            ByVal commandType As String,
            ByVal commandText As String,
            ByVal multiCommand As Byte,
            ByVal sessionCommandId As Integer,
            ByRef newId As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Dim newIdParameter As New SqlParameter("@newId", newId) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECSession_SendSingleMachineCommand", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@commandType", commandType),
                New SqlParameter("@commandText", commandText),
                New SqlParameter("@multiCommand", multiCommand),
                New SqlParameter("@sessionCommandId", sessionCommandId),
                newIdParameter}, Nothing, transaction)
            ' A NULL output becomes 0 here as well.
            newId = If(IsDBNull(newIdParameter.Value), Nothing, newIdParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' minutes is sent as int with no range check, so zero or negative values reach the
        ''' procedure as given.
        ''' </summary>
        Public Shared Function qryRENVATECSession_SetBackoffTime(
            ByVal machineId As String,
            ByVal serviceType As String,
            ByVal minutes As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSession_SetBackoffTime", {
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@minutes", minutes)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' priority is a Byte, so the parameter is tinyint. A value outside 0 to 255 fails in the
        ''' caller's conversion to Byte, before any database call is made.
        ''' </summary>
        Public Shared Function qryRENVATECSession_SetCurrentPriority(
            ByVal machineId As String,
            ByVal serviceType As String,
            ByVal priority As Byte,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECSession_SetCurrentPriority", {
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@priority", priority)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' responseDate is inferred as SQL datetime. An unset Date (DateTime.MinValue) lies outside
        ''' that range and raises an error when the command runs.
        ''' </summary>
        Public Shared Function qryRENVATECSessionCommandResponse_CheckExists_Reader(
            ByVal sessionCommandID As Integer,
            ByVal machineID As String,
            ByVal responseID As Integer,
            ByVal responseDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSessionCommandResponse_CheckExists", {
                New SqlParameter("@sessionCommandID", sessionCommandID),
                New SqlParameter("@machineID", machineID),
                New SqlParameter("@responseID", responseID),
                New SqlParameter("@responseDate", responseDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader keyed by the session command ID alone.
        ''' </summary>
        Public Shared Function qryRENVATECSessionCommandResponse_GetLastResponse_Reader(
            ByVal sessionCommandID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSessionCommandResponse_GetLastResponse", {New SqlParameter("@sessionCommandID", sessionCommandID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSessionCommandResponse_Insert(
            ByVal sessionCommandID As Long,
            ByVal entityID As Long,
            ByVal machineID As Long,
            ByVal responseID As Long,
            ByVal responseDate As DateTime,
            ByVal response As String,
            ByVal status As Integer,
            ByRef id As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Seeding with the Integer id makes the output parameter an int.
            Dim idParameter As New SqlParameter("@id", id) With {.Direction = ParameterDirection.Output}
            Dim result As Integer = DataUtility.ExecuteNonQuery("qryRENVATECSessionCommandResponse_Insert", {
                New SqlParameter("@sessionCommandID", sessionCommandID),
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@machineID", machineID),
                New SqlParameter("@responseID", responseID),
                New SqlParameter("@responseDate", responseDate),
                New SqlParameter("@response", response),
                New SqlParameter("@status", status),
                idParameter}, Nothing, transaction)
            ' A NULL @id leaves id at 0.
            id = If(IsDBNull(idParameter.Value), Nothing, idParameter.Value)
            Return result
        End Function

        ''' <summary>
        ''' Same single key as GetLastResponse; how many rows come back is decided by the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECSessionCommandResponse_SelectByCommandID_Reader(
            ByVal sessionCommandID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECSessionCommandResponse_SelectByCommandID", {New SqlParameter("@sessionCommandID", sessionCommandID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECSyncToken_CheckExists_Scalar(
            ByVal syncToken As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Same CInt rules as the Information insert: Nothing gives 0 and DBNull.Value throws.
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECSyncToken_CheckExists", {New SqlParameter("@syncToken", syncToken)}, Nothing, transaction))
        End Function

        Public Shared Function qryRENVATECSyncToken_Insert(
            ByVal syncToken As String,
            ByVal responseCount As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            ' Returns ExecuteScalar's Object without conversion. Nothing or DBNull.Value reaches
            ' the caller unchanged and must be tested for before converting.
            Return DataUtility.ExecuteScalar("qryRENVATECSyncToken_Insert", {New SqlParameter("@syncToken", syncToken), New SqlParameter("@responseCount", responseCount)}, Nothing, transaction)
        End Function
    End Class

End Namespace
