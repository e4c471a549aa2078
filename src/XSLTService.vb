' Wraps the data-layer queries for XSLT export definitions (managers, their ordered scripts and
' their detail parameters), and turns export data into transformed output streams and resolved
' file names. Most data methods route exceptions through the "Service Policy" handler and fall
' back to Nothing or -1 when the policy does not ask for a rethrow. Every input shape (DataSet,
' XmlDocument, IList, dictionary of lists, string writers) is turned into an XmlDocument and
' passed through a pipeline built from the manager's script rows, where each script's output feeds
' the next. Compiled stylesheets are cached by script key, and that cache entry is evicted
' whenever a script is updated or deleted or its manager is deleted. The shared _fileEncoding is
' set by the last transform and read by WriteStreamToFile, so a file should be written right after
' the transform that produced its stream.
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.IO
Imports Microsoft.Practices.EnterpriseLibrary.ExceptionHandling
Imports Brinofen.BusinessObjects
Imports Brinofen.Common
Imports Brinofen.Common.ExtensionMethods
Imports Brinofen.Common.Interfaces
Imports Brinofen.Configuration
Imports Brinofen.Contracts.ObjectModel.Common
Imports Brinofen.Data
Imports Brinofen.Data.Interfaces
Imports Brinofen.Services.Interfaces
Imports Brinofen.XsltExports.BusinessObjects
Imports Brinofen.XsltExports.Data.Interfaces
Imports Brinofen.XsltExports.Services.Interfaces
Imports System.Linq
Imports System.Data
Imports MMS.Utilities
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports Brinofen.BusinessObjects.QueueItem
Imports System.Xml.Xsl
Imports System.Xml
Imports System.Web
Imports System.Web.Caching
Imports Brinofen.Ordering.Services.Interfaces
Imports Brinofen.Ordering.BusinessObjects

