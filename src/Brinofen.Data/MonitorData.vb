Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers for monitor and alarm procedures. Reader methods return
    ''' DataUtility.ExecuteReader's IDataReader with Nothing as the connection, write methods return
    ''' ExecuteNonQuery's Integer unchanged, and two scalar methods convert with CInt while one
    ''' returns the raw Object. Each takes an optional transaction so several calls can run as one
    ''' unit of work.
    ''' </summary>
    Public Class MonitorData

        Public Shared Function GetEntityIdFromMachineId(
            ByVal selectSQL As String,
            ByVal machineId As String,
            ByVal serviceType As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("GetEntityIdFromMachineId", {
                New SqlParameter("@selectSQL", selectSQL),
                New SqlParameter("@machineId", machineId),
                New SqlParameter("@serviceType", serviceType)}, Nothing, transaction))
        End Function

        Public Shared Function Log(
            ByVal updateSQL As String,
            ByVal entityId As Integer,
            ByVal serviceType As String,
            ByVal serviceFunction As String,
            ByVal rawData As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery(updateSQL, {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@serviceFunction", serviceFunction),
                New SqlParameter("@rawData", rawData)}, Nothing, transaction, 0, CommandType.Text)
        End Function

        ''' <summary>
        ''' The scalar goes through CInt, so a Nothing result reads as 0, DBNull throws, and a
        ''' fractional numeric is rounded to even (2.5 becomes 2, 3.5 becomes 4).
        ''' </summary>
        Public Shared Function qryRENVATECEntityMonitor_CheckAlarmSettingExists_Scalar(
            ByVal entityID As Long,
            ByVal serviceType As String,
            ByVal serviceFunction As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return CInt(DataUtility.ExecuteScalar("qryRENVATECEntityMonitor_CheckAlarmSettingExists", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@serviceFunction", serviceFunction)}, Nothing, transaction))
        End Function

        ''' <summary>
        ''' Takes the same three keys as qryRENVATECEntityMonitor_CheckAlarmSettingExists_Scalar, so
        ''' the count and these detail rows address the same setting.
        ''' </summary>
        Public Shared Function qryRENVATECEntityMonitor_GetAlarmSetting_Reader(
            ByVal entityID As Long,
            ByVal serviceType As String,
            ByVal serviceFunction As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntityMonitor_GetAlarmSetting", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@serviceFunction", serviceFunction)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' No filter arguments: an empty parameter array is passed, so which stores appear is
        ''' decided entirely by the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECEntityMonitor_StoresWithWarningOrError_Reader(
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECEntityMonitor_StoresWithWarningOrError", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Most thresholds and flags are typed Object so a caller can pass DBNull.Value for a SQL
        ''' NULL, each parameter's SQL type following the runtime value; restrictToTradingTimes and
        ''' inUse are Integer and so always carry a number. The scalar is returned uncast, so the
        ''' caller receives Nothing, DBNull or whatever type the procedure selects, and must convert
        ''' it.
        ''' </summary>
        Public Shared Function qryRENVATECEntityMonitor_UpdateAlarm(
            ByVal entityID As Object,
            ByVal entityIDs As Object,
            ByVal serviceType As Object,
            ByVal serviceFunction As Object,
            ByVal warningMinThreshold As Object,
            ByVal warningMaxThreshold As Object,
            ByVal errorMinThreshold As Object,
            ByVal errorMaxThreshold As Object,
            ByVal restrictToTradingTimes As Integer,
            ByVal alarmActive As Object,
            ByVal reactivateAlarm As Object,
            ByVal inUse As Integer,
            ByVal alarmWarningRepeatHours As Object,
            ByVal alarmErrorRepeatHours As Object,
            Optional ByVal transaction As SqlTransaction = Nothing) As Object
            Return DataUtility.ExecuteScalar("qryRENVATECEntityMonitor_UpdateAlarm", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@entityIDs", entityIDs),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@serviceFunction", serviceFunction),
                New SqlParameter("@warningMinThreshold", warningMinThreshold),
                New SqlParameter("@warningMaxThreshold", warningMaxThreshold),
                New SqlParameter("@errorMinThreshold", errorMinThreshold),
                New SqlParameter("@errorMaxThreshold", errorMaxThreshold),
                New SqlParameter("@restrictToTradingTimes", restrictToTradingTimes),
                New SqlParameter("@alarmActive", alarmActive),
                New SqlParameter("@reactivateAlarm", reactivateAlarm),
                New SqlParameter("@inUse", inUse),
                New SqlParameter("@alarmWarningRepeatHours", alarmWarningRepeatHours),
                New SqlParameter("@alarmErrorRepeatHours", alarmErrorRepeatHours)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' entityId is Long here but Integer in
        ''' qryRENVATECMonitor_CreateDeleteMonitorRecordsForOpenStores, so the inferred parameter
        ''' types differ (bigint versus int) for keys passed under the same name.
        ''' </summary>
        Public Shared Function qryRENVATECEntityMonitor_UpdateAlertLastSent(
            ByVal entityId As Long,
            ByVal serviceType As String,
            ByVal serviceFunction As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECEntityMonitor_UpdateAlertLastSent", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@serviceFunction", serviceFunction)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Returns DataUtility.ExecuteNonQuery's Integer unchanged; any create or delete decisions
        ''' are made inside the procedure from the three keys.
        ''' </summary>
        Public Shared Function qryRENVATECMonitor_CreateDeleteMonitorRecordsForOpenStores(
            ByVal entityId As Integer,
            ByVal serviceType As String,
            ByVal serviceFunction As String,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECMonitor_CreateDeleteMonitorRecordsForOpenStores", {
                New SqlParameter("@entityId", entityId),
                New SqlParameter("@serviceType", serviceType),
                New SqlParameter("@serviceFunction", serviceFunction)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The three Boolean flags infer SQL bit. serviceTypeFilter and statusFilter are passed
        ''' through as given, and groupBy is an Integer code whose values only the procedure
        ''' interprets.
        ''' </summary>
        Public Shared Function qryRENVATECMonitor_GetByUserIdServiceStatus_Reader(
            ByVal userId As Integer,
            ByVal inUseOnly As Boolean,
            ByVal timeForUser As Boolean,
            ByVal includeSystemFunctions As Boolean,
            ByVal serviceTypeFilter As String,
            ByVal statusFilter As String,
            ByVal groupBy As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECMonitor_GetByUserIdServiceStatus", {
                New SqlParameter("@userId", userId),
                New SqlParameter("@inUseOnly", inUseOnly),
                New SqlParameter("@timeForUser", timeForUser),
                New SqlParameter("@includeSystemFunctions", includeSystemFunctions),
                New SqlParameter("@serviceTypeFilter", serviceTypeFilter),
                New SqlParameter("@statusFilter", statusFilter),
                New SqlParameter("@groupBy", groupBy)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECMonitor_GetFunctionByService(
            ByVal serviceType As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECMonitor_GetFunctionByService", {New SqlParameter("@serviceType", serviceType)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' includeSystemFunctions is an Integer here but a Boolean in
        ''' qryRENVATECMonitor_GetByUserIdServiceStatus_Reader, so this parameter infers int where
        ''' the other infers bit.
        ''' </summary>
        Public Shared Function qryRENVATECMonitor_GetServiceAndStatusTypes(
            ByVal userID As Long,
            ByVal includeSystemFunctions As Integer,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECMonitor_GetServiceAndStatusTypes", {
                New SqlParameter("@userID", userID),
                New SqlParameter("@includeSystemFunctions", includeSystemFunctions)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes no arguments and passes an empty parameter array; all processing happens in the
        ''' procedure, and only ExecuteNonQuery's Integer comes back.
        ''' </summary>
        Public Shared Function qryRENVATECMonitor_ProcessRawData(Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECMonitor_ProcessRawData", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
