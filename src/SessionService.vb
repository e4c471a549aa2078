Imports Brinofen.BusinessObjects
Imports Brinofen.Data
Imports System.Text

''' <summary>
''' Static entry points over the session stored procedures. Every call sends exceptions through
''' the "Service Policy" exception handler. Readers turn the first row into an object, and
''' Nothing means no row.
''' </summary>
Public Class SessionService
    Public Enum ServiceType
        LiveLink
    End Enum

    Public Enum CommandType
        NewVersion
        ChangeConfigsPermanent
        Execute
        DownloadFile
        Restart
        DatabaseUpdate
        DatabaseQuery
    End Enum

    Public Enum IposCommandType
        iPOSStaffUpdate
        iPOSProductUpdate
    End Enum

    ''' <summary>
    ''' The Byte values 0 and 1 are passed straight to the data layer, so they must not be
    ''' renumbered.
    ''' </summary>
    Public Enum SessionMultiCommand As Byte
        SingleCommand = 0
        MultiCommand = 1
    End Enum

    ''' <summary>
    ''' Instance adapter that exposes the shared methods through ISessionService, so callers can
    ''' depend on the interface.
    ''' </summary>
    Public Class SessionServiceWrapper
        Implements Interfaces.ISessionService

        Public Function SetCurrentPriority(ByVal machineId As String, ByVal serviceType As String, ByVal priority As System.Messaging.MessagePriority) As Boolean Implements Interfaces.ISessionService.SetCurrentPriority
            Return SessionService.SetCurrentPriority(machineId, serviceType, priority)
        End Function

        Public Function SendFile(ByVal entityId As Integer, ByVal sourceFile As String, ByVal targetFolder As String, ByVal overwriteTarget As Boolean, Optional ByVal targetFileName As String = Nothing, Optional ByVal archiveSourceFile As Boolean = True) As Integer Implements Interfaces.ISessionService.SendFile
            ' Files queued through the interface are always single commands.
            Return SessionService.SendFile(entityId, sourceFile, targetFolder, overwriteTarget, targetFileName, archiveSourceFile, SessionService.SessionMultiCommand.SingleCommand)
        End Function
    End Class
    Public Shared Function SetCurrentPriority(ByVal machineId As String, ByVal serviceType As String, ByVal priority As System.Messaging.MessagePriority) As Boolean
        Try
            ' MessagePriority values run from 0 for Lowest to 7 for Highest, so CByte never
            ' overflows for a defined member.
            Data.SessionData.qryRENVATECSession_SetCurrentPriority(machineId, serviceType, CByte(priority))
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            Return False
        End Try

        Return True
    End Function

    Public Shared Function Backoff(ByVal machineId As String, ByVal serviceType As String, ByVal minutes As Integer) As Boolean
        Try
            Data.SessionData.qryRENVATECSession_SetBackoffTime(machineId, serviceType, minutes)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
            Return False
        End Try

        Return True

    End Function

    Public Shared Function CreateLease(ByVal machineId As String, ByVal serviceType As String, ByVal sessionKey As String, ByVal leaseMinutes As Integer, ByVal leaseIP As String, ByVal version As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.SessionData.qryRENVATECSession_CreateLease(machineId, serviceType, sessionKey, leaseMinutes, leaseIP, version, "table0", Nothing, transaction)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A dataset that DataSetValid rejects is returned as Nothing, so callers check for
        ' Nothing only, not for empty tables.
        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    Public Shared Function GetLeaseStatus(ByVal machineId As String, ByVal serviceType As String) As BusinessObjects.LeaseStatus
        Dim leaseStatus As BusinessObjects.LeaseStatus = Nothing

        Try
            ' Only the first row is read. Nothing is returned when the machine has no lease
            ' row.
            Using reader As IDataReader = Data.SessionData.qryRENVATECSession_CheckLease_Reader(machineId, serviceType)
                If reader.Read Then
                    leaseStatus = New BusinessObjects.LeaseStatus(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return leaseStatus
    End Function

    Public Shared Function CheckMachineCommand(ByVal entityId As Integer, ByVal serviceType As String, ByVal commandType As String, ByVal commandText As String) As SessionCommand
        Dim command As SessionCommand = Nothing
        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSession_CheckMachineCommand_Reader(entityId, serviceType, commandType, commandText)
                If reader.Read Then
                    command = New SessionCommand(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return command
    End Function

    Public Shared Function SendMachineCommand(ByVal entityId As Integer, ByVal serviceType As ServiceType, ByVal commandType As CommandType, ByVal commandText As String, Optional ByVal preventDuplicates As Boolean = False, Optional ByVal multiCommand As SessionMultiCommand = SessionMultiCommand.SingleCommand) As Integer
        ' The enum member names become the stored service and command type strings, so
        ' renaming a member changes what is queued for the machine.
        Return SendMachineCommand(entityId, serviceType.ToString(), commandType.ToString(), commandText, preventDuplicates, multiCommand)
    End Function

    Public Shared Function SendMachineCommand(ByVal entityId As Integer, ByVal serviceType As String, ByVal commandType As String, ByVal commandText As String, Optional ByVal preventDuplicates As Boolean = False, Optional ByVal multiCommand As SessionMultiCommand = SessionMultiCommand.SingleCommand) As Integer
        Dim newId As Integer
        Try
            ' The flag is sent as 1 or 0 rather than as a Boolean.
            Data.SessionData.qryRENVATECSession_SendMachineCommand(entityId, serviceType, commandType, commandText, IIf(preventDuplicates, 1, 0), multiCommand, newId)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Return -1
            End If
        End Try

        ' newId comes from the data layer's output parameter. -1 is returned only when the
        ' policy asks for a rethrow, which is not done here.
        Return newId
    End Function

    Public Shared Function SendSingleMachineCommand(ByVal entityId As Integer, ByVal serviceType As String, ByVal commandType As String, ByVal commandText As String, ByVal sessionCommandId As Integer, Optional ByVal multiCommand As SessionMultiCommand = SessionMultiCommand.SingleCommand) As Integer
        Dim newId As Integer
        Try
            ' sessionCommandId is passed through so the data layer can target a specific
            ' existing command.
            Data.SessionData.qryRENVATECSession_SendSingleMachineCommand(entityId, serviceType, commandType, commandText, multiCommand, sessionCommandId, newId)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Return -1
            End If
        End Try

        Return newId
    End Function

    Public Shared Function SendProjectionInfo(ByVal entityId As Integer, ByVal projectionDate As Date) As Integer
        ' Invariant culture with the "MMM" pattern always gives English month abbreviations,
        ' whatever the server culture is. preventDuplicates is True, so repeated requests are
        ' not queued twice by the data layer.
        Return SendMachineCommand(entityId, "LiveLink", "RetrieveProjectionInfo", projectionDate.ToString("dd-MMM-yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture), True, SessionMultiCommand.SingleCommand)
    End Function

    Public Shared Function SendOfflineCashupInfo(ByVal entityId As Integer, ByVal offlineSyncId As Integer) As Integer
        ' The sync id travels as decimal text. MarkOfflineAsSynced parses it back when the
        ' response is cleared.
        Return SendMachineCommand(entityId, "LiveLink", "RetrieveOfflineCashupInfo", offlineSyncId.ToString(), True, SessionMultiCommand.SingleCommand)
    End Function

    Public Shared Function GetSessionEntity(ByVal machineId As String, ByVal serviceType As Services.BaseSystem.Polling.SessionServiceType) As BusinessObjects.SimpleEntity
        Dim entity As BusinessObjects.SimpleEntity = Nothing

        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSession_GetEntity_Reader(machineId, serviceType.ToString)
                If reader.Read Then
                    entity = New BusinessObjects.SimpleEntity(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return entity
    End Function

    Public Shared Function ActivateService(ByVal machineId As String, ByVal serviceType As Services.BaseSystem.Polling.SessionServiceType, ByVal entityId As Integer) As BusinessObjects.SessionStatus
        Dim leaseStatus As BusinessObjects.SessionStatus = Nothing

        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSession_ActivateService_Reader(machineId, serviceType.ToString, entityId)
                If reader.Read Then
                    leaseStatus = New BusinessObjects.SessionStatus(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return leaseStatus
    End Function

    Public Shared Function CheckAndRetrieveStoreConfig(ByVal machineId As String, ByVal serviceType As String, ByVal entityId As Integer, ByVal posType As String, ByVal clientIP As String) As BusinessObjects.SessionStatus
        Dim statuses As BusinessObjects.SessionStatusList = Nothing
        Dim storeLeaseStatus As BusinessObjects.SessionStatus = Nothing

        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSession_CheckConfig_Reader(machineId, serviceType, entityId, posType, clientIP)
                statuses = New BusinessObjects.SessionStatusList(reader)
            End Using
            ' A store status is returned only when the query yields exactly two rows, and then
            ' it is always the first row. Any other count returns Nothing.
            If statuses IsNot Nothing AndAlso statuses.Count = 2 Then
                storeLeaseStatus = statuses.Item(0)
            End If
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return storeLeaseStatus
    End Function

    Public Shared Function SendFile(ByVal entityId As Integer, ByVal sourceFile As String, ByVal targetFolder As String, ByVal overwriteTarget As Boolean, Optional ByVal targetFileName As String = Nothing, Optional ByVal archiveSourceFile As Boolean = True, Optional ByVal multiCommand As SessionMultiCommand = SessionMultiCommand.SingleCommand) As Integer
        Dim commandText As New StringBuilder
        ' The command text is positional, as "source;folder;overwrite;targetName;archive", for
        ' example "C:\out\a.csv;D:\in;1;b.csv;1". RetrieveFile reads field 0, and
        ' ArchiveRetrievedFile reads fields 0 and 4, so the order must not change. Values must
        ' not contain ';', because readers split on it by position.
        commandText.AppendFormat("{0};{1};{2}", sourceFile, targetFolder, IIf(overwriteTarget, 1, 0))

        If Not String.IsNullOrEmpty(targetFileName) Then
            ' Only the file name part is kept, so any folder the caller put in the target name
            ' is dropped and the file lands in targetFolder.
            targetFileName = IO.Path.GetFileName(targetFileName)
        Else
            ' An empty target name still writes an empty field, so the text always has five
            ' fields and the archive flag stays at index 4.
            targetFileName = String.Empty
        End If
        commandText.AppendFormat(";{0};{1}", targetFileName, If(archiveSourceFile, 1, 0))
        ' Always queued with preventDuplicates set.
        Return SendMachineCommand(entityId, "LiveLink", "RetrieveFile", commandText.ToString, True, multiCommand)
    End Function

    Public Shared Function RetrieveMessage(ByVal machineId As String, ByVal serviceType As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As DataSet
        Dim ds As DataSet = Nothing
        Try
            ds = Data.SessionData.qryRENVATECSession_RetrieveMessage(machineId, serviceType, "table0", Nothing, transaction)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        ' A dataset that DataSetValid rejects is returned as Nothing, same as CreateLease.
        If ServicesUtility.DataSetValid(ds) Then Return ds
        Return Nothing
    End Function

    Public Shared Function RetrieveSpecificMessage(ByVal entityId As Integer, ByVal serviceType As String, ByVal commandId As Integer, Optional ByVal status As Integer = -1) As SessionCommand
        Dim command As SessionCommand = Nothing
        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSession_RetrieveSpecificMessage_Reader(entityId, serviceType, commandId, status)
                If reader.Read Then
                    command = New SessionCommand(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return command
    End Function

    Public Shared Function RetrieveFile(ByVal entityId As Integer, ByVal dt As DateTime, ByVal commandId As Integer) As Byte()
        Try
            ' Only a command with status 0 is looked up, and it must be of type
            ' "RetrieveFile"; otherwise Nothing is returned without opening any file.
            Dim command As SessionCommand = RetrieveSpecificMessage(entityId, "LiveLink", commandId, 0)
            If command IsNot Nothing AndAlso command.CommandType = "RetrieveFile" Then
                Dim commands As String() = command.CommandText.Split(";"c)

                'read the requested file into a buffer
                Using fileStream As New IO.FileStream(commands(0), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
                    Using reader As New IO.BinaryReader(fileStream)
                        'Read the binary contents of the file
                        Return reader.ReadBytes(CInt(fileStream.Length))
                    End Using
                End Using
            End If
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
            ' Reached only when the policy swallows the exception.
            Return Nothing
        End Try

        Return Nothing
    End Function

    Public Shared Function PostProcessClearedMessage(ByVal entityId As Integer, ByVal messageId As Integer, ByVal clientResponseToMatch As Integer) As String
        Try
            Dim command As SessionCommand = RetrieveSpecificMessage(entityId, "LiveLink", messageId, clientResponseToMatch)
            ' The query already filters on the status, and the status is checked again here.
            ' Only a command whose status equals clientResponseToMatch gets post-processing.
            ' Other command types fall through to an empty string.
            If command IsNot Nothing AndAlso command.Status = clientResponseToMatch Then
                Select Case command.CommandType
                    Case "RetrieveFile"
                        Return ArchiveRetrievedFile(command.CommandText)

                    Case "RetrieveOfflineCashupInfo"
                        Return MarkOfflineAsSynced(command.CommandText)
                End Select
            End If
        Catch ex As Exception
            ' The policy result is ignored, so exceptions during post-processing never reach
            ' the caller and the method returns an empty string.
            Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
        Return String.Empty
    End Function

    Private Shared Function ArchiveRetrievedFile(ByVal sessionCommandText As String) As String
        Dim archivedFile = String.Empty
        Dim commands() = sessionCommandText.Split(";"c)
        ' Command text with fewer than five fields is never archived. Archiving happens only
        ' when field 4 is exactly "1" after trimming, which SendFile writes when
        ' archiveSourceFile is True.
        If commands.Length >= 5 Then
            If commands(4).Trim() = "1" Then
                archivedFile = RENVATEC.Utilities.RENVATECUtils.ManageFiles.ArchiveFile(commands(0).Trim(), RENVATEC.Utilities.RENVATECUtils.ManageFiles.ArchiveFolderStyle.TodayTime)
            End If
        End If

        Return archivedFile
    End Function

    Private Shared Function MarkOfflineAsSynced(ByVal offlineSyncIdText As String) As String
        Dim offlineSyncId As Integer
        ' Text that is not an integer is ignored and no sync record is touched. The result is
        ' always an empty string.
        If Integer.TryParse(offlineSyncIdText, offlineSyncId) Then
            OfflineServiceShared.SetSyncRecordComplete(offlineSyncId)
        End If

        Return String.Empty
    End Function

    Public Shared Function GetMessageQueueNumber(ByVal entityId As Integer, ByVal serviceType As String) As Integer
        ' Starts at -1 before the data layer fills it.
        Dim queueNumber As Integer = -1
        Try
            Data.SessionData.qryRENVATECSession_GetQueueNumber(entityId, serviceType, queueNumber)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try
        Return queueNumber
    End Function

    Public Shared Function ClearMessage(ByVal machineId As String, ByVal serviceType As String, ByVal commandId As Integer, ByVal status As Integer) As Boolean
        Dim opSuccess As Boolean = False
        Try
            Data.SessionData.qryRENVATECSession_ClearMessage(machineId, serviceType, commandId, status)
            opSuccess = True
        Catch ex As Exception
            ' Any exception gives False, and it is never rethrown, whatever the policy
            ' returns.
            Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try

        Return opSuccess
    End Function

    Public Shared Function CheckSyncTokenExists(ByVal syncToken As String) As Integer
        ' Stays 0 if the policy swallows an exception.
        Dim exists As Integer
        Try
            exists = Data.SessionData.qryRENVATECSyncToken_CheckExists_Scalar(syncToken)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exists
    End Function

    ''' <summary>
    ''' responseCount defaults to 1 when the caller does not give it.
    ''' </summary>
    Public Shared Function InsertSyncToken(ByVal syncToken As String, Optional ByVal responseCount As Integer = 1) As Integer
        ' Stays -1 if the policy swallows an exception.
        Dim newId = -1
        Try
            newId = Data.SessionData.qryRENVATECSyncToken_Insert(syncToken, responseCount)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return newId
    End Function

    Public Shared Function InsertInformation(ByVal machineId As String, ByVal serviceType As String, ByVal messageType As String, ByVal messageName As String, ByVal messageDescription As String, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Integer
        Dim id As Integer = -1
        Try
            id = Data.SessionData.qryRENVATECSession_Information_Insert(machineId, serviceType, messageType, messageName, messageDescription, transaction)
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return id
    End Function

    Public Shared Function CheckPosCommand(ByVal entityId As Integer, ByVal pOSCommand As String) As SessionCommand
        Dim command As SessionCommand = Nothing
        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSession_CheckPOSCommand_Reader(entityId, pOSCommand)
                If reader.Read Then
                    command = New SessionCommand(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try
        Return command
    End Function

    ''' <summary>
    ''' noCheck is passed unchanged to the data layer.
    ''' </summary>
    Public Shared Function SendPosCommand(ByVal entityId As Integer, ByVal pOSCommand As String, ByVal noCheck As Integer) As Integer
        Dim sessionCommandId As Integer = -1

        'check this restaurant is an Ipos restaurant.
        'if it is not an Ipos restaurant, the command does not need sending.
        Dim pc As PollConfiguration = PollConfigurationService.GetPollConfigurationByEntity(entityId, Nothing)
        If pc IsNot Nothing AndAlso pc.POSSystem = CStr(Brinofen.Core.BusinessObjects.PosType.IPos) Then

            'If the things to be updated in Ipos are enabled, send the command
            If (pOSCommand = IposCommandType.iPOSProductUpdate.ToString AndAlso pc.AllowPOSProductUpdate) OrElse _
               (pOSCommand = IposCommandType.iPOSStaffUpdate.ToString AndAlso pc.AllowPOSStaffUpdate) Then

                Try
                    sessionCommandId = Data.SessionData.qryRENVATECSession_SendPOSCommand(entityId, pOSCommand, noCheck)
                Catch ex As Exception
                    If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                        'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                        Throw
                    End If
                End Try
            End If
        End If

        Return sessionCommandId
    End Function

#Region "Session Command Response"

    ''' <summary>
    ''' True means the response was already stored or has now been inserted.
    ''' </summary>
    Public Shared Function AddResponseIfNotExists(response As SessionCommandResponse) As Boolean
        Dim transaction As SqlClient.SqlTransaction = Nothing
        Dim opSucess As Boolean = True

        Try
            transaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
            ' The check and the insert run in one ReadCommitted transaction, so the existence
            ' test and the new row commit or roll back together.
            Dim existingResponse = CheckResponseExists(response.SessionCommandID, response.MachineID, response.ResponseID, response.ResponseDate, transaction)
            If existingResponse Is Nothing Then
                InsertResponse(response, transaction)
            End If
        Catch ex As Exception
            ' Every exception is logged and turned into a False result. Nothing is rethrown,
            ' whatever the exception policy would decide.
            RENVATEC.Utilities.MxLogger.LogError(RENVATEC.Utilities.MxLogger.LogCategory.Services, RENVATEC.Utilities.MxLogger.EventId.ExceptionOccurred, Nothing, "Session Command Response", Nothing, "Exception occurred adding session command response. Exception: {0}", ex.ToString)
            opSucess = False
        Finally
            ' Only an exception leads to rollback. A False result from InsertResponse, meaning
            ' no id came back, still commits.
            If opSucess Then
                DataUtility.CommitTransaction(transaction)
            Else
                DataUtility.RollbackTransaction(transaction)
            End If
        End Try

        Return opSucess
    End Function

    Public Shared Function CheckResponseExists(ByVal sessionCommandID As Integer, ByVal machineID As String, ByVal responseID As Integer, ByVal responseDate As Date, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As SessionCommandResponse
        Dim response As SessionCommandResponse = Nothing
        Try

            Using reader As IDataReader = Data.SessionData.qryRENVATECSessionCommandResponse_CheckExists_Reader(sessionCommandID, machineID, responseID, responseDate, transaction)
                If reader.Read Then
                    response = New SessionCommandResponse(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return response
    End Function

    Public Shared Function InsertResponse(response As SessionCommandResponse, Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Dim id As Integer
        Try
            With response
                Data.SessionData.qryRENVATECSessionCommandResponse_Insert(.SessionCommandID, .EntityID, .MachineID, .ResponseID, .ResponseDate, .Response, .Status, id, transaction)
            End With
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        ' A non-positive id counts as failure. On success the id is written back into the
        ' caller's response object.
        If id <= 0 Then
            Return False
        Else
            response.SessionCommandResponseID = id
            Return True
        End If
    End Function

    Public Shared Function GetLastResponse(ByVal sessionCommandID As Integer) As SessionCommandResponse
        Dim response As SessionCommandResponse = Nothing
        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSessionCommandResponse_GetLastResponse_Reader(sessionCommandID)
                If reader.Read Then
                    response = New SessionCommandResponse(reader, True)
                End If
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return response
    End Function

    Public Shared Function GetResponseList(ByVal sessionCommandID As Integer) As SessionCommandResponseList
        Dim responselist As SessionCommandResponseList = Nothing
        Try
            Using reader As IDataReader = Data.SessionData.qryRENVATECSessionCommandResponse_SelectByCommandID_Reader(sessionCommandID)
                ' Nothing is returned only when the policy swallows an exception. An empty
                ' result still builds a list.
                responselist = New SessionCommandResponseList(reader, True)
            End Using
        Catch ex As Exception
            If Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy") Then
                'the above bool says if we want to handle this exception or rethrow it; if the call returns true it means we are not handling the exception here, hence rethrowing it
                Throw
            End If
        End Try

        Return responselist
    End Function

#End Region
End Class