Public Class XSLTService
    ''' <summary>
    ''' Starts as ASCII and is overwritten by every pipeline step with that stylesheet's output
    ''' encoding. Because it is Shared, the value seen by WriteStreamToFile is whatever the most
    ''' recent transform on any thread left behind.
    ''' </summary>
    Private Shared _fileEncoding As Encoding = Encoding.ASCII

    ''' <summary>
    ''' Returns Nothing both when the policy swallows an exception and when DataSetValid rejects the
    ''' result, so callers must check for Nothing rather than for an empty table.
    ''' </summary>
    Public Shared Function ListAllPendingExports() As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qry_MMS_XSLT_ListAllEntitiesWithPendingDays("table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' The reader is disposed as soon as the Using block ends, so XSLTPendingExportList has to read
    ''' every row it needs inside its constructor. If the policy swallows an exception, the result
    ''' is Nothing.
    ''' </summary>
    Public Shared Function ListPendingDaysByEntityXSLTManager(ByVal entityID As Long, ByVal xsltManagerId As Long, ByVal missingDays As Boolean, ByVal checkStatus As Boolean, ByVal exportCurrentDay As Boolean, ByVal exportNonTradingDay As Boolean) As XSLTPendingExportList

        Dim list As XSLTPendingExportList = Nothing

        Try

            Using reader As IDataReader = qry_MMS_XSLT_ListPendingDays_ByEntityID_XSLTManagerID_Reader(entityID, xsltManagerId, missingDays, checkStatus, exportCurrentDay, exportNonTradingDay, Nothing)
                list = New XSLTPendingExportList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return list

    End Function

    ''' <summary>
    ''' Lists the parameters of the named stored procedure and follows the same
    ''' Nothing-on-failure-or-invalid convention as the other DataSet listings.
    ''' </summary>
    Public Shared Function ListStoredProcedureParameters(ByVal procedureName As String) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qry_MMS_XSLT_ListParameters(procedureName, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListAll() As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qryMMSXSLTManager_ListAllForList("table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function ListByXSLTManagerID(ByVal xsltManagerId As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qryMMSXSLTManager_ListByXSLTManagerID(xsltManagerId, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Reads only the first row. The result is Nothing when the query returns no rows or when the
    ''' policy swallows an exception.
    ''' </summary>
    Public Shared Function SelectByXSLTManagerID(ByVal xsltManagerId As Long) As XSLTManager

        Dim manager As XSLTManager = Nothing

        Try
            Using reader As IDataReader = qryMMSXSLTManager_ListByXSLTManagerID_Reader(xsltManagerId, Nothing)
                If reader.Read() Then
                    manager = New XSLTManager(reader)
                End If
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return manager

    End Function

    ''' <summary>
    ''' Returns the manager id of the first matching row, converted with CInt, or Integer.MinValue
    ''' as the not-found marker. Callers should compare against that value, not against zero or -1.
    ''' </summary>
    Public Shared Function SelectByName(ByVal xsltName As String) As Integer
        Dim ds As DataSet = Nothing

        Try
            ds = qryMMSXSLTManager_SelectByName(xsltName, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetHasRows(ds) Then
            Return CInt(ds.Tables(0).Rows(0)("XSLTManagerID"))
        Else
            Return Integer.MinValue
        End If
    End Function

    Public Shared Function SelectAllExports() As XSLTManagerList

        Dim exports As XSLTManagerList = Nothing

        Try
            Using reader As IDataReader = qryMMSXSLTManager_SelectAll_Reader(Nothing)
                exports = New XSLTManagerList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exports

    End Function

    Public Shared Function SelectAllActiveExports() As XSLTManagerList

        Dim exports As XSLTManagerList = Nothing

        Try
            Using reader As IDataReader = qryMMSXSLTManager_SelectAllActive_Reader(Nothing)
                exports = New XSLTManagerList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exports

    End Function

    ''' <summary>
    ''' Returns the query's result. It stays -1 when the policy swallows an exception, so -1 means
    ''' the insert was not confirmed.
    ''' </summary>
    Public Shared Function Insert(ByVal name As String, ByVal description As String, ByVal storedProcedure As String, ByVal userAccess As Boolean, ByVal instructions As String, ByVal fileName As String, ByVal frequency As String, ByVal active As Boolean, ByVal businessCalendar As Boolean, ByVal checkExportStatus As Boolean, ByVal serviceMethod As String, ByVal periodEndDateInFilename As Boolean) As Integer
        Dim exportID As Integer = -1
        Try
            exportID = qryMMSXSLTManager_Insert(name, description, storedProcedure, userAccess, instructions, fileName, frequency, active, businessCalendar, checkExportStatus, serviceMethod, periodEndDateInFilename, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exportID
    End Function

    ''' <summary>
    ''' Returns the query's result, or -1 when the policy swallows an exception.
    ''' </summary>
    Public Shared Function Update(ByVal xsltManagerId As Long, ByVal name As String, ByVal description As String, ByVal storedProcedure As String, ByVal userAccess As Boolean, ByVal instructions As String, ByVal fileName As String, ByVal frequency As String, ByVal active As Boolean, ByVal businessCalendar As Boolean, ByVal checkExportStatus As Boolean, ByVal serviceMethod As String, ByVal periodEndDateInFilename As Boolean) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManager_Update(xsltManagerId, name, description, storedProcedure, userAccess, instructions, fileName, frequency, active, businessCalendar, checkExportStatus, serviceMethod, periodEndDateInFilename, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Stores a new high-watermark value for the manager. The result is -1 if the call fails and
    ''' the policy does not rethrow.
    ''' </summary>
    Public Shared Function UpdateHighWatermark(ByVal xsltManagerId As Long, ByVal highWatermark As Long) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManager_UpdateHighWatermark(xsltManagerId, highWatermark, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Removes the manager, its details and its scripts as one unit. The transaction is opened
    ''' before the Try, so the Finally always has a transaction to commit or roll back.
    ''' </summary>
    Public Shared Function Delete(ByVal xsltManagerID As Long) As Integer
        Dim rowsAffected As Integer = -1
        Dim transaction As SqlTransaction
        transaction = DataUtility.BeginTransaction("", IsolationLevel.ReadCommitted)
        Dim doCommit As Boolean = False
        Try
            ' The script ids are read before anything is deleted, because afterwards there would
            ' be no rows from which to build the cache keys.
            Dim ds As DataSet = ListAllScriptsByXSLTManagerID(xsltManagerID)
            If ds IsNot Nothing Then
                For Each row As DataRow In ds.Tables(0).Rows
                    ' The key comes from an ExportXsltScript that carries only the script id. This
                    ' is built the same way as in UpdateScript, DeleteScriptByID and
                    ' MakeTransformPipeline, so it hits the same cache entry.
                    Dim script As XsltScript = New ExportXsltScript
                    script.Id = CInt(row("XSLTManagerScriptID"))
                    ServiceCache.RemoveXsltTransformer(script.GetKey)
                Next
            End If
            ' All three deletes share the transaction. If any one fails, doCommit stays False and
            ' none of them is kept.
            qryMMSXSLTManager_Delete(xsltManagerID, transaction, 0, False)
            qryMMSXSLTManagerDetails_DeleteByXSLTManagerID(xsltManagerID, transaction, 0, False)
            qryMMSXSLTManagerScripts_DeleteByXSLTManagerID(xsltManagerID, transaction, 0, False)
            doCommit = True
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        Finally
            ' The rollback runs even when the policy swallows the exception, so a partial delete
            ' is never committed.
            If doCommit Then
                DataUtility.CommitTransaction(transaction)
            Else
                DataUtility.RollbackTransaction(transaction)
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' These values are stored as numbers: CShort in AddExportStatus and CByte in SetExportStatus.
    ''' Changing them changes what is written to the database.
    ''' </summary>
    Public Enum ExportStatus
        ExportFailed = 0
        ExportSuccessful = 1
    End Enum

    ''' <summary>
    ''' Records a success or failure for one manager on one POS day.
    ''' </summary>
    Public Shared Function AddExportStatus(ByVal pOSDayID As Long, ByVal xsltManagerId As Long, ByVal exportStatus As ExportStatus) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qry_MMS_XSLT_AddExportStatus(pOSDayID, xsltManagerId, CShort(exportStatus), Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Marks every day of the entity between startDate and endDate with the given status, passed as
    ''' a byte.
    ''' </summary>
    Public Shared Function SetExportStatus(ByVal entityID As Long, ByVal startDate As Date, ByVal endDate As Date, ByVal exportComplete As ExportStatus) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qry_MMS_XSLT_SetExportComplete(entityID, startDate, endDate, CByte(exportComplete), Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' MakeTransformPipeline, Delete and GetConcatenationHeaderString all depend on this row order
    ''' and on its Nothing result when the set is not valid.
    ''' </summary>
    Public Shared Function ListAllScriptsByXSLTManagerID(ByVal xsltManagerId As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qryMMSXSLTManagerScripts_ListAllByXSLTManagerID(xsltManagerId, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns the first row of the script query, or Nothing when there is none.
    ''' </summary>
    Public Shared Function SelectScriptByID(ByVal xsltManagerScriptId As Long) As DataRow
        Dim ds As DataSet = Nothing

        Try
            ds = qryMMSXSLTManagerScripts_ListByXSLTManagerScriptID(xsltManagerScriptId, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetHasRows(ds) Then
            Return ds.Tables(0).Rows(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Adds a script to the manager. Pipeline order comes from ListAllScriptsByXSLTManagerID, not
    ''' from this call.
    ''' </summary>
    Public Shared Function InsertScript(ByVal xsltManagerId As Long, ByVal script As String) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManagerScripts_Insert(xsltManagerId, script, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' After the update, the cached compiled transform for this script id is evicted so the next
    ''' GetTransformer compiles the new text. If the update throws, the eviction is skipped and the
    ''' old entry stays until it expires.
    ''' </summary>
    Public Shared Function UpdateScript(ByVal xsltManagerScriptId As Long, ByVal script As String, ByVal headerText As String) As Integer
        Dim rowsAffected As Integer = -1
        Dim transformScript As XsltScript
        Try
            rowsAffected = qryMMSXSLTManagerScripts_Update(xsltManagerScriptId, script, headerText, Nothing, 0, False)
            transformScript = New ExportXsltScript
            transformScript.Id = CInt(xsltManagerScriptId)
            ServiceCache.RemoveXsltTransformer(transformScript.GetKey)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' The cache eviction follows the delete, so a failed delete leaves the cached transform in
    ''' place.
    ''' </summary>
    Public Shared Function DeleteScriptByID(ByVal xsltManagerScriptId As Long) As Integer
        Dim rowsAffected As Integer = -1
        Dim transformScript As XsltScript
        Try
            rowsAffected = qryMMSXSLTManagerScripts_Delete(xsltManagerScriptId, Nothing, 0, False)
            transformScript = New ExportXsltScript
            transformScript.Id = CInt(xsltManagerScriptId)
            ServiceCache.RemoveXsltTransformer(transformScript.GetKey)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' The reader is consumed by the list constructor before the Using block disposes it.
    ''' GetRawParameters and GetParameterCollection iterate this list.
    ''' </summary>
    Public Shared Function SelectAllDetailsByXSLTManagerID(ByVal xsltManagerId As Long) As XSLTManagerDetailsList

        Dim exports As XSLTManagerDetailsList = Nothing

        Try
            Using reader As IDataReader = qryMMSXSLTManagerDetails_ListAllByXSLTManagerID_Reader(xsltManagerId, Nothing)
                exports = New XSLTManagerDetailsList(reader)
            End Using

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return exports

    End Function

    ''' <summary>
    ''' The DataSet form of the details listing, with Nothing when the result is not valid.
    ''' </summary>
    Public Shared Function ListAllDetailsByXSLTManagerID(ByVal xsltManagerId As Long) As DataSet
        Dim ds As DataSet = Nothing

        Try
            ds = qryMMSXSLTManagerDetails_ListAllByXSLTManagerID(xsltManagerId, "table0", Nothing, Nothing, 0, False)

        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        If DataSetValid(ds) Then
            Return ds
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Takes the caller's transaction so the delete can join a larger unit of work.
    ''' </summary>
    Public Shared Function DeleteDetailsByXSLTManagerID(ByVal xsltManagerId As Long, transaction As SqlTransaction) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManagerDetails_DeleteByXSLTManagerID(xsltManagerId, transaction, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Deletes one detail parameter row by its own id, returning -1 if the policy swallows a
    ''' failure.
    ''' </summary>
    Public Shared Function DeleteDetailsByID(ByVal xSLTManagerDetailsID As Long) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManagerDetails_Delete(xSLTManagerDetailsID, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Each detail's Type must parse as a ParameterType name, because GetRawParameters and
    ''' GetParameterCollection parse it with Enum.Parse.
    ''' </summary>
    Public Shared Function InsertDetails(ByVal xsltManagerId As Long, ByVal name As String, ByVal type As String, ByVal testValue As String) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManagerDetails_Insert(xsltManagerId, name, type, testValue, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Updates a detail's name, type and test value together. The same -1 convention applies on a
    ''' swallowed failure.
    ''' </summary>
    Public Shared Function UpdateDetails(ByVal xSLTManagerDetailsID As Long, ByVal name As String, ByVal type As String, ByVal testValue As String) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManagerDetails_Update(xSLTManagerDetailsID, name, type, testValue, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Changes only the stored test value, which GetParameterCollection uses as the fixed value of
    ''' ExportDefinition parameters.
    ''' </summary>
    Public Shared Function UpdateDetailsValue(ByVal xSLTManagerDetailsID As Long, ByVal testValue As String) As Integer
        Dim rowsAffected As Integer = -1
        Try
            rowsAffected = qryMMSXSLTManagerDetails_UpdateValue(xSLTManagerDetailsID, testValue, Nothing, 0, False)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try

        Return rowsAffected
    End Function

    ''' <summary>
    ''' Always exports to the server with no queue item and no manager override. Exceptions raised
    ''' while constructing or starting the export are audited with the task name and are not
    ''' rethrown.
    ''' </summary>
    Public Shared Sub ExecuteXSLTExportAsync(ByVal exportTask As XSLTExportTask, ByVal exportManagerList As List(Of Long), ByVal exportEntities As List(Of Long), ByVal executingUser As BusinessUser, ByVal taskController As ITaskController)
        Try
            Dim exportService As XSLTExportServiceClass = New XSLTExportServiceClass(exportTask, exportManagerList, exportEntities, executingUser, taskController, True, Nothing, Nothing)
            exportService.ExecuteAsync()
        Catch ex As Exception
            Dim message As String = String.Format("Export Failed Task Name: {0} error details: {1}", exportTask.TaskName, ex.Message)
            AuditService.Audit(AuditItem.AuditCategory.XSLT, AuditItem.AuditEvent.ExportFailed, message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs synchronously, and its exceptions reach the caller without passing through the
    ''' exception policy.
    ''' </summary>
    Public Shared Sub ExecuteXSLTExport(ByVal exportTask As XSLTExportTask, ByVal exportManagerList As List(Of Long), ByVal exportEntities As List(Of Long), ByVal executingUser As BusinessUser, ByVal taskController As ITaskController, Optional ByVal exportToServer As Boolean = True, Optional ByVal queueExport As XSLTQueueExport = Nothing, Optional ByVal exportManagerOverrideList As XSLTManagerList = Nothing)
        Dim exportService As XSLTExportServiceClass = New XSLTExportServiceClass(exportTask, exportManagerList, exportEntities, executingUser, taskController, exportToServer, queueExport, exportManagerOverrideList)
        exportService.Execute()
    End Sub

    ''' <summary>
    ''' This overload hands an already-built data list and the date for the file name to the export
    ''' class instead of letting it fetch data.
    ''' </summary>
    Public Shared Sub ExecuteXSLTExport(ByVal exportTask As XSLTExportTask, ByVal exportManagerList As List(Of Long), ByVal exportEntities As List(Of Long), ByVal executingUser As BusinessUser, ByVal taskController As ITaskController, ByVal exportList As IList, ByVal fileDate As DateTime, Optional ByVal exportToServer As Boolean = True)
        Dim exportService As XSLTExportServiceClass = New XSLTExportServiceClass(exportTask, exportManagerList, exportEntities, executingUser, taskController, exportToServer, exportList, fileDate, True, Nothing)
        exportService.Execute()
    End Sub

    ''' <summary>
    ''' Builds the argument array in the method's declared order, skipping Out parameters, by
    ''' looking up each lowercase parameter name in rawParameters. The usecustomfilename and
    ''' filenameparams arguments are appended last. For the argument count to match, they must be
    ''' declared Out and come last, in that order. Example: for Rows(storeId, &lt;Out&gt;
    ''' useCustomFileName), the array is {rawParameters("storeid"), useCustomFileName}.
    ''' </summary>
    Public Shared Function RunServiceMethod(Of T)(ByVal serviceMethod As MethodInfo, ByVal rawParameters As Dictionary(Of String, Object), ByRef useCustomFileName As Boolean, ByRef fileNameParameters As List(Of List(Of String))) As T
        Dim parameterList As ArrayList = New ArrayList()
        'Flow the required parameters into the array list: 
        For Each param As ParameterInfo In serviceMethod.GetParameters().Where(Function(x) Not x.IsOut)
            ' Keys are compared in lowercase, matching the lowercase keys produced by
            ' GetRawParameters. A parameter with no entry stops the call with an MxException that
            ' names it.
            If rawParameters.ContainsKey(param.Name.ToLower) Then
                parameterList.Add(rawParameters(param.Name.ToLower))
            Else
                Throw New MxException(String.Format("No parameter provided for {0} in {1}", param.Name, serviceMethod.Name))
            End If
        Next

        'Look for 'UseCustomFileName as optional parameter: 
        Dim useCustomParamIndex As Integer = 0
        Dim filenameParamsIndex As Integer = 0
        If serviceMethod.GetParameters().Any(Function(x) x.Name.ToLower = "usecustomfilename") Then
            parameterList.Add(useCustomFileName)
            useCustomParamIndex = parameterList.Count() - 1
        End If
        'Look for 'FileNameParams' as optional parameter: 
        If serviceMethod.GetParameters().Any(Function(x) x.Name.ToLower = "filenameparams") Then
            parameterList.Add(fileNameParameters)
            filenameParamsIndex = parameterList.Count() - 1
        End If

        'Call the Service Method: 
        Dim [paramArray] As Object() = parameterList.ToArray()
        Dim returnList As T
        ' Static methods are invoked with no target. Instance methods get their target from IoC,
        ' resolved by the method's declaring type.
        If serviceMethod.IsStatic() Then
            'Call Static Method directly: 
            returnList = serviceMethod.Invoke(Nothing, [paramArray])
        Else
            'Instance method: resolve an instance and call it: 
            Dim classInstance As Object = IoC.GetObjectFromType(serviceMethod.DeclaringType)
            returnList = serviceMethod.Invoke(classInstance, [paramArray])
        End If

        'Check for 'UseCustomFileName' as [in,---- possibly updated  ->] Out parameter: 
        If serviceMethod.GetParameters().Any(Function(x) x.Name.ToLower = "usecustomfilename") Then
            ' MethodInfo.Invoke writes ByRef results back into the argument array, so the updated
            ' values are read from it after the call. File name parameters are only copied back
            ' when usecustomfilename also exists.
            useCustomFileName = DirectCast([paramArray](useCustomParamIndex), Boolean)
            If serviceMethod.GetParameters().Any(Function(x) x.Name.ToLower = "filenameparams") Then
                fileNameParameters = CType([paramArray](filenameParamsIndex), List(Of List(Of String)))
            End If
        End If

        Return returnList
    End Function

    ''' <summary>
    ''' Each GenerateXSLT overload returns Nothing when the transform throws and the policy does not
    ''' rethrow. The overload chosen by the data's type decides how it is turned into XML.
    ''' </summary>
    Public Shared Function GenerateXSLT(ByVal xsltManagerId As Integer, ByVal ds As DataSet) As MemoryStream
        Try
            Return TransformDataSet(ds, xsltManagerId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The document is used as the first pipeline input as it is, without any renaming of its root.
    ''' </summary>
    Public Shared Function GenerateXSLT(ByVal xsltManagerId As Integer, ByVal origXML As XmlDocument) As MemoryStream
        Try
            Return TransformXML(origXML, xsltManagerId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The list is converted by ListToXmlDocument, so each item becomes a tbResults element under
    ''' Root.
    ''' </summary>
    Public Shared Function GenerateXSLT(ByVal xsltManagerId As Integer, ByVal list As IList) As MemoryStream
        Try
            Return TransformList(list, xsltManagerId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Each dictionary key becomes part of an element name, as in tbResults3 for key 3.
    ''' </summary>
    Public Shared Function GenerateXSLT(ByVal xsltManagerId As Integer, ByVal dictionary As Dictionary(Of Integer, IList)) As MemoryStream
        Try
            Return TransformDictionary(dictionary, xsltManagerId)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' When a header writer is given, its text goes into an mxExportHeader element ahead of the
    ''' data.
    ''' </summary>
    Public Shared Function GenerateXSLT(ByVal xsltManagerId As Integer, ByVal xmlStringWriter As StringWriter, Optional ByVal xmlHeaderStringWriter As StringWriter = Nothing) As MemoryStream
        Try
            Return TransformDataString(xmlStringWriter, xsltManagerId, xmlHeaderStringWriter)
        Catch ex As Exception
            If ExceptionPolicy.HandleException(ex, "Service Policy") Then
                Throw
            End If
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens and closes its own connection, independent of any transaction. Unlike the policy-based
    ''' methods, every failure is logged and always rethrown. A Nothing parameter list fails at
    ''' ToArray and follows that same path.
    ''' </summary>
    Public Shared Function GetXSLTExportData(ByVal storedProcedure As String, ByVal parameters As List(Of SqlParameter)) As DataSet
        Dim res As DataSet = New DataSet
        Dim conn As SqlConnection = Nothing

        Try

            conn = DataUtility.CreateSqlConnection()

            conn.Open()

            'Converts the parameters list to an array of SqlParameters 
            Dim sqlParamArray As SqlParameter() = parameters.ToArray()

            'Creates the SqlCommand and set the connection on it 
            Dim cmd As SqlCommand = DataUtility.CreateCommand(storedProcedure, conn, Nothing, 0, CommandType.StoredProcedure)

            cmd.Parameters.AddRange(sqlParamArray)

            'Fills in the data set and returns it 
            DataUtility.FillDataset(res, cmd, "tbResults")

        Catch ex As Exception
            MxLogger.LogError(MxLogger.LogCategory.XSLT, MxLogger.EventId.xsltRuntimeAbortError, 0, "XSLT GetExportData() Failed", Nothing, "Server Manager XSLT Export Failed.. Exception thrown was: '{0}'", ex.Message)
            Throw
        Finally

            'Close the sql connection if our code opened one 
            DataUtility.CloseConnection(conn)

        End Try

        Return res
    End Function

    ''' <summary>
    ''' Wraps raw stylesheet readers as scripts whose ids are their 1-based positions. ToList forces
    ''' the lazy projection before the transform runs.
    ''' </summary>
    Public Shared Function TransformToStream(ByVal pipeline As List(Of XmlTextReader), ByVal xmlData As XmlDocument) As MemoryStream
        Dim xsltScripts = ProjectAsScripts(pipeline)
        Return TransformToStream(xsltScripts.ToList(), xmlData)
    End Function

    Public Shared Function ProjectAsScripts(ByVal pipeline As List(Of XmlTextReader)) As IEnumerable(Of XsltScript)
        ' IndexOf returns the first match, so a reader listed twice gets the id of its first
        ' position.
        Return pipeline.Select(Function(p) New XsltScript() With {.Id = pipeline.IndexOf(p) + 1, .XmlReader = p})
    End Function
    ''' <summary>
    ''' Loads the manager's scripts from storage and runs them in row order.
    ''' </summary>
    Public Shared Function TransformToStream(ByVal xsltManagerId As Long, ByVal xmlData As XmlDocument) As MemoryStream
        Dim scripts As List(Of XsltScript)
        scripts = MakeTransformPipeline(xsltManagerId)
        Dim memStream As MemoryStream = TransformToStream(scripts, xmlData)
        Return memStream
    End Function

    ''' <summary>
    ''' Runs the scripts in order. The first script reads xmlData, and each later script reads the
    ''' previous script's output. An empty pipeline returns Nothing, which WriteStreamToFile turns
    ''' into an empty file.
    ''' </summary>
    Public Shared Function TransformToStream(ByVal pipeline As List(Of XsltScript), ByVal xmlData As XmlDocument) As MemoryStream
        Dim memStream As MemoryStream = Nothing
        Dim stylesheet As XslCompiledTransform

        For Each script In pipeline
            If memStream IsNot Nothing Then
                xmlData = New XmlDocument()
                ' Output shorter than 5 bytes is treated as empty and replaced by a lone Root
                ' element, so the next stylesheet still has a document to read. Example: a step
                ' that writes 0 bytes hands <Root/> to the next script.
                If memStream.Length < 5 Then
                    xmlData.AppendChild(xmlData.CreateElement("Root"))
                Else
                    xmlData.Load(memStream)
                End If
            End If

            Dim reader As XmlNodeReader = New XmlNodeReader(xmlData)
            ' define/setup the Data XmlReader for the Transform
            Dim readerSettings As XmlReaderSettings = New XmlReaderSettings()
            Dim dataReader As XmlReader = XmlReader.Create(reader, readerSettings)

            ' Each step writes to a new stream, and the previous stream is only read through the
            ' Load above.
            memStream = New MemoryStream
            stylesheet = GetTransformer(script)

            Dim argsList = New XsltArgumentList()
            ' Stylesheets reach the XSLTExtensions methods through the namespace
            ' urn:xsltExtension-String, so that URI must match the one declared in the scripts.
            argsList.AddExtensionObject("urn:xsltExtension-String", New XSLTExtensions())
            stylesheet.Transform(dataReader, argsList, memStream)

            ' After the loop, this holds the last script's output encoding, which is the one the
            ' final stream was written in.
            _fileEncoding = stylesheet.OutputSettings.Encoding

            ' The stream is rewound so the next step's Load, or the caller, reads from the start.
            memStream.Seek(0, SeekOrigin.Begin)
        Next

        Return memStream
    End Function

    ''' <summary>
    ''' Scripts that should not be cached are compiled on every call. Cached ones are looked up by
    ''' key, and on a miss they are compiled from XmlReader and stored with a sliding expiration in
    ''' minutes taken from app settings.
    ''' </summary>
    Private Shared Function GetTransformer(ByVal script As XsltScript) As XslCompiledTransform
        Dim ct As XslCompiledTransform
        If Not script.ShouldCache Then
            ct = New XslCompiledTransform
            ' Loading consumes the script's reader, so a script object that is not cached can
            ' supply a transformer only once.
            ct.Load(script.XmlReader)
        Else
            ' On a cache hit the script's reader is never read, so the stored script text is
            ' ignored until the entry is evicted or expires.
            ct = ServiceCache.GetXsltTransformer(script.GetKey)
            If ct Is Nothing Then
                ct = New XslCompiledTransform
                ct.Load(script.XmlReader)
                ServiceCache.AddXsltTransformer(ct,
                                                Nothing,
                                                Cache.NoAbsoluteExpiration,
                                                TimeSpan.FromMinutes(MxAppSettings.XslCompiledTranformCacheSlidingDuration),
                                                CacheItemPriority.Normal,
                                                Nothing,
                                                script.GetKey)
            End If
        End If
        Return ct
    End Function

    ''' <summary>
    ''' A Nothing stream still produces an empty file. The reader detects a byte-order mark and
    ''' otherwise decodes with the shared _fileEncoding, which the writer also uses. An existing
    ''' file is overwritten. The caller's stream is closed here and cannot be reused.
    ''' </summary>
    Public Shared Sub WriteStreamToFile(ByVal filename As String, ByVal memoryStream As MemoryStream)
        Dim r As StreamReader = Nothing
        If memoryStream IsNot Nothing Then
            r = New StreamReader(memoryStream, _fileEncoding, True)
        Else
            ' we do this to return an empty stream:
            memoryStream = New MemoryStream()
            r = New StreamReader(memoryStream, _fileEncoding)
        End If

        Try
            Using w As StreamWriter = New StreamWriter(filename, False, _fileEncoding)
                ' Reads from the stream's current position. TransformToStream leaves its result
                ' rewound to the start, so the whole output is copied.
                w.Write(r.ReadToEnd())
                w.Close()
            End Using
        Finally
            memoryStream.Close()
            r.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces placeholders in a fixed order: store and entity numbers, optional key values, date
    ''' and time parts, then the formatted storeNum and RunTime tags. Any tag still left over causes
    ''' a throw, and finally the characters / : * ? " &lt; &gt; | become underscores.
    ''' </summary>
    Public Shared Function ResolveFileName(ByVal fileName As String, ByVal storeNumber As String, ByVal entityID As Long?, ByVal filenameDate As Date, Optional ByVal xsltParameters As Dictionary(Of BusinessObjects.ParameterType, Object) = Nothing) As String
        If Not String.IsNullOrEmpty(storeNumber) Then
            ' Pads to at least five digits and never truncates. Example: "42" becomes "00042", and
            ' a six-digit store number is kept whole. The formatted <storeNum:...> form does not
            ' match this pattern and is handled later.
            fileName = Regex.Replace(fileName, "<storeNum>", storeNumber.PadLeft(5, "0"c), RegexOptions.IgnoreCase)
        End If

        If entityID.HasValue Then
            fileName = Regex.Replace(fileName, "<entityID>", entityID.Value.ToString.PadLeft(5, "0"c), RegexOptions.IgnoreCase)
        End If

        ' A key that is missing or Nothing in the dictionary turns its tag into empty text. With
        ' no dictionary, all three key tags are removed.
        If xsltParameters IsNot Nothing Then
            fileName = Regex.Replace(fileName, "<stringKey>", If(xsltParameters.ContainsKey(ParameterType.StringKey) AndAlso xsltParameters(ParameterType.StringKey) IsNot Nothing, xsltParameters(ParameterType.StringKey).ToString, String.Empty), RegexOptions.IgnoreCase)
            fileName = Regex.Replace(fileName, "<longKey>", If(xsltParameters.ContainsKey(ParameterType.LongKey) AndAlso xsltParameters(ParameterType.LongKey) IsNot Nothing, xsltParameters(ParameterType.LongKey).ToString, String.Empty), RegexOptions.IgnoreCase)
            fileName = Regex.Replace(fileName, "<intKey>", If(xsltParameters.ContainsKey(ParameterType.intKey) AndAlso xsltParameters(ParameterType.intKey) IsNot Nothing, xsltParameters(ParameterType.intKey).ToString, String.Empty), RegexOptions.IgnoreCase)
        Else
            fileName = Regex.Replace(fileName, "<stringKey>", String.Empty, RegexOptions.IgnoreCase)
            fileName = Regex.Replace(fileName, "<longKey>", String.Empty, RegexOptions.IgnoreCase)
            fileName = Regex.Replace(fileName, "<intKey>", String.Empty, RegexOptions.IgnoreCase)
        End If

        fileName = Regex.Replace(fileName, "<yyyy>", filenameDate.Year.ToString, RegexOptions.IgnoreCase)
        fileName = Regex.Replace(fileName, "<mm>", filenameDate.Month.ToString.PadLeft(2, "0"c), RegexOptions.IgnoreCase)
        ' Uses a one-character month code, so month 11 gives "b" where <mm> would give "11".
        fileName = Regex.Replace(fileName, "<m>", TranslateMonth(filenameDate.Month), RegexOptions.IgnoreCase)

        fileName = Regex.Replace(fileName, "<dd>", filenameDate.Day.ToString.PadLeft(2, "0"c), RegexOptions.IgnoreCase)
        fileName = Regex.Replace(fileName, "<hh>", filenameDate.Hour.ToString.PadLeft(2, "0"c), RegexOptions.IgnoreCase)
        fileName = Regex.Replace(fileName, "<min>", filenameDate.Minute.ToString.PadLeft(2, "0"c), RegexOptions.IgnoreCase)
        fileName = Regex.Replace(fileName, "<ss>", filenameDate.Second.ToString.PadLeft(2, "0"c), RegexOptions.IgnoreCase)
        fileName = Regex.Replace(fileName, "<fff>", filenameDate.Millisecond.ToString.PadLeft(3, "0"c), RegexOptions.IgnoreCase)

        ' The custom file name tag is always removed here.
        fileName = Regex.Replace(fileName, "<customfilename>", "", RegexOptions.IgnoreCase)

        ' Case matters from here on. The tags handled here must be spelled storeNum and RunTime
        ' exactly, or they survive and cause the unresolved-name throw.
        fileName = ResolveTagsInFileName(fileName, storeNumber)

        ' Anything still in angle brackets is an unknown or misspelled tag, and it stops the
        ' export instead of producing an odd file name.
        If fileName.Contains("<") Or fileName.Contains(">") Then
            Throw New MxException(String.Format("Filename could not be resolved: {0}", fileName))
        End If

        'Replace potentially dangerous characters with underscores
        fileName = Regex.Replace(fileName, "[\/\:\*\?\""\<\>\|]", "_")

        Return fileName
    End Function

    ''' <summary>
    ''' The Contains checks are case-sensitive. A &lt;storeNum&gt; tag left over because storeNumber
    ''' was empty still matches here: with no format it is replaced by the store number's text, so
    ''' it simply disappears.
    ''' </summary>
    Private Shared Function ResolveTagsInFileName(fileName As String, storeNumber As String) As String
        Dim tagToFormat As String = "storeNum"
        Dim tagForRuntime As String = "RunTime"
        Dim formatToUse As String = String.Empty

        If fileName.Contains(tagToFormat) Then
            formatToUse = GetFormatToUseOnTagInFileName(tagToFormat, fileName)
            fileName = GetFormattedFileName(fileName, tagToFormat, formatToUse, storeNumber)
        End If

        ' RunTime uses the current clock, not the filenameDate passed to ResolveFileName.
        If fileName.Contains(tagForRuntime) Then
            formatToUse = GetFormatToUseOnTagInFileName(tagForRuntime, fileName)
            fileName = GetFormattedFileName(fileName, tagForRuntime, formatToUse, Date.Now)
        End If

        Return fileName
    End Function

    ''' <summary>
    ''' Pads only when the format starts with {pl (left) or {pr (right), compared
    ''' case-insensitively. Any other format inserts the value unchanged. Example:
    ''' "&lt;storeNum:{pl,8,0}&gt;" with "42" gives "00000042".
    ''' </summary>
    Private Shared Function GetFormattedFileName(ByVal fileName As String, ByVal tagInFileName As String, ByVal formatToUse As String, ByVal valueToUse As String) As String
        Dim formattedValueToUse As String = valueToUse

        If formatToUse.ToLower().StartsWith("{pl") OrElse _
            formatToUse.ToLower().StartsWith("{pr") Then

            formattedValueToUse = ApplyPadding(formatToUse, valueToUse)
        End If

        fileName = ReplaceTagInFileName(tagInFileName, fileName, formattedValueToUse)

        Return fileName
    End Function

    Private Shared Function GetFormattedFileName(ByVal fileName As String, ByVal tagInFileName As String, ByVal formatToUse As String, ByVal valueToUse As Date) As String
        ' With no format, the round-trip "O" pattern is used. Its colons are later turned into
        ' underscores by the final character cleanup in ResolveFileName.
        Dim formattedValueToUse As String = valueToUse.ToString("O")

        If Not String.IsNullOrEmpty(formatToUse) Then
            ' Any .NET date format string works here. Example: "<RunTime:HHmm>" gives the current
            ' hour and minute as four digits.
            formattedValueToUse = valueToUse.ToString(formatToUse)
        End If

        fileName = ReplaceTagInFileName(tagInFileName, fileName, formattedValueToUse)

        Return fileName
    End Function

    ''' <summary>
    ''' Matches from the tag start up to the first "&gt;" and replaces every exact copy of that
    ''' text. When nothing matches, the name is returned unchanged.
    ''' </summary>
    Private Shared Function ReplaceTagInFileName(ByVal tagInFileName As String, fileName As String, ByVal valueToUse As String) As String
        Dim resolvedFileName As String
        Dim startOfTag As String = GetStartOfTag(tagInFileName, fileName)
        ' The tag text is placed into the pattern without escaping, which works because the tags
        ' used here are plain letters.
        Dim tagWithFormat = Regex.Match(fileName, startOfTag + "(.*?)>").ToString()

        If Not String.IsNullOrEmpty(tagWithFormat) Then
            resolvedFileName = fileName.Replace(tagWithFormat, valueToUse)
        Else
            resolvedFileName = fileName
        End If
        Return resolvedFileName
    End Function

    ''' <summary>
    ''' The pad character and length come from the format text. If the length cannot be parsed it
    ''' becomes 0, and the value is returned unpadded.
    ''' </summary>
    Private Shared Function ApplyPadding(ByVal formatToUse As String, ByVal valueToUse As String) As String
        Dim paddingCharacter As Char = GetCharacterToPadWith(formatToUse)
        Dim paddingLength As Integer = GetPaddingLength(formatToUse)
        Dim paddedValueToUse As String = String.Empty

        If formatToUse.ToLower().StartsWith("{pl") Then
            paddedValueToUse = valueToUse.PadLeft(paddingLength, paddingCharacter)
        Else
            paddedValueToUse = valueToUse.PadRight(paddingLength, paddingCharacter)
        End If

        Return paddedValueToUse
    End Function

    ''' <summary>
    ''' Takes the single character just before the last "}", so "{pl,8,0}" pads with '0'.
    ''' </summary>
    Private Shared Function GetCharacterToPadWith(ByVal formatToUse As String) As Char
        Dim charPosition As Integer = formatToUse.LastIndexOf("}") - 1

        Return formatToUse.Substring(charPosition, 1)(0)
    End Function

    ''' <summary>
    ''' Reads the number between the first and last commas, so "{pl,8,0}" gives 8. With only one
    ''' comma the Substring length is negative and an exception follows.
    ''' </summary>
    Private Shared Function GetPaddingLength(ByVal formatToUse As String) As Integer
        Dim firstComma As Integer = formatToUse.IndexOf(",")
        Dim secondComma As Integer = formatToUse.LastIndexOf(",")
        Dim paddingLength As Integer = 0

        Integer.TryParse(formatToUse.Substring(firstComma + 1, secondComma - firstComma - 1), paddingLength)

        Return paddingLength
    End Function

    ''' <summary>
    ''' Returns the text between the colon and the first "&gt;", or empty text when the tag has no
    ''' format part.
    ''' </summary>
    Private Shared Function GetFormatToUseOnTagInFileName(ByVal tagInFileName As String, ByVal fileName As String) As String
        Dim tagWithFormatToUse As String = Regex.Match(fileName, "<" + tagInFileName + ":(.*?)>").ToString
        Dim match As Match = Regex.Match(fileName, "<" + tagInFileName + ":(.*?)>")
        If match.Success Then
            tagWithFormatToUse = match.Groups(1).Value
        End If

        Return tagWithFormatToUse
    End Function

    ''' <summary>
    ''' The colon is included when the tag has a format, so ReplaceTagInFileName removes the whole
    ''' "&lt;tag:format&gt;" text.
    ''' </summary>
    Private Shared Function GetStartOfTag(ByVal tagInFileName As String, ByVal fileName As String) As String
        Dim startOfTag As String = "<" + tagInFileName

        If fileName.Contains(tagInFileName + ":") Then
            startOfTag = "<" + tagInFileName + ":"
        End If

        Return startOfTag
    End Function

    ''' <summary>
    ''' Months 1 to 9 stay as their digit and months 10 to 12 become a, b and c, so the month always
    ''' fits in one character.
    ''' </summary>
    Private Shared Function TranslateMonth(ByVal month As Integer) As String
        Select Case month
            Case 10
                Return "a"
            Case 11
                Return "b"
            Case 12
                Return "c"
            Case Else
                Return month.ToString()
        End Select
    End Function

    ''' <summary>
    ''' Accepts "TypeName:MethodName", where TypeName goes to Type.GetType as is. It also
    ''' accepts "ServiceClass.MethodName", resolved inside the Brinofen.Services namespace and
    ''' assembly. Example: "StoreService.ListRows" looks up
    ''' "Brinofen.Services.StoreService,Brinofen.Services" and its ListRows method.
    ''' </summary>
    Public Shared Function GetServiceMethod(ByVal cmdText As String) As MethodInfo

        Dim serviceString As String = String.Empty
        Dim methodString As String = String.Empty
        Dim serviceMethod As MethodInfo = Nothing

        ' With a colon, only the first two parts are used, and the type name must be one
        ' Type.GetType can find as given.
        If cmdText.Contains(":") Then
            Dim parts() As String = cmdText.Split(":"c)
            serviceString = parts.ElementAtOrDefault(0)
            methodString = parts.ElementAtOrDefault(1)
        Else
            Dim parts = cmdText.Split("."c)
            serviceString = String.Format("Brinofen.Services.{0},Brinofen.Services", parts.ElementAtOrDefault(0))
            methodString = parts.ElementAtOrDefault(1)

            ' Requires exactly one Class.Method pair. Example: "A.B.C" yields the matches "A.B"
            ' and ".C", so it is rejected. This throw is outside the Try and is not wrapped.
            Dim regex As Regex = New Regex("(\w*)\.(\w*)")
            If regex.Matches(cmdText).Count <> 1 Then
                Throw New MxException(String.Format("Invalid service method {0} (must be ServiceClassName.MethodName)", cmdText))
            End If
        End If

        Try
            ' The type lookup throws when the type is not found and ignores case. GetMethod finds
            ' public methods by name, and an overloaded name raises an ambiguity error.
            serviceMethod = Type.GetType(serviceString, True, True).GetMethod(methodString)
            If (serviceMethod Is Nothing) Then
                Throw New MxException(String.Format("Method {0} does not exist", cmdText))
            End If
            ' Only the four result shapes that have matching GenerateXSLT overloads are accepted.
            ' DataSet and XmlDocument are recognized by their simple type name.
            If Not GetType(Dictionary(Of Integer, IList)).IsAssignableFrom(serviceMethod.ReturnType) AndAlso
                Not GetType(IList).IsAssignableFrom(serviceMethod.ReturnType) AndAlso
                serviceMethod.ReturnType.Name <> "DataSet" AndAlso
                serviceMethod.ReturnType.Name <> "XmlDocument" Then
                Throw New MxException(String.Format("Method {0} does not return Dictionary or IList or DataSet or XmlDocument", cmdText))

            End If
        Catch ex As Exception
            ' Every failure inside the Try, including the two MxExceptions above, comes out with
            ' the command text and the original message.
            Throw New MxException(String.Format("Could not use {0} as data export method. {1}", cmdText, ex.Message), ex)
        End Try
        Return serviceMethod
    End Function

    ''' <summary>
    ''' Produces the lowercase name-to-value map that RunServiceMethod needs. Each value is picked
    ''' from valueList by the detail's parsed Type. An unknown type name, a type missing from
    ''' valueList, or two details whose names differ only in case all throw.
    ''' </summary>
    Public Shared Function GetRawParameters(ByVal xsltManagerID As Long, ByVal valueList As Dictionary(Of BusinessObjects.ParameterType, Object)) As Dictionary(Of String, Object)

        Dim parameterDictionary As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
        Dim details As XSLTManagerDetailsList = SelectAllDetailsByXSLTManagerID(xsltManagerID)

        For Each xSLTManagerDetail In details
            parameterDictionary.Add(xSLTManagerDetail.Name.ToLower, valueList(CType([Enum].Parse(GetType(ParameterType), xSLTManagerDetail.Type), ParameterType)))
        Next

        Return parameterDictionary
    End Function

    ''' <summary>
    ''' Builds one SqlParameter per detail, in detail order, for GetXSLTExportData.
    ''' </summary>
    Public Shared Function GetParameterCollection(ByVal xsltManagerID As Long, ByVal valueList As Dictionary(Of BusinessObjects.ParameterType, Object)) As List(Of SqlParameter)

        Dim parameterCollection As List(Of SqlParameter) = New List(Of SqlParameter)
        Dim taskParameter As XSLTExportTaskParameter
        Dim sqlParam As SqlParameter
        Dim details As XSLTManagerDetailsList = SelectAllDetailsByXSLTManagerID(xsltManagerID)

        For Each xSLTManagerDetail In details
            taskParameter = Nothing
            sqlParam = Nothing

            taskParameter = New XSLTExportTaskParameter(xSLTManagerDetail.Name, CType([Enum].Parse(GetType(ParameterType), xSLTManagerDetail.Type), ParameterType))
            ' ExportDefinition parameters always take the stored test value. Every other type is
            ' taken from the runtime valueList and throws when that type is missing.
            If taskParameter.Type = ParameterType.ExportDefinition Then
                taskParameter.Value = xSLTManagerDetail.TestValue ' Export definition
            Else
                taskParameter.Value = valueList(taskParameter.Type) ' Runtime value
            End If

            sqlParam = New SqlParameter(taskParameter.Name, taskParameter.DataType)
            sqlParam.Value = taskParameter.Value

            parameterCollection.Add(sqlParam)

        Next

        Return parameterCollection
    End Function

    ''' <summary>
    ''' Sends the header values through the manager's detail parameters, so only the parameters
    ''' defined for this export appear. The supplied values cover only entityId, the three dates and
    ''' StoreNumber, and a detail of any other runtime type throws.
    ''' </summary>
    Public Shared Function GetConcatenationHeader(ByVal entityID As Long?, ByVal storeNumber As String, ByVal EndDate As Date, ByVal xsltManagerID As Long) As StringWriter
        Dim strWriter As StringWriter = Nothing

        Dim valueList As New Dictionary(Of BusinessObjects.ParameterType, Object)
        If entityID.HasValue Then
            valueList.Add(ParameterType.entityId, entityID.Value)
        Else
            ' -1 stands for "no entity" in the header.
            valueList.Add(ParameterType.entityId, -1)

        End If
        ' Runtime
        valueList.Add(ParameterType.exportDate, Format(Now, "yyyyMMdd"))

        'export entity end date
        valueList.Add(ParameterType.exportEndDate, Format(EndDate, "yyyyMMdd"))

        'export entity start date
        valueList.Add(ParameterType.exportStartDate, Format(Now, "yyyyMMdd"))

        valueList.Add(ParameterType.StoreNumber, storeNumber)

        Dim paramList As List(Of SqlParameter) = XSLTService.GetParameterCollection(xsltManagerID, valueList)

        ' Returns Nothing when the manager has no details. TransformDataString then leaves out the
        ' mxExportHeader element.
        If paramList.Count > 0 Then
            strWriter = New StringWriter
            For Each sqlPar As SqlParameter In paramList
                ' Writes one element per parameter, named without the "@". Example: @StoreNumber
                ' with value 42 becomes <StoreNumber>42</StoreNumber>.
                strWriter.Write(String.Format("<{0}>{1}</{0}>", Regex.Replace(sqlPar.ParameterName, "@", ""), sqlPar.Value))
            Next
        End If

        Return strWriter
    End Function

    ''' <summary>
    ''' Reads HeaderText from the first script row, so the manager must have at least one script.
    ''' </summary>
    Public Shared Function GetConcatenationHeaderString(ByVal xsltManagerId As Long) As String
        Return CStr(ListAllScriptsByXSLTManagerID(xsltManagerId).Tables(0).Rows(0).Item("HeaderText"))
    End Function

    ''' <summary>
    ''' weekEndDate keeps the original, unadjusted end date. That value is returned when no week
    ''' period is found.
    ''' </summary>
    Public Shared Function GetWeekEndDateForFileName(ByVal exportEndDate As Date, ByVal isBusinessDate As Boolean, ByVal entityID As Long) As Date
        'Assign the weekEndDate to variable to be updated while processing the export: 
        Dim weekEndDate As Date = exportEndDate

        'Rules require weekEndDate to be based on calendarDay of weekEndDateTime, if the period is on a business calendar: 
        If isBusinessDate Then
            exportEndDate = MXDayService.GetCalendarDayForTradingTime(entityID, DateAdd(DateInterval.Second, -1, exportEndDate), Nothing)
        End If

        'Attempt to find the week period by calendarDay of either endTime (if trading calendar), or calendarDay of (endTime - 1 sec): 
        Dim periodVar As Brinofen.BusinessObjects.MxPeriod = PeriodDetailService.GetWeekByCalendarDay(exportEndDate)

        If periodVar IsNot Nothing Then
            'Set weekEndDate to be based on calendarDay of weekEndDateTime: 
            weekEndDate = periodVar.EndDate
        End If

        'Return the weekEndDate: 
        GetWeekEndDateForFileName = weekEndDate
    End Function

    ''' <summary>
    ''' Loads the manager's pipeline and passes the caller's document as the first input.
    ''' </summary>
    Private Shared Function TransformXML(ByVal origXML As XmlDocument, ByVal xsltManagerId As Long) As MemoryStream
        Dim scripts As List(Of XsltScript)
        scripts = MakeTransformPipeline(xsltManagerId)
        Return TransformToStream(scripts, origXML)
    End Function

    ''' <summary>
    ''' Renames the caller's first table and the DataSet itself, so the document has a Root element
    ''' with tbResults rows, the same shape ListToXmlDocument produces. The DataSet must contain at
    ''' least one table.
    ''' </summary>
    Public Shared Function TransformDataSet(ByVal ds As DataSet, ByVal xsltManagerId As Long) As MemoryStream
        ds.Tables(0).TableName = "tbResults"
        ds.DataSetName = "Root"
        Dim xmlDoc As XmlDataDocument = New XmlDataDocument(ds)
        Return TransformToStream(MakeTransformPipeline(xsltManagerId), xmlDoc)
    End Function

    ''' <summary>
    ''' The list is converted to the Root and tbResults shape before the pipeline runs.
    ''' </summary>
    Private Shared Function TransformList(ByVal list As IList, ByVal xsltManagerId As Long) As MemoryStream
        Dim xmlDoc As XmlDocument = ListToXmlDocument(list)

        Return TransformToStream(MakeTransformPipeline(xsltManagerId), xmlDoc)
    End Function

    ''' <summary>
    ''' The dictionary is converted to Root with numbered tbResults elements before the pipeline
    ''' runs.
    ''' </summary>
    Private Shared Function TransformDictionary(ByVal dictionary As Dictionary(Of Integer, IList), ByVal xsltManagerId As Long) As MemoryStream
        Dim xmlDoc As XmlDocument = DictionaryToXmlDocument(dictionary)

        Return TransformToStream(MakeTransformPipeline(xsltManagerId), xmlDoc)
    End Function

    ''' <summary>
    ''' Each object in each list becomes a tbResultsN element, with N taken from the dictionary key.
    ''' It gets one child per public property except Items and Empty, and Nothing values become
    ''' empty text. An empty dictionary gives just &lt;Root /&gt;.
    ''' </summary>
    Public Shared Function DictionaryToXmlDocument(ByVal dictionary As Dictionary(Of Integer, IList)) As XmlDocument
        Dim res As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("Root")
        For Each list In dictionary
            For Each o As Object In list.Value
                Dim name As String = "tbResults" & list.Key.ToString()

                Dim resultsElement As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(name)
                res.Add(resultsElement)

                Dim props As PropertyInfo() = o.GetType().GetProperties()
                Dim i As Integer = 0
                While i < props.Length
                    Dim prop As PropertyInfo = props(i)
                    ' Property names become element names, so each must be a valid XML name.
                    If prop.Name <> "Items" AndAlso prop.Name <> "Empty" Then
                        Dim value As Object = o.[GetType]().InvokeMember(prop.Name, System.Reflection.BindingFlags.GetProperty, Nothing, o, Nothing)
                        resultsElement.Add(New System.Xml.Linq.XElement(prop.Name) With {.Value = If(value, "").ToString()})
                    End If
                    i = i + 1
                End While
            Next
        Next
        ' The XElement is serialized and parsed again to produce the XmlDocument the pipeline
        ' takes.
        Dim doc = New XmlDocument()
        doc.LoadXml(res.ToString())

        Return doc
    End Function

    ''' <summary>
    ''' Each item becomes a tbResults element under Root. Plain properties become child elements
    ''' with their text value.
    ''' </summary>
    Public Shared Function ListToXmlDocument(ByVal list As IList) As XmlDocument
        Dim xls As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("Root")
        For Each o As Object In list
            Dim resultsElement As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("tbResults")
            xls.Add(resultsElement)
            For Each prop As PropertyInfo In o.[GetType]().GetProperties()
                Dim value As Object = o.[GetType]().InvokeMember(prop.Name, System.Reflection.BindingFlags.GetProperty, Nothing, o, Nothing)
                ' A list-valued property is expanded: each entry becomes a child element named
                ' after the property, holding that entry's own properties. Example: an item whose
                ' Lines holds two objects gets two Lines elements. A Nothing value is not an IList
                ' and is written as empty text.
                If TypeOf value Is IList Then
                    Dim xlsList As IList = CType(value, IList)
                    For Each subObject As Object In xlsList
                        Dim subResultsElement As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(prop.Name)
                        resultsElement.Add(subResultsElement)
                        For Each subProp As PropertyInfo In subObject.[GetType]().GetProperties()
                            Dim subValue As Object = subObject.[GetType]().InvokeMember(subProp.Name, System.Reflection.BindingFlags.GetProperty, Nothing, subObject, Nothing)
                            subResultsElement.Add(New System.Xml.Linq.XElement(subProp.Name) With {.Value = If(subValue, "").ToString()})
                        Next
                    Next
                Else
                    ' The Items and Empty exclusion applies only to properties that are not lists.
                    If prop.Name <> "Items" AndAlso prop.Name <> "Empty" Then
                        Dim innerValue As Object = o.[GetType]().InvokeMember(prop.Name, System.Reflection.BindingFlags.GetProperty, Nothing, o, Nothing)
                        resultsElement.Add(New System.Xml.Linq.XElement(prop.Name) With {.Value = If(innerValue, "").ToString()})
                    End If
                End If
            Next
        Next
        Dim doc = New XmlDocument()
        doc.LoadXml(xls.ToString())

        Return doc
    End Function

    ''' <summary>
    ''' Wraps the writers' text as Root, then an optional mxExportHeader, then mxExportData. Both
    ''' pieces must be well-formed XML content, or LoadXml throws.
    ''' </summary>
    Private Shared Function TransformDataString(ByVal dataString As StringWriter, ByVal xsltManagerId As Long, Optional ByVal headerString As StringWriter = Nothing) As MemoryStream
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim strXML As String = "<Root>"
        If headerString IsNot Nothing Then
            strXML = strXML & "<mxExportHeader>" & headerString.GetStringBuilder.ToString & "</mxExportHeader>"
        End If
        strXML = strXML & "<mxExportData>" & dataString.GetStringBuilder.ToString & "</mxExportData>"
        strXML = strXML & "</Root>"
        xmlDoc.LoadXml(strXML)
        Return TransformToStream(MakeTransformPipeline(xsltManagerId), xmlDoc)
    End Function

    ''' <summary>
    ''' Builds one ExportXsltScript per stored script row, in the order the query returns them. That
    ''' order is the order the stylesheets run in.
    ''' </summary>
    Private Shared Function MakeTransformPipeline(ByVal xsltManagerId As Long) As List(Of XsltScript)
        Dim scripts As DataSet = ListAllScriptsByXSLTManagerID(xsltManagerId)
        ' need to create the pipeline from the xsltManagerScripts.  
        Dim pipeline As List(Of XsltScript) = New List(Of XsltScript)
        For Each row As DataRow In scripts.Tables(0).Rows
            ' The id comes from the script row, so the cache key matches the keys evicted in
            ' UpdateScript, DeleteScriptByID and Delete. A reader is created for every script,
            ' even those that will be served from the cache.
            Dim script As XsltScript = New ExportXsltScript With {.XmlReader = New XmlTextReader(New StringReader(CStr(row("Script")))), .Id = CInt(row("XSLTManagerScriptId"))}
            pipeline.Add(script)
        Next
        Return pipeline
    End Function

End Class
