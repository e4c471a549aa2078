Imports Brinofen.BusinessObjects
Imports Brinofen.BusinessObjects.AutoNotification
Imports Brinofen.Data
Imports RENVATEC.Utilities
Imports Brinofen.Common

Partial Public Class VendorPricingImportProvider
    Inherits ImportProviderBase

#Region " Fields "
    Private _masterAudit As BusinessObjects.AuditItem
    Private _auditLog As BusinessObjects.AuditDataImportList
    ''' <summary>
    ''' The log starts empty and belongs to this instance until ProcessLog replaces it.
    ''' </summary>
    Private _processLog As New List(Of String)
    Private _logLevel As ImportService.ImportLoggingLevel = ImportService.ImportLoggingLevel.Basic
    Private _taskController As ITaskController
#End Region

#Region " Constants "
    Private Const _active As String = "Active"
    Private Const _inactive As String = "Inactive"

#End Region

#Region " Initialization "
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal logLevel As ImportService.ImportLoggingLevel, ByVal taskController As ITaskController)
        _logLevel = logLevel
        _taskController = taskController
    End Sub


#End Region

#Region " Properties "
    ''' <summary>
    ''' The level of detail that should be logged.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Property LogLevel() As ImportService.ImportLoggingLevel
        Get
            Return _logLevel
        End Get
        Set(ByVal value As ImportService.ImportLoggingLevel)
            _logLevel = value
        End Set
    End Property

    ''' <summary>
    ''' The log container.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Property ProcessLog() As System.Collections.Generic.List(Of String)
        Get
            Return _processLog
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of String))
            _processLog = value
        End Set
    End Property

    ''' <summary>
    ''' Audit Log for detaied audit of the task progress.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Property AuditLog() As BusinessObjects.AuditDataImportList
        Get
            ' This stays Nothing until a caller assigns it; the constructor does not set it.
            Return _auditLog
        End Get
        Set(ByVal value As BusinessObjects.AuditDataImportList)
            _auditLog = value
        End Set
    End Property

    ''' <summary>
    ''' The master audit for the task.
    ''' </summary>
    ''' <value></value>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Property MasterAudit() As BusinessObjects.AuditItem
        Get
            Return _masterAudit
        End Get
        Set(ByVal value As BusinessObjects.AuditItem)
            _masterAudit = value
        End Set
    End Property

#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Any post import process.
    ''' </summary>
    ''' <param name="auditID">Audit ID</param>
    ''' <param name="esl">Execution Status List which tracks the status of the process post import.</param>
    ''' <param name="importClassSet">Import Class Set</param>
    ''' <param name="dataImportTask">Import task</param>
    ''' <param name="executingUser">Import executing business user</param>
    ''' <remarks>
    ''' </remarks>
    Public Overrides Sub RunPostImport(ByVal auditID As Long, ByVal esl As ExecutionStatusList, ByVal importClassSet As DataImportClassSet, _
                   ByVal dataImportTask As DataImportTask, ByVal executingUser As BusinessUser, ByVal newSourceFilePaths As List(Of String))


        ' Each post-import step has its own configuration switch, so either can run without
        ' the other. When both are on, the import notification is sent before the cost report
        ' is built.
        If ConfigurationService.GetConfigurationBoolean(BusinessObjects.ConfigurationEnum.VendorPricingImportAutoNotification, 0) Then
            GenerateVendorPricingImportAutoNotification(auditID, esl, importClassSet, dataImportTask, executingUser)
        End If

        ' The report reads the source files again, so newSourceFilePaths must still point at
        ' files under the task's source folder at this point.
        If ConfigurationService.GetConfigurationBoolean(BusinessObjects.ConfigurationEnum.LastCostUpdateForInUseItems_GenerateInitialReport, 0) Then
            GenerateLastCostUpdateNotification(dataImportTask, executingUser, importClassSet, newSourceFilePaths)
        End If

    End Sub

    ''' <summary>
    ''' Import a marketplace product pricing record.
    ''' </summary>
    ''' <param name="importRecord">The record to import.</param>
    ''' <remarks></remarks>
    Public Overrides Sub Import(ByVal importRecord As BusinessObjects.IImportable)

        'a marketplace product pricing record
        Dim mpPricing As VendorPricingImport = DirectCast(importRecord, VendorPricingImport)

        'need to check if effective date provided
        If (mpPricing.EffectiveFrom = Date.MinValue) Then
            'no effective date
            'if this record qualifies for immediate update, (the default) need to use the insert action
            AddActionItemAtEffectiveToDate(DirectCast(importRecord, VendorPricingImport))
            'Run the EntitItem procedures to update the matching existing items defined by the composite key
            UpdateVendorEntityItems(DirectCast(importRecord, VendorPricingImport))
        ElseIf (mpPricing.EffectiveFrom <> Date.MinValue) Then
            'effective date has been passed in on the record
            AddActionItem(DirectCast(importRecord, VendorPricingImport))
        End If

        mpPricing = Nothing

    End Sub

    ''' <summary>
    ''' Returns Nothing when the read fails and the "Service Policy" handler does not ask for a
    ''' rethrow, so callers must allow for a missing list.
    ''' </summary>
    Public Shared Function GetVendorPriceImportDetailsList(auditID As Long) As VendorPricingImportDetailsList
        Dim detailsList As VendorPricingImportDetailsList = Nothing

        Try
            Using Reader As IDataReader = VendorPricingImportDetailsData.qryRENVATECVendorPricingImport_GetVendorPriceImportDetails_Reader(auditID, Nothing)
                detailsList = New VendorPricingImportDetailsList(Reader)
            End Using
        Catch ex As Exception
            ' A True result means the policy wants the exception to propagate. Throw without
            ' an argument keeps the original stack trace.
            If (Microsoft.Practices.EnterpriseLibrary.ExceptionHandling.ExceptionPolicy.HandleException(ex, "Service Policy")) Then
                Throw
            End If
        End Try

        Return detailsList
    End Function
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Builds a CSV of the latest cost per store for every distinct item code in the new source
    ''' files, saves it under a Reports subfolder, and sends it as an attachment. With no files,
    ''' a header-only report is still written and sent. With no executing user, the notice goes
    ''' out with user ID 0.
    ''' </summary>
    Private Sub GenerateLastCostUpdateNotification(dataImportTask As DataImportTask, executingUser As BusinessUser, importClassSet As DataImportClassSet,
                                                   newSourceFilePaths As List(Of String))
        Dim ItemCodes As New List(Of String)
        ' The read uses the task's own audit level, not this provider's LogLevel.
        Dim identifyImportLoggingLevel As ImportService.ImportLoggingLevel = CType(dataImportTask.AuditLogLevel, ImportService.ImportLoggingLevel)
        Dim headerStr As String
        Dim fileName As String
        Dim subject As String
        Dim description As String
        Dim reportPath As String
        Dim importProvder As IImportSourceProvider

        ' Each path is taken relative to the task's source folder.
        For Each newSourceFilePath As String In newSourceFilePaths

            importProvder = New DelimitedImportSourceProvider(
                IO.Path.Combine(dataImportTask.SourceFolder, newSourceFilePath),
                dataImportTask.DelimitedDelimiter,
                dataImportTask.DelimitedIncludesHeader,
                importClassSet.ImportMapProvider,
                importClassSet.Validator,
                _taskController,
                dataImportTask,
                importClassSet.ImportProvider.MasterAudit,
                importClassSet.ImportProvider.AuditLog,
                identifyImportLoggingLevel, True
            )

            ' This pass only collects item codes, so the source file must stay where it is.
            importProvder.MoveSourceFile = False

            ' Every record is cast to VendorPricingImport, so a provider yielding any other
            ' type throws here.
            For Each record As VendorPricingImport In importProvder
                ' Codes repeated within or across files are kept once, in order of first
                ' appearance. The comparison is case-sensitive, so "ab1" and "AB1" are queried
                ' separately.
                If Not ItemCodes.Contains(record.ItemCode) Then
                    ItemCodes.Add(record.ItemCode)
                End If
            Next
        Next

        ' CreateDirectory does nothing if the folder already exists.
        Dim LastCostUpdateForInUseItemsFolder As String = IO.Path.Combine(dataImportTask.SourceFolder, "Reports")
        IO.Directory.CreateDirectory(LastCostUpdateForInUseItemsFolder)

        headerStr = "Store Number, Item Code, Item Description, Date and Time when the Item Cost was Last Updated, Last Cost of the Item at the Store"
        ' The angle-bracket tokens are filled in by the call below.
        fileName = "LastCostUpdateForInUseItemsReport_<yyyy><mm><dd>_<hh><min><ss>.csv"
        subject = "Last Cost Update For InUse Items Report"
        description = "Open attachment file to review the Last Cost Update for In-use Items Report."

        fileName = FileUtility.ResolveFileNameTimeStamp(fileName)
        ' CreateText replaces any existing file with the same resolved name.
        reportPath = IO.Path.Combine(LastCostUpdateForInUseItemsFolder, fileName)

        ' Write last cost update for inuse Items to the report file.
        Using sw As IO.StreamWriter = IO.File.CreateText(reportPath)
            sw.WriteLine(headerStr)
            ' The last-cost lookup runs once per distinct item code. Item codes with no rows
            ' add nothing to the report.
            For Each itemCode As String In ItemCodes
                Dim lastCostUpdateForInUseItemsDetailsList As LastCostUpdateForInUseItemsDetailsList = EntityItemService.GetLastCostUpdateForInUseItems(itemCode)
                For Each lastCostUpdateForInUseItemsDetails As LastCostUpdateForInUseItemsDetails In lastCostUpdateForInUseItemsDetailsList
                    ' The columns follow the header order. The date and cost use the current
                    ' culture's default formatting.
                    ' A description holding a comma, quote or line break is quoted, so it stays in
                    ' its own column.
                    Dim itemDescription As String = "" & lastCostUpdateForInUseItemsDetails.ItemDescription
                    If itemDescription.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
                        itemDescription = """" & itemDescription.Replace("""", """""") & """"
                    End If
                    sw.WriteLine(String.Format("{0},{1},{2},{3},{4}",
                                                lastCostUpdateForInUseItemsDetails.StoreNumber,
                                                lastCostUpdateForInUseItemsDetails.ItemCode,
                                                itemDescription,
                                                lastCostUpdateForInUseItemsDetails.LastPriceChange,
                                                lastCostUpdateForInUseItemsDetails.LastCost))
                Next
            Next
        End Using

        ' send notification
        AutoNotificationService.SendAutoNotificationByNoticeTypeAndTask(AutoNotificationType.LastCostUpdateForInUseItems,
                                                                        dataImportTask.TaskNameId, subject, description.ToString(),
                                                                        If(executingUser IsNot Nothing, executingUser.UserID, 0L), 1L, reportPath, Nothing)
    End Sub
#End Region

End Class
