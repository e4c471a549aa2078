Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Shared wrappers that each forward a fixed command name and a freshly built SqlParameter
    ''' array to DataUtility, and return its Integer or IDataReader result unchanged. No method here
    ''' validates input or keeps state between calls. Writers pass the caller's transaction and
    ''' timeout through to ExecuteNonQuery. Every reader passes only the transaction, so readers run
    ''' with whatever timeout DataUtility applies by default. The third argument to DataUtility is
    ''' Nothing in every call in this class.
    ''' </summary>
    Public Class PeriodCloseData

        ''' <summary>
        ''' Both IDs are typed Object, so each SqlParameter infers its SQL type from the runtime
        ''' value: a Long gives BigInt, an Integer gives Int, and DBNull.Value sends a database
        ''' NULL.
        ''' </summary>
        Public Shared Function qryMMSEntityMxModule_Delete(
            ByVal entityID As Object,
            ByVal mxModuleID As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityMxModule_Delete", {New SqlParameter("@entityID", entityID), New SqlParameter("@mxModuleID", mxModuleID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Unlike the Delete and InsertUpdate wrappers, the IDs here are strongly typed as Long and
        ''' Integer, so they go out as BigInt and Int and can never be NULL. The returned reader is
        ''' open, and the caller must close or dispose it after reading.
        ''' </summary>
        Public Shared Function qryMMSEntityMxModule_Get_Reader(
            ByVal entityID As Long,
            ByVal mxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityMxModule_Get", {New SqlParameter("@entityID", entityID), New SqlParameter("@mxModuleID", mxModuleID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' No existence check happens here: the same entity and module pair is sent whether the row
        ''' is new or already present. closeType is Object, so its SQL type follows whatever value
        ''' the caller passes.
        ''' </summary>
        Public Shared Function qryMMSEntityMxModule_InsertUpdate(
            ByVal entityID As Object,
            ByVal mxModuleID As Object,
            ByVal closeType As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSEntityMxModule_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@mxModuleID", mxModuleID),
                New SqlParameter("@closeType", closeType)}, Nothing, transaction, timeout)
        End Function

        Public Shared Function qryMMSEntityMxModules_ListByEntityID_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSEntityMxModules_ListByEntityID", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Looks up one module by its Integer ID and follows the same reader ownership rule as the
        ''' other _Reader methods.
        ''' </summary>
        Public Shared Function qryMMSMXModule_Get_Reader(
            ByVal mxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXModule_Get", {New SqlParameter("@mxModuleID", mxModuleID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' The caller supplies the module ID rather than receiving one back, so the Integer result
        ''' is whatever ExecuteNonQuery reports, not a new key. mxModuleName is a String, so it is
        ''' inferred as NVarChar.
        ''' </summary>
        Public Shared Function qryMMSMXModule_Insert(
            ByVal mxModuleID As Integer,
            ByVal mxModuleName As String,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXModule_Insert", {New SqlParameter("@mxModuleID", mxModuleID), New SqlParameter("@mxModuleName", mxModuleName)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Uses the same parameter names as Insert but takes both values as Object. A caller can
        ''' therefore pass DBNull.Value or a different numeric type, and the SQL type changes with
        ''' it.
        ''' </summary>
        Public Shared Function qryMMSMXModule_Update(
            ByVal mxModuleID As Object,
            ByVal mxModuleName As Object,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXModule_Update", {New SqlParameter("@mxModuleID", mxModuleID), New SqlParameter("@mxModuleName", mxModuleName)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' An empty parameter array, rather than Nothing, is passed so that DataUtility gets an
        ''' array even though the command takes no arguments.
        ''' </summary>
        Public Shared Function qryMMSMXModuleDependencies_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXModuleDependencies_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXModuleDependencies_ListByDependentMXModuleID_Reader(
            ByVal dependentMxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXModuleDependencies_ListByDependentMXModuleID", {New SqlParameter("@dependentMxModuleID", dependentMxModuleID)}, Nothing, transaction)
        End Function

        Public Shared Function qryMMSMXModuleDependencies_ListByMXModuleID_Reader(
            ByVal mxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXModuleDependencies_ListByMXModuleID", {New SqlParameter("@mxModuleID", mxModuleID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' A dependency is identified by the ordered pair (mxModuleID, dependentMxModuleID).
        ''' Swapping the arguments targets a different pair: for example, (3, 7) and (7, 3) are sent
        ''' as distinct keys.
        ''' </summary>
        Public Shared Function qryMMSMXModuleDependency_Delete(
            ByVal mxModuleID As Integer,
            ByVal dependentMxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXModuleDependency_Delete", {
                New SqlParameter("@mxModuleID", mxModuleID),
                New SqlParameter("@dependentMxModuleID", dependentMxModuleID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Takes the same ordered key as Delete and Insert and returns it as an open reader that
        ''' the caller must close.
        ''' </summary>
        Public Shared Function qryMMSMXModuleDependency_Get_Reader(
            ByVal mxModuleID As Integer,
            ByVal dependentMxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXModuleDependency_Get", {
                New SqlParameter("@mxModuleID", mxModuleID),
                New SqlParameter("@dependentMxModuleID", dependentMxModuleID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends the same two parameter names in the same order as Delete. Code that pairs these
        ''' calls must keep the arguments in matching positions.
        ''' </summary>
        Public Shared Function qryMMSMXModuleDependency_Insert(
            ByVal mxModuleID As Integer,
            ByVal dependentMxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSMXModuleDependency_Insert", {
                New SqlParameter("@mxModuleID", mxModuleID),
                New SqlParameter("@dependentMxModuleID", dependentMxModuleID)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Lists modules with no filter and passes an empty parameter array, as the dependency list
        ''' does.
        ''' </summary>
        Public Shared Function qryMMSMXModules_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSMXModules_List", New SqlParameter() {}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Unlike most writers here, transaction, timeout and flag are required, so every caller
        ''' must state them. The row is identified by entity, module and calendarDay, which are the
        ''' first three parameters InsertUpdate also sends. Any time portion of calendarDay is sent
        ''' unchanged.
        ''' </summary>
        Public Shared Function qryMMSPeriodClose_Delete(
            ByVal entityID As Long,
            ByVal moduleId As Integer,
            ByVal calendarDay As DateTime,
            ByVal transaction As SqlTransaction,
            ByVal timeout As Integer,
            ByVal flag As Boolean,
            ByVal value7 As Object) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPeriodClose_Delete", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@moduleId", moduleId),
                New SqlParameter("@calendarDay", calendarDay)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' startDate and endDate are neither checked nor reordered here, so a start later than the
        ''' end reaches the command as is. Both values go out as DateTime.
        ''' </summary>
        Public Shared Function qryMMSPeriodClose_GetByDateRange_Reader(
            ByVal entityID As Long,
            ByVal lockModuleType As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPeriodClose_GetByDateRange", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@lockModuleType", lockModuleType),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Entity IDs travel as one String, so a caller wanting entities 12, 40 and 57 must join
        ''' them as "12,40,57". No splitting, trimming or validation occurs here.
        ''' </summary>
        Public Shared Function qryMMSPeriodClose_GetByEntityIdListDateRange_Reader(
            ByVal commaDelimitedEntityIds As String,
            ByVal moduleId As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPeriodClose_GetByEntityIdListDateRange", {
                New SqlParameter("@commaDelimitedEntityIds", commaDelimitedEntityIds),
                New SqlParameter("@moduleId", moduleId),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' comments is declared last, after flag, yet it is sent as the seventh parameter, right
        ''' after entityTime. status is a Short, so it goes out as SmallInt, while the MXModule
        ''' writers send status as an Integer (Int). entityTime is sent independently of
        ''' calendarDay; neither is derived from the other here.
        ''' </summary>
        Public Shared Function qryMMSPeriodClose_InsertUpdate(
            ByVal entityID As Long,
            ByVal moduleId As Integer,
            ByVal calendarDay As DateTime,
            ByVal status As Short,
            ByVal updatedBy As String,
            ByVal entityTime As DateTime,
            ByVal transaction As SqlTransaction,
            ByVal timeout As Integer,
            ByVal flag As Boolean,
            ByVal comments As String) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPeriodClose_InsertUpdate", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@moduleId", moduleId),
                New SqlParameter("@calendarDay", calendarDay),
                New SqlParameter("@status", status),
                New SqlParameter("@updatedBy", updatedBy),
                New SqlParameter("@entityTime", entityTime),
                New SqlParameter("@comments", comments)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' currentOpenDay is a Date here, so it can never be NULL, unlike the Object parameter in
        ''' qryMMSPeriodCloseMXModule_Insert.
        ''' </summary>
        Public Shared Function qryMMSPeriodCloseMXModule_Get_Reader(
            ByVal entityID As Long,
            ByVal mxModuleID As Integer,
            ByVal currentOpenDay As Date,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPeriodCloseMXModule_Get", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@mxModuleID", mxModuleID),
                New SqlParameter("@currentOpenDay", currentOpenDay)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only entity and module are sent, with no date, unlike
        ''' qryMMSPeriodCloseMXModule_Get_Reader.
        ''' </summary>
        Public Shared Function qryMMSPeriodCloseMXModule_GetPeriodOpenTime_Reader(
            ByVal entityID As Long,
            ByVal mxModuleID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPeriodCloseMXModule_GetPeriodOpenTime", {New SqlParameter("@entityID", entityID), New SqlParameter("@mxModuleID", mxModuleID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' mxModuleID is a Long in this method and in Update, so it is inferred as BigInt, whereas
        ''' the readers send it as Int. currentOpenDay is Object, so DBNull.Value is accepted and
        ''' its SQL type follows the value.
        ''' </summary>
        Public Shared Function qryMMSPeriodCloseMXModule_Insert(
            ByVal entityID As Long,
            ByVal mxModuleID As Long,
            ByVal currentOpenDay As Object,
            ByVal status As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPeriodCloseMXModule_Insert", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@mxModuleID", mxModuleID),
                New SqlParameter("@currentOpenDay", currentOpenDay),
                New SqlParameter("@status", status)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' utcNow is taken from the caller rather than read from the clock here, so several updates
        ''' in one transaction can share one value. Its DateTimeKind is not checked, so the caller
        ''' decides what instant it holds.
        ''' </summary>
        Public Shared Function qryMMSPeriodCloseMXModule_Update(
            ByVal entityID As Long,
            ByVal mxModuleID As Long,
            ByVal currentOpenDay As DateTime,
            ByVal status As Integer,
            ByVal utcNow As DateTime,
            Optional ByVal transaction As SqlTransaction = Nothing,
            Optional ByVal timeout As Integer = 0,
            Optional ByVal flag As Boolean = False) As Integer
            Return DataUtility.ExecuteNonQuery("qryMMSPeriodCloseMXModule_Update", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@mxModuleID", mxModuleID),
                New SqlParameter("@currentOpenDay", currentOpenDay),
                New SqlParameter("@status", status),
                New SqlParameter("@utcNow", utcNow)}, Nothing, transaction, timeout)
        End Function

        ''' <summary>
        ''' Sends no parameters, and the caller must close the returned reader.
        ''' </summary>
        Public Shared Function qryMMSPeriodCloseMxModules_List_Reader(Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryMMSPeriodCloseMxModules_List", New SqlParameter() {}, Nothing, transaction)
        End Function
    End Class

End Namespace
