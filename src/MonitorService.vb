' Wraps the monitoring data layer in shared functions that read service, status and alarm
' settings, update alarm rows and write raw readings into tbEntityMonitorRaw. Every call goes
' through MonitorData and hands exceptions to the "Service Policy" handler. The select and alarm
' functions rethrow when the policy asks for it; otherwise the caller gets Nothing, False or -1.
' The LogData overloads all lead to the entity-id string overload. The enum overloads turn names
' into stored text, the machine-id overload looks up an entity first, and the core overload
' normalises the value, makes sure rows exist, then runs a conditional UPDATE.
Imports System.Text
Imports RENVATEC.Utilities
Imports Brinofen.Data
Imports Brinofen.BusinessObjects
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling

Public Class MonitorService

    ' *******************************************************************
    ' *******************************************************************
    ' ************************ ENUMERATIONS *****************************
    ' *******************************************************************
    ' *******************************************************************
    Public Enum ServiceType
        ''' <summary>
        ''' Turned into stored text by ServiceTypeToString, which changes only ServerManager (to
        ''' "Server Manager"); the others, such as Sales, pass through as their plain names.
        ''' </summary>
        LiveLink
        Polling
        Sales
        ServerManager
    End Enum

    ''' <summary>
    ''' Turned into stored text by ServiceFunctionToString. Awake and Version keep their plain
    ''' names; the other four become spaced forms such as "Latest Data".
    ''' </summary>
    Public Enum ServiceFunction
        Awake
        Version
        LatestData
        DataProcessed
        DailySales
        LastProcessed
    End Enum

    ''' <summary>
    ''' Chooses the extra WHERE condition that LogData adds to its UPDATE. The numeric and date-time
    ''' members also make LogData reject a value that does not parse.
    ''' </summary>
    Public Enum LogMethod
        AsIs
        OnlyIfGreaterNumeric
        OnlyIfLesserNumeric
        OnlyIfGreaterDateTime
        OnlyIfLesserDateTime
        OnlyIfDifferent
        OnlyIfDifferentNumeric
        OnlyIfDifferentDateTime
    End Enum

    Public Enum AlarmStatusType
        ''' <summary>
        ''' Severity rises with the number from Ok (0) to Critical (2). States that are not a
        ''' severity level use negative values.
        ''' </summary>
        <EnumDescription("Critical")> Critical = 2
        <EnumDescription("Warning")> Warning = 1
        <EnumDescription("Ok")> Ok = 0
        <EnumDescription("Offline")> Offline = -1
        <EnumDescription("Unknown")> Unknown = -2
        <EnumDescription("Information")> Information = -3
    End Enum

    ' *******************************************************************
    ' *******************************************************************
    ' ******************************* CONSTANTS *************************
    ' *******************************************************************
    ' *******************************************************************
    Public Const ServiceType_LiveLink As String = "LiveLink"
    ''' <summary>
    ''' These strings must match the stored ServiceType and ServiceFunction text.
    ''' ServiceType_ServerManager has no space, unlike the "Server Manager" text that
    ''' ServiceTypeToString produces.
    ''' </summary>
    Public Const ServiceType_Polling As String = "Polling"
    Public Const ServiceType_ServerManager As String = "ServerManager"
    Public Const ServiceFunction_Awake As String = "Awake"
    'Alarm Service uses "Latest Data" as function name
    Public Const ServiceFunction_DataReceived As String = "Latest Data"
    'Alarm Service uses "Data Processed" as function name
    Public Const ServiceFunction_DataProcessed As String = "Data Processed"

    ' *******************************************************************
    ' *******************************************************************
    ' ************************ PUBLIC METHODS ***************************
    ' *******************************************************************
    ' *******************************************************************
    ' ************************   SELECT   ***************************
    ' *******************************************************************
    Public Shared Function GetServiceAndStatusTypes(ByVal userID As Long, ByVal includeSystemFunctions As Integer) As DataSet

        Dim dataSet As DataSet = Nothing

        Try

            ' Obtain the data
            dataSet = MonitorData.qryRENVATECMonitor_GetServiceAndStatusTypes(userID, includeSystemFunctions)
        Catch ex As Exception

            ' HandleException returns True when the policy wants a rethrow. If it returns False
            ' the error is dropped, dataSet stays Nothing and the validity check below returns
            ' Nothing.
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        ' A DataSet that fails ServicesUtility.DataSetValid is returned as Nothing, so callers
        ' only need one null check.
        If (ServicesUtility.DataSetValid(dataSet)) Then

            Return dataSet
        Else
            Return Nothing
        End If

    End Function

    Public Shared Function GetByUserIdServiceStatus(userId As Integer, inUseOnly As Boolean, timeForUser As Boolean, includeSystemFunctions As Boolean, serviceTypeFilter As String, statusFilter As String, groupBy As Integer) As MonitorList

        Dim monitorList As MonitorList = Nothing

        Try

            ' The reader is disposed when the Using block ends, after the MonitorList constructor
            ' has returned. If the policy swallows an error, the function returns Nothing.
            Using dataReader As IDataReader = MonitorData.qryRENVATECMonitor_GetByUserIdServiceStatus_Reader(userId, inUseOnly, timeForUser, includeSystemFunctions, serviceTypeFilter, statusFilter, groupBy)
                monitorList = New MonitorList(dataReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return monitorList
    End Function

    Public Shared Function GetFunctionByService(ByVal serviceType As String) As DataSet

        Dim dataSet As DataSet = Nothing

        Try

            dataSet = MonitorData.qryRENVATECMonitor_GetFunctionByService(serviceType)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        ' Same pattern as GetServiceAndStatusTypes: a dropped error or an invalid DataSet both
        ' come back as Nothing.
        If (ServicesUtility.DataSetValid(dataSet)) Then

            Return dataSet
        Else
            Return Nothing
        End If

    End Function

    ' *******************************************************************
    ' *******************************************************************
    ' **************************** ALARMS *******************************
    ' *******************************************************************
    ' *******************************************************************
    Public Shared Function GetAlarmSetting(entityID As Long, serviceType As String, serviceFunction As String) As MonitorList

        Dim monitor As MonitorList = Nothing

        Try

            ' If the policy swallows an error, monitor stays Nothing and is returned as is.
            Using dataReader As IDataReader = MonitorData.qryRENVATECEntityMonitor_GetAlarmSetting_Reader(entityID, serviceType, serviceFunction)
                monitor = New MonitorList(dataReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return monitor
    End Function

    Public Shared Function CheckAlarmSettingExists(entityID As Long, serviceType As String, serviceFunction As String) As Boolean
        Dim numRecords As Integer
        Try

            ' The scalar is a record count. If an error is swallowed, numRecords keeps its default
            ' of 0, so the function reports False rather than failing.
            numRecords = MonitorData.qryRENVATECEntityMonitor_CheckAlarmSettingExists_Scalar(entityID, serviceType, serviceFunction)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return numRecords > 0
    End Function

    Public Shared Function UpdateAlarmSetting(monitor As Monitor) As Integer

        ' Stays -1 if the policy swallows an exception, so callers can tell a failed update from
        ' the data layer's own result.
        Dim retVal = -1

        Try

            With monitor
                ' RestrictToTradingTimes and InUse are turned into 1 or 0 with IIf before they are
                ' sent; AlarmActive and ReactivateAlarm are passed through unchanged. For example,
                ' InUse = True goes as 1.
                retVal = MonitorData.qryRENVATECEntityMonitor_UpdateAlarm(.EntityID, .EntityIDs, .ServiceType, .ServiceFunction, .WarningMinThreshold, .WarningMaxThreshold, .ErrorMinThreshold, .ErrorMaxThreshold, IIf(.RestrictToTradingTimes, 1, 0), .AlarmActive, .ReactivateAlarm, IIf(.InUse, 1, 0), .AlarmWarningRepeatHours, .AlarmErrorRepeatHours)
            End With

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return retVal
    End Function

    Public Shared Function GetStoresWithWarningOrError() As MonitorList

        Dim monitorList As MonitorList = Nothing

        Try

            ' If an error is swallowed, the result is Nothing rather than an empty list.
            Using dataReader As IDataReader = MonitorData.qryRENVATECEntityMonitor_StoresWithWarningOrError_Reader()
                monitorList = New MonitorList(dataReader)
            End Using

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return monitorList
    End Function

    Public Shared Function UpdateAlertLastSent(entityId As Long, serviceType As String, serviceFunction As String) As Integer

        Dim retVal As Integer = -1
        Try

            ' The setting row is chosen by the entity, service type and function triple. retVal
            ' stays -1 if an error is swallowed.
            retVal = MonitorData.qryRENVATECEntityMonitor_UpdateAlertLastSent(entityId, serviceType, serviceFunction)

        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' create delete entries for all open stores (if entity = 0) or just for the specified store
    ''' delete entries for stores that are closed
    ''' call on user login
    ''' call at midnight each day to delete and recreate entries for all open stores
    ''' call at midnight on open/close store
    ''' call on write to monitor log, if entry doesn't exist
    ''' </summary>
    Public Shared Function CreateDeleteMonitorRecords(serviceType As String, serviceFunction As String, Optional entityId As Integer = 0) As Integer

        Dim retVal As Integer = -1

        Try
            ' The data layer takes entityId as its first argument, unlike this method's parameter
            ' order. The default of 0 is passed through unchanged.
            retVal = MonitorData.qryRENVATECMonitor_CreateDeleteMonitorRecordsForOpenStores(entityId, serviceType, serviceFunction)
        Catch ex As Exception

            If ExceptionPolicy.HandleException(ex, "Service Policy") Then Throw

        End Try

        Return retVal
    End Function

    ' *******************************************************************
    ' *******************************************************************
    ' ************************ PRIVATE METHODS **************************
    ' *******************************************************************
    ' *******************************************************************
    Private Shared Function ServiceTypeToString(ServiceType As ServiceType) As String
        ' Only ServerManager needs a spaced form. Every other member falls back to its enum name,
        ' for example Polling gives "Polling".
        Select Case ServiceType
            Case MonitorService.ServiceType.ServerManager
                Return "Server Manager"
            Case Else
                Return ServiceType.ToString
        End Select
    End Function

    Private Shared Function ServiceFunctionToString(ServiceFunction As ServiceFunction) As String
        ' DataProcessed and LatestData reuse the public constants, so stored text stays in line
        ' with them. For example, LatestData gives "Latest Data", while Awake falls through to
        ' "Awake".
        Select Case ServiceFunction
            Case MonitorService.ServiceFunction.DataProcessed
                Return ServiceFunction_DataProcessed
            Case MonitorService.ServiceFunction.LastProcessed
                Return "Last Processed"
            Case MonitorService.ServiceFunction.LatestData
                Return ServiceFunction_DataReceived
            Case MonitorService.ServiceFunction.DailySales
                Return "Daily Sales"
            Case Else
                Return ServiceFunction.ToString
        End Select
    End Function

    ''' <summary>
    ''' Core writer that every other overload reaches. It returns True once the UPDATE has been
    ''' issued, even if the WHERE condition matched no row. If an exception occurs, the policy
    ''' handles it and the function ends without a Return, so it yields False.
    ''' </summary>
    Public Shared Function LogData(ByVal EntityId As Integer, ByVal ServiceType As String, ByVal ServiceFunction As String, ByVal RawData As String, _
                                   Optional ByVal LogMethod As MonitorService.LogMethod = MonitorService.LogMethod.AsIs, Optional ByVal CreateIfRequired As Boolean = True, _
                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean
        Try
            'If it's a numeric or datetime comparison, check the incoming data is numeric or a valid datetime first
            Select Case LogMethod
                ' The value is checked and rewritten before any SQL is built. For a comparison
                ' method, an unparseable value returns False without touching the database or
                ' creating rows.
                Case MonitorService.LogMethod.OnlyIfDifferentDateTime, _
                MonitorService.LogMethod.OnlyIfGreaterDateTime, _
                MonitorService.LogMethod.OnlyIfLesserDateTime
                    If IsDate(RawData) Then
                        'Convert to known format to guarantee auditsql's GUIDs match
                        RawData = Format(CDate(RawData), "dd-MMM-yyyy HH:mm:ss")
                    Else
                        Return False
                    End If
                Case MonitorService.LogMethod.OnlyIfDifferentNumeric, _
                     MonitorService.LogMethod.OnlyIfGreaterNumeric, _
                     MonitorService.LogMethod.OnlyIfLesserNumeric
                    ' CLng rounds, so "42.7" becomes 43 and is stored as "43"; any fraction is
                    ' lost before the comparison.
                    If IsNumeric(RawData) Then
                        'Convert to known format to guarantee auditsql's GUIDs match
                        RawData = Format(CLng(RawData), "0")
                    Else
                        Return False
                    End If
            End Select

            'Delete/create records if necessary
            If CreateIfRequired Then CreateDeleteMonitorRecords(ServiceType, ServiceFunction, EntityId)


            'Generate UPDATE query, including bit for where we want to restrict things.
            Dim updateSQL As New StringBuilder
            ' The value goes in only as a parameter. Only the fixed condition text below varies
            ' with LogMethod.
            updateSQL.Append("UPDATE tbEntityMonitorRaw SET RawData = @rawData ")
            updateSQL.Append("WHERE (EntityId = @entityId) ")
            updateSQL.Append("AND (ServiceType = @serviceType) ")
            updateSQL.Append("AND (ServiceFunction = @serviceFunction) ")
            Select Case LogMethod
                Case MonitorService.LogMethod.OnlyIfDifferent
                    ' Under SQL's default null handling, a stored NULL makes this comparison
                    ' unknown, so a row whose RawData is NULL is not updated by OnlyIfDifferent.
                    updateSQL.Append(" AND (RawData <> @rawData)")
                Case MonitorService.LogMethod.OnlyIfGreaterNumeric
                    ' A NULL is treated as the smallest BIGINT, so the first value always replaces
                    ' an empty row. For example, with 50 stored, 43 is ignored and 60 is written.
                    updateSQL.Append(" AND (CONVERT(BIGINT, ISNULL(RawData, -9223372036854775808)) < @rawData) ")
                Case MonitorService.LogMethod.OnlyIfLesserNumeric
                    ' The mirror case: a NULL is treated as the largest BIGINT, so any incoming
                    ' value is lower and gets written.
                    updateSQL.Append(" AND (CONVERT(BIGINT, ISNULL(RawData, 9223372036854775807)) > @rawData )")
                Case MonitorService.LogMethod.OnlyIfDifferentNumeric
                    updateSQL.Append(" AND (CONVERT(BIGINT, RawData) <> @rawData) ")
                Case MonitorService.LogMethod.OnlyIfGreaterDateTime
                    ' A NULL is replaced by a fixed early date, so an empty row accepts any later
                    ' incoming timestamp.
                    updateSQL.Append(" AND (CONVERT(DATETIME, ISNULL(RawData, '1-Jan-1990')) < @rawData)  ")
                Case MonitorService.LogMethod.OnlyIfLesserDateTime
                    ' A NULL is replaced by a fixed late date, so an empty row accepts any earlier
                    ' incoming timestamp.
                    updateSQL.Append(" AND (CONVERT(DATETIME, ISNULL(RawData, '6-Jun-2079')) > @rawData)")
                Case MonitorService.LogMethod.OnlyIfDifferentDateTime
                    updateSQL.Append(" AND (CONVERT(DATETIME, RawData) <> @rawData) ")
                Case MonitorService.LogMethod.AsIs
                    ' AsIs adds no condition, so the matching row is always overwritten.
                    Exit Select
            End Select

            'Perform update (auditsql only performed if there's a corresponding record to update)
            MonitorData.Log(updateSQL.ToString, EntityId, ServiceType, ServiceFunction, RawData, transaction)
            Return True

        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
    End Function

    ''' <summary>
    ''' Both enums go through their mapping functions, then the call reaches the entity-id overload
    ''' with no transaction.
    ''' </summary>
    Public Shared Function LogData(ByVal EntityId As Integer, ByVal ServiceType As MonitorService.ServiceType, ByVal ServiceFunction As MonitorService.ServiceFunction, ByVal RawData As String, Optional ByVal LogMethod As MonitorService.LogMethod = MonitorService.LogMethod.AsIs, Optional ByVal CreateIfRequired As Boolean = True) As Boolean
        Return LogData(EntityId, ServiceTypeToString(ServiceType), ServiceFunctionToString(ServiceFunction), RawData, LogMethod, CreateIfRequired)
    End Function

    Public Shared Function LogData(ByVal EntityId As Integer, ByVal ServiceType As String, ByVal ServiceFunction As MonitorService.ServiceFunction, ByVal RawData As String, Optional ByVal LogMethod As MonitorService.LogMethod = MonitorService.LogMethod.AsIs, Optional ByVal CreateIfRequired As Boolean = True) As Boolean
        ' Only the function is mapped; the service type text is passed as given.
        Return LogData(EntityId, ServiceType, ServiceFunctionToString(ServiceFunction), RawData, LogMethod, CreateIfRequired)
    End Function

    Public Shared Function LogData(ByVal UniqueId As String, ByVal ServiceType As MonitorService.ServiceType, ByVal ServiceFunction As MonitorService.ServiceFunction, ByVal RawData As String, Optional ByVal LogMethod As MonitorService.LogMethod = MonitorService.LogMethod.AsIs, Optional ByVal CreateIfRequired As Boolean = True) As Boolean

        ' A String first argument makes this call resolve to the machine-id overload. ToString
        ' sends the plain enum names, for example ServerManager as "ServerManager", which matches
        ' the ServiceType_ServerManager constant.
        Return LogData(UniqueId, ServiceType.ToString, ServiceFunction.ToString, RawData, LogMethod, CreateIfRequired)
    End Function


    Public Shared Function LogData(ByVal machineId As String, ByVal serviceType As String, ByVal serviceFunction As String, ByVal rawData As String, _
                                   Optional ByVal logMethod As MonitorService.LogMethod = MonitorService.LogMethod.AsIs, Optional ByVal createIfRequired As Boolean = True, _
                                   Optional ByVal transaction As SqlClient.SqlTransaction = Nothing) As Boolean

        Dim entityCode As String = String.Empty

        ' convert machine id to entityId
        Dim entityId As Integer = 0

        Try

            ' Resolves the entity through tbSessionStatus, using both machine id and service type,
            ' inside the caller's transaction when one is given.
            entityId = MonitorData.GetEntityIdFromMachineId("SELECT EntityId FROM tbSessionStatus WHERE Machineid = @machineId AND ServiceType = @serviceType", machineId, serviceType, transaction)

            ' The result is the outcome of the inner LogData once the machine is resolved.
            If entityId > 0 Then
                ' The transaction is passed on, so the lookup and the UPDATE share it.
                Return LogData(entityId, serviceType.ToString, serviceFunction.ToString, rawData, logMethod, createIfRequired, transaction)
            Else
                'machine id not found - so some source data is corrupt
                Return False
            End If

        Catch ex As Exception
            ' Errors in the lookup or in the inner call are handled by the policy and never
            ' rethrown; the caller always gets False.
            ExceptionPolicy.HandleException(ex, "Service Policy")
            Return False
        End Try

    End Function

    Public Shared Sub ProcessRawData()
        Try
            ' Any failure is passed to the policy and not rethrown, so callers cannot tell whether
            ' processing succeeded.
            MonitorData.qryRENVATECMonitor_ProcessRawData()
        Catch ex As Exception
            ExceptionPolicy.HandleException(ex, "Service Policy")
        End Try
    End Sub


End Class
