Imports System.Data.SqlClient

Namespace Global.Brinofen.Data

    ''' <summary>
    ''' Each method wraps exactly one stored procedure call in one of three shapes. An _Reader
    ''' suffix returns an open IDataReader the caller must dispose, a DataSet return buffers the
    ''' result through ExecuteDataSet, and an Integer return passes on the value from
    ''' ExecuteNonQuery. No method opens, commits or rolls back a transaction itself; the optional
    ''' transaction is only forwarded, so several calls can share one.
    ''' </summary>
    Public Class WorkFlowData

        ''' <summary>
        ''' currentDate and businessDay are two separate inputs, and neither is derived from the
        ''' other here, so the caller must supply both. templateName and templateID are likewise
        ''' both sent. The reader is returned open, and the caller must dispose it.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_CreateInstanceTasks_Reader(
            ByVal entityID As Long,
            ByVal userID As Long,
            ByVal currentDate As Date,
            ByVal businessDay As Date,
            ByVal templateName As String,
            ByVal templateID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            ' Each SqlParameter takes its database type from the .NET type of its argument: Long
            ' becomes bigint, Date becomes datetime and String becomes nvarchar. An unset Date,
            ' still at its default value, lies below the datetime range and makes the call fail.
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlow_CreateInstanceTasks", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userID", userID),
                New SqlParameter("@currentDate", currentDate),
                New SqlParameter("@businessDay", businessDay),
                New SqlParameter("@templateName", templateName),
                New SqlParameter("@templateID", templateID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creation returns a DataSet rather than a count, so the caller reads whatever the
        ''' procedure selects back. Changing an existing template goes through
        ''' qryRENVATECWorkFlow_UpdateTemplate, which takes the same three values plus templateID.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_CreateTemplate(
            ByVal templateName As String,
            ByVal description As String,
            ByVal defaultTemplate As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_CreateTemplate", {
                New SqlParameter("@templateName", templateName),
                New SqlParameter("@description", description),
                New SqlParameter("@defaultTemplate", defaultTemplate)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Removes a dependency by its own workFlowDependencyID, not by the task pair that
        ''' qryRENVATECWorkFlow_InsertDependency takes, so the caller must first obtain that id.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_DeleteDependency(
            ByVal workFlowDependencyID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_DeleteDependency", {New SqlParameter("@workFlowDependencyID", workFlowDependencyID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same shape as DeleteDependency: an override is removed by its overrideID, while
        ''' qryRENVATECWorkFlow_InsertOverrides creates one from a taskID and overridenTaskID pair.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_DeleteOverride(
            ByVal overrideID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_DeleteOverride", {New SqlParameter("@overrideID", overrideID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Only this one procedure runs, and no separate call is made for the template's entity
        ''' links. If qryRENVATECWorkFlow_DeleteTemplateEntity is also needed, the caller chooses
        ''' the order and can pass one transaction to both.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_DeleteTemplate(
            ByVal templateID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_DeleteTemplate", {New SqlParameter("@templateID", templateID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes templateID alone. Unlike qryRENVATECWorkFlow_InsertTemplateEntity, it has no
        ''' entityId to narrow it to a single entity.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_DeleteTemplateEntity(
            ByVal templateID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_DeleteTemplateEntity", {New SqlParameter("@templateID", templateID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Buffered read keyed by templateID. GetTemplateDetails and SelectTemplateEntity take the
        ''' same single key but call different procedures.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetByTemplate(
            ByVal templateID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetByTemplate", {New SqlParameter("@templateID", templateID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Keyed by instanceID, unlike the task-level reads that take taskID. The open reader must
        ''' be disposed by the caller.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetCompletedTasksWithAutoRollback_Reader(
            ByVal instanceID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlow_GetCompletedTasksWithAutoRollback", {New SqlParameter("@instanceID", instanceID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Calls the same procedure as qryRENVATECWorkFlow_GetDatePattern_Reader. This form buffers
        ''' everything into a DataSet and can run on a supplied connection, while the reader form
        ''' accepts only a transaction.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetDatePattern(
            ByVal datePatternId As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetDatePattern", {New SqlParameter("@datePatternId", datePatternId)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the date pattern lookup. It returns before any row is read, so the caller
        ''' both reads the rows and disposes the reader.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetDatePattern_Reader(
            ByVal datePatternID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlow_GetDatePattern", {New SqlParameter("@datePatternID", datePatternID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Keyed by taskID alone; the status variant below adds instanceID.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetDependencies(
            ByVal taskID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetDependencies", {New SqlParameter("@taskID", taskID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' taskId and instanceID are both required here, and the two values go in as separate
        ''' bigint parameters.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetDependenciesStatus(
            ByVal taskId As Long,
            ByVal instanceID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetDependenciesStatus", {New SqlParameter("@taskId", taskId), New SqlParameter("@instanceID", instanceID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Buffered read keyed by taskID, the same id that qryRENVATECWorkFlow_InsertOverrides
        ''' takes as its first value.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetOverrides(
            ByVal taskID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetOverrides", {New SqlParameter("@taskID", taskID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Calls the same procedure as qryRENVATECWorkFlow_GetTaskDetails_Reader with the same
        ''' single taskID. Choose this form when the caller needs a detached DataSet or a specific
        ''' connection.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetTaskDetails(
            ByVal taskID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetTaskDetails", {New SqlParameter("@taskID", taskID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Reader form of the task details lookup. The caller must dispose the reader, and a
        ''' supplied transaction is forwarded with the read.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetTaskDetails_Reader(
            ByVal taskID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlow_GetTaskDetails", {New SqlParameter("@taskID", taskID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same single-key, buffered shape as GetTaskDetails, against its own procedure.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetTaskNotCompleteMessage(
            ByVal taskID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetTaskNotCompleteMessage", {New SqlParameter("@taskID", taskID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Buffered read keyed by templateID, returned as a DataSet rather than a reader.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_GetTemplateDetails(
            ByVal templateID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_GetTemplateDetails", {New SqlParameter("@templateID", templateID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Nine pattern values are sent as plain Integer, Date or String. daysOfWeek travels as a
        ''' String, so its format is not checked here. This returns a DataSet, while
        ''' qryRENVATECWorkFlow_UpdateDatePattern, which takes the same nine values plus
        ''' datePatternID, returns only the Integer from ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_InsertDatePattern(
            ByVal frequency As Integer,
            ByVal interval As Integer,
            ByVal offSet As Integer,
            ByVal monthDay As Integer,
            ByVal dateMonth As Integer,
            ByVal occurences As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal daysOfWeek As String,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' No range checks are made on frequency, interval, offSet, monthDay, dateMonth or
            ' occurences, so zero or negative values are sent as given. startDate and endDate
            ' become datetime parameters, so an unset Date fails here just as in
            ' CreateInstanceTasks.
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_InsertDatePattern", {
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@interval", interval),
                New SqlParameter("@offSet", offSet),
                New SqlParameter("@monthDay", monthDay),
                New SqlParameter("@dateMonth", dateMonth),
                New SqlParameter("@occurences", occurences),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@daysOfWeek", daysOfWeek)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Sends a link from taskID to dependentTaskID. Nothing in this method stops the two ids
        ''' being equal or the same pair being sent twice.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_InsertDependency(
            ByVal taskID As Long,
            ByVal dependentTaskID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_InsertDependency", {New SqlParameter("@taskID", taskID), New SqlParameter("@dependentTaskID", dependentTaskID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Same two-id shape as InsertDependency, with no check for equal or repeated ids; the
        ''' result is the Integer from ExecuteNonQuery.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_InsertOverrides(
            ByVal taskID As Long,
            ByVal overridenTaskID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_InsertOverrides", {New SqlParameter("@taskID", taskID), New SqlParameter("@overridenTaskID", overridenTaskID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Creates a task under templateId, with taskParentID as its parent and scheduleID
        ''' attached, and sends each of the eleven Boolean flags as its own bit parameter. Unlike
        ''' qryRENVATECWorkFlow_SaveTask, it sends no actionLink, rollbackDisabled,
        ''' notCompleteMessage or toolTip, so those can only be written through a later SaveTask
        ''' call.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_InsertTask(
            ByVal templateId As Long,
            ByVal description As String,
            ByVal taskParentID As Long,
            ByVal repeatEnabled As Boolean,
            ByVal confirmComplete As Boolean,
            ByVal allowReadOnlyAccess As Boolean,
            ByVal contextCompleteOverridesConfirmationQuery As Boolean,
            ByVal scheduleID As Long,
            ByVal active As Boolean,
            ByVal isHolder As Boolean,
            ByVal startTime As String,
            ByVal endTime As String,
            ByVal runOnce As Boolean,
            ByVal disableClickAfterComplete As Boolean,
            ByVal newBrowserWindow As Boolean,
            ByVal reportInDashboard As Boolean,
            ByVal autoRollback As Boolean,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            ' startTime and endTime are Strings, so no time parsing happens here and nothing
            ' checks that the start comes before the end; the values are sent as given.
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_InsertTask", {
                New SqlParameter("@templateId", templateId),
                New SqlParameter("@description", description),
                New SqlParameter("@taskParentID", taskParentID),
                New SqlParameter("@repeatEnabled", repeatEnabled),
                New SqlParameter("@confirmComplete", confirmComplete),
                New SqlParameter("@allowReadOnlyAccess", allowReadOnlyAccess),
                New SqlParameter("@contextCompleteOverridesConfirmationQuery", contextCompleteOverridesConfirmationQuery),
                New SqlParameter("@scheduleID", scheduleID),
                New SqlParameter("@active", active),
                New SqlParameter("@isHolder", isHolder),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@runOnce", runOnce),
                New SqlParameter("@disableClickAfterComplete", disableClickAfterComplete),
                New SqlParameter("@newBrowserWindow", newBrowserWindow),
                New SqlParameter("@reportInDashboard", reportInDashboard),
                New SqlParameter("@autoRollback", autoRollback)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Links one entity to a template per call. Linking several entities takes one call each,
        ''' and a shared transaction can group those calls.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_InsertTemplateEntity(
            ByVal templateId As Long,
            ByVal entityId As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_InsertTemplateEntity", {New SqlParameter("@templateId", templateId), New SqlParameter("@entityId", entityId)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes no key and sends an empty parameter array. Compare
        ''' qryRENVATECWorkFlowTemplate_ListAll_Reader, which sends an entityID.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_ListAll(
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_ListAll", New SqlParameter() {}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Goes through its own procedure rather than SaveTask, whose parameter list has no active
        ''' flag. In this class, only InsertTask and this method touch a task's active state.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_MakeTaskInactive(
            ByVal taskID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_MakeTaskInactive", {New SqlParameter("@taskID", taskID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Works on a whole instance by instanceID, whereas
        ''' qryRENVATECWorkflow_RollbackWorkflowTask below takes a single workFlowStatusID.
        ''' </summary>
        Public Shared Function qryRENVATECWorkflow_RollbackEntireWorkflow(
            ByVal instanceID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkflow_RollbackEntireWorkflow", {New SqlParameter("@instanceID", instanceID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Single-status counterpart to RollbackEntireWorkflow. SetTaskToBegin, SetTaskToEnd and
        ''' UpdateStatus are keyed by the same workFlowStatusID.
        ''' </summary>
        Public Shared Function qryRENVATECWorkflow_RollbackWorkflowTask(
            ByVal workFlowStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkflow_RollbackWorkflowTask", {New SqlParameter("@workFlowStatusID", workFlowStatusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Updates an existing task identified by taskID, sending every text and flag value in its
        ''' list. It cannot change templateId, taskParentID, scheduleID, active or isHolder, which
        ''' are sent by other methods in this class.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_SaveTask(
            ByVal description As String,
            ByVal actionLink As String,
            ByVal repeatEnabled As Boolean,
            ByVal rollbackDisabled As Boolean,
            ByVal confirmComplete As Boolean,
            ByVal allowReadOnlyAccess As Boolean,
            ByVal contextCompleteOverridesConfirmationQuery As Boolean,
            ByVal taskID As Long,
            ByVal notCompleteMessage As String,
            ByVal toolTip As String,
            ByVal startTime As String,
            ByVal endTime As String,
            ByVal runOnce As Boolean,
            ByVal disableClickAfterComplete As Boolean,
            ByVal newBrowserWindow As Boolean,
            ByVal reportInDashboard As Boolean,
            ByVal autoRollback As Boolean,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            ' Every value is sent on each call, so a caller changing one field must still pass the
            ' current values of all the others.
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_SaveTask", {
                New SqlParameter("@description", description),
                New SqlParameter("@actionLink", actionLink),
                New SqlParameter("@repeatEnabled", repeatEnabled),
                New SqlParameter("@rollbackDisabled", rollbackDisabled),
                New SqlParameter("@confirmComplete", confirmComplete),
                New SqlParameter("@allowReadOnlyAccess", allowReadOnlyAccess),
                New SqlParameter("@contextCompleteOverridesConfirmationQuery", contextCompleteOverridesConfirmationQuery),
                New SqlParameter("@taskID", taskID),
                New SqlParameter("@notCompleteMessage", notCompleteMessage),
                New SqlParameter("@toolTip", toolTip),
                New SqlParameter("@startTime", startTime),
                New SqlParameter("@endTime", endTime),
                New SqlParameter("@runOnce", runOnce),
                New SqlParameter("@disableClickAfterComplete", disableClickAfterComplete),
                New SqlParameter("@newBrowserWindow", newBrowserWindow),
                New SqlParameter("@reportInDashboard", reportInDashboard),
                New SqlParameter("@autoRollback", autoRollback)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' timeFrame is a Long sent beside userDate. No window is computed here, so its unit and
        ''' meaning are set by the procedure.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_SelectInstances(
            ByVal entityID As Long,
            ByVal userDate As DateTime,
            ByVal timeFrame As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_SelectInstances", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userDate", userDate),
                New SqlParameter("@timeFrame", timeFrame)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three inputs as SelectInstances but sends them to a separate procedure;
        ''' callers choose between the two by method, not by a flag.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_SelectInstancesActive(
            ByVal entityID As Long,
            ByVal userDate As DateTime,
            ByVal timeFrame As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_SelectInstancesActive", {
                New SqlParameter("@entityID", entityID),
                New SqlParameter("@userDate", userDate),
                New SqlParameter("@timeFrame", timeFrame)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' Buffered read keyed by the same templateID that InsertTemplateEntity and
        ''' DeleteTemplateEntity take.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_SelectTemplateEntity(
            ByVal templateID As Long,
            Optional ByVal tableName As String = "table0",
            Optional ByVal connection As SqlConnection = Nothing,
            Optional ByVal transaction As SqlTransaction = Nothing) As DataSet
            Return DataUtility.ExecuteDataSet("qryRENVATECWorkFlow_SelectTemplateEntity", {New SqlParameter("@templateID", templateID)}, tableName, connection, transaction)
        End Function

        ''' <summary>
        ''' SetTaskToBegin, SetTaskToEnd and UpdateStatus all target one workFlowStatusID. Only
        ''' UpdateStatus takes an explicit statusID; the other two send the id alone.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_SetTaskToBegin(
            ByVal workFlowStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_SetTaskToBegin", {New SqlParameter("@workFlowStatusID", workFlowStatusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' End counterpart of SetTaskToBegin, with the same single key.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_SetTaskToEnd(
            ByVal workFlowStatusID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_SetTaskToEnd", {New SqlParameter("@workFlowStatusID", workFlowStatusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same values in the same order as InsertDatePattern, with datePatternID
        ''' appended last, so a caller can reuse its argument list and add the id.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_UpdateDatePattern(
            ByVal frequency As Integer,
            ByVal interval As Integer,
            ByVal offSet As Integer,
            ByVal monthDay As Integer,
            ByVal dateMonth As Integer,
            ByVal occurences As Integer,
            ByVal startDate As Date,
            ByVal endDate As Date,
            ByVal daysOfWeek As String,
            ByVal datePatternID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_UpdateDatePattern", {
                New SqlParameter("@frequency", frequency),
                New SqlParameter("@interval", interval),
                New SqlParameter("@offSet", offSet),
                New SqlParameter("@monthDay", monthDay),
                New SqlParameter("@dateMonth", dateMonth),
                New SqlParameter("@occurences", occurences),
                New SqlParameter("@startDate", startDate),
                New SqlParameter("@endDate", endDate),
                New SqlParameter("@daysOfWeek", daysOfWeek),
                New SqlParameter("@datePatternID", datePatternID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Sends only taskParentID and sequenceNo for taskID. No other task field goes with it, and
        ''' this method renumbers no sibling tasks.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_UpdateTask(
            ByVal taskParentID As Long,
            ByVal sequenceNo As Long,
            ByVal taskID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_UpdateTask", {
                New SqlParameter("@taskParentID", taskParentID),
                New SqlParameter("@sequenceNo", sequenceNo),
                New SqlParameter("@taskID", taskID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Takes the same three values as CreateTemplate plus templateID, but returns the Integer
        ''' from ExecuteNonQuery instead of a DataSet.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlow_UpdateTemplate(
            ByVal templateName As String,
            ByVal description As String,
            ByVal defaultTemplate As Boolean,
            ByVal templateID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlow_UpdateTemplate", {
                New SqlParameter("@templateName", templateName),
                New SqlParameter("@description", description),
                New SqlParameter("@defaultTemplate", defaultTemplate),
                New SqlParameter("@templateID", templateID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' statusID is an Integer sent as given, and no set of allowed values is enforced here.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlowTaskStatus_UpdateStatus(
            ByVal workFlowStatusID As Long,
            ByVal statusID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkFlowTaskStatus_UpdateStatus", {New SqlParameter("@workFlowStatusID", workFlowStatusID), New SqlParameter("@statusID", statusID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Adds one zone to a task per call. Several zones take one call each, and a shared
        ''' transaction can make them all-or-nothing.
        ''' </summary>
        Public Shared Function qryRENVATECWorkflowTasksZones_AddZoneForTaskID(
            ByVal taskID As Long,
            ByVal zoneID As Integer,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkflowTasksZones_AddZoneForTaskID", {New SqlParameter("@taskID", taskID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        Public Shared Function qryRENVATECWorkflowTasksZones_DeleteZoneFromTaskID(
            ByVal taskID As Long,
            ByVal zoneID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As Integer
            Return DataUtility.ExecuteNonQuery("qryRENVATECWorkflowTasksZones_DeleteZoneFromTaskID", {New SqlParameter("@taskID", taskID), New SqlParameter("@zoneID", zoneID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Reader form keyed by taskID; the caller must dispose it.
        ''' </summary>
        Public Shared Function qryRENVATECWorkflowTasksZones_GetZonesForTaskID_Reader(
            ByVal taskID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECWorkflowTasksZones_GetZonesForTaskID", {New SqlParameter("@taskID", taskID)}, Nothing, transaction)
        End Function

        ''' <summary>
        ''' Despite the ListAll name, this sends an entityID, unlike the parameterless
        ''' qryRENVATECWorkFlow_ListAll; the reader stays open for the caller.
        ''' </summary>
        Public Shared Function qryRENVATECWorkFlowTemplate_ListAll_Reader(
            ByVal entityID As Long,
            Optional ByVal transaction As SqlTransaction = Nothing) As IDataReader
            Return DataUtility.ExecuteReader("qryRENVATECWorkFlowTemplate_ListAll", {New SqlParameter("@entityID", entityID)}, Nothing, transaction)
        End Function
    End Class

End Namespace
